<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4aFoodWeb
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4aFoodWeb))
        Me.Label11 = New System.Windows.Forms.Label
        Me.cbIrrigInh_Junk = New System.Windows.Forms.CheckBox
        Me.cbIrrigIng_junk = New System.Windows.Forms.CheckBox
        Me.cbIrrigDermal_Junk = New System.Windows.Forms.CheckBox
        Me.cbGWInh_Junk = New System.Windows.Forms.CheckBox
        Me.cbGWing_Junk = New System.Windows.Forms.CheckBox
        Me.cbIrrigVeg_Junk = New System.Windows.Forms.CheckBox
        Me.cbGWdermal_Junk = New System.Windows.Forms.CheckBox
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.panFoodWeb = New System.Windows.Forms.Panel
        Me.panFoodSources = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.NumBirds = New System.Windows.Forms.NumericUpDown
        Me.NumFish = New System.Windows.Forms.NumericUpDown
        Me.NumInvertebrates = New System.Windows.Forms.NumericUpDown
        Me.LabBirds = New System.Windows.Forms.Label
        Me.NumSmallMammals = New System.Windows.Forms.NumericUpDown
        Me.NumPlants = New System.Windows.Forms.NumericUpDown
        Me.LabPlants = New System.Windows.Forms.Label
        Me.LabSmallMammals = New System.Windows.Forms.Label
        Me.LabFoodUnimpactedPct = New System.Windows.Forms.Label
        Me.LabInvertebrates = New System.Windows.Forms.Label
        Me.LabFish = New System.Windows.Forms.Label
        Me.ntxtSoilSediment = New numberTextBox.numberTextBox
        Me.ntxtSWIng = New numberTextBox.numberTextBox
        Me.LabDirect = New System.Windows.Forms.Label
        Me.LabSoilOrSediment = New System.Windows.Forms.Label
        Me.LabIngRate = New System.Windows.Forms.Label
        Me.LabSW = New System.Windows.Forms.Label
        Me.labStep3Panel = New System.Windows.Forms.Label
        Me.LabelReceptorNameStep3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2Step4 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.lvReceptorsOfConcern = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.PanelStep4 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.lvAllReceptors = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.DeselectButtonLV = New System.Windows.Forms.Button
        Me.SelectButtonLV = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.PanStep2 = New System.Windows.Forms.Panel
        Me.ntxtIngestionRateTotal = New numberTextBox.numberTextBox
        Me.ntxtSeasonalUse = New numberTextBox.numberTextBox
        Me.ntxtForagingRange = New numberTextBox.numberTextBox
        Me.ntxtBW = New numberTextBox.numberTextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.LabelValueToxicityType = New System.Windows.Forms.Label
        Me.LabelValueReceptorGroup = New System.Windows.Forms.Label
        Me.LabelValueScientificName = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.LabelReceptorName = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.panelSiteSpecific = New System.Windows.Forms.Panel
        Me.ntbSiteSize = New numberTextBox.numberTextBox
        Me.ntbFOC = New numberTextBox.numberTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbSITE_SIZE = New System.Windows.Forms.Label
        Me.lbFOC = New System.Windows.Forms.Label
        Me.LabelTypeFoodWeb = New System.Windows.Forms.Label
        Me.PanelBase.SuspendLayout()
        Me.panFoodWeb.SuspendLayout()
        Me.panFoodSources.SuspendLayout()
        CType(Me.NumBirds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumFish, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumInvertebrates, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumSmallMammals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumPlants, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2Step4.SuspendLayout()
        Me.PanelStep4.SuspendLayout()
        Me.PanStep2.SuspendLayout()
        Me.panelSiteSpecific.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'cbIrrigInh_Junk
        '
        resources.ApplyResources(Me.cbIrrigInh_Junk, "cbIrrigInh_Junk")
        Me.cbIrrigInh_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigInh_Junk.Name = "cbIrrigInh_Junk"
        '
        'cbIrrigIng_junk
        '
        resources.ApplyResources(Me.cbIrrigIng_junk, "cbIrrigIng_junk")
        Me.cbIrrigIng_junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigIng_junk.Name = "cbIrrigIng_junk"
        '
        'cbIrrigDermal_Junk
        '
        resources.ApplyResources(Me.cbIrrigDermal_Junk, "cbIrrigDermal_Junk")
        Me.cbIrrigDermal_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigDermal_Junk.Name = "cbIrrigDermal_Junk"
        '
        'cbGWInh_Junk
        '
        resources.ApplyResources(Me.cbGWInh_Junk, "cbGWInh_Junk")
        Me.cbGWInh_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbGWInh_Junk.Name = "cbGWInh_Junk"
        '
        'cbGWing_Junk
        '
        resources.ApplyResources(Me.cbGWing_Junk, "cbGWing_Junk")
        Me.cbGWing_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbGWing_Junk.Name = "cbGWing_Junk"
        '
        'cbIrrigVeg_Junk
        '
        resources.ApplyResources(Me.cbIrrigVeg_Junk, "cbIrrigVeg_Junk")
        Me.cbIrrigVeg_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigVeg_Junk.Name = "cbIrrigVeg_Junk"
        '
        'cbGWdermal_Junk
        '
        resources.ApplyResources(Me.cbGWdermal_Junk, "cbGWdermal_Junk")
        Me.cbGWdermal_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbGWdermal_Junk.Name = "cbGWdermal_Junk"
        '
        'PanelBase
        '
        resources.ApplyResources(Me.PanelBase, "PanelBase")
        Me.PanelBase.BackColor = System.Drawing.Color.DarkGray
        Me.PanelBase.Controls.Add(Me.panFoodWeb)
        Me.PanelBase.Controls.Add(Me.Panel1)
        Me.PanelBase.Controls.Add(Me.PanStep2)
        Me.PanelBase.Controls.Add(Me.panelSiteSpecific)
        Me.PanelBase.Name = "PanelBase"
        '
        'panFoodWeb
        '
        resources.ApplyResources(Me.panFoodWeb, "panFoodWeb")
        Me.panFoodWeb.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.panFoodWeb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panFoodWeb.Controls.Add(Me.panFoodSources)
        Me.panFoodWeb.Controls.Add(Me.ntxtSoilSediment)
        Me.panFoodWeb.Controls.Add(Me.ntxtSWIng)
        Me.panFoodWeb.Controls.Add(Me.LabDirect)
        Me.panFoodWeb.Controls.Add(Me.LabSoilOrSediment)
        Me.panFoodWeb.Controls.Add(Me.LabIngRate)
        Me.panFoodWeb.Controls.Add(Me.LabSW)
        Me.panFoodWeb.Controls.Add(Me.labStep3Panel)
        Me.panFoodWeb.Controls.Add(Me.LabelReceptorNameStep3)
        Me.panFoodWeb.Name = "panFoodWeb"
        '
        'panFoodSources
        '
        resources.ApplyResources(Me.panFoodSources, "panFoodSources")
        Me.panFoodSources.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.panFoodSources.Controls.Add(Me.Label3)
        Me.panFoodSources.Controls.Add(Me.NumBirds)
        Me.panFoodSources.Controls.Add(Me.NumFish)
        Me.panFoodSources.Controls.Add(Me.NumInvertebrates)
        Me.panFoodSources.Controls.Add(Me.LabBirds)
        Me.panFoodSources.Controls.Add(Me.NumSmallMammals)
        Me.panFoodSources.Controls.Add(Me.NumPlants)
        Me.panFoodSources.Controls.Add(Me.LabPlants)
        Me.panFoodSources.Controls.Add(Me.LabSmallMammals)
        Me.panFoodSources.Controls.Add(Me.LabFoodUnimpactedPct)
        Me.panFoodSources.Controls.Add(Me.LabInvertebrates)
        Me.panFoodSources.Controls.Add(Me.LabFish)
        Me.panFoodSources.Name = "panFoodSources"
        Me.panFoodSources.TabStop = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'NumBirds
        '
        resources.ApplyResources(Me.NumBirds, "NumBirds")
        Me.NumBirds.DecimalPlaces = 2
        Me.NumBirds.Name = "NumBirds"
        '
        'NumFish
        '
        resources.ApplyResources(Me.NumFish, "NumFish")
        Me.NumFish.DecimalPlaces = 2
        Me.NumFish.Name = "NumFish"
        '
        'NumInvertebrates
        '
        resources.ApplyResources(Me.NumInvertebrates, "NumInvertebrates")
        Me.NumInvertebrates.DecimalPlaces = 2
        Me.NumInvertebrates.Name = "NumInvertebrates"
        '
        'LabBirds
        '
        resources.ApplyResources(Me.LabBirds, "LabBirds")
        Me.LabBirds.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabBirds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabBirds.Name = "LabBirds"
        '
        'NumSmallMammals
        '
        resources.ApplyResources(Me.NumSmallMammals, "NumSmallMammals")
        Me.NumSmallMammals.DecimalPlaces = 2
        Me.NumSmallMammals.Name = "NumSmallMammals"
        '
        'NumPlants
        '
        resources.ApplyResources(Me.NumPlants, "NumPlants")
        Me.NumPlants.DecimalPlaces = 2
        Me.NumPlants.Name = "NumPlants"
        '
        'LabPlants
        '
        resources.ApplyResources(Me.LabPlants, "LabPlants")
        Me.LabPlants.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabPlants.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabPlants.Name = "LabPlants"
        '
        'LabSmallMammals
        '
        resources.ApplyResources(Me.LabSmallMammals, "LabSmallMammals")
        Me.LabSmallMammals.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabSmallMammals.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabSmallMammals.Name = "LabSmallMammals"
        '
        'LabFoodUnimpactedPct
        '
        resources.ApplyResources(Me.LabFoodUnimpactedPct, "LabFoodUnimpactedPct")
        Me.LabFoodUnimpactedPct.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.LabFoodUnimpactedPct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabFoodUnimpactedPct.Name = "LabFoodUnimpactedPct"
        '
        'LabInvertebrates
        '
        resources.ApplyResources(Me.LabInvertebrates, "LabInvertebrates")
        Me.LabInvertebrates.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabInvertebrates.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabInvertebrates.Name = "LabInvertebrates"
        '
        'LabFish
        '
        resources.ApplyResources(Me.LabFish, "LabFish")
        Me.LabFish.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabFish.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabFish.Name = "LabFish"
        '
        'ntxtSoilSediment
        '
        Me.ntxtSoilSediment.blank_ND_NA_dash_Allowed = False
        Me.ntxtSoilSediment.ComboBoxDependent = False
        Me.ntxtSoilSediment.ComboBoxItemSelected = False
        Me.ntxtSoilSediment.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntxtSoilSediment, "ntxtSoilSediment")
        Me.ntxtSoilSediment.isCASvalue = False
        Me.ntxtSoilSediment.Max = 1.0E+32
        Me.ntxtSoilSediment.Min = 0
        Me.ntxtSoilSediment.Name = "ntxtSoilSediment"
        Me.ntxtSoilSediment.RangeMax = 1.0E+32
        Me.ntxtSoilSediment.RangeMin = 0
        Me.ntxtSoilSediment.stringValueAllowed = False
        Me.ntxtSoilSediment.UseCommaInNumber = False
        Me.ntxtSoilSediment.UseKow = False
        Me.ntxtSoilSediment.ValueCheck = "None"
        '
        'ntxtSWIng
        '
        Me.ntxtSWIng.blank_ND_NA_dash_Allowed = False
        Me.ntxtSWIng.ComboBoxDependent = False
        Me.ntxtSWIng.ComboBoxItemSelected = False
        Me.ntxtSWIng.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntxtSWIng, "ntxtSWIng")
        Me.ntxtSWIng.isCASvalue = False
        Me.ntxtSWIng.Max = 1.0E+32
        Me.ntxtSWIng.Min = 0
        Me.ntxtSWIng.Name = "ntxtSWIng"
        Me.ntxtSWIng.RangeMax = 1.0E+32
        Me.ntxtSWIng.RangeMin = 0
        Me.ntxtSWIng.stringValueAllowed = False
        Me.ntxtSWIng.UseCommaInNumber = False
        Me.ntxtSWIng.UseKow = False
        Me.ntxtSWIng.ValueCheck = "None"
        '
        'LabDirect
        '
        Me.LabDirect.BackColor = System.Drawing.Color.Tan
        resources.ApplyResources(Me.LabDirect, "LabDirect")
        Me.LabDirect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabDirect.Name = "LabDirect"
        '
        'LabSoilOrSediment
        '
        resources.ApplyResources(Me.LabSoilOrSediment, "LabSoilOrSediment")
        Me.LabSoilOrSediment.BackColor = System.Drawing.Color.Tan
        Me.LabSoilOrSediment.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabSoilOrSediment.Name = "LabSoilOrSediment"
        '
        'LabIngRate
        '
        Me.LabIngRate.BackColor = System.Drawing.Color.LightBlue
        resources.ApplyResources(Me.LabIngRate, "LabIngRate")
        Me.LabIngRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabIngRate.Name = "LabIngRate"
        '
        'LabSW
        '
        resources.ApplyResources(Me.LabSW, "LabSW")
        Me.LabSW.BackColor = System.Drawing.Color.LightBlue
        Me.LabSW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabSW.Name = "LabSW"
        '
        'labStep3Panel
        '
        resources.ApplyResources(Me.labStep3Panel, "labStep3Panel")
        Me.labStep3Panel.BackColor = System.Drawing.Color.White
        Me.labStep3Panel.ForeColor = System.Drawing.Color.Navy
        Me.labStep3Panel.Name = "labStep3Panel"
        '
        'LabelReceptorNameStep3
        '
        resources.ApplyResources(Me.LabelReceptorNameStep3, "LabelReceptorNameStep3")
        Me.LabelReceptorNameStep3.BackColor = System.Drawing.Color.Goldenrod
        Me.LabelReceptorNameStep3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelReceptorNameStep3.Name = "LabelReceptorNameStep3"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel2Step4)
        Me.Panel1.Controls.Add(Me.PanelStep4)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.DeselectButtonLV)
        Me.Panel1.Controls.Add(Me.SelectButtonLV)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2Step4
        '
        resources.ApplyResources(Me.Panel2Step4, "Panel2Step4")
        Me.Panel2Step4.Controls.Add(Me.Label4)
        Me.Panel2Step4.Controls.Add(Me.lvReceptorsOfConcern)
        Me.Panel2Step4.Name = "Panel2Step4"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'lvReceptorsOfConcern
        '
        Me.lvReceptorsOfConcern.AllowColumnReorder = True
        resources.ApplyResources(Me.lvReceptorsOfConcern, "lvReceptorsOfConcern")
        Me.lvReceptorsOfConcern.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvReceptorsOfConcern.FullRowSelect = True
        Me.lvReceptorsOfConcern.HideSelection = False
        Me.lvReceptorsOfConcern.MultiSelect = False
        Me.lvReceptorsOfConcern.Name = "lvReceptorsOfConcern"
        Me.lvReceptorsOfConcern.UseCompatibleStateImageBehavior = False
        Me.lvReceptorsOfConcern.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'PanelStep4
        '
        resources.ApplyResources(Me.PanelStep4, "PanelStep4")
        Me.PanelStep4.Controls.Add(Me.Label5)
        Me.PanelStep4.Controls.Add(Me.lvAllReceptors)
        Me.PanelStep4.Name = "PanelStep4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'lvAllReceptors
        '
        Me.lvAllReceptors.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvAllReceptors.AllowColumnReorder = True
        resources.ApplyResources(Me.lvAllReceptors, "lvAllReceptors")
        Me.lvAllReceptors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvAllReceptors.FullRowSelect = True
        Me.lvAllReceptors.Name = "lvAllReceptors"
        Me.lvAllReceptors.UseCompatibleStateImageBehavior = False
        Me.lvAllReceptors.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Name = "Label32"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Name = "Label28"
        '
        'DeselectButtonLV
        '
        resources.ApplyResources(Me.DeselectButtonLV, "DeselectButtonLV")
        Me.DeselectButtonLV.Name = "DeselectButtonLV"
        '
        'SelectButtonLV
        '
        resources.ApplyResources(Me.SelectButtonLV, "SelectButtonLV")
        Me.SelectButtonLV.Name = "SelectButtonLV"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Name = "Label15"
        '
        'PanStep2
        '
        resources.ApplyResources(Me.PanStep2, "PanStep2")
        Me.PanStep2.BackColor = System.Drawing.SystemColors.Control
        Me.PanStep2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanStep2.Controls.Add(Me.ntxtIngestionRateTotal)
        Me.PanStep2.Controls.Add(Me.ntxtSeasonalUse)
        Me.PanStep2.Controls.Add(Me.ntxtForagingRange)
        Me.PanStep2.Controls.Add(Me.ntxtBW)
        Me.PanStep2.Controls.Add(Me.Label31)
        Me.PanStep2.Controls.Add(Me.Label30)
        Me.PanStep2.Controls.Add(Me.Label22)
        Me.PanStep2.Controls.Add(Me.LabelValueToxicityType)
        Me.PanStep2.Controls.Add(Me.LabelValueReceptorGroup)
        Me.PanStep2.Controls.Add(Me.LabelValueScientificName)
        Me.PanStep2.Controls.Add(Me.Label18)
        Me.PanStep2.Controls.Add(Me.Label17)
        Me.PanStep2.Controls.Add(Me.LabelReceptorName)
        Me.PanStep2.Controls.Add(Me.Label10)
        Me.PanStep2.Controls.Add(Me.Label7)
        Me.PanStep2.Controls.Add(Me.Label14)
        Me.PanStep2.Controls.Add(Me.Label8)
        Me.PanStep2.Controls.Add(Me.Label6)
        Me.PanStep2.Controls.Add(Me.Label13)
        Me.PanStep2.Controls.Add(Me.Label9)
        Me.PanStep2.Name = "PanStep2"
        '
        'ntxtIngestionRateTotal
        '
        Me.ntxtIngestionRateTotal.blank_ND_NA_dash_Allowed = False
        Me.ntxtIngestionRateTotal.ComboBoxDependent = False
        Me.ntxtIngestionRateTotal.ComboBoxItemSelected = False
        Me.ntxtIngestionRateTotal.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntxtIngestionRateTotal, "ntxtIngestionRateTotal")
        Me.ntxtIngestionRateTotal.isCASvalue = False
        Me.ntxtIngestionRateTotal.Max = 1.0E+32
        Me.ntxtIngestionRateTotal.Min = 0
        Me.ntxtIngestionRateTotal.Name = "ntxtIngestionRateTotal"
        Me.ntxtIngestionRateTotal.RangeMax = 1.0E+32
        Me.ntxtIngestionRateTotal.RangeMin = 0
        Me.ntxtIngestionRateTotal.stringValueAllowed = False
        Me.ntxtIngestionRateTotal.UseCommaInNumber = False
        Me.ntxtIngestionRateTotal.UseKow = False
        Me.ntxtIngestionRateTotal.ValueCheck = "None"
        '
        'ntxtSeasonalUse
        '
        Me.ntxtSeasonalUse.blank_ND_NA_dash_Allowed = False
        Me.ntxtSeasonalUse.ComboBoxDependent = False
        Me.ntxtSeasonalUse.ComboBoxItemSelected = False
        Me.ntxtSeasonalUse.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntxtSeasonalUse, "ntxtSeasonalUse")
        Me.ntxtSeasonalUse.isCASvalue = False
        Me.ntxtSeasonalUse.Max = 1.0E+32
        Me.ntxtSeasonalUse.Min = 0
        Me.ntxtSeasonalUse.Name = "ntxtSeasonalUse"
        Me.ntxtSeasonalUse.RangeMax = 1.0E+32
        Me.ntxtSeasonalUse.RangeMin = 0
        Me.ntxtSeasonalUse.stringValueAllowed = False
        Me.ntxtSeasonalUse.UseCommaInNumber = False
        Me.ntxtSeasonalUse.UseKow = False
        Me.ntxtSeasonalUse.ValueCheck = "None"
        '
        'ntxtForagingRange
        '
        Me.ntxtForagingRange.blank_ND_NA_dash_Allowed = False
        Me.ntxtForagingRange.ComboBoxDependent = False
        Me.ntxtForagingRange.ComboBoxItemSelected = False
        Me.ntxtForagingRange.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntxtForagingRange, "ntxtForagingRange")
        Me.ntxtForagingRange.isCASvalue = False
        Me.ntxtForagingRange.Max = 1.0E+32
        Me.ntxtForagingRange.Min = 0
        Me.ntxtForagingRange.Name = "ntxtForagingRange"
        Me.ntxtForagingRange.RangeMax = 1.0E+32
        Me.ntxtForagingRange.RangeMin = 0
        Me.ntxtForagingRange.stringValueAllowed = False
        Me.ntxtForagingRange.UseCommaInNumber = False
        Me.ntxtForagingRange.UseKow = False
        Me.ntxtForagingRange.ValueCheck = "None"
        '
        'ntxtBW
        '
        Me.ntxtBW.blank_ND_NA_dash_Allowed = False
        Me.ntxtBW.ComboBoxDependent = False
        Me.ntxtBW.ComboBoxItemSelected = False
        Me.ntxtBW.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntxtBW, "ntxtBW")
        Me.ntxtBW.isCASvalue = False
        Me.ntxtBW.Max = 1.0E+32
        Me.ntxtBW.Min = 0
        Me.ntxtBW.Name = "ntxtBW"
        Me.ntxtBW.RangeMax = 1.0E+32
        Me.ntxtBW.RangeMin = 0
        Me.ntxtBW.stringValueAllowed = False
        Me.ntxtBW.UseCommaInNumber = False
        Me.ntxtBW.UseKow = False
        Me.ntxtBW.ValueCheck = "None"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Name = "Label31"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Name = "Label30"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Name = "Label22"
        '
        'LabelValueToxicityType
        '
        resources.ApplyResources(Me.LabelValueToxicityType, "LabelValueToxicityType")
        Me.LabelValueToxicityType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelValueToxicityType.Name = "LabelValueToxicityType"
        '
        'LabelValueReceptorGroup
        '
        resources.ApplyResources(Me.LabelValueReceptorGroup, "LabelValueReceptorGroup")
        Me.LabelValueReceptorGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelValueReceptorGroup.Name = "LabelValueReceptorGroup"
        '
        'LabelValueScientificName
        '
        resources.ApplyResources(Me.LabelValueScientificName, "LabelValueScientificName")
        Me.LabelValueScientificName.BackColor = System.Drawing.SystemColors.Control
        Me.LabelValueScientificName.Name = "LabelValueScientificName"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Name = "Label18"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Name = "Label17"
        '
        'LabelReceptorName
        '
        resources.ApplyResources(Me.LabelReceptorName, "LabelReceptorName")
        Me.LabelReceptorName.BackColor = System.Drawing.Color.Goldenrod
        Me.LabelReceptorName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelReceptorName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelReceptorName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelReceptorName.Name = "LabelReceptorName"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Name = "Label7"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Name = "Label14"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Name = "Label6"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Name = "Label13"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Name = "Label9"
        '
        'panelSiteSpecific
        '
        resources.ApplyResources(Me.panelSiteSpecific, "panelSiteSpecific")
        Me.panelSiteSpecific.BackColor = System.Drawing.SystemColors.ControlLight
        Me.panelSiteSpecific.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSiteSpecific.Controls.Add(Me.ntbSiteSize)
        Me.panelSiteSpecific.Controls.Add(Me.ntbFOC)
        Me.panelSiteSpecific.Controls.Add(Me.Label1)
        Me.panelSiteSpecific.Controls.Add(Me.lbSITE_SIZE)
        Me.panelSiteSpecific.Controls.Add(Me.lbFOC)
        Me.panelSiteSpecific.Name = "panelSiteSpecific"
        '
        'ntbSiteSize
        '
        Me.ntbSiteSize.blank_ND_NA_dash_Allowed = False
        Me.ntbSiteSize.ComboBoxDependent = False
        Me.ntbSiteSize.ComboBoxItemSelected = False
        Me.ntbSiteSize.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntbSiteSize, "ntbSiteSize")
        Me.ntbSiteSize.isCASvalue = False
        Me.ntbSiteSize.Max = 1.0E+32
        Me.ntbSiteSize.Min = 0
        Me.ntbSiteSize.Name = "ntbSiteSize"
        Me.ntbSiteSize.RangeMax = 1.0E+32
        Me.ntbSiteSize.RangeMin = 0
        Me.ntbSiteSize.stringValueAllowed = False
        Me.ntbSiteSize.UseCommaInNumber = False
        Me.ntbSiteSize.UseKow = False
        Me.ntbSiteSize.ValueCheck = "None"
        '
        'ntbFOC
        '
        Me.ntbFOC.blank_ND_NA_dash_Allowed = False
        Me.ntbFOC.ComboBoxDependent = False
        Me.ntbFOC.ComboBoxItemSelected = False
        Me.ntbFOC.DefaultValueStr = Nothing
        resources.ApplyResources(Me.ntbFOC, "ntbFOC")
        Me.ntbFOC.isCASvalue = False
        Me.ntbFOC.Max = 1.0E+32
        Me.ntbFOC.Min = 0
        Me.ntbFOC.Name = "ntbFOC"
        Me.ntbFOC.RangeMax = 1.0E+32
        Me.ntbFOC.RangeMin = 0
        Me.ntbFOC.stringValueAllowed = False
        Me.ntbFOC.UseCommaInNumber = False
        Me.ntbFOC.UseKow = False
        Me.ntbFOC.ValueCheck = "None"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'lbSITE_SIZE
        '
        resources.ApplyResources(Me.lbSITE_SIZE, "lbSITE_SIZE")
        Me.lbSITE_SIZE.Name = "lbSITE_SIZE"
        '
        'lbFOC
        '
        resources.ApplyResources(Me.lbFOC, "lbFOC")
        Me.lbFOC.Name = "lbFOC"
        '
        'LabelTypeFoodWeb
        '
        resources.ApplyResources(Me.LabelTypeFoodWeb, "LabelTypeFoodWeb")
        Me.LabelTypeFoodWeb.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelTypeFoodWeb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTypeFoodWeb.ForeColor = System.Drawing.Color.Navy
        Me.LabelTypeFoodWeb.Name = "LabelTypeFoodWeb"
        '
        'Step4aFoodWeb
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.LabelTypeFoodWeb)
        Me.Controls.Add(Me.PanelBase)
        Me.Name = "Step4aFoodWeb"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.PanelBase, 0)
        Me.Controls.SetChildIndex(Me.LabelTypeFoodWeb, 0)
        Me.PanelBase.ResumeLayout(False)
        Me.panFoodWeb.ResumeLayout(False)
        Me.panFoodWeb.PerformLayout()
        Me.panFoodSources.ResumeLayout(False)
        CType(Me.NumBirds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumFish, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumInvertebrates, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumSmallMammals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumPlants, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2Step4.ResumeLayout(False)
        Me.PanelStep4.ResumeLayout(False)
        Me.PanStep2.ResumeLayout(False)
        Me.PanStep2.PerformLayout()
        Me.panelSiteSpecific.ResumeLayout(False)
        Me.panelSiteSpecific.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Step3 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbGWing_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWdermal_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWInh_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigInh_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigDermal_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigIng_junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigVeg_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents panelSiteSpecific As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbSITE_SIZE As System.Windows.Forms.Label
    Friend WithEvents lbFOC As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SelectButtonLV As System.Windows.Forms.Button
    Friend WithEvents DeselectButtonLV As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents panFoodWeb As System.Windows.Forms.Panel
    Friend WithEvents labStep3Panel As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents LabelTypeFoodWeb As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelStep4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2Step4 As System.Windows.Forms.Panel
    Friend WithEvents lvAllReceptors As System.Windows.Forms.ListView
    Friend WithEvents lvReceptorsOfConcern As System.Windows.Forms.ListView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LabelReceptorName As System.Windows.Forms.Label
    Friend WithEvents LabelValueToxicityType As System.Windows.Forms.Label
    Friend WithEvents LabelValueReceptorGroup As System.Windows.Forms.Label
    Friend WithEvents LabelValueScientificName As System.Windows.Forms.Label
    Friend WithEvents LabelReceptorNameStep3 As System.Windows.Forms.Label
    Friend WithEvents PanStep2 As System.Windows.Forms.Panel
    Friend WithEvents LabSW As System.Windows.Forms.Label
    Friend WithEvents LabIngRate As System.Windows.Forms.Label
    Friend WithEvents LabFish As System.Windows.Forms.Label
    Friend WithEvents NumSmallMammals As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabSmallMammals As System.Windows.Forms.Label
    Friend WithEvents NumPlants As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabPlants As System.Windows.Forms.Label
    Friend WithEvents NumBirds As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabBirds As System.Windows.Forms.Label
    Friend WithEvents LabSoilOrSediment As System.Windows.Forms.Label
    Friend WithEvents LabInvertebrates As System.Windows.Forms.Label
    Friend WithEvents LabFoodUnimpactedPct As System.Windows.Forms.Label
    Friend WithEvents NumInvertebrates As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumFish As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabDirect As System.Windows.Forms.Label
    Friend WithEvents ntxtIngestionRateTotal As numberTextBox.numberTextBox
    Friend WithEvents ntxtSeasonalUse As numberTextBox.numberTextBox
    Friend WithEvents ntxtForagingRange As numberTextBox.numberTextBox
    Friend WithEvents ntxtBW As numberTextBox.numberTextBox
    Friend WithEvents ntbSiteSize As numberTextBox.numberTextBox
    Friend WithEvents ntbFOC As numberTextBox.numberTextBox
    Friend WithEvents ntxtSWIng As numberTextBox.numberTextBox
    Friend WithEvents panFoodSources As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ntxtSoilSediment As numberTextBox.numberTextBox
End Class
