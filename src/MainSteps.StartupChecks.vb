' Startup checks and setup for the main window, run as a set of private steps that each report
' success as a Boolean and send any exception to GlobalCatchMessage instead of throwing. The steps
' read and write RISC5 registry values (license keys, number formatting, the Excel culture
' override and the project path) and keep the results in shared module-level fields.
' createInitialDirectories derives every working path from ExePath and RISC5userDirPath and
' creates the folders. updateInputsPathDirectory and updateHelpPathDirectory then copy data and
' help files from the install tree into the user directory, so they rely on UIrisc5Path and
' InputsPath already being set.
Imports System.Math
Imports Microsoft.Office.Interop
Imports System.Configuration.Install

Partial Public Class MainSteps
    Inherits MainStepsForm


    '** The path to this exe file

    '** System date/time for this exe file


    Private Function TestFortran_11_DLL() As Boolean
        ' Slot 0 of both arrays is never used; the test fills and shows indices 1 to 4.
        Dim DBL_IN(4) As Double
        Dim DBL_OUT(4) As Double
        Dim response As Integer
        Dim CHR_IN As String

        Try
            TestFortran_11_DLL = False
            DBL_IN(1) = 1.0#
            DBL_IN(2) = 2.0#
            DBL_IN(3) = 3.0#
            DBL_IN(4) = 4.0#
            CHR_IN = "2.0"

            ' The user picks which binding of DLL_ROUT to call: OK uses Development, Cancel uses
            ' Installation1 with Installation2 as its fallback.
            response = MsgBox("OK = Development, Cancel = Installation", MsgBoxStyle.OkCancel)

            If response = MsgBoxResult.Ok Then
                ' Only the first element of each array and the string are passed; the outputs are
                ' then read back from DBL_OUT(1) to DBL_OUT(4).
                Development.DLL_ROUT(DBL_IN(1), CHR_IN, DBL_OUT(1))
            ElseIf response = MsgBoxResult.Cancel Then
                Try
                    ' If the Installation1 call throws, the error is reported and the same call is
                    ' retried through Installation2. An exception from that retry reaches the
                    ' outer Catch, so the output messages are skipped.
                    Installation1.DLL_ROUT(DBL_IN(1), CHR_IN, DBL_OUT(1))
                Catch ex As Exception
                    GlobalCatchMessage("", "MainSteps", "TestFortran", ex.Message)
                    Installation2.DLL_ROUT(DBL_IN(1), CHR_IN, DBL_OUT(1))
                End Try
            End If

            MsgBox("DBL_OUT(1) = " & Str(DBL_OUT(1)))
            MsgBox("DBL_OUT(2) = " & Str(DBL_OUT(2)))
            MsgBox("DBL_OUT(3) = " & Str(DBL_OUT(3)))
            MsgBox("DBL_OUT(4) = " & Str(DBL_OUT(4)))
            ' True is returned only after the call and all four output messages have finished.
            TestFortran_11_DLL = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "TestFortran", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the license state allows the program to go on. Any registry read that
    ''' fails ends the check with False. Keys that read back empty send the user to the registration
    ''' dialog. Stored keys that fail validation send the user to a dialog with no free-time option.
    ''' </summary>
    Private Function RegistryKeyCheck() As Boolean
        Dim LicKey, RegID, ThirdKey As String
        Dim NeedNewLicKey As Boolean

        NeedNewLicKey = False '** default

        Try
            RegistryKeyCheck = False

            '** verify that the registry was setup
            If ReadRegistryKey(DLLorEXEfirst, "RISC5", "DLLorEXEfirst", "Value") = False Then
                ' DLLorEXEfirst is a shared field, so this read both checks that the registry was
                ' set up and loads the value for later use.
                Exit Function
            End If

            If ReadRegistryKey(ThirdKey, "RISC5", "ThirdKey", "Value") = False Then Exit Function
            If ReadRegistryKey(ThirdKey, "RISC5", "ThirdKey", "Value") = False Then Exit Function  '** do twice to avoid first time null error
            ' A ThirdKey of "1" or an empty ThirdKey wipes both stored keys, so the reads below
            ' return empty strings and the registration dialog is forced.
            If ThirdKey = "1" Or ThirdKey = "" Then
                Call WriteRegistryKey("Risc5", "RegID", "Value", "")
                Call WriteRegistryKey("Risc5", "LicKey", "Value", "")
            End If

            If ReadRegistryKey(RegID, "RISC5", "RegID", "Value") = False Then Exit Function
            If ReadRegistryKey(LicKey, "RISC5", "LicKey", "Value") = False Then Exit Function

            ' Both keys must be present before validation is tried; one missing key is enough to
            ' show the dialog.
            If RegID = "" Or LicKey = "" Then
                '** used when either program is running for the first time on this machine
                '** or after the license time has expired 
                '** or after the execuatble has been run the free time limit

                Dim frmGetOrVerifyLicKey As New GetOrVerifyLicKey
                ' True tells the dialog to take the registration ID from the registry, whereas the
                ' re-verification path below sets it to False.
                frmGetOrVerifyLicKey.GetRegistrationIDfromRegistry = True

                ' Free time is offered only while neither the time limit nor the file-count limit
                ' has been exceeded; otherwise the free-time button is disabled and the label says
                ' none remains.
                If ModuleGlobalVariables.freeTimeExceeded = True Or ModuleGlobalVariables.freeFileTimesExceeded = True Then
                    frmGetOrVerifyLicKey.btUseFreeTime.Enabled = False
                    frmGetOrVerifyLicKey.lbGetOrVerifyLicKey.Text = "Enter valid License Key and select 'Register' command" & _
                    vbLf & "or" & vbLf & "Choose 'Get License Key' command" & vbLf & vbLf & vbLf & "No 'Free Time' remaining"
                Else
                    frmGetOrVerifyLicKey.btUseFreeTime.Visible = True
                    frmGetOrVerifyLicKey.lbGetOrVerifyLicKey.Text = "Enter valid License Key and select 'Register' command" & _
                    vbLf & "or" & vbLf & "Choose 'Get License Key' command" & vbLf & "or" & vbLf & "Choose 'Use Free Time'" & _
                    "   (Less than " & Str(freeHoursRemaining) & " hours remaining)"
                End If
                ' Closing the dialog without OK still counts as success when the user chose free
                ' time, because useFreeTime is checked before giving up.
                If frmGetOrVerifyLicKey.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    If frmGetOrVerifyLicKey.useFreeTime = False Then
                        Exit Function
                    End If
                End If
            Else
                '** verification needed
                '** check both the RegID and LicKey are valid
                If verifyRegistrationIDvalidity(RegID) = True Then
                    If verifyLicenseKeyValidity(LicKey) = False Then
                        NeedNewLicKey = True
                    End If
                Else
                    NeedNewLicKey = True
                End If

                If NeedNewLicKey = True Then
                    Dim frmGetOrVerifyLicKey As New GetOrVerifyLicKey
                    frmGetOrVerifyLicKey.GetRegistrationIDfromRegistry = False
                    frmGetOrVerifyLicKey.btUseFreeTime.Visible = False
                    ' On this path only an OK result lets the check succeed, since the free-time
                    ' button is hidden.
                    If frmGetOrVerifyLicKey.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                        Exit Function
                    End If
                End If
            End If

            RegistryKeyCheck = True '** success
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "RegistryKeyCheck", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Builds a new numberFormatter in the shared NR field and turns comma grouping on only when
    ''' the registry value equals "TRUE" in any letter case.
    ''' </summary>
    Private Function numberFormatting() As Boolean
        Dim UseComma As String
        Try
            numberFormatting = False

            '*** see if any keys are missing in the registry
            '****************************************************************************************
            '** HKEY_CURRENT_USER
            '**     Software
            '**         RISC5
            '** value name = UseCommaInNumber 
            '** value type = String data
            '******************************************************************************************
            NR = New numberFormatter
            NR.UseCommaInNumber = False '** default NO COMMA
            ' A failed read, "FALSE", or any other text such as "yes" all leave commas off, so
            ' only an exact case-insensitive "true" enables them.
            If ReadRegistryKey(UseComma, "Risc5", "UseCommaInNumber", "FirstKey") Then
                If UseComma.ToUpper = "TRUE" Then
                    NR.UseCommaInNumber = True
                ElseIf UseComma.ToUpper = "FALSE" Then
                    NR.UseCommaInNumber = False
                Else
                    NR.UseCommaInNumber = False
                End If
            Else
                NR.UseCommaInNumber = False
            End If

            ' The warning is shown only when commas are enabled; the default of no comma needs no
            ' notice.
            If NR.UseCommaInNumber = True Then
                warningMsg()
            End If
            numberFormatting = True '** success
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "numberFormatting", ex.Message)
        End Try
    End Function
    Private Function setEXCELcultureOverrideOnOrOff() As Boolean
        '** This function only makes sense in this module because it 
        '** checks the risc5.exe registry

        Try
            ' The outcome is left in the shared string EXCELcultureOverrideOn as "True" or "False"
            ' text, not as a Boolean.
            setEXCELcultureOverrideOnOrOff = False

            'reset the key if any part is missing, this is needed sometime during the installation of a new version of the program
            If Not ReadRegistryKey(EXCELcultureOverrideOn, "Risc5", "SetEXCELcultureOverride", "FirstKey") Then
                EXCELcultureOverrideOn = "False"
            End If
            ' A failed read gives "False". A missing key reads as "", like an empty one, and gives "True".
            ' Comparing a String to Nothing in VB is the same as comparing it to "".
            If EXCELcultureOverrideOn = "" Or EXCELcultureOverrideOn = Nothing Then
                EXCELcultureOverrideOn = "True"
            End If
            setEXCELcultureOverrideOnOrOff = True '** success
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "setEXCELcultureOverrideOnOrOff", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Gets the last-write time of RISC5.EXE in the exe folder, in UTC, and returns it through
    ''' dateTimeExe. If an exception occurs, the caller's value is left unchanged and the function
    ''' returns False.
    ''' </summary>
    Private Function UpdateVersion(ByRef dateTimeExe As DateTime) As Boolean
        Dim infoReader As System.IO.FileInfo
        Try
            UpdateVersion = False

            '** create version and date/time of RISC5.exe file
            fullExeName = ExePath & "\RISC5.EXE"
            If System.IO.File.Exists(fullExeName) Then
                '** executable name is OK
            Else
                fullExeName = ExePath & "\RISC5.EXE"
            End If
            '*** now get the date/time of the file
            infoReader = My.Computer.FileSystem.GetFileInfo(fullExeName)
            dateTimeExe = infoReader.LastWriteTimeUtc

            UpdateVersion = True '** success
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "UpdateVersion", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Works out how many days have passed since dateTimeExe, using the local current time.
    ''' </summary>
    Private Function lifeTimeRemaining(ByVal dateTimeExe As DateTime) As Boolean
        '** get the number of days since the date/time of this version
        Dim expireDate As Integer = 21 'current release = 1.5.3 is out until next release is ready
        Dim monthLastRelease As Integer = 28
        Dim currentDay As DateTime
        Dim deltaDays As Double
        Dim deltaDaysTrunc As Integer
        Try
            lifeTimeRemaining = False
            currentDay = DateTime.Now
            deltaDays = (currentDay - dateTimeExe).TotalDays
            ' CInt rounds to the nearest integer, with halves going to the even number, so 2.5
            ' days becomes 2 and 3.5 days becomes 4.
            deltaDaysTrunc = CInt(deltaDays)

            lifeTimeRemaining = True '** for success
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "lifeTimeRemaining", ex.Message)
        End Try
    End Function


''' <summary>
''' The signature fits a timer or event handler taking a sender and EventArgs; each tick calls
''' GFcloseMyWorkbook on a new structEXL with False.
''' </summary>
Public Sub Flush_ExcelDotExe_TimerEventProcessor(ByVal myObject As Object, _
    ByVal myEventArgs As EventArgs)
        Dim e As structEXL

        Try
            ' Any exception from closing the workbook is swallowed here on purpose, so the outer
            ' handler does not report it.
            Try
                Call GFcloseMyWorkbook(e, False) 'get rid of the First Chance Error message
            Catch ex As Exception
            End Try

        Catch ex As Exception
            GlobalCatchMessage("", "MainsSteps", "Flush_ExcelDotExe_TimerEventProcessor", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the development or installed directory layout from ExePath, sets the shared path
    ''' fields and then creates the working folders. updateInputsPathDirectory and
    ''' updateHelpPathDirectory rely on these fields.
    ''' </summary>
    Private Sub createInitialDirectories()

        Dim lenB, len2 As Integer


        Try
            PD.ProjectDesc = "Project_One"

            '*** use the RISC5 .exe directory to find all the other directories
            len2 = ExePath.Length
            ' Mid is 1-based, so starting at length minus 2 gives the last three characters; for
            ' "C:\a\UI\bin" (length 11) it reads from position 9 and returns "bin".
            lenB = len2 - 2
            '*** if running inside of a development directory structure set must set up RISC5 directory structure
            '*** for testing of the software
            If Mid(ExePath, lenB, len2).ToUpper = "BIN" Then
                'running Development version
                DevelopmentOrInstalled = "Development"
                ' Keeping the first lenB minus 2 characters drops "\bin": for "C:\a\UI\bin", lenB
                ' is 9 and the first 7 characters give "C:\a\UI".
                UIrisc5Path = Mid(ExePath, 1, lenB - 2)         'path to entire new risc5 software
                ' LastIndexOf is 0-based, so using it as the length of a 1-based Mid keeps the
                ' parent path without its trailing backslash; "C:\a\UI" gives "C:\a".
                TopLevelPath = Mid(UIrisc5Path, 1, UIrisc5Path.LastIndexOf("\"))  'path to the new risc5 software on hist left

                TopLevelPathGwftQWexe = TopLevelPath & "\Gwft_64_Dialog"
                TopLevelPathGwftDll = TopLevelPath & "\GwftDll"
                TopLevelPathRiskcalcV5Exe = TopLevelPath & "\RiscCalcV5"

                ProjectPathDuplicate = UIrisc5Path & "\ProjectDir" '** create to keep track of the development directory
                '                                                   '** files pass to the FORTRAN subroutine for testing
            Else
                DevelopmentOrInstalled = "Installed"

                UIrisc5Path = ExePath & "\UIrisc5"

                TopLevelPath = ExePath

                TopLevelPathGwftQWexe = ExePath 'QuickWin dialog exe
                TopLevelPathGwftDll = ExePath & "\UIrisc5\WorkDir" '** use all of the inputs and results from regular installed release
                TopLevelPathRiskcalcV5Exe = ExePath

                ProjectPathDuplicate = "" '** no project duplicate when running an installed version
            End If

            GWFTdllCopiedPathFwd = RISC5userDirPath & "\FOR_temp\Fwd\Step3\GWFT.dll"
            GWFTdllCopiedPathBkw = RISC5userDirPath & "\FOR_temp\Bkw\Step5\GWFT.dll"

            ' If the read fails, ProjectPath keeps whatever value it already had. An empty stored
            ' value is replaced with the default under the user directory and written back, so
            ' later runs read it from the registry.
            If ReadRegistryKey(ProjectPath, "RISC5", "ProjectPath", "Value") Then
                If ProjectPath = "" Then
                    ProjectPath = RISC5userDirPath & "\ProjectDir"
                    WriteRegistryKey("RISC5", "ProjectPath", "Value", ProjectPath)
                End If
            End If

            '* create a default project name and path for the first time the user runs the RISC5 program
            PD.CurrentShortFileName = "New_project" & ".PRJ"
            ' The default project file name depends on ProjectPath, so it must be built after the
            ' registry lookup above.
            PD.CurrentSaveFileName = ProjectPath & "\" & PD.CurrentShortFileName


            fortranOutDir = RISC5userDirPath & "\FOR_temp"
            fortranOutFwdStep3Dir = RISC5userDirPath & "\FOR_temp\Fwd\Step3"
            fortranOutFwdStep5Dir = RISC5userDirPath & "\FOR_temp\Fwd\Step5"
            fortranOutBkwStep5Dir = RISC5userDirPath & "\FOR_temp\Bkw\Step5"

            InputsPath = RISC5userDirPath & "\InputFiles"
            InputsPathFromPRJfile = RISC5userDirPath & "\InputFiles_FromPRJfile"

            BitMapsPath = UIrisc5Path & "\Bitmaps"

            ' Results go into the project folder, so the results folder and the project folder are
            ' the same directory.
            resultsDir = ProjectPath  '** results directory the same as the inputs directory

            '** create directories based on paths if they do not already exist
            Try
                ' Each MkDir has its own Try because MkDir throws when the folder already exists;
                ' ignoring that lets the later folders still be created on later runs.
                MkDir(ProjectPath) : Catch : End Try
            Try
                If ModuleGlobalVariables.ProjectPathDuplicate <> "" Then
                    MkDir(ModuleGlobalVariables.ProjectPathDuplicate)
                End If
            Catch : End Try
            ' Parent folders FOR_temp, Fwd and Bkw are created before the Step3 and Step5 folders
            ' inside them.
            Try
                MkDir(RISC5userDirPath & "\FOR_temp") : Catch : End Try
            Try
                MkDir(RISC5userDirPath & "\FOR_temp\Fwd") : Catch : End Try
            Try
                MkDir(RISC5userDirPath & "\FOR_temp\Bkw") : Catch : End Try
            Try
                MkDir(fortranOutFwdStep3Dir) : Catch : End Try
            Try 
                MkDir(fortranOutFwdStep5Dir) : Catch : End Try
            Try
                MkDir(fortranOutBkwStep5Dir) : Catch : End Try
            Try
                MkDir(resultsDir) : Catch : End Try


        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "createInitialDirectories", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Copies four Excel databases from the installed InputFiles folder to the user's InputFiles
    ''' folder when the user copy is missing, then passes the soil database to
    ''' checkExcelVersionDates.
    ''' </summary>
    Private Function updateInputsPathDirectory() As Boolean

        Dim fullPathFileNameIn, fullPathFileNameOut As String
        Dim InputsPathInstalledExe As String = UIrisc5Path & "\InputFiles"
        Dim InputsPathUserDir As String = RISC5userDirPath & "\InputFiles"

        Dim updateDateTime As Boolean
        Dim myError As String = ""

        Dim fileName As String
        Dim msg As String
        Dim fullPathFileName As String
        Dim dbName As String
        Dim file_version As String
        Dim ex As Exception

        Try
            updateInputsPathDirectory = False

            '****************************************************************************
            '** checkFileDates
            fullPathFileNameIn = InputsPathInstalledExe & "\ECO Receptor Calculations.XLS"
            fullPathFileNameOut = InputsPathUserDir & "\ECO Receptor Calculations.XLS"
            ' checkFileDates handles its own errors, so a failed copy of one workbook does not
            ' stop the next one from being checked.
            Me.checkFileDates("ECO Receptor Calculations.XLS", fullPathFileNameIn, fullPathFileNameOut, myError, updateDateTime)

            '****************************************************************************
            '** checkFileDates
            fullPathFileNameIn = InputsPathInstalledExe & "\Human receptor database.XLS"
            fullPathFileNameOut = InputsPathUserDir & "\Human receptor database.XLS"
            Me.checkFileDates("Human receptor database.XLS", fullPathFileNameIn, fullPathFileNameOut, myError, updateDateTime)

            '****************************************************************************
            '** checkFileDates
            fullPathFileNameIn = InputsPathInstalledExe & "\RISC Chemical DB.XLS"
            fullPathFileNameOut = InputsPathUserDir & "\RISC Chemical DB.XLS"
            Me.checkFileDates("RISC Chemical DB.XLS", fullPathFileNameIn, fullPathFileNameOut, myError, updateDateTime)

            '****************************************************************************
            '** checkFileDates  
            fullPathFileNameIn = InputsPathInstalledExe & "\Soil properties database.XLS"
            fullPathFileNameOut = InputsPathUserDir & "\Soil properties database.XLS"
            Me.checkFileDates("Soil properties database.XLS", fullPathFileNameIn, fullPathFileNameOut, myError, updateDateTime)

            ' InputsPath is set by createInitialDirectories to the same user InputFiles folder as
            ' InputsPathUserDir, so this path points to the copy made just above.
            project_fullPath_Soil_properties_database = InputsPath & "\Soil properties database.XLS"
            fullPathFileName = project_fullPath_Soil_properties_database
            dbName = "F&T DB"
            msg = ""
            fileName = "Soil properties database"
            file_version = SoilPropertiesDatabase_Version
            ' fullPathFileNameIn and fullPathFileNameOut still hold the soil database paths from
            ' the previous step when they are passed here.
            Me.checkExcelVersionDates("Soil properties database.XLS", fullPathFileNameIn, fullPathFileNameOut, dbName, msg, fullPathFileName, fileName, file_version)


            updateInputsPathDirectory = True '** success
        Catch ex
            GlobalCatchMessage("", "MainSteps", "updateInputsPathDirectory", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Copies three help files from the installed Help folder into the user's Help folder. loc
    ''' records how far it got, and on any failure updateHelpPathDirectoryMsg shows that value with
    ''' a listing of both folders.
    ''' </summary>
    Private Function updateHelpPathDirectory() As Boolean
        Dim fullPathFileNameIn, fullPathFileNameOut As String

        Dim HelpPathInstalledExe As String = UIrisc5Path & "\Help"
        Dim HelpPathUserDir As String = RISC5userDirPath & "\Help"

        Dim loc As Integer

        Try
            updateHelpPathDirectory = False
            loc = 0

            Try
                MkDir(RISC5userDirPath & "/Help")
                loc = 2
            Catch ex As Exception
                ' A failed MkDir is not fatal; loc becomes 3 and the copies still run.
                loc = 3 '** if helpDir already there will get the exception here
            End Try

            '************************
            '** readme.pdf
            fullPathFileNameIn = HelpPathInstalledExe & "\readme.pdf"
            fullPathFileNameOut = HelpPathUserDir & "\readme.pdf"
            ' loc is set just before each copy, so a failure here leaves 4, a failure on the
            ' second copy leaves 6 and a failure on the third leaves 8.
            loc = 4
            FileCopy(fullPathFileNameIn, fullPathFileNameOut)
            loc = 5

            '************************
            '** Risc95.hlp
            fullPathFileNameIn = HelpPathInstalledExe & "\Risc95.hlp"
            fullPathFileNameOut = HelpPathUserDir & "\Risc95.hlp"
            loc = 6
            FileCopy(fullPathFileNameIn, fullPathFileNameOut)
            loc = 7

            '************************
            '** INETWH32.dll
            fullPathFileNameIn = HelpPathInstalledExe & "\INETWH32.dll"
            fullPathFileNameOut = HelpPathUserDir & "\INETWH32.dll"
            loc = 8
            FileCopy(fullPathFileNameIn, fullPathFileNameOut)

            loc = 9
            updateHelpPathDirectory = True '** success
        Catch ex1 As Exception
            ' The function then returns False because the success flag was never set.
            updateHelpPathDirectoryMsg(loc, HelpPathInstalledExe, HelpPathUserDir)
        End Try
    End Function
    ''' <summary>
    ''' Builds and shows a diagnostic message made of the failure location, the OS and Excel
    ''' versions, and every file in both help folders with its read-only flag.
    ''' </summary>
    Private Function updateHelpPathDirectoryMsg(ByVal loc As Integer, ByVal HelpPathIn As String, ByVal HelpPathOut As String) As Boolean
        Dim msg, HelpPathDirFilesInfo As String

        Dim i As Integer
        Dim fileArray() As String

        Try
            updateHelpPathDirectoryMsg = False

            msg = "Module Mainsteps,    Function updateHelpPathDirectoryMsg()" & vbLf & vbLf
            msg = msg & "First location = " & Str(loc) & vbLf

            ' getMyUserData is called before PD.myUserData is read for the OS and Excel version
            ' lines.
            Call getMyUserData(" ", HelpPathDirFilesInfo, False)
            msg = msg & "OSVersion = " & PD.myUserData.OSVersion & vbLf
            msg = msg & "EXCEL Version = " & PD.myUserData.ExcelVersion & vbLf

            msg = msg & vbLf
            fileArray = System.IO.Directory.GetFiles(HelpPathIn, "*.*")
            ' An empty folder gives UBound of -1, so the loop body does not run and no file lines
            ' are added.
            For i = 0 To UBound(fileArray)
                msg = msg & "HelpPathIn File(" & Str(i) & ") = " & fileArray(i) & vbLf
                If System.IO.File.Exists(fileArray(i)) Then
                    msg = msg & "   isReadOnly = " & Str(My.Computer.FileSystem.GetFileInfo(fileArray(i)).IsReadOnly) & vbLf
                Else
                    msg = msg & "   File.Exists =  False" & vbLf
                End If
            Next i

            msg = msg & vbLf
            ' If the output folder does not exist, GetFiles throws and the Catch shows the message
            ' built so far, with the input listing but without the output listing.
            fileArray = System.IO.Directory.GetFiles(HelpPathOut, "*.*")
            For i = 0 To UBound(fileArray)
                msg = msg & "HelpPathOut File(" & Str(i) & ") = " & fileArray(i) & vbLf
                If System.IO.File.Exists(fileArray(i)) Then
                    msg = msg & "   isReadOnly = " & Str(My.Computer.FileSystem.GetFileInfo(fileArray(i)).IsReadOnly) & vbLf
                Else
                    msg = msg & "   File.Exists =  False" & vbLf
                End If
            Next i

            MsgBox(msg)
            updateHelpPathDirectoryMsg = True '** success
        Catch ex As Exception
            MsgBox(msg)
        End Try
    End Function

    ''' <summary>
    ''' Copies a file from the install folder to the user folder only when the user copy is missing.
    ''' An existing user file is left untouched whatever its date, and msg and updateFlag are not
    ''' assigned here.
    ''' </summary>
    Private Function checkFileDates(ByRef FileName As String, ByRef fullPathFileNameIn As String, ByRef fullPathFileNameOut As String, _
    ByRef msg As String, ByRef updateFlag As Boolean) As Boolean
        Try
            checkFileDates = False
            If System.IO.File.Exists(fullPathFileNameOut) Then
                '** file is there in the userRISC5dir, pass or maybe check the dates and versions
            Else
                '** file not there
                FileCopy(fullPathFileNameIn, fullPathFileNameOut)  '** Copy over the entire file
            End If

            checkFileDates = True '** success
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "checkFileDates", ex.Message)
        End Try
    End Function


End Class
