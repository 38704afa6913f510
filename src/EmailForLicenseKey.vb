' A dialog that shows a registration ID handed in by the caller and opens a pre-filled email
' asking for a license key. The email carries the vendor, program version, regional culture, OS
' name and the installed Excel product and version. Once the email has been opened, the Later
' button is relabelled "Finished", so closing the dialog then returns OK instead of Cancel. The
' caller must set RegistrationIdFromPreviousDialogBox before showing the form.
Imports System.Web

Public Class EmailForLicenseKey
    ''' <summary>
    ''' Read only once, in Load, so a change made after the form has loaded is not shown.
    ''' </summary>
    Public RegistrationIdFromPreviousDialogBox As String

    Private Sub EmailForLicenseKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim boolExpirationWillBeDetermined As Boolean = Nothing

        Try
            tbRegId.Text = RegistrationIdFromPreviousDialogBox

        Catch ex As Exception
            GlobalCatchMessage("", "EmailForLicenseKey", "EmailForLicenseKey_Load", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' iProcedureID records the step reached and goes into the error text. For example, a failed
    ''' registry write gives "Registration error code = btRegister_Click( 102)", because Str puts a
    ''' leading space before a positive number.
    ''' </summary>
    Private Sub btRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim LicenseKey As String
        Dim iProcedureID As Integer
        Dim sMessage As String
        Try
            iProcedureID = 100

            sMessage = "Registration error code = btRegister_Click("

            If Not verifyLicenseKeyValidity(LicenseKey) Then
                iProcedureID = 101
                Me.Close()
                Exit Sub
            End If


            ' Stores the key under Risc5\LicKey as "Value". On failure the form closes without
            ' setting DialogResult.
            If Not (WriteRegistryKey("Risc5", "LicKey", "Value", LicenseKey)) Then
                iProcedureID = 102
                sMessage = sMessage & Str(iProcedureID) & ")"
                MsgBox(sMessage)
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception
            GlobalCatchMessage(sMessage & Str(iProcedureID) & ")", "EmailForLicenseKey", "btRegister_Click", ex.Message)
        End Try

        ' Reached after the Try block, so a run whose exception GlobalCatchMessage reported still
        ' ends with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLater.Click
        ' The button text doubles as state, because btEmail_Click sets it to "Finished" once the
        ' email is opened.
        If btLater.Text = "Finished" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub


    Private Sub btEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEmail.Click
        Dim objLocal As System.Globalization.CultureInfo
        Dim ExcelName, ExcelVersion As String
        Dim path, fullFileName As String
        Dim file_version As System.Diagnostics.FileVersionInfo
        Dim mailMesg As New System.Web.Mail.MailMessage
        Dim bRegValueFound As Boolean
        Try
            objLocal = System.Threading.Thread.CurrentThread.CurrentCulture
            ' Any failure while reading the Excel details falls back to "Unknown". If excel.exe is
            ' not found, both names stay Nothing.
            Try
                '----do this to get the Excel version
                path = RegValue(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "path", bRegValueFound)
                ' The App Paths "path" value is joined to the file name with no separator added.
                fullFileName = path & "excel.exe"
                If System.IO.File.Exists(fullFileName) Then
                    file_version = System.Diagnostics.FileVersionInfo.GetVersionInfo(fullFileName)
                    ExcelName = file_version.ProductName
                    ExcelVersion = file_version.FileVersion
                End If

            Catch ex As Exception
                ExcelName = "Unknown"
                ExcelVersion = "Unknown"
            End Try
            mailMesg.To = licenseProviderEmail
            mailMesg.Cc = CCto
            mailMesg.Subject = "License Key request"
            ' %0A is the URL encoding of a line feed, so each pair leaves a blank line between
            ' fields once the text is decoded as a mail link.
            mailMesg.Body = "Name = %0A%0ACompany = %0A%0AVendor = " & sellingVendor & _
                            "%0A%0ARISC5 version = " & VersionNumberLong & _
                            "%0A%0AWindows Regional Setting = " & objLocal.EnglishName & _
                            "%0A%0AWindows Version = " & My.Computer.Info.OSFullName & _
                            "%0A%0AExcel Version = " & ExcelName & " " & ExcelVersion & _
                            "%0A%0ARegistration ID = " & tbRegId.Text
            mailMesg.BodyFormat = Web.Mail.MailFormat.Text
            Call OpenEmail(mailMesg.To, mailMesg.Cc, mailMesg.Subject, mailMesg.Body)

            ' Stops a second request and turns Later into a Finished button that returns OK.
            btEmail.Enabled = False
            btLater.Text = "Finished"


        Catch ex As Exception
            Call GlobalCatchMessage("", "EmailForLicenseKey", "btEmail_Click", ex.Message)
        End Try
    End Sub


End Class
