' A dialog that shows a registration ID and accepts a license key for it. When
' GetRegistrationIDfromRegistry is set, Load first tries the registry. If that gives no ID, it
' creates one and writes fresh registry values: the ID, an empty license key, ThirdKey set to "0",
' and FourthKey holding the hours elapsed since Jan 1, 2010. The Get License Key path opens an
' EmailForLicenseKey dialog. The Register path checks the typed key and returns OK, and the
' free-time button sets useFreeTime and closes.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices


Public Class GetOrVerifyLicKey
    ''' <summary>
    ''' Only btUseFreeTime_Click sets this, so the caller can read it after the dialog closes.
    ''' </summary>
    Public useFreeTime As Boolean = False
    ''' <summary>
    ''' Set this before the form loads. When False, Load always creates a new ID and resets the
    ''' stored registry values.
    ''' </summary>
    Public GetRegistrationIDfromRegistry As Boolean


Private Sub GetOrVerifyLicKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
Dim HoursSinceJan12010 As Integer
Dim DateString As String
Dim DateJan12010 As Date
Dim DateNow As Date
Dim ts As TimeSpan
Dim haveRegistrationID As Boolean
Dim regId As String
Try
    haveRegistrationID = False
    If GetRegistrationIDfromRegistry Then  'if we are to attempt to read the Registratio ID from the registry
        If ReadRegistryKey(regId, "RISC5", "RegID", "Value") Then
            ' An empty stored value is treated as missing, so a new ID is created.
            If Not regId = "" Then
                haveRegistrationID = True
            End If
        End If
    Else
        haveRegistrationID = False
    End If
    
    If haveRegistrationID Then  'if we just got the Registration ID out of the registry
        tbRegId.Text = regId
    Else
        ' If creation fails, the form closes before any registry value is written.
        If Not createRegistrationID(regId) Then
            Me.Close()
            Exit Sub
        Else
            tbRegId.Text = regId       'display it
            WriteRegistryKey("RISC5", "RegID", "Value", regId)
            WriteRegistryKey("Risc5", "LicKey", "Value", "")
            WriteRegistryKey("RISC5", "ThirdKey", "Value", "0")
            DateString = "Jan 1, 2010"
            DateJan12010 = Date.Parse(DateString)
            DateNow = Date.Now
            ts = DateNow - DateJan12010
            ' Elapsed time is whole days times 24 plus the hour part, with minutes dropped. For
            ' example, 3 days, 5 hours and 40 minutes gives 77.
            HoursSinceJan12010 = 24 * ts.Days + ts.Hours
            WriteRegistryKey("RISC5", "FourthKey", "Value", CStr(HoursSinceJan12010))
        End If
    End If

    Me.Text = "RISC5:  Get License Key (V" & MainSteps.VersionNumberLong & ")"
    ' Register starts disabled, and tbLicKey_TextChanged enables it once a key is typed.
    btRegister.Enabled = False
Catch ex As Exception
    GlobalCatchMessage("", "GetOrVerifyLicKey", "GetOrVerifyLicKey_Load", ex.Message)
End Try
End Sub

Private Sub btRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRegister.Click
   'returns true if key is valid
   'If the key is valid it sets LICENSEKey registry key to the valid license key
Dim valid As Boolean
Dim ex As Exception
    Try
        ' Input made only of spaces is rejected, but the untrimmed text is what gets verified.
        If Trim(tbLicKey.Text) = "" Then
            MsgBox("Please enter 'License Key'")
            Exit Sub
        End If
        valid = verifyLicenseKeyValidity(tbLicKey.Text)
        If valid Then
            ' An invalid key leaves the dialog open. Setting DialogResult closes the modal form
            ' and reports OK to the caller.
            Me.DialogResult = DialogResult.OK
        End If
    
    Catch ex
        GlobalCatchMessage("", "GetOrVerifyLicKey", "btRegister_Click", ex.Message)
    End Try
End Sub

Private Sub btGetLicenseKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGetLicenseKey.Click
    'bring up our form that will launch e-mail program to  sent   email containing regId to
    'our license key server.  
Dim frm As EmailForLicenseKey
    Try
        frm = New EmailForLicenseKey
        frm.RegistrationIdFromPreviousDialogBox = Me.tbRegId.Text
        ' This form is hidden while the e-mail dialog is modal and shown again whatever that
        ' dialog returns.
        Me.Visible = False
        If frm.ShowDialog = DialogResult.OK Then
            btGetLicenseKey.Enabled = False
        End If
        Me.Visible = True
    
    Catch ex As Exception
        GlobalCatchMessage("", "GetOrVerifyLicKey", "btGetLicenseKey_Click", ex.Message)
    Finally
       
    End Try
End Sub

Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
    Me.Close()

End Sub

Private Sub tbLicKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLicKey.TextChanged
    If tbLicKey.Text = "" Then
        btRegister.Enabled = False
        btGetLicenseKey.Enabled = True
    Else
        btRegister.Enabled = True
        btGetLicenseKey.Enabled = False
    End If
End Sub

Private Sub btUseFreeTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUseFreeTime.Click
    useFreeTime = True
    Chemical_Specific_Eco_used = True
    Me.Close()
End Sub
End Class
