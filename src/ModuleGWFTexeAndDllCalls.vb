' Runs the groundwater fate-and-transport calculation for the Step3d form or the Step5 cleanup
' form. It either calls GWFT_dll_Main in a native library or launches gwft_64_Dialog.exe and waits
' for it to exit. StartGWFTstep3dAndCleanupSimulations is the entry point: it has the user pick
' the program, writes GWFT.IN through the form, copies GWFT.dll into the step folder and then
' hands off to runDLLorEXEfile. runDLLorEXEfile changes the current directory, chooses
' runDevelopmentCode or runInstallationCode by whether ExePath ends in "BIN", and reports the
' outcome in the form's ProgressLB. The shared DLLfunctionReturnCode carries the result between
' these methods and the forms' checkMsgFile, with -1 meaning failure, while exitFlag and myTimer
' are shared with the caller to end waiting.
Option Strict Off
Option Explicit On

Module ModuleGWFTexeAndDllCalls
    ' ModuleGWFTexeAndDllCalls.vb:  April 21, 2017

    Dim msgGlobal As String
    ''' <summary>
    ''' Filled by ListFolder only when a run throws, and then added to the Step3d progress list as
    ''' part of the error report.
    ''' </summary>
    Dim systemFolderName As String

    '=======================================================================
    Public Class MyGWFTdllDevelopmentRelative
        Declare Auto Function GWFT_dll_Main Lib "..\GWFTdll\GFWFT.dll" () As Short
    End Class
    Public Class MyGWFTdllDevelopmentFixedPathStep3d
        Declare Auto Function GWFT_dll_Main Lib "C:\RISC5userDir\FOR_temp\FWD\Step3\GWFT.dll" () As Short
    End Class
    Public Class MyGWFTdllDevelopmentFixedPathStep5
        Declare Auto Function GWFT_dll_Main Lib "C:\RISC5userDir\FOR_temp\Bkw\Step5\GWFT.dll" () As Short
    End Class

    ''' <summary>
    ''' The bare file name is resolved through the Windows DLL search order, which includes the
    ''' application folder and the current directory, so the ChDir done in runDLLorEXEfile before
    ''' the call can affect which copy is found.
    ''' </summary>
    Public Class MyGWFTdllInstallRelative
        Declare Auto Function GWFT_dll_Main Lib "GWFT.dll" () As Short
    End Class
    Public Class MyGWFTdllInstallWindows
        Declare Auto Function GWFT_dll_Main Lib "C:\WINDOWS\SYSTEM32\GWFT.dll" () As Short
    End Class
    Public Class MyGWFTdllInstallFixedPathStep3d
        Declare Auto Function GWFT_dll_Main Lib "C:\RISC5userDir\FOR_temp\FWD\Step3\GWFT.dll" () As Short
    End Class
    Public Class MyGWFTdllInstallFixedPathStep5
        Declare Auto Function GWFT_dll_Main Lib "C:\RISC5userDir\FOR_temp\Bkw\Step5\GWFT.dll" () As Short
    End Class
    Private Declare Function GetSystemDirectory Lib "kernel32" _
        Alias "GetSystemDirectoryA" ( _
             ByVal lpBuffer As String, ByVal nSize As Long) As Long
    '================================================================

    Function StartGWFTstep3dAndCleanupSimulations(ByRef backCalc As Boolean, argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, ByRef fileNameIn As String, ByRef fileNameMsg As String, ByRef myTimer As Timer, ByRef exitFlag As Boolean)
        ' see ModuleRISCdllCalls.vb for additional examples of how to call DLL and LIBR functions with RISC5 direct
        ' note: if MainSteps.GWFTfortranCode = "Libr" or "Dll", the following "DLLfunctionReturnCode = GWFT_dll_Main.GWFT_dll_Main()"
        ' will either call the LIBR or DLL version of the function, depending on how the project is setup under the properties panel
        Dim programDLL As String, progLocHasBeenSelected As Boolean
        Dim programQW As String, filterIndex As Integer = 2
        Dim cultureOverride As Globalization.CultureInfo
        ' Returned as Object because the function has no return type; it becomes True only when
        ' the input file was written, the DLL copy succeeded and the run steps reported success.
        Dim retValue As Object = False
        Dim DLLorEXEfirstTemp As String
        ' The caller's culture is saved here so Finally can restore it on every exit path. While
        ' the override is on, number formatting on this thread uses en-US conventions, e.g. 1.5
        ' rather than 1,5 when the input file is written.
        cultureOverride = Threading.Thread.CurrentThread.CurrentCulture
        Try
            If EXCELcultureOverrideOn = "True" Then
                Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If
            ' Step3d writes its input file to fixed names under RISC5userDirPath and hands both
            ' paths back to the caller through fileNameIn and fileNameMsg.
            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                ' input data file name from Excel
                progLocHasBeenSelected = selectExeOrDLLfile(filterIndex, programDLL, programQW, "Step3d")
                If progLocHasBeenSelected = False Then
                    ' Exit Try leaves retValue False but still runs Finally, so the culture is
                    ' restored when the user cancels the program selection.
                    Exit Try
                End If
                fileNameIn = RISC5userDirPath & "\FOR_temp\Fwd\Step3\GWFT.IN"
                fileNameMsg = RISC5userDirPath & "\FOR_temp\Fwd\Step3\GWFT_msg.dat"
                ' The input file is written before the DLL copy, and a failure in either aborts
                ' before any program is started.
                If argStep3d_Me.CreateGWFTstep3dSimulationDataInputFile("GWFT.IN", fileNameIn) = False Then
                    Exit Try
                End If
                If CopyGWFTdllFile("Step3d") = False Then
                    Exit Try
                End If

            ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                progLocHasBeenSelected = selectExeOrDLLfile(filterIndex, programDLL, programQW, "Step5")
                If progLocHasBeenSelected = False Then
                    Exit Try
                End If
                ' Unlike Step3d, this branch does not set fileNameIn or fileNameMsg here; it
                ' passes on whatever fileNameIn the caller supplied.
                If argStep5_Me.CreateGWFTstep5SimulationDataInputFile("GWFT.IN", fileNameIn) = False Then
                    Exit Try
                End If
                If CopyGWFTdllFile("Step5") = False Then
                    Exit Try
                End If

            End If

            Dim dateAndTime As Date = Now

            'If executable    returns code Err = 183 (eof error during Open statement in GFWT.dll), so switch to use of executables instead.
            If GWFTfortranCode <> "QuickWin" Then
                ' The registry value goes into MainSteps.DLLorEXEfirst, but the order passed on is
                ' fixed to "EXEfirst" on the next line. As a result, doStep3d, doStep5 and
                ' runDevelopmentCode all take their executable branch from this entry point.
                ReadRegistryKey(MainSteps.DLLorEXEfirst, "RISC5", "DLLorEXEfirst", "Value") ' if value set to DLLfirst, then fix
                DLLorEXEfirstTemp = "EXEfirst"
                If runDLLorEXEfile(backCalc, programQW, programDLL, DLLorEXEfirstTemp, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer, filterIndex) = False Then
                    '##########################################################################################
                    Exit Try
                End If
            Else
                MsgBox("Should not get to this code (501)")
                ' This branch launches the executable directly, without the progress messages,
                ' form hiding or outcome report that runDLLorEXEfile provides.
                If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                    Exit Try
                End If

            End If

            retValue = True

        Catch ex As Exception
            ' Stopping the timer and setting exitFlag through the reference lets the caller's
            ' waiting logic end when an exception escapes the run.
            myTimer.Stop()
            exitFlag = True
            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                argStep3d_Me.ViewResultsButton.Enabled = False
            End If
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "StartGWFTstep3dAndCleanupSimulations", ex.Message)
        Finally
            If EXCELcultureOverrideOn = "True" Then
                Threading.Thread.CurrentThread.CurrentCulture = cultureOverride
            End If
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Copies GWFT.dll from TopLevelPathGwftDll into the step's work folder (GWFTdllCopiedPathFwd
    ''' for Step3d, GWFTdllCopiedPathBkw for Step5), the path the FixedPath Declares load it from.
    ''' When no GWFT.dll is installed there is nothing to copy and the run uses
    ''' gwft_64_Dialog.exe, so that is no failure. Returns False for another step name or when the
    ''' copy fails.
    ''' </summary>
    Private Function CopyGWFTdllFile(ByVal argStep3dOrStep5 As String) As Boolean
        Dim dllSource, dllCopy As String
        Dim retValue As Boolean = False
        Try
            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                dllCopy = GWFTdllCopiedPathFwd
            ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                dllCopy = GWFTdllCopiedPathBkw
            Else
                Exit Try
            End If
            dllSource = TopLevelPathGwftDll & "\GWFT.dll"
            If System.IO.File.Exists(dllSource) Then
                ' Overwrite is on, so a copy left in the step folder from an earlier run is
                ' replaced rather than causing an exception.
                System.IO.File.Copy(dllSource, dllCopy, True)
            End If
            retValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "CopyGWFTdllFile", ex.Message)
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Starts gwft_64_Dialog.exe and pumps the message loop until the process exits or exitFlag
    ''' becomes True. It then asks the form to check the message file and returns True unless that
    ''' check set DLLfunctionReturnCode to -1.
    ''' </summary>
    Private Function runEXEfile(ByRef programQW As String, argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, ByRef exitFlag As Boolean, ByRef myTimer As Timer) As Boolean
        '#############################
        Dim rv As Boolean

        Try
            rv = False
            ' GWFT.exe is run, then timer.tick is used (every 5000 milliseconds) to check the msgAllOK file for completion of the dos window
            ' The .exe file will be run in another window,
            '  and the function will wait until the msgAllOK file gets written by GWFT.exe 
            If Mid(ExePath, ExePath.Length - 2, ExePath.Length).ToUpper = "BIN" Then
                ' programQW is ByRef, so the chosen executable path also flows back to the caller.
                programQW = TopLevelPathGwftQWexe & "\gwft_64_Dialog.exe"
            Else
                programQW = TopLevelPath & "\gwft_64_Dialog.exe"
            End If

            If Not System.IO.File.Exists(programQW) Then
                MsgBox("Data analysis executable program file " & programQW & " does not exist:  Unable to continue", MsgBoxStyle.Critical)
                Exit Try
            End If
            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                ' The process is started without a WorkingDirectory, so it inherits this current
                ' directory and finds GWFT.IN in the step's output folder.
                ChDir(fortranOutFwdStep3Dir)
            ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                ChDir(fortranOutBkwStep5Dir)
            End If

            ' myProcess is shared outside this method and reused; only FileName and WindowStyle
            ' are set before each start.
            myProcess.StartInfo.FileName = programQW
            myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            myProcess.Start()
            myTimer.Interval = 5000
            myTimer.Start()
            exitFlag = False
            ' DoEvents keeps the forms and the timer's Tick handler responsive while waiting. The
            ' loop ends when the process exits or when exitFlag is set True through the reference.
            While exitFlag = False
                Application.DoEvents()
                If myProcess.HasExited = True Then
                    myTimer.Stop()
                    If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                        ' Resetting to 0 first means any -1 seen afterwards was set during
                        ' checkMsgFile's reading of the message file.
                        DLLfunctionReturnCode = 0
                        argStep3d_Me.checkMsgFile(True)
                        If DLLfunctionReturnCode = -1 Then
                            argStep3d_Me.StartSimulation.Enabled = True
                            ' On a Step3d failure the Start button is re-enabled so the user can
                            ' retry, and rv stays False.
                            Exit Try
                        Else
                            argStep3d_Me.ViewResultsButton.Enabled = True
                            DLLfunctionReturnCode = 0
                        End If
                    ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                        DLLfunctionReturnCode = 0
                        argStep5_Me.checkMsgFile(True)
                        ' exitFlag is set before the code is tested, so the loop ends for Step5
                        ' whether or not the check failed.
                        exitFlag = True  ' add this to exit while loop and close dos window if starting GWFT.exe from the Step5 form
                        If DLLfunctionReturnCode = -1 Then
                            Exit Try
                        End If
                    End If
                    exitFlag = True
                End If
            End While
            rv = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "runEXEfile", ex.Message)
        End Try
        Return rv
    End Function

    ''' <summary>
    ''' Runs the chosen program for one step and reports the result on that step's form. It returns
    ''' Not runFailed, so it reflects whether the run steps themselves completed rather than the
    ''' value left in DLLfunctionReturnCode. GWFTretYesNoCancel is only forwarded.
    ''' </summary>
    Private Function runDLLorEXEfile(ByRef backCalc As Boolean, ByRef programQW As String, ByRef programDLL As String, ByRef DLLorEXEfirstTemp As String, argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, ByRef exitFlag As Boolean, ByRef myTimer As Timer, ByRef GWFTretYesNoCancel As String) As Boolean
        Dim retValue As Boolean = False, GWFTdllCallType As String, runFailed As Boolean = False
        Try
            retValue = False
            ' GWFT.exe is run, then timer.tick is used (every 5000 milliseconds) to check the msgAllOK file for completion of the dos window
            ' The .exe file will be run in another window,
            '  and the function will wait until the msgAllOK file gets written by GWFT.exe 
            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                ChDir(fortranOutFwdStep3Dir)
                argStep3d_Me.ProgressLB.Items.Add("Running fate and transport models...")
                ' Selecting and then deselecting the last item scrolls the list to the newest
                ' message without leaving it highlighted.
                argStep3d_Me.ProgressLB.SetSelected(argStep3d_Me.ProgressLB.Items.Count - 1, True)
                argStep3d_Me.ProgressLB.SetSelected(argStep3d_Me.ProgressLB.Items.Count - 1, False)
            ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                ChDir(fortranOutBkwStep5Dir)
                argStep5_Me.ProgressLB.Items.Add("Starting fate and transport calculations")
                argStep5_Me.ProgressLB.SetSelected(argStep5_Me.ProgressLB.Items.Count - 1, True)
                argStep5_Me.ProgressLB.SetSelected(argStep5_Me.ProgressLB.Items.Count - 1, False)
            End If

            myTimer.Interval = 5000
            myTimer.Start()
            Try
                ' Both codes start at -1 so that a run that never sets them is reported as a
                ' failure at reportOutcome.
                DLLfunctionReturnCode = -1
                DLLargReturnCode = -1
                If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                    ' The form is hidden during the run, and the Finally below makes it visible
                    ' again on every path, including exceptions.
                    argStep3d_Me.Visible = False
                ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                    argStep5_Me.Visible = False
                End If
                ' Both directories are the current folder set by the ChDir above, so Fin and Fout
                ' name the same GWFT.IN file.
                Dim originalDir As String = System.IO.Directory.GetCurrentDirectory, newCurrentDir As String = originalDir
                Dim Fin As String = originalDir & "\GWFT.IN", Fout As String = newCurrentDir & "\GWFT.IN"
                ' It appears that the .dll file copy should not be necessary if the following line is removed
                If saveFortranPath("GWFT", Fin) = False Then
                    runFailed = True
                    DLLfunctionReturnCode = -1
                    ' GoTo jumps forward within the same Try block, so the failure message and
                    ' button resets below still run.
                    GoTo reportOutcome
                End If
                Dim developmentMode As Boolean
                developmentMode = False
                ' With developmentMode fixed at False, only the "BIN" ending of ExePath decides
                ' between the development and installation paths.
                If Mid(ExePath, ExePath.Length - 2, ExePath.Length).ToUpper = "BIN" And developmentMode = False Then
                    ' development code
                    If runDevelopmentCode(GWFTretYesNoCancel, originalDir, newCurrentDir, Fin, Fout, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer, programDLL, programQW, DLLorEXEfirstTemp, GWFTdllCallType) = False Then
                        runFailed = True
                        DLLfunctionReturnCode = -1
                        GoTo reportOutcome
                    End If
                Else
                    If runInstallationCode(GWFTretYesNoCancel, originalDir, newCurrentDir, Fin, Fout, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer, programDLL, programQW, DLLorEXEfirstTemp, GWFTdllCallType) = False Then
                        runFailed = True
                        DLLfunctionReturnCode = -1
                        GoTo reportOutcome
                    End If
                End If
                ' negative error codes are FATAL

reportOutcome:
                ' Only -1 counts as failure; any other value, including 0 or a positive code
                ' returned by the library, is reported as "Completed successfully".
                If DLLfunctionReturnCode = -1 Then  ' a -1 code should NOT be used
                    If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                        argStep3d_Me.Visible = True
                        argStep3d_Me.ProgressLB.Items.Add("")
                        argStep3d_Me.ProgressLB.Items.Add("Analysis not completed successfully")
                        argStep3d_Me.ViewResultsButton.Enabled = False
                        argStep3d_Me.ProgressLB.Items.Add("")
                        argStep3d_Me.StartSimulation.Enabled = True
                    ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                        argStep5_Me.Visible = True
                        argStep5_Me.ProgressLB.Items.Add("")
                        argStep5_Me.ProgressLB.Items.Add("Analysis not completed successfully")
                        argStep5_Me.ProgressLB.Items.Add("Unable to calculate final risk")
                        argStep5_Me.ProgressLB.Items.Add("")
                        argStep5_Me.StartSimulation.Enabled = True
                    End If
                Else
                    If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                        argStep3d_Me.ProgressLB.Items.Add("")
                        argStep3d_Me.ProgressLB.Items.Add("Completed successfully")
                        argStep3d_Me.ViewResultsButton.Enabled = True
                        argStep3d_Me.ProgressLB.Items.Add("")
                        argStep3d_Me.StartSimulation.Enabled = True
                    ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                        argStep5_Me.ProgressLB.Items.Add("")
                        argStep5_Me.ProgressLB.Items.Add("Completed successfully")
                        argStep5_Me.ProgressLB.Items.Add("")
                        argStep5_Me.StartSimulation.Enabled = True
                    End If
                End If

                ' For Step3d, the message file is checked only after a run that did not fail. For
                ' Step5, it is checked whenever backCalc is False, regardless of the return code.
                If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                    argStep3d_Me.StartSimulation.Enabled = True
                    argStep3d_Me.ProgressLB.SetSelected(argStep3d_Me.ProgressLB.Items.Count - 1, True)
                    argStep3d_Me.ProgressLB.SetSelected(argStep3d_Me.ProgressLB.Items.Count - 1, False)
                    myTimer.Stop()
                    If DLLfunctionReturnCode <> -1 Then
                        argStep3d_Me.checkMsgFile(True)
                    End If
                ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                    argStep5_Me.StartSimulation.Enabled = True
                    argStep5_Me.ProgressLB.SetSelected(argStep5_Me.ProgressLB.Items.Count - 1, True)
                    argStep5_Me.ProgressLB.SetSelected(argStep5_Me.ProgressLB.Items.Count - 1, False)
                    myTimer.Stop()
                    If backCalc = False Then
                        argStep5_Me.checkMsgFile(True)
                    End If
                End If
                exitFlag = True
            Catch ex As Exception
                ' Reached when something in the run throws past the helper methods' own handlers;
                ' it records the failure, shows diagnostics and stops the timer.
                runFailed = True
                If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                    argStep3d_Me.ProgressLB.Items.Add("")
                    argStep3d_Me.ProgressLB.Items.Add("Fatal error trying to run function GWFT_DLL_MAIN in GWFT.dll")
                    argStep3d_Me.ProgressLB.Items.Add(ex.Message)
                    Try
                        ' The inner Try lets a failure to read the system folder pass silently, so
                        ' the rest of the error report still reaches the list.
                        ListFolder(Environment.SpecialFolder.System, systemFolderName)
                    Catch exList As Exception

                    End Try
                    argStep3d_Me.ProgressLB.Items.Add(systemFolderName)
                    argStep3d_Me.ProgressLB.Items.Add("RISC5 version = " & VersionNumberLong)
                    argStep3d_Me.ProgressLB.Items.Add("")
                    argStep3d_Me.ProgressLB.Items.Add("Simulation did NOT complete successfully")
                    argStep3d_Me.ProgressLB.SetSelected(argStep3d_Me.ProgressLB.Items.Count - 1, True)
                    argStep3d_Me.ProgressLB.SetSelected(argStep3d_Me.ProgressLB.Items.Count - 1, False)
                    myTimer.Stop()
                    exitFlag = True
                    argStep3d_Me.ViewResultsButton.Enabled = False
                ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                    argStep5_Me.ProgressLB.Items.Add("")
                    argStep5_Me.ProgressLB.Items.Add("Fatal error trying to run function GWFT_DLL_MAIN in GWFT.dll")
                    argStep5_Me.ProgressLB.Items.Add(ex.Message)
                    argStep5_Me.ProgressLB.Items.Add("RISC5 version = " & VersionNumberLong)
                    argStep5_Me.ProgressLB.Items.Add("")
                    argStep5_Me.ProgressLB.Items.Add("Simulation did NOT complete successfully")
                    argStep5_Me.ProgressLB.SetSelected(argStep5_Me.ProgressLB.Items.Count - 1, True)
                    argStep5_Me.ProgressLB.SetSelected(argStep5_Me.ProgressLB.Items.Count - 1, False)
                    myTimer.Stop()
                    exitFlag = True
                End If
            Finally
                If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                    argStep3d_Me.Visible = True
                ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                    argStep5_Me.Visible = True
                End If
            End Try
            ' If a helper returned False, or the inner Catch ran, the method returns False;
            ' otherwise it returns True even when checkMsgFile reported a problem.
            retValue = Not runFailed
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "runDLLorEXEfile", ex.Message)
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Development path: for Step3d, "DLLfirst" must match exactly, "EXEfirst" is matched ignoring
    ''' case, and any other value shows an error and returns False. For Step5, anything other than
    ''' "DLLfirst" runs the executable. A library that fails to load throws into the Catch, so this
    ''' method returns False.
    ''' </summary>
    Private Function runDevelopmentCode(ByRef GWFTretYesNoCancel As String, ByRef originalDir As String, ByRef newCurrentDir As String, ByRef fin As String, ByRef fout As String, ByRef argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, ByRef exitFlag As Boolean, ByRef myTimer As Timer, ByRef programDLL As String, ByRef programQW As String, ByRef DLLorEXEfirstTemp As String, ByRef GWFTdllCallType As String) As Boolean
        Dim retValue As Boolean
        Try
            retValue = False

            If GWFTdebugMessagesOn = True Then
                MsgBox("originalDir = " & originalDir & vbLf & "newCurrentDir = " & newCurrentDir & vbLf & "Fin = " & fin & vbLf & "Fout = " & fout & vbLf & "Development environment hard-coded path selection:  Program DLL = " & programDLL)
            End If
            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then  ' and GWFTfortranCode = "Dll" here
                If DLLorEXEfirstTemp = "DLLfirst" Then  ' and GWFTdllCallType = "DevelopmentFixedPath"
                    GWFTdllCallType = "DevelopmentFixedPathStep3d"
                    ' GWFTdllCallType records which route was taken; it is passed back ByRef but
                    ' is only used inside these methods.
                    DLLfunctionReturnCode = MyGWFTdllDevelopmentFixedPathStep3d.GWFT_dll_Main()
                ElseIf DLLorEXEfirstTemp.ToUpper = "EXEfirst".ToUpper Then
                    GWFTdllCallType = "EXEused"
                    If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                        Exit Try
                    End If
                Else
                    MsgBox("Error 1 in function runDevelopmentCode")
                    Exit Try
                End If

            ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                If DLLorEXEfirstTemp.ToUpper = "DLLfirst".ToUpper Then
                    GWFTdllCallType = "DevelopmentFixedPathStep5"
                    DLLfunctionReturnCode = MyGWFTdllDevelopmentFixedPathStep5.GWFT_dll_Main()
                Else
                    GWFTdllCallType = "EXEused"
                    If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                        Exit Try
                    End If
                End If
            End If
            retValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "runDevelopmentCode", ex.Message)
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Installation path: writes optional debug output, then passes the run to doStep3d or doStep5;
    ''' any other step name does nothing and returns True.
    ''' </summary>
    Private Function runInstallationCode(ByRef GWFTretYesNoCancel As String, ByRef originalDir As String, ByRef newCurrentDir As String, ByRef fin As String, ByRef fout As String, ByRef argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, ByRef exitFlag As Boolean, ByRef myTimer As Timer, ByRef programDLL As String, ByRef programQW As String, ByRef DLLorEXEfirstTemp As String, ByRef GWFTdllCallType As String) As Boolean
        Dim retValue As Boolean = False
        Try

            retValue = False
            If GWFTdebugMessagesOn = True Then
                MsgBox("originalDir = " & originalDir & vbLf & "newCurrentDir = " & newCurrentDir & vbLf & "Fin = " & fin & vbLf & "Fout = " & fout & vbLf & "Installation environment hard-coded path selection:  Program DLL = " & programDLL)
            End If

            If argStep3dOrStep5.ToUpper = "Step3d".ToUpper Then
                ' this assumes that "Dll must be used
                If doStep3d(DLLorEXEfirstTemp, GWFTdllCallType, programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                    Exit Try
                End If
            ElseIf argStep3dOrStep5.ToUpper = "Step5".ToUpper Then
                If doStep5(DLLorEXEfirstTemp, GWFTdllCallType, programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                    Exit Try
                End If
            End If
            retValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "runInstallationCode", ex.Message)

        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Tries up to three routes in order when the order is "DLLfirst": the fixed-path library, then
    ''' the library found by bare name, then the executable. Each failed load or call throws and
    ''' moves on to the next route. For example, if neither library file exists, GWFTdllCallType
    ''' ends as "EXEused" and the result comes from runEXEfile.
    ''' </summary>
    Private Function doStep3d(ByRef DLLorEXEfirstTemp As String, ByRef GWFTdllCallType As String, programQW As String, argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, exitFlag As Boolean, ByRef myTimer As Timer) As Boolean
        Dim retValue As Boolean = False
        Try
            retValue = False
            If DLLorEXEfirstTemp.ToUpper = "DLLfirst".ToUpper Then
                Try
                    GWFTdllCallType = "InstallFixedPath"
                    DLLfunctionReturnCode = MyGWFTdllInstallFixedPathStep3d.GWFT_dll_Main()
                Catch ex As Exception
                    Try
                        GWFTdllCallType = "InstallRelative"
                        DLLfunctionReturnCode = MyGWFTdllInstallRelative.GWFT_dll_Main()
                    Catch ex1 As Exception
                        GWFTdllCallType = "EXEused"
                        If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                            ' Return inside the nested Catch skips setting retValue, so the method
                            ' returns False when even the executable run fails.
                            Return retValue
                        End If
                    End Try
                End Try
            ElseIf DLLorEXEfirstTemp.ToUpper = "EXEfirst".ToUpper Then
                GWFTdllCallType = "EXEused"
                If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                    Exit Try
                End If
            Else
                ' Any order value other than the two recognised ones is reported to the user and
                ' returns False without running anything.
                MsgBox("Error in doStep3d():  DLLorEXEfirstTemp = " & DLLorEXEfirstTemp)
                Exit Try
            End If
            retValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "doStep3d", ex.Message)

        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Same three-step fallback and order handling as doStep3d, but the fixed-path library is the
    ''' Step5 one.
    ''' </summary>
    Private Function doStep5(ByRef DLLorEXEfirstTemp As String, ByRef GWFTdllCallType As String, programQW As String, argStep3dOrStep5 As String, ByRef argStep3d_Me As Step3dGWFT, ByRef argStep5_Me As Step5_CleanupLevels, exitFlag As Boolean, ByRef myTimer As Timer) As Boolean
        Dim retValue As Boolean = False
        Try
            retValue = False
            If DLLorEXEfirstTemp.ToUpper = "DLLfirst".ToUpper Then
                Try
                    GWFTdllCallType = "InstallFixedPath"
                    DLLfunctionReturnCode = MyGWFTdllInstallFixedPathStep5.GWFT_dll_Main()
                Catch ex As Exception
                    Try
                        GWFTdllCallType = "InstallRelative"
                        DLLfunctionReturnCode = MyGWFTdllInstallRelative.GWFT_dll_Main()
                    Catch ex1 As Exception
                        GWFTdllCallType = "EXEused"
                        If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                            Return retValue
                        End If
                    End Try
                End Try
            ElseIf DLLorEXEfirstTemp.ToUpper = "EXEfirst".ToUpper Then
                GWFTdllCallType = "EXEused"
                If runEXEfile(programQW, argStep3dOrStep5, argStep3d_Me, argStep5_Me, exitFlag, myTimer) = False Then
                    Exit Try
                End If
            Else
                MsgBox("Error in doStep5():  DLLorEXEfirstTemp = " & DLLorEXEfirstTemp)
                Exit Try
            End If
            retValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "doStep5", ex.Message)
        End Try
        Return retValue
    End Function
    ''' <summary>
    ''' Shows one diagnostic box joining the error text, version, current directory, whether
    ''' filePath exists and the call type. The abc suffix is appended to the code, e.g. abc "a"
    ''' gives "err (103a)". Returns True once the box has been shown.
    ''' </summary>
    Private Function printPathMsg(abc As String, filePath As String, GWFTdllCallType As String, excMessage As String) As Boolean
        Dim fileExists As String, message As String
        Dim retValue As Boolean
        Try
            retValue = False
            If My.Computer.FileSystem.FileExists(filePath) Then
                fileExists = "True"
            Else
                fileExists = "False"
            End If
            message = "err (103" & abc & ") = " & excMessage & vbLf &
                "RISC5 version = " & VersionNumberLong & vbLf & "current directory = " & System.IO.Directory.GetCurrentDirectory &
                vbLf & "file " & filePath & " found = " & fileExists & vbLf & "GWFTdllCallType = " & GWFTdllCallType
            MsgBox(message)
            retValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGWFTexeAndDllCalls", "printPathMsg", ex.Message)
        End Try
        Return retValue
    End Function

    Private Sub ListFolder(ByVal folder_type As Environment.SpecialFolder, ByRef folderName As String)
        Dim Label As String = folder_type.ToString & ":"
        ' The label is left-aligned in a 25-character field, e.g. "System:" (7 characters)
        ' followed by 18 spaces, then the folder path.
        folderName = String.Format("{0,-25}", Label) &
            Environment.GetFolderPath(folder_type)
    End Sub
End Module
