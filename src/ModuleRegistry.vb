Module ModuleRegistry
    '****************************************************************************************
    '** Program settings and trial data in the registry, the Registration ID and License Key
    '** checks, the e-mail request for a License Key and the operating system version.
    '**
    '** The program's keys:
    '** HKEY_CURRENT_USER
    '**     Software
    '**         RISC5                    (appName, "RISC5" or "Risc5": key names ignore case)
    '**             DLLorEXEfirst, ThirdKey, RegID, LicKey, FourthKey, ProjectPath   (keyName)
    '**                 value name = Value
    '**             UseCommaInNumber, SetEXCELcultureOverride                        (keyName)
    '**                 value name = FirstKey
    '** value type = String data
    '****************************************************************************************

    ''' <summary>
    ''' Reads HKEY_CURRENT_USER\Software\appName\keyName, value valueName, into value. A key or
    ''' value that is not there yet (the first run on this machine) reads as "" and still returns
    ''' True, so RegistryKeyCheck goes on to the License Key dialog and freeTimeExceededCheck gives
    ''' the full free time. False only when the registry cannot be read.
    ''' </summary>
    Public Function ReadRegistryKey(ByRef value As String, ByVal appName As String, ByVal keyName As String, ByVal valueName As String) As Boolean
        Dim regKey As Microsoft.Win32.RegistryKey
        Try
            ReadRegistryKey = False
            value = ""
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & appName & "\" & keyName)
            If regKey IsNot Nothing Then
                value = CStr(regKey.GetValue(valueName, ""))
                regKey.Close()
            End If
            ReadRegistryKey = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleRegistry", "ReadRegistryKey", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes value as String data to HKEY_CURRENT_USER\Software\appName\keyName, value
    ''' valueName, creating the key when it is missing. Returns False when the write fails.
    ''' </summary>
    Public Function WriteRegistryKey(ByVal appName As String, ByVal keyName As String, ByVal valueName As String, ByVal value As String) As Boolean
        Dim regKey As Microsoft.Win32.RegistryKey
        Try
            WriteRegistryKey = False
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & appName & "\" & keyName)
            regKey.SetValue(valueName, value, Microsoft.Win32.RegistryValueKind.String)
            regKey.Close()
            WriteRegistryKey = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleRegistry", "WriteRegistryKey", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the data of value valueName under keyPath in the hive as text, "" when the key or
    ''' the value is missing; valueFound tells which. Errors go to the caller, whose own Catch
    ''' reports the Excel version as unknown.
    ''' </summary>
    Public Function RegValue(ByVal hive As Microsoft.Win32.RegistryHive, ByVal keyPath As String, ByVal valueName As String, ByRef valueFound As Boolean) As String
        Dim valueKind As String = ""
        RegValue = RegValue(hive, keyPath, valueName, valueKind)
        valueFound = (valueKind <> "")
    End Function

    ''' <summary>
    ''' As above, with the kind of the value's data ("String", "ExpandString", ...) in valueKind,
    ''' "" when the value is missing.
    ''' </summary>
    Public Function RegValue(ByVal hive As Microsoft.Win32.RegistryHive, ByVal keyPath As String, ByVal valueName As String, ByRef valueKind As String) As String
        Dim regKey As Microsoft.Win32.RegistryKey
        RegValue = ""
        valueKind = ""
        regKey = Microsoft.Win32.RegistryKey.OpenBaseKey(hive, Microsoft.Win32.RegistryView.Default).OpenSubKey(keyPath)
        If regKey Is Nothing Then Exit Function
        If regKey.GetValue(valueName) IsNot Nothing Then
            RegValue = CStr(regKey.GetValue(valueName))
            valueKind = regKey.GetValueKind(valueName).ToString
        End If
        regKey.Close()
    End Function

    ''' <summary>
    ''' Makes this machine's Registration ID, the ID the License Key is asked for by e-mail: four
    ''' groups of four hexadecimal digits from the machine data (machine and user name, operating
    ''' system, processor identifier, as getMyUserData collects them), then a fifth, the check
    ''' group computed from the first four (registrationIDcheckGroup), e.g.
    ''' "3F2A-91C0-0B7E-D44A-2C1E". The same machine gives the same ID.
    ''' </summary>
    Public Function createRegistrationID(ByRef regID As String) As Boolean
        Dim machineData As String
        Dim hashBytes() As Byte
        Dim body As String = ""
        Try
            createRegistrationID = False
            machineData = Environment.MachineName & "|" & Environment.UserName & "|" & System.Environment.OSVersion.ToString & "|" & _
                CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\SYSTEM\CentralProcessor\0", "Identifier", ""))
            Using sha As New System.Security.Cryptography.SHA1Managed
                hashBytes = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(machineData))
            End Using
            ' The first 8 bytes of the hash make the 16 digits, a "-" after every 2 bytes.
            For i As Integer = 0 To 7
                body = body & hashBytes(i).ToString("X2")
                If i Mod 2 = 1 And i < 7 Then body = body & "-"
            Next
            regID = body & "-" & registrationIDcheckGroup(body)
            createRegistrationID = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleRegistry", "createRegistrationID", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' True when regID has the form createRegistrationID gives (five groups of four upper-case
    ''' hexadecimal digits) and its last group is the check group of the first four.
    ''' </summary>
    Public Function verifyRegistrationIDvalidity(ByVal regID As String) As Boolean
        Dim hexGroup As String = "[0-9A-F][0-9A-F][0-9A-F][0-9A-F]"
        Try
            verifyRegistrationIDvalidity = False
            If Not regID Like hexGroup & "-" & hexGroup & "-" & hexGroup & "-" & hexGroup & "-" & hexGroup Then Exit Function
            verifyRegistrationIDvalidity = (Mid(regID, 21, 4) = registrationIDcheckGroup(Mid(regID, 1, 19)))
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleRegistry", "verifyRegistrationIDvalidity", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The sum of each character code times its position (1, 2, ...) modulo 65536, as four
    ''' hexadecimal digits. A change to any one character of the 19 changes the sum (position times
    ''' code difference stays below 65536).
    ''' </summary>
    Private Function registrationIDcheckGroup(ByVal body As String) As String
        Dim sum As Integer = 0
        For i As Integer = 1 To Len(body)
            sum = (sum + i * AscW(Mid(body, i, 1))) Mod 65536
        Next
        Return Hex(sum).PadLeft(4, "0"c)
    End Function

    ''' <summary>
    ''' The License Key algorithm belongs to the license key provider and is not part of this
    ''' program, so no key can be verified here: every key is refused (False), the way a license
    ''' server refuses a key it does not know. Without a key the program runs on its free time
    ''' ('Use Free Time' in GetOrVerifyLicKey).
    ''' </summary>
    Public Function verifyLicenseKeyValidity(ByVal licKey As String) As Boolean
        verifyLicenseKeyValidity = False
    End Function

    ''' <summary>
    ''' Opens a new message to toAddress, copy to ccAddress, in the user's e-mail program through a
    ''' mailto: link. The body's line breaks come encoded as %0A; spaces are encoded here. Nothing
    ''' is sent by the program itself.
    ''' </summary>
    Public Sub OpenEmail(ByVal toAddress As String, ByVal ccAddress As String, ByVal subject As String, ByVal body As String)
        Dim mailto As String
        Try
            mailto = "mailto:" & toAddress & "?cc=" & ccAddress & "&subject=" & Replace(subject, " ", "%20") & "&body=" & Replace(body, " ", "%20")
            ' Off Windows the link goes to xdg-open, the desktop's opener.
            If IO.Path.DirectorySeparatorChar = "\"c Then Process.Start(mailto) Else Process.Start("xdg-open", """" & mailto & """")
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleRegistry", "OpenEmail", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Operating system name and version from Environment.OSVersion, e.g. "Microsoft Windows NT
    ''' 5.1.2600 Service Pack 3", "5.1.2600.196608", 5 and 1. getMyUserData keeps the last one as
    ''' ServPack and reads 5.0, 5.1 and 5.2 from the major and this minor number.
    ''' </summary>
    Public Function GetOSVersion(ByRef versionName As String, ByRef version As String, ByRef majorVersion As Integer, ByRef minorVersion As Integer) As Boolean
        Try
            GetOSVersion = False
            versionName = System.Environment.OSVersion.VersionString
            version = System.Environment.OSVersion.Version.ToString
            majorVersion = System.Environment.OSVersion.Version.Major
            minorVersion = System.Environment.OSVersion.Version.Minor
            GetOSVersion = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleRegistry", "GetOSVersion", ex.Message)
        End Try
    End Function

End Module
