Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module ModuleGlobalFuncs              ' file -- ModuleGlobalFuncs.bas
    Private Function writeChemicalDataGWFT(ByRef SW As System.IO.StreamWriter)
        Dim i_k As Integer              '-- chemical index  (k)
        Dim CLIST_I As Integer          '-- chemical list index
        Dim CLIST_DEG As Integer        '-- degradation rate index
        Dim CLIST_D As Integer          '-- chemical Property loop index
        Dim CI_D As Integer             '-- chemical Property index
        Dim AllCasAreNull As Boolean = True '-- set to false once the first ND, NA, "Use KOW" or empty value has been written
        Dim degTempStr As String        '-- degradation rates are read from the PD-object in this funtion into this string and checked for special cases

        Try
            ' Starts as False so any early exit or exception returns False. True is set only after
            ' every chemical in use has been written.
            writeChemicalDataGWFT = False
            SW.WriteLine("'***CHEMICAL-SPECIFIC PARAMETERS -- 1 group for each chemical'")
            ' Only chemicals whose Chem_inUse flag is True are written, in list-index order.
            For CLIST_I = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(CLIST_I) = True Then

                    i_k = CLIST_I
                    ' The name goes inside single quotes, so embedded apostrophes are doubled
                    ' first. The second field is always 'No'.
                    SW.WriteLine("'{0}', '{1}'", Chem_namesDoubleApos(PDNS.CHEM.Chem_names(i_k)), "No")

                    For CLIST_D = 0 To 11
                        If CLIST_D = 11 Then
                            CI_D = PDNS.CHEM.Chem_data_packets_count - 1
                        Else
                            CI_D = CLIST_D
                        End If
                        ' The CAS row is written quoted as text. It is never checked for commas
                        ' and never replaced by -1.
                        If (PDNS.CHEM.Chem_variableNames(CI_D).ToUpper = "CAS") Then
                            SW.WriteLine("'{0}',      '{1}',  '{2}  ({3})'", PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0), PDNS.CHEM.Chem_variableNames(CI_D), PDNS.CHEM.Chem_parameterNames(CI_D), PDNS.CHEM.Chem_units(CI_D))
                        ElseIf (PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0) Is Nothing OrElse (PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0).ToUpper = "ND" Or PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0).ToUpper = "NA" Or _
                                PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0).ToUpper = "USE KOW" Or PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0).ToUpper = Nothing Or _
                                Trim(PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0)).ToUpper = "")) Then
                            '-- ND, NA, "Use KOW" or empty values are written to the .prj file as -1
                            SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", -1, PDNS.CHEM.Chem_variableNames(CI_D), PDNS.CHEM.Chem_parameterNames(CI_D), PDNS.CHEM.Chem_units(CI_D))
                            If AllCasAreNull = True Then
                                AllCasAreNull = False
                            End If
                        Else                                '-- check to see if the number from the *.prj file (stored in the PD object) has a comma as a thousands separator
                            ' Leaving here returns False. The lines already sent to SW stay in the
                            ' stream.
                            If numberContainsComma(PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0), "The chemical parameter --- " & PDNS.CHEM.Chem_parameterNames(CI_D)) = True Then
                                Exit Function
                            Else
                                SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", PDNS.CHEM.Chem_dataPacketsStr(i_k, CI_D)(0), PDNS.CHEM.Chem_variableNames(CI_D), PDNS.CHEM.Chem_parameterNames(CI_D), PDNS.CHEM.Chem_units(CI_D))
                            End If
                        End If
                    Next

                    ' Five degradation entries are written per chemical. The first four are
                    ' labelled as rates in 1/d, and the fifth is written with its description
                    ' alone.
                    For CLIST_DEG = 0 To 4
                        i_k = CLIST_I
                        If PD.DegradationValueStr(CLIST_DEG, i_k) = Nothing Or PD.DegradationValueStr(CLIST_DEG, i_k) = "" Then
                            ' Empty degradation values are written as 0. NA and ND are also
                            ' written as "0", unlike chemical properties, which use -1.
                            degTempStr = 0
                        Else
                            degTempStr = PD.DegradationValueStr(CLIST_DEG, i_k)
                            If degTempStr.ToUpper = "NA" Or degTempStr.ToUpper = "ND" Then
                                degTempStr = "0"
                            Else                                '-- check to see if the number from the *.prj file (stored in the PD object) has a comma as a thousands separator
                                If numberContainsComma(degTempStr, "The degradation rate for chemical " & PDNS.CHEM.Chem_names(i_k) & vbLf & "  parameter --- " & PD.DegradationDescriptions(PDNS.CHEM.Chem_variableNames.GetUpperBound(0) + 1 + CLIST_DEG)) = True Then
                                    Exit Function
                                End If
                            End If
                        End If
                        If CLIST_DEG < 4 Then
                            ' Degradation descriptions sit in the same array directly after the
                            ' chemical variable names. If Chem_variableNames has upper bound 14,
                            ' the five entries use descriptions 15 to 19.
                            SW.WriteLine("{0},   'Degradation rate -- {1}  (1/d)'", degTempStr, PD.DegradationDescriptions(PDNS.CHEM.Chem_variableNames.GetUpperBound(0) + 1 + CLIST_DEG))
                        Else
                            SW.WriteLine("{0},   '{1}'", degTempStr, PD.DegradationDescriptions(PDNS.CHEM.Chem_variableNames.GetUpperBound(0) + 1 + CLIST_DEG))
                        End If
                    Next

                End If

            Next
            writeChemicalDataGWFT = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "writeChemicalDataGWFT", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Each apostrophe is doubled, so a'b becomes a''b. A name of length zero returns "".
    ''' </summary>
    Public Function Chem_namesDoubleApos(ByVal Chem_namesOrg As String) As String
        '-- this funtion takes a chemical name and, if it has an apostrophe will add a second apostrophe and returns the modified string.
        Try
            Chem_namesDoubleApos = ""
            For index As Integer = 1 To Len(Chem_namesOrg)
                Chem_namesDoubleApos = Chem_namesDoubleApos & Mid(Chem_namesOrg, index, 1)
                If Mid(Chem_namesOrg, index, 1) = "'" Then Chem_namesDoubleApos = Chem_namesDoubleApos & "'"
            Next

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "Chem_namesDoubleApos", ex.Message)
        End Try
    End Function

    Public Sub copyLogfileStep3d(ByRef ProgressLB As System.Windows.Forms.ListBox, ByVal directoryOut As String)
        ' Open Log File & write to a ListBox
        Try
            ' Exceptions here are swallowed without a message. The called routine reports its own
            ' errors through GlobalCatchMessage.
            copyLogfileStep3d_New(ProgressLB, directoryOut)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub copyLogfileStep3d_New(ByRef ProgressLB As System.Windows.Forms.ListBox, ByVal directoryOut As String)
        ' Open Log File & write to a ListBox
        'If file is found, copy into Progress ListBox on Step3d form
        Try
            ' The .txt copy sits beside the .log in directoryOut, and the list box is filled from
            ' the .log.
            Dim FNameIn As String = directoryOut & "\logfileStep3D.log"
            Dim FNameOut As String = directoryOut & "\logfileStep3D.txt"
            '-- first copy logfileStep3D.log to logfileStep3D.txt, then open logfileStep3D.log and write it to the listBox
            If IO.File.Exists(FNameIn) Then
                FileCopy(FNameIn, FNameOut)
                Dim FS3d As New System.IO.FileStream(FNameIn, IO.FileMode.Open)
                Dim SR3d As New System.IO.StreamReader(FS3d)
                ' Blank entries before and after the log separate it from other list box lines.
                ProgressLB.Items.Add(" ")
                Dim temp3d As String = SR3d.ReadLine
                While (temp3d IsNot Nothing)
                    ProgressLB.Items.Add(temp3d)
                    temp3d = SR3d.ReadLine
                End While
                ProgressLB.Items.Add(" ")
                ' The reader is closed before the underlying stream.
                SR3d.Close()
                FS3d.Close()
            Else
                MsgBox("Error: Unable to open file: " & FNameIn)
            End If
        Catch Except As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copyLogfileStep3d", Except.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as copyLogfileStep3d_New without the .txt copy. Errors are reported under the name
    ''' copyLogfileStep3d.
    ''' </summary>
    Public Sub copyLogfileStep3d_org(ByRef ProgressLB As System.Windows.Forms.ListBox, ByVal directoryOut As String)
        ' Open Log File & write to a ListBox
        'If file is found, copy into Progress ListBox on Step3d form
        Try
            Dim FNameIn As String = directoryOut & "\logfileStep3D.log"
            If IO.File.Exists(FNameIn) Then
                Dim FS3d As New System.IO.FileStream(FNameIn, IO.FileMode.Open)
                Dim SR3d As New System.IO.StreamReader(FS3d)
                ProgressLB.Items.Add(" ")
                Dim temp3d As String = SR3d.ReadLine
                While (temp3d IsNot Nothing)
                    ProgressLB.Items.Add(temp3d)
                    temp3d = SR3d.ReadLine
                End While
                ProgressLB.Items.Add(" ")
                SR3d.Close()
                FS3d.Close()
            Else
                MsgBox("Error: Unable to open file: " & FNameIn)
            End If
        Catch Except As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copyLogfileStep3d", Except.Message)
        End Try
    End Sub

    Public Sub copyLogfileStep5(ByRef ProgressLB As System.Windows.Forms.ListBox)
        ' Open Log File & write to a ListBox
        'If file is found, copy into Progress ListBox on Step5 form
        Try
            ' RiskCalcV5 runs in the current folder (FOR_temp\Fwd\Step5 or FOR_temp\Bkw\Step5, which
            ' the Step 5 forms change to before starting it), so its log is read from there.
            Dim directoryOut As String = System.IO.Directory.GetCurrentDirectory
            Dim FNameIn As String = directoryOut & "\logfileStep5.log"
            Dim FNameOut As String = directoryOut & "\logfileStep5.txt"
            If IO.File.Exists(FNameIn) Then
                '-- first copy logfileStep5.log to logfileStep5.txt, then open logfileStep5.log and write it to the listBox
                FileCopy(FNameIn, FNameOut)
                Dim FS5 As New System.IO.FileStream(FNameIn, IO.FileMode.Open)
                Dim SR5 As New System.IO.StreamReader(FS5)
                ProgressLB.Items.Add(" ")
                Dim temp5 As String = SR5.ReadLine
                While (temp5 IsNot Nothing)
                    ProgressLB.Items.Add(temp5)
                    temp5 = SR5.ReadLine
                End While
                ProgressLB.Items.Add(" ")
                SR5.Close()
                FS5.Close()
            Else
                MsgBox("Error: Unable to open file: " & FNameIn)
            End If
        Catch Except As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copyLogfileStep5", Except.Message)
        End Try
    End Sub

    Public Function selectExeOrDLLfile(ByRef GWFTretYesNoCancel As String, ByRef programDLL As String, ByRef programQW As String, ByVal Step3dOrStep5 As String) As Boolean
        selectExeOrDLLfile = Nothing            '-- return false if an error occurs in this routine
        Try
            selectExeOrDLLfile = False
            selectExeOrDLLfile = True
        Catch Except As Exception
            GlobalCatchMessage("", "Step3dGWFT", "selectExeOrDLLfile", Except.Message)
        End Try
    End Function
    Public Sub myManual()          '-- open the help file
        Dim RISC5HLPFname As String
        ' The help file is looked for under UIrisc5Path in the Help folder.
        RISC5HLPFname = UIrisc5Path & "\Help\Risc95.hlp"
        myProcess.StartInfo.FileName = RISC5HLPFname
        ' Off Windows the help file goes to xdg-open, the desktop's opener.
        If IO.Path.DirectorySeparatorChar <> "\"c Then myProcess.StartInfo.FileName = "xdg-open" : myProcess.StartInfo.Arguments = """" & RISC5HLPFname.Replace("\"c, "/"c) & """"
        myProcess.Start()
    End Sub

    Private globalCatchAddingUserData As Boolean = False

    '*********************************************
    '-- pass details of moduleName, functionName, and Ex.Message
    '-- this sub is executed in the CATCH statement of all functions and subs
    '*********************************************************
    Public Sub GlobalCatchMessage(ByVal customMsg As String, ByVal moduleName As String, ByVal functionName As String, ByVal errMessage As String)
        Try
            ' Timer-driven popups are held off while the error box is shown. Finally sets the flag
            ' back to True whatever its value was on entry.
            ProcessTimerEvents = False          '-- Turns off time controlled popuups

            'more detailed error message text
            Dim MessageErrBox As String
            ' The custom message is prefixed, with a blank line, only when it is not empty.
            If customMsg <> "" Then
                MessageErrBox = customMsg & vbLf & vbLf
            End If
            MessageErrBox = MessageErrBox & "The program is unable to complete the requested task for the following reason:" & vbLf & vbLf
            MessageErrBox = MessageErrBox & "  " & errMessage & vbLf & vbLf
            MessageErrBox = MessageErrBox & "The failure occurred in function '" & functionName & "'" & vbLf
            MessageErrBox = MessageErrBox & "  located in module '" & moduleName & "'"
            MessageErrBox = MessageErrBox & vbLf & vbLf
            ' userSystemCode is appended directly after the version, so it reads as part of the
            ' version string.
            MessageErrBox = MessageErrBox & "RISC5 version = " & VersionNumberLong & PD.myUserData.userSystemCode
            ' An error inside getMyUserData is reported through this same sub before this box
            ' appears.
            If AddUserDataToGlobalErrorRoutine = True AndAlso Not globalCatchAddingUserData Then
                Dim FileName As String
                Dim MessageTmp As String
                globalCatchAddingUserData = True
                Try
                    getMyUserData(FileName, MessageTmp, True)
                Finally
                    globalCatchAddingUserData = False
                End Try
                MessageErrBox = MessageErrBox & vbLf & vbLf & MessageTmp
            End If

            'display error message
            MsgBox(MessageErrBox, MsgBoxStyle.Critical, "Program Error")

        Catch Except As Exception
            MsgBox("Unexpected error encountered in sub GlobalCatchMessage")
            ' Each argument is shown in its own Try, so a failure showing one does not stop the
            ' rest.
            Try
                MsgBox("1st arguement, customMsg = " & customMsg)
            Catch ex As Exception
                MsgBox("Unexpected error in displaying 1st arguement, customMsg")
            End Try
            Try
                MsgBox("2nd arguement, moduleName = " & moduleName)
            Catch ex As Exception
                MsgBox("Unexpected error in displaying 2nd arguement, modulename")
            End Try
            Try
                MsgBox("3rd arguement, functionName = " & functionName)
            Catch ex As Exception
                MsgBox("Unexpected error in displaying 3rd arguement, functionname")
            End Try
            Try
                MsgBox("4th arguement, errMessage = " & errMessage)
            Catch ex As Exception
                MsgBox("Unexpected error in displaying 4th arguement, errmessage")
            End Try
        Finally
            ProcessTimerEvents = True
        End Try
    End Sub
    Public Sub GlobalBreakPoint()
    End Sub
    ''' <summary>
    ''' Fills PD.myUserData and builds msg from it. When getFileVersions fails, control jumps to
    ''' errorReturn, msg is left as passed in, and the result is False.
    ''' </summary>
    Public Function getMyUserData(ByVal FileNameArg As String, ByRef msg As String, ByVal getFileVersionsFlag As Boolean) As Boolean
        '-- obtain information on user system so that, if an error occurs, the source of the error can be determined (Windows version, 32 bit and/or 64 bit)
        getMyUserData = Nothing         '-- return true if the information is retrieved properly
        Try
            getMyUserData = False
            Dim WindowsVersionName As String
            Dim versionCode As Integer
            Dim ServPack As Integer
            Dim EnvItem As Collections.DictionaryEntry
            Dim KeyName As String
            Dim KeyValue As String
            Dim UserHostName As String = System.Net.Dns.GetHostName
            Dim i As Integer = 0

            ReadRegistryKey(PD.myUserData.RegID, "RISC5", "RegID", "Value")
            GetOSVersion(WindowsVersionName, PD.myUserData.WindowsVersion, versionCode, ServPack)
            PD.myUserData.OSfullName = My.Computer.Info.OSFullName
            PD.myUserData.RISC5version = VersionNumberLong
            PD.myUserData.UTCdatePRJsaved = Date.UtcNow
            PD.myUserData.UTCdateEXEcreated = dateTimeExe
            PD.myUserData.FileName = FileNameArg
            PD.myUserData.UserName = Environment.UserName
            PD.myUserData.MachineName = Environment.MachineName
            PD.myUserData.licenseProviderEmail = licenseProviderEmail
            PD.myUserData.CI = System.Threading.Thread.CurrentThread.CurrentCulture
            PD.myUserData.SystemDirectory = System.Environment.SystemDirectory
            PD.myUserData.OSVersion = System.Environment.OSVersion.ToString
            PD.myUserData.X86or64bitFromRegistry = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\SYSTEM\CentralProcessor\0", "Identifier", Nothing)

            PD.myUserData.ProgramFiles = Environment.GetEnvironmentVariable("PROGRAMFILES")
            PD.myUserData.UseCommaInNumber = NR.UseCommaInNumber

            '-- get environment variables
            ReDim PD.myUserData.EnvironmentalVariable(0)
            ' The array grows one slot per variable and ends with one extra empty slot. For
            ' example, 3 variables fill indexes 0 to 2 and leave index 3 as Nothing.
            For Each EnvItem In Environment.GetEnvironmentVariables
                KeyName = EnvItem.Key.ToString
                KeyValue = EnvItem.Value.ToString
                PD.myUserData.EnvironmentalVariable(i) = KeyName & " = " & KeyValue
                i = i + 1
                ReDim Preserve PD.myUserData.EnvironmentalVariable(i)
            Next

            '-- get the excel version number from the registry and, if unable to get it from the registry, look for excel.exe in Program Files (x86), version 14.0 Microsoft Excel  32 bit

            Dim excelExeParentPath As String
            Dim excelExeParentPathVariableType As String
            Try
                ' The App Paths "path" value is a folder, and "excel.exe" is appended directly.
                ' The value therefore has to end in a backslash for the file test to succeed.
                excelExeParentPath = RegValue(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "path", excelExeParentPathVariableType)
                Dim excelExeFullPath As String = excelExeParentPath & "excel.exe"
                ' This path is rooted at the system drive (SystemDrive, e.g. "C:").
                Dim excelExeFullPathTemp86 As String = Environment.GetEnvironmentVariable("SystemDrive") & "\Program Files (x86)\Microsoft Office\Office14\Excel.exe"
                If IO.File.Exists(excelExeFullPath) = True Then
                    '-- get the Excel program name and version number from the file -- version 14.0.4734.1000 for Office 2010
                    Dim ExcelInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(excelExeFullPath)
                    PD.myUserData.ExcelName = ExcelInfo.ProductName
                    PD.myUserData.ExcelVersion = ExcelInfo.FileVersion
                    PD.myUserData.ExcelVersionMajor = ExcelInfo.FileMajorPart
                ElseIf IO.File.Exists(excelExeFullPathTemp86) = True Then
                    PD.myUserData.ExcelName = "2010 Microsoft Office"
                    PD.myUserData.ExcelVersion = "14"
                    PD.myUserData.ExcelVersionMajor = "14"
                Else
                    PD.myUserData.ExcelName = "Unable to determine"
                    PD.myUserData.ExcelVersion = "Unable to determine"
                    PD.myUserData.ExcelVersionMajor = "0"
                End If
            Catch ex As Exception
                PD.myUserData.ExcelName = "Unable to determine"
                PD.myUserData.ExcelVersion = "Unable to determine"
                PD.myUserData.ExcelVersionMajor = "0"
            End Try


            '***** determine the user system code
            If versionCode = 5 Then
                If ServPack = 0 Then                        '-- 5.0
                    PD.myUserData.userSystemCode = ".0"
                ElseIf ServPack = 1 Then                    '-- 5.1  (32-bit)
                    PD.myUserData.userSystemCode = ".1"
                ElseIf ServPack = 2 Then                    '-- 5.2  (64-bit)
                    PD.myUserData.userSystemCode = ".2"
                End If
            ElseIf versionCode = 6 Then
                PD.myUserData.userSystemCode = ".3"
            ElseIf versionCode = 7 Then
                PD.myUserData.userSystemCode = ".4"
            Else
                PD.myUserData.userSystemCode = ".0"
            End If

            ' ExcelVersionMajor is compared as text, so only exact "11" to "14" add a nonzero
            ' digit.
            If PD.myUserData.ExcelVersionMajor = "11" Then '-- office 2003
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & "1"
            ElseIf PD.myUserData.ExcelVersionMajor = "12" Then  '-- office 2007
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & "2"
            ElseIf PD.myUserData.ExcelVersionMajor = "13" Then
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & "3"
            ElseIf PD.myUserData.ExcelVersionMajor = "14" Then  '-- office 2010
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & "4"
            Else
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & "0"
            End If
            ' X86 is tested before 64, so an identifier containing both yields "3". A missing
            ' Identifier value (no such key off Windows) adds "0".
            If InStr(UCase(PD.myUserData.X86or64bitFromRegistry), "X86") > 0 Then
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & Trim("3")
            ElseIf InStr(UCase(PD.myUserData.X86or64bitFromRegistry), "64") > 0 Then
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & Trim("6")
            Else
                PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & Trim("0")
            End If
            ' An empty culture name (invariant culture) adds nothing to the code.
            PD.myUserData.userSystemCode = PD.myUserData.userSystemCode & Trim(Mid(Trim(PD.myUserData.CI.Name.ToUpper), 1, 2))


            '-- get most recent file version numbers

            If getFileVersionsFlag = True Then
                ' getFileVersions reports its own errors before this jump is taken.
                If getFileVersions() = False Then GoTo errorReturn                 '-- write version data for the most recent Eco_Receptor and Human database files used
            End If

            msg = "RISC5version = " & PD.myUserData.RISC5version & vbLf
            msg = msg & "UTCdatePRJsaved = " & PD.myUserData.UTCdatePRJsaved & vbLf
            msg = msg & "UTCdateEXEcreated = " & PD.myUserData.UTCdateEXEcreated & vbLf
            msg = msg & "UTCdatePRJsaved = " & PD.myUserData.UTCdatePRJsaved & vbLf
            msg = msg & "FileName = " & PD.myUserData.FileName & vbLf
            msg = msg & "UserName = " & PD.myUserData.UserName & vbLf
            msg = msg & "MachineName = " & PD.myUserData.MachineName & vbLf
            msg = msg & "LicenseProviderEmail = " & ModuleGlobalVariables.licenseProviderEmail & vbLf
            msg = msg & "ExcelName = " & PD.myUserData.ExcelName & vbLf
            msg = msg & "ExcelVersion = " & PD.myUserData.ExcelVersion

            getMyUserData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "getMyUserData", ex.Message)
        End Try
errorReturn:
    End Function
    ''' <summary>
    ''' A missing file does not fail this routine; that entry stays "Unknown".
    ''' </summary>
    Public Function getFileVersions() As Boolean
        getFileVersions = Nothing           '-- return true if data has been retrieved
        Try
            getFileVersions = False

            getUTCFileInfo(project_fullPath_Eco_Receptor_database, _
                           PD.myUserData.FV.ECOreceptorCalculationsVer)
            getUTCFileInfo(project_fullPath_Human_Receptor_database(0), _
                           PD.myUserData.FV.HumanReceptorDatabaseVer)
            getUTCFileInfo(UIrisc5Path & "\InputFiles\" & "Master macros.XLS", _
                           PD.myUserData.FV.MasterMacrosVer)
            getUTCFileInfo(project_fullPath_RISC_Chem_Properties_Database & ".XLS", _
                           PD.myUserData.FV.RISCchemicalDBver)
            getUTCFileInfo(project_fullPath_RISC_Internal_Database, _
                           PD.myUserData.FV.RISCinternalDatabaseVer)
            getUTCFileInfo(project_fullPath_Soil_properties_database, _
                           PD.myUserData.FV.SoilPropertiesDatabaseVer)
            getUTCFileInfo(ExePath & "\RISC5.EXE", _
                           PD.myUserData.FV.RISC5Ver)
            '-- obtain the current information on both the GWFT and RiskCalcV5 programs
            getUTCFileInfo(TopLevelPath & "\Gwft_64_Dialog\Gwft_64_Dialog.exe", _
                           PD.myUserData.FV.GWFT_64_DialogVer)
            getUTCFileInfo(TopLevelPath & "\RiscCalcV5\riskCalcV5.exe", _
                           PD.myUserData.FV.riscCalcV5Ver)

            getFileVersions = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsHead", "getFileVersions", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' A missing file leaves UTCtime as "Unknown" and still returns True. The Date is converted to
    ''' a string in the current culture's format.
    ''' </summary>
    Public Function getUTCFileInfo(ByVal fullName As String, ByRef UTCtime As String) As Boolean
        getUTCFileInfo = Nothing        '-- return true if information is retrieved properly
        Try
            getUTCFileInfo = False
            UTCtime = "Unknown"
            If IO.File.Exists(fullName) Then
                Dim FileInfo1 As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fullName)
                UTCtime = FileInfo1.LastWriteTimeUtc
            End If
            getUTCFileInfo = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsHead", "getUTCFileInfo", ex.Message)
        End Try
    End Function


End Module
