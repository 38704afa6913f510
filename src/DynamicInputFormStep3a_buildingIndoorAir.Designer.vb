Imports System.Windows.Forms

Partial Class DynamicInputFormStep3a_buildingIndoorAir
    Inherits RISC5.MainStepsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynamicInputFormStep3a_buildingIndoorAir))
        Me.InputValueLabel_Junk = New System.Windows.Forms.Label
        Me.NameLabel_Junk = New System.Windows.Forms.Label
        Me.Title_Junk = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.UnitsLabel_Junk = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.SoilTypeLabel_Junk = New System.Windows.Forms.Label
        Me.DegradationTitle_Junk = New System.Windows.Forms.Label
        Me.RTFtest_2 = New System.Windows.Forms.RichTextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1_Params = New System.Windows.Forms.Panel
        Me.Panel2_Params = New System.Windows.Forms.Panel
        Me.PanelQsoil_to_Qb = New System.Windows.Forms.Panel
        Me.lbQsoil_to_Qb = New System.Windows.Forms.Label
        Me.ntbQsoil_to_Qb = New numberTextBox.numberTextBox
        Me.lbUnits_Qsoil_to_Qb = New System.Windows.Forms.Label
        Me.PanelQsoil = New System.Windows.Forms.Panel
        Me.lbQsoil = New System.Windows.Forms.Label
        Me.ntbQsoil = New numberTextBox.numberTextBox
        Me.lbUnitsQsoil = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.panel3_Params = New System.Windows.Forms.Panel
        Me.lbUnitsRcrack = New System.Windows.Forms.Label
        Me.ntbRcrack = New numberTextBox.numberTextBox
        Me.ntbZcrack = New numberTextBox.numberTextBox
        Me.lbUnitsZcrack = New System.Windows.Forms.Label
        Me.ntbKv = New numberTextBox.numberTextBox
        Me.ntbDeltaP = New numberTextBox.numberTextBox
        Me.lbZcrack = New System.Windows.Forms.Label
        Me.lbParameterQsoil = New System.Windows.Forms.Label
        Me.lbUnitsDeltaP = New System.Windows.Forms.Label
        Me.lbUnitsKv = New System.Windows.Forms.Label
        Me.lbRcrack = New System.Windows.Forms.Label
        Me.lbKv = New System.Windows.Forms.Label
        Me.lbDeltaP = New System.Windows.Forms.Label
        Me.lbThetaW = New System.Windows.Forms.Label
        Me.ntbThetaW = New numberTextBox.numberTextBox
        Me.ntbThetaT = New numberTextBox.numberTextBox
        Me.ntbEta = New numberTextBox.numberTextBox
        Me.ntbLcrack = New numberTextBox.numberTextBox
        Me.lbLcrack = New System.Windows.Forms.Label
        Me.lbEta = New System.Windows.Forms.Label
        Me.lbThetaT = New System.Windows.Forms.Label
        Me.lbUnitsThetaT = New System.Windows.Forms.Label
        Me.lbUnitsThetaW = New System.Windows.Forms.Label
        Me.lbUnitsEta = New System.Windows.Forms.Label
        Me.lbUnitsLcrack = New System.Windows.Forms.Label
        Me.lbLB = New System.Windows.Forms.Label
        Me.ntbER = New numberTextBox.numberTextBox
        Me.ntbHb = New numberTextBox.numberTextBox
        Me.lbUnitsER = New System.Windows.Forms.Label
        Me.lbER = New System.Windows.Forms.Label
        Me.lbParameter = New System.Windows.Forms.Label
        Me.lbHb = New System.Windows.Forms.Label
        Me.lbUnitsHb = New System.Windows.Forms.Label
        Me.ntbWb = New numberTextBox.numberTextBox
        Me.lbUnitsWb = New System.Windows.Forms.Label
        Me.lbInputValue = New System.Windows.Forms.Label
        Me.ntbLb = New numberTextBox.numberTextBox
        Me.lbUnitsLb = New System.Windows.Forms.Label
        Me.lbWb = New System.Windows.Forms.Label
        Me.lbUnits = New System.Windows.Forms.Label
        Me.Panel2_Top = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbDiffusionOnly = New System.Windows.Forms.RadioButton
        Me.Panel3_Top = New System.Windows.Forms.Panel
        Me.rbQsoil_to_Qb = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbEnterQsoil = New System.Windows.Forms.RadioButton
        Me.rbCalculateQsoil = New System.Windows.Forms.RadioButton
        Me.rbPressureDriven = New System.Windows.Forms.RadioButton
        Me.Panel1_Top = New System.Windows.Forms.Panel
        Me.LabAF = New System.Windows.Forms.Label
        Me.rbSpecify_AF = New System.Windows.Forms.RadioButton
        Me.ntbAF = New numberTextBox.numberTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.rbCalculate_AF = New System.Windows.Forms.RadioButton
        Me.Title = New System.Windows.Forms.Label
        Me.Panel3.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel1_Params.SuspendLayout()
        Me.Panel2_Params.SuspendLayout()
        Me.PanelQsoil_to_Qb.SuspendLayout()
        Me.PanelQsoil.SuspendLayout()
        Me.panel3_Params.SuspendLayout()
        Me.Panel2_Top.SuspendLayout()
        Me.Panel3_Top.SuspendLayout()
        Me.Panel1_Top.SuspendLayout()
        Me.SuspendLayout()
        '
        'InputValueLabel_Junk
        '
        resources.ApplyResources(Me.InputValueLabel_Junk, "InputValueLabel_Junk")
        Me.InputValueLabel_Junk.Name = "InputValueLabel_Junk"
        '
        'NameLabel_Junk
        '
        resources.ApplyResources(Me.NameLabel_Junk, "NameLabel_Junk")
        Me.NameLabel_Junk.Name = "NameLabel_Junk"
        '
        'Title_Junk
        '
        resources.ApplyResources(Me.Title_Junk, "Title_Junk")
        Me.Title_Junk.Name = "Title_Junk"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Name = "Panel4"
        '
        'UnitsLabel_Junk
        '
        resources.ApplyResources(Me.UnitsLabel_Junk, "UnitsLabel_Junk")
        Me.UnitsLabel_Junk.Name = "UnitsLabel_Junk"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'SoilTypeLabel_Junk
        '
        resources.ApplyResources(Me.SoilTypeLabel_Junk, "SoilTypeLabel_Junk")
        Me.SoilTypeLabel_Junk.Name = "SoilTypeLabel_Junk"
        '
        'DegradationTitle_Junk
        '
        resources.ApplyResources(Me.DegradationTitle_Junk, "DegradationTitle_Junk")
        Me.DegradationTitle_Junk.Name = "DegradationTitle_Junk"
        '
        'RTFtest_2
        '
        resources.ApplyResources(Me.RTFtest_2, "RTFtest_2")
        Me.RTFtest_2.Name = "RTFtest_2"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label13.Name = "Label13"
        '
        'PanelBase
        '
        resources.ApplyResources(Me.PanelBase, "PanelBase")
        Me.PanelBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBase.Controls.Add(Me.Panel1)
        Me.PanelBase.Controls.Add(Me.Panel2_Top)
        Me.PanelBase.Controls.Add(Me.Panel1_Top)
        Me.PanelBase.Controls.Add(Me.Title)
        Me.PanelBase.Name = "PanelBase"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel1_Params)
        Me.Panel1.Controls.Add(Me.lbLB)
        Me.Panel1.Controls.Add(Me.ntbER)
        Me.Panel1.Controls.Add(Me.ntbHb)
        Me.Panel1.Controls.Add(Me.lbUnitsER)
        Me.Panel1.Controls.Add(Me.lbER)
        Me.Panel1.Controls.Add(Me.lbParameter)
        Me.Panel1.Controls.Add(Me.lbHb)
        Me.Panel1.Controls.Add(Me.lbUnitsHb)
        Me.Panel1.Controls.Add(Me.ntbWb)
        Me.Panel1.Controls.Add(Me.lbUnitsWb)
        Me.Panel1.Controls.Add(Me.lbInputValue)
        Me.Panel1.Controls.Add(Me.ntbLb)
        Me.Panel1.Controls.Add(Me.lbUnitsLb)
        Me.Panel1.Controls.Add(Me.lbWb)
        Me.Panel1.Controls.Add(Me.lbUnits)
        Me.Panel1.Name = "Panel1"
        '
        'Panel1_Params
        '
        Me.Panel1_Params.Controls.Add(Me.Panel2_Params)
        Me.Panel1_Params.Controls.Add(Me.lbThetaW)
        Me.Panel1_Params.Controls.Add(Me.ntbThetaW)
        Me.Panel1_Params.Controls.Add(Me.ntbThetaT)
        Me.Panel1_Params.Controls.Add(Me.ntbEta)
        Me.Panel1_Params.Controls.Add(Me.ntbLcrack)
        Me.Panel1_Params.Controls.Add(Me.lbLcrack)
        Me.Panel1_Params.Controls.Add(Me.lbEta)
        Me.Panel1_Params.Controls.Add(Me.lbThetaT)
        Me.Panel1_Params.Controls.Add(Me.lbUnitsThetaT)
        Me.Panel1_Params.Controls.Add(Me.lbUnitsThetaW)
        Me.Panel1_Params.Controls.Add(Me.lbUnitsEta)
        Me.Panel1_Params.Controls.Add(Me.lbUnitsLcrack)
        resources.ApplyResources(Me.Panel1_Params, "Panel1_Params")
        Me.Panel1_Params.Name = "Panel1_Params"
        '
        'Panel2_Params
        '
        resources.ApplyResources(Me.Panel2_Params, "Panel2_Params")
        Me.Panel2_Params.Controls.Add(Me.PanelQsoil_to_Qb)
        Me.Panel2_Params.Controls.Add(Me.PanelQsoil)
        Me.Panel2_Params.Controls.Add(Me.Label6)
        Me.Panel2_Params.Controls.Add(Me.panel3_Params)
        Me.Panel2_Params.Name = "Panel2_Params"
        '
        'PanelQsoil_to_Qb
        '
        resources.ApplyResources(Me.PanelQsoil_to_Qb, "PanelQsoil_to_Qb")
        Me.PanelQsoil_to_Qb.Controls.Add(Me.lbQsoil_to_Qb)
        Me.PanelQsoil_to_Qb.Controls.Add(Me.ntbQsoil_to_Qb)
        Me.PanelQsoil_to_Qb.Controls.Add(Me.lbUnits_Qsoil_to_Qb)
        Me.PanelQsoil_to_Qb.Name = "PanelQsoil_to_Qb"
        '
        'lbQsoil_to_Qb
        '
        resources.ApplyResources(Me.lbQsoil_to_Qb, "lbQsoil_to_Qb")
        Me.lbQsoil_to_Qb.Name = "lbQsoil_to_Qb"
        '
        'ntbQsoil_to_Qb
        '
        Me.ntbQsoil_to_Qb.blank_ND_NA_dash_Allowed = False
        Me.ntbQsoil_to_Qb.ComboBoxDependent = False
        Me.ntbQsoil_to_Qb.ComboBoxItemSelected = False
        Me.ntbQsoil_to_Qb.DefaultValueStr = Nothing
        Me.ntbQsoil_to_Qb.isCASvalue = False
        resources.ApplyResources(Me.ntbQsoil_to_Qb, "ntbQsoil_to_Qb")
        Me.ntbQsoil_to_Qb.Max = 1.0E+32
        Me.ntbQsoil_to_Qb.Min = 0
        Me.ntbQsoil_to_Qb.Name = "ntbQsoil_to_Qb"
        Me.ntbQsoil_to_Qb.RangeMax = 1.0E+32
        Me.ntbQsoil_to_Qb.RangeMin = 0
        Me.ntbQsoil_to_Qb.stringValueAllowed = False
        Me.ntbQsoil_to_Qb.UseCommaInNumber = False
        Me.ntbQsoil_to_Qb.UseKow = False
        Me.ntbQsoil_to_Qb.ValueCheck = "None"
        '
        'lbUnits_Qsoil_to_Qb
        '
        resources.ApplyResources(Me.lbUnits_Qsoil_to_Qb, "lbUnits_Qsoil_to_Qb")
        Me.lbUnits_Qsoil_to_Qb.Name = "lbUnits_Qsoil_to_Qb"
        '
        'PanelQsoil
        '
        resources.ApplyResources(Me.PanelQsoil, "PanelQsoil")
        Me.PanelQsoil.Controls.Add(Me.lbQsoil)
        Me.PanelQsoil.Controls.Add(Me.ntbQsoil)
        Me.PanelQsoil.Controls.Add(Me.lbUnitsQsoil)
        Me.PanelQsoil.Name = "PanelQsoil"
        '
        'lbQsoil
        '
        resources.ApplyResources(Me.lbQsoil, "lbQsoil")
        Me.lbQsoil.Name = "lbQsoil"
        '
        'ntbQsoil
        '
        Me.ntbQsoil.blank_ND_NA_dash_Allowed = False
        Me.ntbQsoil.ComboBoxDependent = False
        Me.ntbQsoil.ComboBoxItemSelected = False
        Me.ntbQsoil.DefaultValueStr = Nothing
        Me.ntbQsoil.isCASvalue = False
        resources.ApplyResources(Me.ntbQsoil, "ntbQsoil")
        Me.ntbQsoil.Max = 1.0E+32
        Me.ntbQsoil.Min = 0
        Me.ntbQsoil.Name = "ntbQsoil"
        Me.ntbQsoil.RangeMax = 1.0E+32
        Me.ntbQsoil.RangeMin = 0
        Me.ntbQsoil.stringValueAllowed = False
        Me.ntbQsoil.UseCommaInNumber = False
        Me.ntbQsoil.UseKow = False
        Me.ntbQsoil.ValueCheck = "None"
        '
        'lbUnitsQsoil
        '
        resources.ApplyResources(Me.lbUnitsQsoil, "lbUnitsQsoil")
        Me.lbUnitsQsoil.Name = "lbUnitsQsoil"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'panel3_Params
        '
        resources.ApplyResources(Me.panel3_Params, "panel3_Params")
        Me.panel3_Params.Controls.Add(Me.lbUnitsRcrack)
        Me.panel3_Params.Controls.Add(Me.ntbRcrack)
        Me.panel3_Params.Controls.Add(Me.ntbZcrack)
        Me.panel3_Params.Controls.Add(Me.lbUnitsZcrack)
        Me.panel3_Params.Controls.Add(Me.ntbKv)
        Me.panel3_Params.Controls.Add(Me.ntbDeltaP)
        Me.panel3_Params.Controls.Add(Me.lbZcrack)
        Me.panel3_Params.Controls.Add(Me.lbParameterQsoil)
        Me.panel3_Params.Controls.Add(Me.lbUnitsDeltaP)
        Me.panel3_Params.Controls.Add(Me.lbUnitsKv)
        Me.panel3_Params.Controls.Add(Me.lbRcrack)
        Me.panel3_Params.Controls.Add(Me.lbKv)
        Me.panel3_Params.Controls.Add(Me.lbDeltaP)
        Me.panel3_Params.Name = "panel3_Params"
        '
        'lbUnitsRcrack
        '
        resources.ApplyResources(Me.lbUnitsRcrack, "lbUnitsRcrack")
        Me.lbUnitsRcrack.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lbUnitsRcrack.Name = "lbUnitsRcrack"
        '
        'ntbRcrack
        '
        Me.ntbRcrack.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ntbRcrack.blank_ND_NA_dash_Allowed = False
        Me.ntbRcrack.ComboBoxDependent = False
        Me.ntbRcrack.ComboBoxItemSelected = False
        Me.ntbRcrack.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntbRcrack, "ntbRcrack")
        Me.ntbRcrack.isCASvalue = False
        Me.ntbRcrack.Max = 1.0E+32
        Me.ntbRcrack.Min = 0
        Me.ntbRcrack.Name = "ntbRcrack"
        Me.ntbRcrack.RangeMax = 1.0E+32
        Me.ntbRcrack.RangeMin = 0
        Me.ntbRcrack.stringValueAllowed = False
        Me.ntbRcrack.UseCommaInNumber = False
        Me.ntbRcrack.UseKow = False
        Me.ntbRcrack.ValueCheck = "None"
        '
        'ntbZcrack
        '
        Me.ntbZcrack.blank_ND_NA_dash_Allowed = False
        Me.ntbZcrack.ComboBoxDependent = False
        Me.ntbZcrack.ComboBoxItemSelected = False
        Me.ntbZcrack.DefaultValueStr = Nothing
        Me.ntbZcrack.isCASvalue = False
        resources.ApplyResources(Me.ntbZcrack, "ntbZcrack")
        Me.ntbZcrack.Max = 1.0E+32
        Me.ntbZcrack.Min = 0
        Me.ntbZcrack.Name = "ntbZcrack"
        Me.ntbZcrack.RangeMax = 1.0E+32
        Me.ntbZcrack.RangeMin = 0
        Me.ntbZcrack.stringValueAllowed = False
        Me.ntbZcrack.UseCommaInNumber = False
        Me.ntbZcrack.UseKow = False
        Me.ntbZcrack.ValueCheck = "None"
        '
        'lbUnitsZcrack
        '
        resources.ApplyResources(Me.lbUnitsZcrack, "lbUnitsZcrack")
        Me.lbUnitsZcrack.Name = "lbUnitsZcrack"
        '
        'ntbKv
        '
        Me.ntbKv.blank_ND_NA_dash_Allowed = False
        Me.ntbKv.ComboBoxDependent = False
        Me.ntbKv.ComboBoxItemSelected = False
        Me.ntbKv.DefaultValueStr = Nothing
        Me.ntbKv.isCASvalue = False
        resources.ApplyResources(Me.ntbKv, "ntbKv")
        Me.ntbKv.Max = 1.0E+32
        Me.ntbKv.Min = 0
        Me.ntbKv.Name = "ntbKv"
        Me.ntbKv.RangeMax = 1.0E+32
        Me.ntbKv.RangeMin = 0
        Me.ntbKv.stringValueAllowed = False
        Me.ntbKv.UseCommaInNumber = False
        Me.ntbKv.UseKow = False
        Me.ntbKv.ValueCheck = "None"
        '
        'ntbDeltaP
        '
        Me.ntbDeltaP.blank_ND_NA_dash_Allowed = False
        Me.ntbDeltaP.ComboBoxDependent = False
        Me.ntbDeltaP.ComboBoxItemSelected = False
        Me.ntbDeltaP.DefaultValueStr = Nothing
        Me.ntbDeltaP.isCASvalue = False
        resources.ApplyResources(Me.ntbDeltaP, "ntbDeltaP")
        Me.ntbDeltaP.Max = 1.0E+32
        Me.ntbDeltaP.Min = 0
        Me.ntbDeltaP.Name = "ntbDeltaP"
        Me.ntbDeltaP.RangeMax = 1.0E+32
        Me.ntbDeltaP.RangeMin = 0
        Me.ntbDeltaP.stringValueAllowed = False
        Me.ntbDeltaP.UseCommaInNumber = False
        Me.ntbDeltaP.UseKow = False
        Me.ntbDeltaP.ValueCheck = "None"
        '
        'lbZcrack
        '
        resources.ApplyResources(Me.lbZcrack, "lbZcrack")
        Me.lbZcrack.Name = "lbZcrack"
        '
        'lbParameterQsoil
        '
        resources.ApplyResources(Me.lbParameterQsoil, "lbParameterQsoil")
        Me.lbParameterQsoil.Name = "lbParameterQsoil"
        '
        'lbUnitsDeltaP
        '
        resources.ApplyResources(Me.lbUnitsDeltaP, "lbUnitsDeltaP")
        Me.lbUnitsDeltaP.Name = "lbUnitsDeltaP"
        '
        'lbUnitsKv
        '
        resources.ApplyResources(Me.lbUnitsKv, "lbUnitsKv")
        Me.lbUnitsKv.Name = "lbUnitsKv"
        '
        'lbRcrack
        '
        resources.ApplyResources(Me.lbRcrack, "lbRcrack")
        Me.lbRcrack.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lbRcrack.Name = "lbRcrack"
        '
        'lbKv
        '
        resources.ApplyResources(Me.lbKv, "lbKv")
        Me.lbKv.Name = "lbKv"
        '
        'lbDeltaP
        '
        resources.ApplyResources(Me.lbDeltaP, "lbDeltaP")
        Me.lbDeltaP.Name = "lbDeltaP"
        '
        'lbThetaW
        '
        resources.ApplyResources(Me.lbThetaW, "lbThetaW")
        Me.lbThetaW.Name = "lbThetaW"
        '
        'ntbThetaW
        '
        resources.ApplyResources(Me.ntbThetaW, "ntbThetaW")
        Me.ntbThetaW.blank_ND_NA_dash_Allowed = False
        Me.ntbThetaW.ComboBoxDependent = False
        Me.ntbThetaW.ComboBoxItemSelected = False
        Me.ntbThetaW.DefaultValueStr = Nothing
        Me.ntbThetaW.isCASvalue = False
        Me.ntbThetaW.Max = 1.0E+32
        Me.ntbThetaW.Min = 0
        Me.ntbThetaW.Name = "ntbThetaW"
        Me.ntbThetaW.RangeMax = 1.0E+32
        Me.ntbThetaW.RangeMin = 0
        Me.ntbThetaW.stringValueAllowed = False
        Me.ntbThetaW.UseCommaInNumber = False
        Me.ntbThetaW.UseKow = False
        Me.ntbThetaW.ValueCheck = "None"
        '
        'ntbThetaT
        '
        resources.ApplyResources(Me.ntbThetaT, "ntbThetaT")
        Me.ntbThetaT.blank_ND_NA_dash_Allowed = False
        Me.ntbThetaT.ComboBoxDependent = False
        Me.ntbThetaT.ComboBoxItemSelected = False
        Me.ntbThetaT.DefaultValueStr = Nothing
        Me.ntbThetaT.isCASvalue = False
        Me.ntbThetaT.Max = 1.0E+32
        Me.ntbThetaT.Min = 0
        Me.ntbThetaT.Name = "ntbThetaT"
        Me.ntbThetaT.RangeMax = 1.0E+32
        Me.ntbThetaT.RangeMin = 0
        Me.ntbThetaT.stringValueAllowed = False
        Me.ntbThetaT.UseCommaInNumber = False
        Me.ntbThetaT.UseKow = False
        Me.ntbThetaT.ValueCheck = "None"
        '
        'ntbEta
        '
        resources.ApplyResources(Me.ntbEta, "ntbEta")
        Me.ntbEta.blank_ND_NA_dash_Allowed = False
        Me.ntbEta.ComboBoxDependent = False
        Me.ntbEta.ComboBoxItemSelected = False
        Me.ntbEta.DefaultValueStr = Nothing
        Me.ntbEta.isCASvalue = False
        Me.ntbEta.Max = 1.0E+32
        Me.ntbEta.Min = 0
        Me.ntbEta.Name = "ntbEta"
        Me.ntbEta.RangeMax = 1.0E+32
        Me.ntbEta.RangeMin = 0
        Me.ntbEta.stringValueAllowed = False
        Me.ntbEta.UseCommaInNumber = False
        Me.ntbEta.UseKow = False
        Me.ntbEta.ValueCheck = "None"
        '
        'ntbLcrack
        '
        resources.ApplyResources(Me.ntbLcrack, "ntbLcrack")
        Me.ntbLcrack.blank_ND_NA_dash_Allowed = False
        Me.ntbLcrack.ComboBoxDependent = False
        Me.ntbLcrack.ComboBoxItemSelected = False
        Me.ntbLcrack.DefaultValueStr = Nothing
        Me.ntbLcrack.isCASvalue = False
        Me.ntbLcrack.Max = 1.0E+32
        Me.ntbLcrack.Min = 0
        Me.ntbLcrack.Name = "ntbLcrack"
        Me.ntbLcrack.RangeMax = 1.0E+32
        Me.ntbLcrack.RangeMin = 0
        Me.ntbLcrack.stringValueAllowed = False
        Me.ntbLcrack.UseCommaInNumber = False
        Me.ntbLcrack.UseKow = False
        Me.ntbLcrack.ValueCheck = "None"
        '
        'lbLcrack
        '
        resources.ApplyResources(Me.lbLcrack, "lbLcrack")
        Me.lbLcrack.Name = "lbLcrack"
        '
        'lbEta
        '
        resources.ApplyResources(Me.lbEta, "lbEta")
        Me.lbEta.Name = "lbEta"
        '
        'lbThetaT
        '
        resources.ApplyResources(Me.lbThetaT, "lbThetaT")
        Me.lbThetaT.Name = "lbThetaT"
        '
        'lbUnitsThetaT
        '
        resources.ApplyResources(Me.lbUnitsThetaT, "lbUnitsThetaT")
        Me.lbUnitsThetaT.Name = "lbUnitsThetaT"
        '
        'lbUnitsThetaW
        '
        resources.ApplyResources(Me.lbUnitsThetaW, "lbUnitsThetaW")
        Me.lbUnitsThetaW.Name = "lbUnitsThetaW"
        '
        'lbUnitsEta
        '
        resources.ApplyResources(Me.lbUnitsEta, "lbUnitsEta")
        Me.lbUnitsEta.Name = "lbUnitsEta"
        '
        'lbUnitsLcrack
        '
        resources.ApplyResources(Me.lbUnitsLcrack, "lbUnitsLcrack")
        Me.lbUnitsLcrack.Name = "lbUnitsLcrack"
        '
        'lbLB
        '
        resources.ApplyResources(Me.lbLB, "lbLB")
        Me.lbLB.Name = "lbLB"
        '
        'ntbER
        '
        Me.ntbER.blank_ND_NA_dash_Allowed = False
        Me.ntbER.ComboBoxDependent = False
        Me.ntbER.ComboBoxItemSelected = False
        Me.ntbER.DefaultValueStr = Nothing
        Me.ntbER.isCASvalue = False
        resources.ApplyResources(Me.ntbER, "ntbER")
        Me.ntbER.Max = 1.0E+32
        Me.ntbER.Min = 0
        Me.ntbER.Name = "ntbER"
        Me.ntbER.RangeMax = 1.0E+32
        Me.ntbER.RangeMin = 0
        Me.ntbER.stringValueAllowed = False
        Me.ntbER.UseCommaInNumber = False
        Me.ntbER.UseKow = False
        Me.ntbER.ValueCheck = "None"
        '
        'ntbHb
        '
        Me.ntbHb.blank_ND_NA_dash_Allowed = False
        Me.ntbHb.ComboBoxDependent = False
        Me.ntbHb.ComboBoxItemSelected = False
        Me.ntbHb.DefaultValueStr = Nothing
        Me.ntbHb.isCASvalue = False
        resources.ApplyResources(Me.ntbHb, "ntbHb")
        Me.ntbHb.Max = 1.0E+32
        Me.ntbHb.Min = 0
        Me.ntbHb.Name = "ntbHb"
        Me.ntbHb.RangeMax = 1.0E+32
        Me.ntbHb.RangeMin = 0
        Me.ntbHb.stringValueAllowed = False
        Me.ntbHb.UseCommaInNumber = False
        Me.ntbHb.UseKow = False
        Me.ntbHb.ValueCheck = "None"
        '
        'lbUnitsER
        '
        resources.ApplyResources(Me.lbUnitsER, "lbUnitsER")
        Me.lbUnitsER.Name = "lbUnitsER"
        '
        'lbER
        '
        resources.ApplyResources(Me.lbER, "lbER")
        Me.lbER.Name = "lbER"
        '
        'lbParameter
        '
        resources.ApplyResources(Me.lbParameter, "lbParameter")
        Me.lbParameter.Name = "lbParameter"
        '
        'lbHb
        '
        resources.ApplyResources(Me.lbHb, "lbHb")
        Me.lbHb.Name = "lbHb"
        '
        'lbUnitsHb
        '
        resources.ApplyResources(Me.lbUnitsHb, "lbUnitsHb")
        Me.lbUnitsHb.Name = "lbUnitsHb"
        '
        'ntbWb
        '
        Me.ntbWb.blank_ND_NA_dash_Allowed = False
        Me.ntbWb.ComboBoxDependent = False
        Me.ntbWb.ComboBoxItemSelected = False
        Me.ntbWb.DefaultValueStr = Nothing
        Me.ntbWb.isCASvalue = False
        resources.ApplyResources(Me.ntbWb, "ntbWb")
        Me.ntbWb.Max = 1.0E+32
        Me.ntbWb.Min = 0
        Me.ntbWb.Name = "ntbWb"
        Me.ntbWb.RangeMax = 1.0E+32
        Me.ntbWb.RangeMin = 0
        Me.ntbWb.stringValueAllowed = False
        Me.ntbWb.UseCommaInNumber = False
        Me.ntbWb.UseKow = False
        Me.ntbWb.ValueCheck = "None"
        '
        'lbUnitsWb
        '
        resources.ApplyResources(Me.lbUnitsWb, "lbUnitsWb")
        Me.lbUnitsWb.Name = "lbUnitsWb"
        '
        'lbInputValue
        '
        resources.ApplyResources(Me.lbInputValue, "lbInputValue")
        Me.lbInputValue.Name = "lbInputValue"
        '
        'ntbLb
        '
        Me.ntbLb.blank_ND_NA_dash_Allowed = False
        Me.ntbLb.ComboBoxDependent = False
        Me.ntbLb.ComboBoxItemSelected = False
        Me.ntbLb.DefaultValueStr = Nothing
        Me.ntbLb.isCASvalue = False
        resources.ApplyResources(Me.ntbLb, "ntbLb")
        Me.ntbLb.Max = 1.0E+32
        Me.ntbLb.Min = 0
        Me.ntbLb.Name = "ntbLb"
        Me.ntbLb.RangeMax = 1.0E+32
        Me.ntbLb.RangeMin = 0
        Me.ntbLb.stringValueAllowed = False
        Me.ntbLb.UseCommaInNumber = False
        Me.ntbLb.UseKow = False
        Me.ntbLb.ValueCheck = "None"
        '
        'lbUnitsLb
        '
        resources.ApplyResources(Me.lbUnitsLb, "lbUnitsLb")
        Me.lbUnitsLb.Name = "lbUnitsLb"
        '
        'lbWb
        '
        resources.ApplyResources(Me.lbWb, "lbWb")
        Me.lbWb.Name = "lbWb"
        '
        'lbUnits
        '
        resources.ApplyResources(Me.lbUnits, "lbUnits")
        Me.lbUnits.Name = "lbUnits"
        '
        'Panel2_Top
        '
        Me.Panel2_Top.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2_Top.Controls.Add(Me.Label4)
        Me.Panel2_Top.Controls.Add(Me.rbDiffusionOnly)
        Me.Panel2_Top.Controls.Add(Me.Panel3_Top)
        Me.Panel2_Top.Controls.Add(Me.rbPressureDriven)
        resources.ApplyResources(Me.Panel2_Top, "Panel2_Top")
        Me.Panel2_Top.Name = "Panel2_Top"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'rbDiffusionOnly
        '
        resources.ApplyResources(Me.rbDiffusionOnly, "rbDiffusionOnly")
        Me.rbDiffusionOnly.Checked = True
        Me.rbDiffusionOnly.Name = "rbDiffusionOnly"
        Me.rbDiffusionOnly.TabStop = True
        Me.rbDiffusionOnly.UseVisualStyleBackColor = True
        '
        'Panel3_Top
        '
        Me.Panel3_Top.Controls.Add(Me.rbQsoil_to_Qb)
        Me.Panel3_Top.Controls.Add(Me.Label1)
        Me.Panel3_Top.Controls.Add(Me.rbEnterQsoil)
        Me.Panel3_Top.Controls.Add(Me.rbCalculateQsoil)
        resources.ApplyResources(Me.Panel3_Top, "Panel3_Top")
        Me.Panel3_Top.Name = "Panel3_Top"
        '
        'rbQsoil_to_Qb
        '
        resources.ApplyResources(Me.rbQsoil_to_Qb, "rbQsoil_to_Qb")
        Me.rbQsoil_to_Qb.Checked = True
        Me.rbQsoil_to_Qb.Name = "rbQsoil_to_Qb"
        Me.rbQsoil_to_Qb.TabStop = True
        Me.rbQsoil_to_Qb.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'rbEnterQsoil
        '
        resources.ApplyResources(Me.rbEnterQsoil, "rbEnterQsoil")
        Me.rbEnterQsoil.Name = "rbEnterQsoil"
        Me.rbEnterQsoil.UseVisualStyleBackColor = True
        '
        'rbCalculateQsoil
        '
        resources.ApplyResources(Me.rbCalculateQsoil, "rbCalculateQsoil")
        Me.rbCalculateQsoil.Name = "rbCalculateQsoil"
        Me.rbCalculateQsoil.UseVisualStyleBackColor = True
        '
        'rbPressureDriven
        '
        resources.ApplyResources(Me.rbPressureDriven, "rbPressureDriven")
        Me.rbPressureDriven.Name = "rbPressureDriven"
        Me.rbPressureDriven.TabStop = True
        Me.rbPressureDriven.UseVisualStyleBackColor = True
        '
        'Panel1_Top
        '
        resources.ApplyResources(Me.Panel1_Top, "Panel1_Top")
        Me.Panel1_Top.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1_Top.Controls.Add(Me.LabAF)
        Me.Panel1_Top.Controls.Add(Me.rbSpecify_AF)
        Me.Panel1_Top.Controls.Add(Me.ntbAF)
        Me.Panel1_Top.Controls.Add(Me.Label2)
        Me.Panel1_Top.Controls.Add(Me.rbCalculate_AF)
        Me.Panel1_Top.Name = "Panel1_Top"
        '
        'LabAF
        '
        resources.ApplyResources(Me.LabAF, "LabAF")
        Me.LabAF.Name = "LabAF"
        '
        'rbSpecify_AF
        '
        resources.ApplyResources(Me.rbSpecify_AF, "rbSpecify_AF")
        Me.rbSpecify_AF.Name = "rbSpecify_AF"
        Me.rbSpecify_AF.UseVisualStyleBackColor = True
        '
        'ntbAF
        '
        Me.ntbAF.blank_ND_NA_dash_Allowed = False
        Me.ntbAF.ComboBoxDependent = False
        Me.ntbAF.ComboBoxItemSelected = False
        Me.ntbAF.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntbAF, "ntbAF")
        Me.ntbAF.isCASvalue = False
        Me.ntbAF.Max = 1
        Me.ntbAF.Min = 1.0E-32
        Me.ntbAF.Name = "ntbAF"
        Me.ntbAF.RangeMax = 1
        Me.ntbAF.RangeMin = 1.0E-32
        Me.ntbAF.stringValueAllowed = False
        Me.ntbAF.UseCommaInNumber = False
        Me.ntbAF.UseKow = False
        Me.ntbAF.ValueCheck = "None"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label2.Name = "Label2"
        '
        'rbCalculate_AF
        '
        resources.ApplyResources(Me.rbCalculate_AF, "rbCalculate_AF")
        Me.rbCalculate_AF.Checked = True
        Me.rbCalculate_AF.Name = "rbCalculate_AF"
        Me.rbCalculate_AF.TabStop = True
        Me.rbCalculate_AF.UseVisualStyleBackColor = True
        '
        'Title
        '
        resources.ApplyResources(Me.Title, "Title")
        Me.Title.BackColor = System.Drawing.Color.Tan
        Me.Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Title.Name = "Title"
        '
        'DynamicInputFormStep3a_buildingIndoorAir
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelBase)
        Me.Controls.Add(Me.Label13)
        Me.Name = "DynamicInputFormStep3a_buildingIndoorAir"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.PanelBase, 0)
        Me.Panel3.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel1_Params.ResumeLayout(False)
        Me.Panel1_Params.PerformLayout()
        Me.Panel2_Params.ResumeLayout(False)
        Me.Panel2_Params.PerformLayout()
        Me.PanelQsoil_to_Qb.ResumeLayout(False)
        Me.PanelQsoil_to_Qb.PerformLayout()
        Me.PanelQsoil.ResumeLayout(False)
        Me.PanelQsoil.PerformLayout()
        Me.panel3_Params.ResumeLayout(False)
        Me.panel3_Params.PerformLayout()
        Me.Panel2_Top.ResumeLayout(False)
        Me.Panel2_Top.PerformLayout()
        Me.Panel3_Top.ResumeLayout(False)
        Me.Panel3_Top.PerformLayout()
        Me.Panel1_Top.ResumeLayout(False)
        Me.Panel1_Top.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InputValueLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents NameLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents Title_Junk As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents SoilTypeLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents DegradationTitle_Junk As System.Windows.Forms.Label
    Friend WithEvents RTFtest_2 As System.Windows.Forms.RichTextBox
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents panel3_Params As System.Windows.Forms.Panel
    Friend WithEvents lbParameterQsoil As System.Windows.Forms.Label
    Friend WithEvents lbUnitsDeltaP As System.Windows.Forms.Label
    Friend WithEvents lbUnitsKv As System.Windows.Forms.Label
    Friend WithEvents lbUnitsRcrack As System.Windows.Forms.Label
    Friend WithEvents lbRcrack As System.Windows.Forms.Label
    Friend WithEvents lbKv As System.Windows.Forms.Label
    Friend WithEvents lbDeltaP As System.Windows.Forms.Label
    Friend WithEvents lbUnitsQsoil As System.Windows.Forms.Label
    Friend WithEvents lbUnitsThetaW As System.Windows.Forms.Label
    Friend WithEvents lbUnitsThetaT As System.Windows.Forms.Label
    Friend WithEvents lbUnitsEta As System.Windows.Forms.Label
    Friend WithEvents lbUnitsLcrack As System.Windows.Forms.Label
    Friend WithEvents lbUnitsER As System.Windows.Forms.Label
    Friend WithEvents lbUnitsHb As System.Windows.Forms.Label
    Friend WithEvents lbUnitsWb As System.Windows.Forms.Label
    Friend WithEvents lbUnitsLb As System.Windows.Forms.Label
    Friend WithEvents lbWb As System.Windows.Forms.Label
    Friend WithEvents lbQsoil As System.Windows.Forms.Label
    Friend WithEvents lbThetaW As System.Windows.Forms.Label
    Friend WithEvents lbThetaT As System.Windows.Forms.Label
    Friend WithEvents lbEta As System.Windows.Forms.Label
    Friend WithEvents lbLcrack As System.Windows.Forms.Label
    Friend WithEvents lbER As System.Windows.Forms.Label
    Friend WithEvents lbHb As System.Windows.Forms.Label
    Friend WithEvents lbLB As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbCalculateQsoil As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnterQsoil As System.Windows.Forms.RadioButton
    Friend WithEvents lbInputValue As System.Windows.Forms.Label
    Friend WithEvents lbUnits As System.Windows.Forms.Label
    Friend WithEvents lbParameter As System.Windows.Forms.Label
    Friend WithEvents Title As System.Windows.Forms.Label
    Friend WithEvents ntbLb As numberTextBox.numberTextBox
    Friend WithEvents ntbQsoil As numberTextBox.numberTextBox
    Friend WithEvents ntbThetaW As numberTextBox.numberTextBox
    Friend WithEvents ntbThetaT As numberTextBox.numberTextBox
    Friend WithEvents ntbEta As numberTextBox.numberTextBox
    Friend WithEvents ntbLcrack As numberTextBox.numberTextBox
    Friend WithEvents ntbER As numberTextBox.numberTextBox
    Friend WithEvents ntbHb As numberTextBox.numberTextBox
    Friend WithEvents ntbWb As numberTextBox.numberTextBox
    Friend WithEvents ntbRcrack As numberTextBox.numberTextBox
    Friend WithEvents ntbKv As numberTextBox.numberTextBox
    Friend WithEvents ntbDeltaP As numberTextBox.numberTextBox
    Friend WithEvents ntbZcrack As numberTextBox.numberTextBox
    Friend WithEvents lbUnitsZcrack As System.Windows.Forms.Label
    Friend WithEvents lbZcrack As System.Windows.Forms.Label
    Friend WithEvents rbSpecify_AF As System.Windows.Forms.RadioButton
    Friend WithEvents rbCalculate_AF As System.Windows.Forms.RadioButton
    Friend WithEvents LabAF As System.Windows.Forms.Label
    Friend WithEvents ntbAF As numberTextBox.numberTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbDiffusionOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbPressureDriven As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1_Top As System.Windows.Forms.Panel
    Friend WithEvents Panel2_Top As System.Windows.Forms.Panel
    Friend WithEvents Panel3_Top As System.Windows.Forms.Panel
    Friend WithEvents Panel1_Params As System.Windows.Forms.Panel
    Friend WithEvents Panel2_Params As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelQsoil As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbQsoil_to_Qb As System.Windows.Forms.RadioButton
    Friend WithEvents PanelQsoil_to_Qb As System.Windows.Forms.Panel
    Friend WithEvents lbQsoil_to_Qb As System.Windows.Forms.Label
    Friend WithEvents ntbQsoil_to_Qb As numberTextBox.numberTextBox
    Friend WithEvents lbUnits_Qsoil_to_Qb As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
