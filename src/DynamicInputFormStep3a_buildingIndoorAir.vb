' A Windows Forms step dialog that edits building dimensions and soil-gas flow settings stored in
' the shared PD object. On load it copies PD into the controls, snapshots the same PD values into
' the _Org fields, and enables panels to match the radio buttons; every radio change re-runs that
' enabling logic. Continue writes the controls back into PD through Apply, marks later steps
' incomplete when any stored value differs from the snapshot, and closes. Window position and size
' are shared through FormLeft, FormTop, FormHeight and FormWidth, read on load and written on
' closing.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext
Imports System.Web
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
#End Region

Public Class DynamicInputFormStep3a_buildingIndoorAir
    Inherits MainStepsForm

    ''' <summary>
    ''' Must be assigned before the form loads, because OnLoad sets its Visible to False in the Try,
    ''' Catch and Finally blocks alike.
    ''' </summary>
    Public Step3aPtr As Step3a

    ''' <summary>
    ''' Snapshot of PD taken by saveOriginalData before any edit; OriginalDatachanged compares these
    ''' against PD after Apply has stored the user's values.
    ''' </summary>
    Private rbDiffusionOnly_Org As Boolean
    Private rbEnterQsoil_Org As Boolean
    Private rbQsoil_to_Qb_Org As Boolean
    Private ntbLbValueStr_Org As String
    Private ntbWbValueStr_Org As String
    Private ntbHbValueStr_Org As String
    Private ntbERValueStr_Org As String
    Private ntbLcrackValueStr_Org As String
    Private ntbZcrackValueStr_org As String
    Private ntbEtaValueStr_Org As String
    Private ntbThetaTValueStr_Org As String
    Private ntbThetaWValueStr_Org As String
    Private ntbQsoilValueStr_Org As String
    Private ntbDeltaPValueStr_Org As String
    Private ntbKvValueStr_Org As String
    Private ntbRCrackValueStr_Org As String
    Private ntbQsoil_to_QbValueStr_Org As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Order matters: getData fills the controls, the snapshot is taken while the form is hidden,
    ''' and setEnabledData runs before and after the owner form is hidden; the Finally block leaves
    ''' this form visible and the owner hidden on every path.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try

            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            getData()
            Me.Visible = False
            EnableRequiredObjects()
            ' Reads PD rather than the controls, so the snapshot matches exactly what getData just
            ' displayed.
            saveOriginalData()
            setEnabledData()
            Me.Visible = True
            Step3aPtr.Visible = False
            setEnabledData()

            ' The comma setting from NR is copied to every numeric box, and this happens after
            ' getData has already put text into them.
            ntbLb.UseCommaInNumber = NR.UseCommaInNumber
            ntbWb.UseCommaInNumber = NR.UseCommaInNumber
            ntbHb.UseCommaInNumber = NR.UseCommaInNumber
            ntbER.UseCommaInNumber = NR.UseCommaInNumber
            ntbLcrack.UseCommaInNumber = NR.UseCommaInNumber
            ntbEta.UseCommaInNumber = NR.UseCommaInNumber
            ntbThetaT.UseCommaInNumber = NR.UseCommaInNumber
            ntbThetaW.UseCommaInNumber = NR.UseCommaInNumber
            ntbQsoil_to_Qb.UseCommaInNumber = NR.UseCommaInNumber
            ntbQsoil.UseCommaInNumber = NR.UseCommaInNumber
            ntbDeltaP.UseCommaInNumber = NR.UseCommaInNumber
            ntbKv.UseCommaInNumber = NR.UseCommaInNumber
            ntbZcrack.UseCommaInNumber = NR.UseCommaInNumber
            ntbRcrack.UseCommaInNumber = NR.UseCommaInNumber

        Catch ex As Exception
            Me.Visible = True
            Step3aPtr.Visible = False
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "OnLoad", ex.Message)
        Finally
            Me.Visible = True
            Step3aPtr.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' PD keeps numbers as strings in program form; fromProgNum_toNtb turns each one into the text
    ''' shown in its box, and Apply goes the other way with fromNtb_toProgNum.
    ''' </summary>
    Private Sub getData()
        Try

            rbDiffusionOnly.Checked = PD.rbDiffusionOnly
            ' Set as the negation of the diffusion flag, so exactly one of these two buttons is
            ' checked after loading.
            rbPressureDriven.Checked = Not PD.rbDiffusionOnly
            rbQsoil_to_Qb.Checked = PD.rbQsoil_to_Qb
            rbEnterQsoil.Checked = PD.rbEnterQsoil
            rbCalculateQsoil.Checked = PD.rbCalculateQsoil

            ntbLb.Text = fromProgNum_toNtb(PD.ntbLbValueStr)
            ntbWb.Text = fromProgNum_toNtb(PD.ntbWbValueStr)
            ntbHb.Text = fromProgNum_toNtb(PD.ntbHbValueStr)
            ntbER.Text = fromProgNum_toNtb(PD.ntbERValueStr)
            ntbLcrack.Text = fromProgNum_toNtb(PD.ntbLcrackValueStr)
            ntbZcrack.Text = fromProgNum_toNtb(PD.ntbZcrackValueStr)
            ntbEta.Text = fromProgNum_toNtb(PD.ntbEtaValueStr)
            ntbThetaT.Text = fromProgNum_toNtb(PD.ntbThetaTValueStr)
            ntbThetaW.Text = fromProgNum_toNtb(PD.ntbThetaWValueStr)
            ntbQsoil.Text = fromProgNum_toNtb(PD.ntbQsoilValueStr)
            ntbDeltaP.Text = fromProgNum_toNtb(PD.ntbDeltaPValueStr)
            ntbKv.Text = fromProgNum_toNtb(PD.ntbKvValueStr)
            ntbRcrack.Text = fromProgNum_toNtb(PD.ntbRcrackValueStr)

            ntbQsoil_to_Qb.Text = fromProgNum_toNtb(PD.ntbQsoil_to_QbValueStr)

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "getData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Diffusion only enables Panel2_Top and Panel1_Params and disables the pressure-driven panels.
    ''' Otherwise one of three cases is chosen: ratio, entered Qsoil, or the calculated case.
    ''' Example: pressure-driven with Enter Qsoil enables Panel3_Top, Panel2_Params and PanelQsoil,
    ''' and disables PanelQsoil_to_Qb and panel3_Params. Panels not named in a branch keep their
    ''' previous state.
    ''' </summary>
    Private Sub setEnabledData()
        Try
            If rbDiffusionOnly.Checked Then
                Panel2_Top.Enabled = True
                Panel1_Params.Enabled = True
                Panel3_Top.Enabled = False
                Panel2_Params.Enabled = False
                panel3_Params.Enabled = False
            Else
                Panel3_Top.Enabled = True
                Panel2_Params.Enabled = True
                ' The ratio button is tested before Enter Qsoil, so if both were checked, the
                ' ratio panel would win.
                If rbQsoil_to_Qb.Checked Then
                    PanelQsoil_to_Qb.Enabled = True
                    PanelQsoil.Enabled = False
                    panel3_Params.Enabled = False
                Else
                    If rbEnterQsoil.Checked Then
                        PanelQsoil.Enabled = True
                        PanelQsoil_to_Qb.Enabled = False
                        panel3_Params.Enabled = False
                    Else
                        panel3_Params.Enabled = True
                        PanelQsoil.Enabled = False
                        PanelQsoil_to_Qb.Enabled = False
                    End If
                End If
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "setEnableData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works on single controls instead of panels: it first enables all four Qsoil-related rows,
    ''' then disables DeltaP, Kv and Rcrack when Qsoil is entered, or disables only Qsoil otherwise.
    ''' </summary>
    Private Sub setEnabledData_backup()
        Try
            lbQsoil.Enabled = True
            lbDeltaP.Enabled = True
            lbKv.Enabled = True
            lbRcrack.Enabled = True

            lbUnitsQsoil.Enabled = True
            lbUnitsDeltaP.Enabled = True
            lbUnitsKv.Enabled = True
            lbUnitsRcrack.Enabled = True

            ntbQsoil.Enabled = True
            ntbDeltaP.Enabled = True
            ntbKv.Enabled = True
            ntbRcrack.Enabled = True

            If rbEnterQsoil.Checked Then
                lbDeltaP.Enabled = False
                lbKv.Enabled = False
                lbRcrack.Enabled = False

                lbUnitsDeltaP.Enabled = False
                lbUnitsKv.Enabled = False
                lbUnitsRcrack.Enabled = False

                ntbDeltaP.Enabled = False
                ntbKv.Enabled = False
                ntbRcrack.Enabled = False
            Else
                lbQsoil.Enabled = False

                lbUnitsQsoil.Enabled = False
                ntbQsoil.Enabled = False
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "setEnableData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Besides taking the snapshot, it fills PD.lbQsoilParam with the label captions and
    ''' PD.lbQsoilUnits with matching unit strings, using the same index for both. The two arrays
    ''' must hold at least 13 entries.
    ''' </summary>
    Private Sub saveOriginalData()
        Try

            rbDiffusionOnly_Org = PD.rbDiffusionOnly
            rbQsoil_to_Qb_Org = PD.rbQsoil_to_Qb
            rbEnterQsoil_Org = PD.rbEnterQsoil
            ntbLbValueStr_Org = PD.ntbLbValueStr
            ntbWbValueStr_Org = PD.ntbWbValueStr
            ntbHbValueStr_Org = PD.ntbHbValueStr
            ntbERValueStr_Org = PD.ntbERValueStr
            ntbLcrackValueStr_Org = PD.ntbLcrackValueStr
            ntbZcrackValueStr_org = PD.ntbZcrackValueStr
            ntbEtaValueStr_Org = PD.ntbEtaValueStr
            ntbThetaTValueStr_Org = PD.ntbThetaTValueStr
            ntbThetaWValueStr_Org = PD.ntbThetaWValueStr
            ntbQsoilValueStr_Org = PD.ntbQsoilValueStr
            ntbDeltaPValueStr_Org = PD.ntbDeltaPValueStr
            ntbKvValueStr_Org = PD.ntbKvValueStr
            ntbRCrackValueStr_Org = PD.ntbRcrackValueStr
            ntbQsoil_to_QbValueStr_Org = PD.ntbQsoil_to_QbValueStr

            ' Captions are taken from the form's labels, so other readers of PD show the same
            ' wording as this dialog.
            PD.lbQsoilParam(0) = lbLB.Text
            PD.lbQsoilParam(1) = lbWb.Text
            PD.lbQsoilParam(2) = lbHb.Text
            PD.lbQsoilParam(3) = lbER.Text
            PD.lbQsoilParam(4) = lbLcrack.Text
            PD.lbQsoilParam(5) = lbZcrack.Text
            PD.lbQsoilParam(6) = lbEta.Text
            PD.lbQsoilParam(7) = lbThetaT.Text
            PD.lbQsoilParam(8) = lbThetaW.Text
            PD.lbQsoilParam(9) = lbQsoil.Text
            PD.lbQsoilParam(10) = lbDeltaP.Text
            PD.lbQsoilParam(11) = lbKv.Text
            PD.lbQsoilParam(12) = lbRcrack.Text

            ' Index order must match the captions above: index 9 pairs the Qsoil label with L/min,
            ' and index 12 pairs Rcrack with cm.
            PD.lbQsoilUnits(0) = "m"
            PD.lbQsoilUnits(1) = "m"
            PD.lbQsoilUnits(2) = "m"
            PD.lbQsoilUnits(3) = "1/hr"
            PD.lbQsoilUnits(4) = "cm"
            PD.lbQsoilUnits(5) = "cm"
            PD.lbQsoilUnits(6) = "-"
            PD.lbQsoilUnits(7) = "cm3/cm3"
            PD.lbQsoilUnits(8) = "cm3/cm3"
            PD.lbQsoilUnits(9) = "L/min"
            PD.lbQsoilUnits(10) = "g/cm-s2"
            PD.lbQsoilUnits(11) = "cm2"
            PD.lbQsoilUnits(12) = "cm"

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "saveOriginalData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the currently selected group's soil data as valid and returns True. Both Apply and
    ''' ContinueB_Click stop when it returns False.
    ''' </summary>
    Private Function CheckSoilTypesData(ByVal ContinueFlag As Boolean) As Boolean
        Try
            ' The preset means a caught exception makes the function return False, which stops
            ' Apply and Continue.
            CheckSoilTypesData = False

            PD.GroupSoilPRJValid(PD.GroupIndexCurrentlySelected) = True

            Return True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "CheckSoilTypesData", ex.Message)
        End Try
    End Function

#Region "Event Functions"
    Private Sub rbEnterQsoil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEnterQsoil.CheckedChanged
        setEnabledData()
    End Sub
    Private Sub rbCalculateQsoil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCalculateQsoil.CheckedChanged
        setEnabledData()
    End Sub

    Private Sub rbPressureDriven_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPressureDriven.CheckedChanged
        setEnabledData()
    End Sub
    Private Sub rbDiffusionOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDiffusionOnly.CheckedChanged
        setEnabledData()
    End Sub

    Private Sub rbEnterQsoilQb_ratio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQsoil_to_Qb.CheckedChanged
        setEnabledData()
    End Sub

    ''' <summary>
    ''' Closes without calling Apply, so PD keeps its loaded values; OnClosing still records the
    ''' window geometry.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            ' Apply runs first so that PD already holds the edited values when OriginalDatachanged
            ' compares them with the snapshot.
            If Not Apply() Then Return

            ' Any change to these inputs clears the completion flags of steps 3d and the model
            ' step, so those steps must be completed again.
            If OriginalDatachanged() Then
                PD.Step_3d_complete = False
                PD.Step_3Model_complete = False
            End If

            If Not CheckSoilTypesData(False) Then Return

            ' Runs over GroupDefValuesSize entries of the selected group. Each entry used now is
            ' also flagged as used ever; this loop only sets that flag and never clears it.
            For I As Integer = 0 To PD.GroupFTDefns(PD.GroupIndexCurrentlySelected).GroupDefValuesSize - 1
                If PD.GroupFTDefns(PD.GroupIndexCurrentlySelected).SFTDefnsDescriptionsUsedNow(I) Then 'if this this FT is used
                    PD.GroupFTDefns(PD.GroupIndexCurrentlySelected).SFTDefnsDescriptionsUsedEver(I) = True
                End If
            Next I

            Me.Close()

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "ContinueB_Click", ex.Message)
        End Try

    End Sub


#End Region


    ''' <summary>
    ''' Returns False only when all 17 flags and strings equal their snapshots. Example: if only the
    ''' Kv string went from "1E-8" to "2E-8", the condition fails and True is returned. Because of
    ''' the preset, a caught exception yields False.
    ''' </summary>
    Private Function OriginalDatachanged() As Boolean
        Try
            OriginalDatachanged = False

            If rbDiffusionOnly_Org = PD.rbDiffusionOnly _
            And rbQsoil_to_Qb_Org = PD.rbQsoil_to_Qb _
            And rbEnterQsoil_Org = PD.rbEnterQsoil _
            And ntbLbValueStr_Org = PD.ntbLbValueStr _
            And ntbWbValueStr_Org = PD.ntbWbValueStr _
            And ntbHbValueStr_Org = PD.ntbHbValueStr _
            And ntbERValueStr_Org = PD.ntbERValueStr _
            And ntbLcrackValueStr_Org = PD.ntbLcrackValueStr _
            And ntbZcrackValueStr_org = PD.ntbZcrackValueStr _
            And ntbEtaValueStr_Org = PD.ntbEtaValueStr _
            And ntbThetaTValueStr_Org = PD.ntbThetaTValueStr _
            And ntbThetaWValueStr_Org = PD.ntbThetaWValueStr _
            And ntbQsoilValueStr_Org = PD.ntbQsoilValueStr _
            And ntbDeltaPValueStr_Org = PD.ntbDeltaPValueStr _
            And ntbKvValueStr_Org = PD.ntbKvValueStr _
            And ntbRCrackValueStr_Org = PD.ntbRcrackValueStr _
            And ntbQsoil_to_QbValueStr_Org = PD.ntbQsoil_to_QbValueStr _
            Then
                Return False
            End If

            Return True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "OriginalDatachanged", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Stores every control into PD whatever panels are enabled, so values in disabled panels are
    ''' saved unchanged from their boxes. Returns False if the soil check fails or an exception is
    ''' caught, and True after setting the project's need-to-save flag.
    ''' </summary>
    Private Function Apply() As Boolean
        Try

            Apply = False

            If Not CheckSoilTypesData(True) Then Return False

            ' All four option flags are stored, including rbCalculateQsoil, which getData reads
            ' back and the snapshot leaves out.
            PD.rbDiffusionOnly = rbDiffusionOnly.Checked
            PD.rbQsoil_to_Qb = rbQsoil_to_Qb.Checked
            PD.rbEnterQsoil = rbEnterQsoil.Checked
            PD.rbCalculateQsoil = rbCalculateQsoil.Checked
            PD.ntbLbValueStr = fromNtb_toProgNum(ntbLb.Text)
            PD.ntbWbValueStr = fromNtb_toProgNum(ntbWb.Text)
            PD.ntbHbValueStr = fromNtb_toProgNum(ntbHb.Text)
            PD.ntbERValueStr = fromNtb_toProgNum(ntbER.Text)
            PD.ntbLcrackValueStr = fromNtb_toProgNum(ntbLcrack.Text)
            PD.ntbZcrackValueStr = fromNtb_toProgNum(ntbZcrack.Text)
            PD.ntbEtaValueStr = fromNtb_toProgNum(ntbEta.Text)
            PD.ntbThetaTValueStr = fromNtb_toProgNum(ntbThetaT.Text)
            PD.ntbThetaWValueStr = fromNtb_toProgNum(ntbThetaW.Text)
            PD.ntbQsoilValueStr = fromNtb_toProgNum(ntbQsoil.Text)
            PD.ntbDeltaPValueStr = fromNtb_toProgNum(ntbDeltaP.Text)
            PD.ntbKvValueStr = fromNtb_toProgNum(ntbKv.Text)
            PD.ntbRcrackValueStr = fromNtb_toProgNum(ntbRcrack.Text)
            PD.ntbQsoil_to_QbValueStr = fromNtb_toProgNum(ntbQsoil_to_Qb.Text)

            PDNS.NeedToSaveProjectFile = True

            Return True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a_buildingIndoorAir", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The stored geometry is what the next OnLoad applies, so the following step form opens at the
    ''' same place and size.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        FormLeft = Left
        FormTop = Top
        FormHeight = Height
        FormWidth = Width
    End Sub

    ''' <summary>
    ''' Clicking Label2 only shows a notice; no data or panel state changes.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        MsgBox("This option will be implemented when we figure out a technically defensible approach.")
    End Sub
End Class
