<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4Master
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4Master))
        Me.cbSoilIng = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbSoilVeg = New System.Windows.Forms.CheckBox()
        Me.cbSoilDermal = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbIrrigInh = New System.Windows.Forms.CheckBox()
        Me.cbIrrigIng = New System.Windows.Forms.CheckBox()
        Me.cbIrrigDermal = New System.Windows.Forms.CheckBox()
        Me.cbGWInh = New System.Windows.Forms.CheckBox()
        Me.cbGWing = New System.Windows.Forms.CheckBox()
        Me.cbIrrigVeg = New System.Windows.Forms.CheckBox()
        Me.cbGWdermal = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbSWIng = New System.Windows.Forms.CheckBox()
        Me.cbSWDermal = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbOAir = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cbIAir = New System.Windows.Forms.CheckBox()
        Me.labTitleHuman = New System.Windows.Forms.Label()
        Me.Step4aHuman = New System.Windows.Forms.Button()
        Me.LabelStep4aHumanText = New System.Windows.Forms.Label()
        Me.pbStep4aHuman = New System.Windows.Forms.PictureBox()
        Me.PanelStep4aHuman = New System.Windows.Forms.Panel()
        Me.pbCheckMarkStep4a = New System.Windows.Forms.PictureBox()
        Me.LabelStep4bHumanText = New System.Windows.Forms.Label()
        Me.Step4bHuman = New System.Windows.Forms.Button()
        Me.pbStep4bHuman = New System.Windows.Forms.PictureBox()
        Me.PanelStep4bHuman = New System.Windows.Forms.Panel()
        Me.pbCheckMarkStep4b = New System.Windows.Forms.PictureBox()
        Me.Step4bHumanMonteCarlo = New System.Windows.Forms.RadioButton()
        Me.Step4bHumanDeterministic = New System.Windows.Forms.RadioButton()
        Me.humanPanel = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.panelInhalationToxicityValues = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbForNonCarcinogens = New System.Windows.Forms.GroupBox()
        Me.rbUseReferenceDose = New System.Windows.Forms.RadioButton()
        Me.rbUseRfC = New System.Windows.Forms.RadioButton()
        Me.gbForCacinogens = New System.Windows.Forms.GroupBox()
        Me.rbUseSlopeFactor = New System.Windows.Forms.RadioButton()
        Me.rbUseURF = New System.Windows.Forms.RadioButton()
        Me.labelInhalationToxicityValues = New System.Windows.Forms.Label()
        Me.PanelStep4dHuman = New System.Windows.Forms.Panel()
        Me.pbCheckMarkStep4d = New System.Windows.Forms.PictureBox()
        Me.Step4dHuman = New System.Windows.Forms.Button()
        Me.LabelStep4dHumanText = New System.Windows.Forms.Label()
        Me.pbStep4dHuman = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.panelHumanWithOutPlants = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pbCheckMarkStep4c = New System.Windows.Forms.PictureBox()
        Me.Step4cHuman = New System.Windows.Forms.Button()
        Me.LabelStep4cHumanText = New System.Windows.Forms.Label()
        Me.pbStep4cHuman = New System.Windows.Forms.PictureBox()
        Me.labTitleEco = New System.Windows.Forms.Label()
        Me.PanelEco = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FoodWebHeaderLabel = New System.Windows.Forms.Label()
        Me.panelEcoWithOutPlants = New System.Windows.Forms.Panel()
        Me.Panel4bEco = New System.Windows.Forms.Panel()
        Me.pbCheckMarkEcoStep4b = New System.Windows.Forms.PictureBox()
        Me.ToxicityParametersLabel = New System.Windows.Forms.Label()
        Me.Step4b_eco_toxicity = New System.Windows.Forms.Button()
        Me.pbEcoStep4b = New System.Windows.Forms.PictureBox()
        Me.Panel4aEco = New System.Windows.Forms.Panel()
        Me.pbCheckMarkEcoStep4a = New System.Windows.Forms.PictureBox()
        Me.Step4a_eco_web = New System.Windows.Forms.Button()
        Me.FoodWebLabel = New System.Windows.Forms.Label()
        Me.pbEcoStep4a = New System.Windows.Forms.PictureBox()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.pbStep4aHuman, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelStep4aHuman.SuspendLayout()
        CType(Me.pbCheckMarkStep4a, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep4bHuman, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelStep4bHuman.SuspendLayout()
        CType(Me.pbCheckMarkStep4b, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.humanPanel.SuspendLayout()
        Me.panelInhalationToxicityValues.SuspendLayout()
        Me.gbForNonCarcinogens.SuspendLayout()
        Me.gbForCacinogens.SuspendLayout()
        Me.PanelStep4dHuman.SuspendLayout()
        CType(Me.pbCheckMarkStep4d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep4dHuman, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelHumanWithOutPlants.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.pbCheckMarkStep4c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep4cHuman, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEco.SuspendLayout()
        Me.panelEcoWithOutPlants.SuspendLayout()
        Me.Panel4bEco.SuspendLayout()
        CType(Me.pbCheckMarkEcoStep4b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbEcoStep4b, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4aEco.SuspendLayout()
        CType(Me.pbCheckMarkEcoStep4a, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbEcoStep4a, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbSoilIng
        '
        resources.ApplyResources(Me.cbSoilIng, "cbSoilIng")
        Me.cbSoilIng.ForeColor = System.Drawing.Color.Black
        Me.cbSoilIng.Name = "cbSoilIng"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'cbSoilVeg
        '
        resources.ApplyResources(Me.cbSoilVeg, "cbSoilVeg")
        Me.cbSoilVeg.ForeColor = System.Drawing.Color.Black
        Me.cbSoilVeg.Name = "cbSoilVeg"
        '
        'cbSoilDermal
        '
        resources.ApplyResources(Me.cbSoilDermal, "cbSoilDermal")
        Me.cbSoilDermal.ForeColor = System.Drawing.Color.Black
        Me.cbSoilDermal.Name = "cbSoilDermal"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.cbIrrigInh)
        Me.GroupBox3.Controls.Add(Me.cbIrrigIng)
        Me.GroupBox3.Controls.Add(Me.cbIrrigDermal)
        Me.GroupBox3.Controls.Add(Me.cbGWInh)
        Me.GroupBox3.Controls.Add(Me.cbGWing)
        Me.GroupBox3.Controls.Add(Me.cbIrrigVeg)
        Me.GroupBox3.Controls.Add(Me.cbGWdermal)
        Me.GroupBox3.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'cbIrrigInh
        '
        resources.ApplyResources(Me.cbIrrigInh, "cbIrrigInh")
        Me.cbIrrigInh.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigInh.Name = "cbIrrigInh"
        '
        'cbIrrigIng
        '
        resources.ApplyResources(Me.cbIrrigIng, "cbIrrigIng")
        Me.cbIrrigIng.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigIng.Name = "cbIrrigIng"
        '
        'cbIrrigDermal
        '
        resources.ApplyResources(Me.cbIrrigDermal, "cbIrrigDermal")
        Me.cbIrrigDermal.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigDermal.Name = "cbIrrigDermal"
        '
        'cbGWInh
        '
        resources.ApplyResources(Me.cbGWInh, "cbGWInh")
        Me.cbGWInh.ForeColor = System.Drawing.Color.Black
        Me.cbGWInh.Name = "cbGWInh"
        '
        'cbGWing
        '
        resources.ApplyResources(Me.cbGWing, "cbGWing")
        Me.cbGWing.ForeColor = System.Drawing.Color.Black
        Me.cbGWing.Name = "cbGWing"
        '
        'cbIrrigVeg
        '
        resources.ApplyResources(Me.cbIrrigVeg, "cbIrrigVeg")
        Me.cbIrrigVeg.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigVeg.Name = "cbIrrigVeg"
        '
        'cbGWdermal
        '
        resources.ApplyResources(Me.cbGWdermal, "cbGWdermal")
        Me.cbGWdermal.ForeColor = System.Drawing.Color.Black
        Me.cbGWdermal.Name = "cbGWdermal"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.cbSWIng)
        Me.GroupBox4.Controls.Add(Me.cbSWDermal)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'cbSWIng
        '
        resources.ApplyResources(Me.cbSWIng, "cbSWIng")
        Me.cbSWIng.ForeColor = System.Drawing.Color.Black
        Me.cbSWIng.Name = "cbSWIng"
        '
        'cbSWDermal
        '
        resources.ApplyResources(Me.cbSWDermal, "cbSWDermal")
        Me.cbSWDermal.ForeColor = System.Drawing.Color.Black
        Me.cbSWDermal.Name = "cbSWDermal"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.cbOAir)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'cbOAir
        '
        resources.ApplyResources(Me.cbOAir, "cbOAir")
        Me.cbOAir.ForeColor = System.Drawing.Color.Black
        Me.cbOAir.Name = "cbOAir"
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox8.Controls.Add(Me.cbIAir)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'cbIAir
        '
        resources.ApplyResources(Me.cbIAir, "cbIAir")
        Me.cbIAir.ForeColor = System.Drawing.Color.Black
        Me.cbIAir.Name = "cbIAir"
        '
        'labTitleHuman
        '
        resources.ApplyResources(Me.labTitleHuman, "labTitleHuman")
        Me.labTitleHuman.BackColor = System.Drawing.Color.White
        Me.labTitleHuman.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labTitleHuman.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labTitleHuman.ForeColor = System.Drawing.Color.Navy
        Me.labTitleHuman.Name = "labTitleHuman"
        '
        'Step4aHuman
        '
        resources.ApplyResources(Me.Step4aHuman, "Step4aHuman")
        Me.Step4aHuman.Name = "Step4aHuman"
        '
        'LabelStep4aHumanText
        '
        Me.LabelStep4aHumanText.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelStep4aHumanText, "LabelStep4aHumanText")
        Me.LabelStep4aHumanText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep4aHumanText.Name = "LabelStep4aHumanText"
        '
        'pbStep4aHuman
        '
        resources.ApplyResources(Me.pbStep4aHuman, "pbStep4aHuman")
        Me.pbStep4aHuman.Name = "pbStep4aHuman"
        Me.pbStep4aHuman.TabStop = False
        '
        'PanelStep4aHuman
        '
        resources.ApplyResources(Me.PanelStep4aHuman, "PanelStep4aHuman")
        Me.PanelStep4aHuman.Controls.Add(Me.pbCheckMarkStep4a)
        Me.PanelStep4aHuman.Controls.Add(Me.Step4aHuman)
        Me.PanelStep4aHuman.Controls.Add(Me.LabelStep4aHumanText)
        Me.PanelStep4aHuman.Controls.Add(Me.pbStep4aHuman)
        Me.PanelStep4aHuman.Name = "PanelStep4aHuman"
        '
        'pbCheckMarkStep4a
        '
        Me.pbCheckMarkStep4a.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.pbCheckMarkStep4a, "pbCheckMarkStep4a")
        Me.pbCheckMarkStep4a.Name = "pbCheckMarkStep4a"
        Me.pbCheckMarkStep4a.TabStop = False
        '
        'LabelStep4bHumanText
        '
        Me.LabelStep4bHumanText.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelStep4bHumanText, "LabelStep4bHumanText")
        Me.LabelStep4bHumanText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep4bHumanText.Name = "LabelStep4bHumanText"
        '
        'Step4bHuman
        '
        resources.ApplyResources(Me.Step4bHuman, "Step4bHuman")
        Me.Step4bHuman.Name = "Step4bHuman"
        '
        'pbStep4bHuman
        '
        resources.ApplyResources(Me.pbStep4bHuman, "pbStep4bHuman")
        Me.pbStep4bHuman.Name = "pbStep4bHuman"
        Me.pbStep4bHuman.TabStop = False
        '
        'PanelStep4bHuman
        '
        resources.ApplyResources(Me.PanelStep4bHuman, "PanelStep4bHuman")
        Me.PanelStep4bHuman.Controls.Add(Me.pbCheckMarkStep4b)
        Me.PanelStep4bHuman.Controls.Add(Me.Step4bHumanMonteCarlo)
        Me.PanelStep4bHuman.Controls.Add(Me.Step4bHumanDeterministic)
        Me.PanelStep4bHuman.Controls.Add(Me.LabelStep4bHumanText)
        Me.PanelStep4bHuman.Controls.Add(Me.Step4bHuman)
        Me.PanelStep4bHuman.Controls.Add(Me.pbStep4bHuman)
        Me.PanelStep4bHuman.Name = "PanelStep4bHuman"
        '
        'pbCheckMarkStep4b
        '
        Me.pbCheckMarkStep4b.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.pbCheckMarkStep4b, "pbCheckMarkStep4b")
        Me.pbCheckMarkStep4b.Name = "pbCheckMarkStep4b"
        Me.pbCheckMarkStep4b.TabStop = False
        '
        'Step4bHumanMonteCarlo
        '
        Me.Step4bHumanMonteCarlo.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Step4bHumanMonteCarlo, "Step4bHumanMonteCarlo")
        Me.Step4bHumanMonteCarlo.Name = "Step4bHumanMonteCarlo"
        Me.Step4bHumanMonteCarlo.UseVisualStyleBackColor = False
        '
        'Step4bHumanDeterministic
        '
        Me.Step4bHumanDeterministic.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Step4bHumanDeterministic, "Step4bHumanDeterministic")
        Me.Step4bHumanDeterministic.Name = "Step4bHumanDeterministic"
        Me.Step4bHumanDeterministic.UseVisualStyleBackColor = False
        '
        'humanPanel
        '
        resources.ApplyResources(Me.humanPanel, "humanPanel")
        Me.humanPanel.Controls.Add(Me.Label2)
        Me.humanPanel.Controls.Add(Me.panelInhalationToxicityValues)
        Me.humanPanel.Controls.Add(Me.PanelStep4dHuman)
        Me.humanPanel.Controls.Add(Me.Label15)
        Me.humanPanel.Controls.Add(Me.panelHumanWithOutPlants)
        Me.humanPanel.Name = "humanPanel"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label2.Name = "Label2"
        '
        'panelInhalationToxicityValues
        '
        resources.ApplyResources(Me.panelInhalationToxicityValues, "panelInhalationToxicityValues")
        Me.panelInhalationToxicityValues.Controls.Add(Me.Label1)
        Me.panelInhalationToxicityValues.Controls.Add(Me.gbForNonCarcinogens)
        Me.panelInhalationToxicityValues.Controls.Add(Me.gbForCacinogens)
        Me.panelInhalationToxicityValues.Controls.Add(Me.labelInhalationToxicityValues)
        Me.panelInhalationToxicityValues.Name = "panelInhalationToxicityValues"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label1.Name = "Label1"
        '
        'gbForNonCarcinogens
        '
        Me.gbForNonCarcinogens.Controls.Add(Me.rbUseReferenceDose)
        Me.gbForNonCarcinogens.Controls.Add(Me.rbUseRfC)
        resources.ApplyResources(Me.gbForNonCarcinogens, "gbForNonCarcinogens")
        Me.gbForNonCarcinogens.Name = "gbForNonCarcinogens"
        Me.gbForNonCarcinogens.TabStop = False
        '
        'rbUseReferenceDose
        '
        resources.ApplyResources(Me.rbUseReferenceDose, "rbUseReferenceDose")
        Me.rbUseReferenceDose.Name = "rbUseReferenceDose"
        Me.rbUseReferenceDose.TabStop = True
        Me.rbUseReferenceDose.UseVisualStyleBackColor = True
        '
        'rbUseRfC
        '
        resources.ApplyResources(Me.rbUseRfC, "rbUseRfC")
        Me.rbUseRfC.Name = "rbUseRfC"
        Me.rbUseRfC.TabStop = True
        Me.rbUseRfC.UseVisualStyleBackColor = True
        '
        'gbForCacinogens
        '
        Me.gbForCacinogens.Controls.Add(Me.rbUseSlopeFactor)
        Me.gbForCacinogens.Controls.Add(Me.rbUseURF)
        resources.ApplyResources(Me.gbForCacinogens, "gbForCacinogens")
        Me.gbForCacinogens.Name = "gbForCacinogens"
        Me.gbForCacinogens.TabStop = False
        '
        'rbUseSlopeFactor
        '
        resources.ApplyResources(Me.rbUseSlopeFactor, "rbUseSlopeFactor")
        Me.rbUseSlopeFactor.Name = "rbUseSlopeFactor"
        Me.rbUseSlopeFactor.TabStop = True
        Me.rbUseSlopeFactor.UseVisualStyleBackColor = True
        '
        'rbUseURF
        '
        resources.ApplyResources(Me.rbUseURF, "rbUseURF")
        Me.rbUseURF.Name = "rbUseURF"
        Me.rbUseURF.TabStop = True
        Me.rbUseURF.UseVisualStyleBackColor = True
        '
        'labelInhalationToxicityValues
        '
        resources.ApplyResources(Me.labelInhalationToxicityValues, "labelInhalationToxicityValues")
        Me.labelInhalationToxicityValues.ForeColor = System.Drawing.Color.Navy
        Me.labelInhalationToxicityValues.Name = "labelInhalationToxicityValues"
        '
        'PanelStep4dHuman
        '
        resources.ApplyResources(Me.PanelStep4dHuman, "PanelStep4dHuman")
        Me.PanelStep4dHuman.Controls.Add(Me.pbCheckMarkStep4d)
        Me.PanelStep4dHuman.Controls.Add(Me.Step4dHuman)
        Me.PanelStep4dHuman.Controls.Add(Me.LabelStep4dHumanText)
        Me.PanelStep4dHuman.Controls.Add(Me.pbStep4dHuman)
        Me.PanelStep4dHuman.Name = "PanelStep4dHuman"
        '
        'pbCheckMarkStep4d
        '
        Me.pbCheckMarkStep4d.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.pbCheckMarkStep4d, "pbCheckMarkStep4d")
        Me.pbCheckMarkStep4d.Name = "pbCheckMarkStep4d"
        Me.pbCheckMarkStep4d.TabStop = False
        '
        'Step4dHuman
        '
        resources.ApplyResources(Me.Step4dHuman, "Step4dHuman")
        Me.Step4dHuman.Name = "Step4dHuman"
        '
        'LabelStep4dHumanText
        '
        Me.LabelStep4dHumanText.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelStep4dHumanText, "LabelStep4dHumanText")
        Me.LabelStep4dHumanText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep4dHumanText.Name = "LabelStep4dHumanText"
        '
        'pbStep4dHuman
        '
        resources.ApplyResources(Me.pbStep4dHuman, "pbStep4dHuman")
        Me.pbStep4dHuman.Name = "pbStep4dHuman"
        Me.pbStep4dHuman.TabStop = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Name = "Label15"
        '
        'panelHumanWithOutPlants
        '
        resources.ApplyResources(Me.panelHumanWithOutPlants, "panelHumanWithOutPlants")
        Me.panelHumanWithOutPlants.Controls.Add(Me.Label14)
        Me.panelHumanWithOutPlants.Controls.Add(Me.Panel2)
        Me.panelHumanWithOutPlants.Controls.Add(Me.PanelStep4aHuman)
        Me.panelHumanWithOutPlants.Controls.Add(Me.PanelStep4bHuman)
        Me.panelHumanWithOutPlants.Name = "panelHumanWithOutPlants"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label14.Name = "Label14"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.pbCheckMarkStep4c)
        Me.Panel2.Controls.Add(Me.Step4cHuman)
        Me.Panel2.Controls.Add(Me.LabelStep4cHumanText)
        Me.Panel2.Controls.Add(Me.pbStep4cHuman)
        Me.Panel2.Name = "Panel2"
        '
        'pbCheckMarkStep4c
        '
        Me.pbCheckMarkStep4c.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.pbCheckMarkStep4c, "pbCheckMarkStep4c")
        Me.pbCheckMarkStep4c.Name = "pbCheckMarkStep4c"
        Me.pbCheckMarkStep4c.TabStop = False
        '
        'Step4cHuman
        '
        resources.ApplyResources(Me.Step4cHuman, "Step4cHuman")
        Me.Step4cHuman.Name = "Step4cHuman"
        '
        'LabelStep4cHumanText
        '
        Me.LabelStep4cHumanText.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelStep4cHumanText, "LabelStep4cHumanText")
        Me.LabelStep4cHumanText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep4cHumanText.Name = "LabelStep4cHumanText"
        '
        'pbStep4cHuman
        '
        resources.ApplyResources(Me.pbStep4cHuman, "pbStep4cHuman")
        Me.pbStep4cHuman.Name = "pbStep4cHuman"
        Me.pbStep4cHuman.TabStop = False
        '
        'labTitleEco
        '
        resources.ApplyResources(Me.labTitleEco, "labTitleEco")
        Me.labTitleEco.BackColor = System.Drawing.Color.White
        Me.labTitleEco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labTitleEco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labTitleEco.ForeColor = System.Drawing.Color.Navy
        Me.labTitleEco.Name = "labTitleEco"
        '
        'PanelEco
        '
        resources.ApplyResources(Me.PanelEco, "PanelEco")
        Me.PanelEco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelEco.Controls.Add(Me.Label3)
        Me.PanelEco.Controls.Add(Me.FoodWebHeaderLabel)
        Me.PanelEco.Controls.Add(Me.panelEcoWithOutPlants)
        Me.PanelEco.Name = "PanelEco"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label3.Name = "Label3"
        '
        'FoodWebHeaderLabel
        '
        resources.ApplyResources(Me.FoodWebHeaderLabel, "FoodWebHeaderLabel")
        Me.FoodWebHeaderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FoodWebHeaderLabel.ForeColor = System.Drawing.Color.Navy
        Me.FoodWebHeaderLabel.Name = "FoodWebHeaderLabel"
        '
        'panelEcoWithOutPlants
        '
        resources.ApplyResources(Me.panelEcoWithOutPlants, "panelEcoWithOutPlants")
        Me.panelEcoWithOutPlants.Controls.Add(Me.Panel4bEco)
        Me.panelEcoWithOutPlants.Controls.Add(Me.Panel4aEco)
        Me.panelEcoWithOutPlants.Name = "panelEcoWithOutPlants"
        '
        'Panel4bEco
        '
        resources.ApplyResources(Me.Panel4bEco, "Panel4bEco")
        Me.Panel4bEco.Controls.Add(Me.pbCheckMarkEcoStep4b)
        Me.Panel4bEco.Controls.Add(Me.ToxicityParametersLabel)
        Me.Panel4bEco.Controls.Add(Me.Step4b_eco_toxicity)
        Me.Panel4bEco.Controls.Add(Me.pbEcoStep4b)
        Me.Panel4bEco.Name = "Panel4bEco"
        '
        'pbCheckMarkEcoStep4b
        '
        Me.pbCheckMarkEcoStep4b.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.pbCheckMarkEcoStep4b, "pbCheckMarkEcoStep4b")
        Me.pbCheckMarkEcoStep4b.Name = "pbCheckMarkEcoStep4b"
        Me.pbCheckMarkEcoStep4b.TabStop = False
        '
        'ToxicityParametersLabel
        '
        Me.ToxicityParametersLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToxicityParametersLabel, "ToxicityParametersLabel")
        Me.ToxicityParametersLabel.ForeColor = System.Drawing.Color.Navy
        Me.ToxicityParametersLabel.Name = "ToxicityParametersLabel"
        '
        'Step4b_eco_toxicity
        '
        resources.ApplyResources(Me.Step4b_eco_toxicity, "Step4b_eco_toxicity")
        Me.Step4b_eco_toxicity.Name = "Step4b_eco_toxicity"
        '
        'pbEcoStep4b
        '
        resources.ApplyResources(Me.pbEcoStep4b, "pbEcoStep4b")
        Me.pbEcoStep4b.Name = "pbEcoStep4b"
        Me.pbEcoStep4b.TabStop = False
        '
        'Panel4aEco
        '
        resources.ApplyResources(Me.Panel4aEco, "Panel4aEco")
        Me.Panel4aEco.Controls.Add(Me.pbCheckMarkEcoStep4a)
        Me.Panel4aEco.Controls.Add(Me.Step4a_eco_web)
        Me.Panel4aEco.Controls.Add(Me.FoodWebLabel)
        Me.Panel4aEco.Controls.Add(Me.pbEcoStep4a)
        Me.Panel4aEco.Name = "Panel4aEco"
        '
        'pbCheckMarkEcoStep4a
        '
        Me.pbCheckMarkEcoStep4a.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.pbCheckMarkEcoStep4a, "pbCheckMarkEcoStep4a")
        Me.pbCheckMarkEcoStep4a.Name = "pbCheckMarkEcoStep4a"
        Me.pbCheckMarkEcoStep4a.TabStop = False
        '
        'Step4a_eco_web
        '
        resources.ApplyResources(Me.Step4a_eco_web, "Step4a_eco_web")
        Me.Step4a_eco_web.Name = "Step4a_eco_web"
        '
        'FoodWebLabel
        '
        Me.FoodWebLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.FoodWebLabel, "FoodWebLabel")
        Me.FoodWebLabel.ForeColor = System.Drawing.Color.Navy
        Me.FoodWebLabel.Name = "FoodWebLabel"
        '
        'pbEcoStep4a
        '
        resources.ApplyResources(Me.pbEcoStep4a, "pbEcoStep4a")
        Me.pbEcoStep4a.Name = "pbEcoStep4a"
        Me.pbEcoStep4a.TabStop = False
        '
        'Step4Master
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.humanPanel)
        Me.Controls.Add(Me.labTitleEco)
        Me.Controls.Add(Me.labTitleHuman)
        Me.Controls.Add(Me.PanelEco)
        Me.Name = "Step4Master"
        Me.Controls.SetChildIndex(Me.PanelEco, 0)
        Me.Controls.SetChildIndex(Me.labTitleHuman, 0)
        Me.Controls.SetChildIndex(Me.labTitleEco, 0)
        Me.Controls.SetChildIndex(Me.humanPanel, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.pbStep4aHuman, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelStep4aHuman.ResumeLayout(False)
        CType(Me.pbCheckMarkStep4a, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep4bHuman, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelStep4bHuman.ResumeLayout(False)
        CType(Me.pbCheckMarkStep4b, System.ComponentModel.ISupportInitialize).EndInit()
        Me.humanPanel.ResumeLayout(False)
        Me.humanPanel.PerformLayout()
        Me.panelInhalationToxicityValues.ResumeLayout(False)
        Me.panelInhalationToxicityValues.PerformLayout()
        Me.gbForNonCarcinogens.ResumeLayout(False)
        Me.gbForNonCarcinogens.PerformLayout()
        Me.gbForCacinogens.ResumeLayout(False)
        Me.gbForCacinogens.PerformLayout()
        Me.PanelStep4dHuman.ResumeLayout(False)
        CType(Me.pbCheckMarkStep4d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep4dHuman, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelHumanWithOutPlants.ResumeLayout(False)
        Me.panelHumanWithOutPlants.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.pbCheckMarkStep4c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep4cHuman, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEco.ResumeLayout(False)
        Me.PanelEco.PerformLayout()
        Me.panelEcoWithOutPlants.ResumeLayout(False)
        Me.Panel4bEco.ResumeLayout(False)
        CType(Me.pbCheckMarkEcoStep4b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbEcoStep4b, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4aEco.ResumeLayout(False)
        CType(Me.pbCheckMarkEcoStep4a, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbEcoStep4a, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Step3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbSoilIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbSoilVeg As System.Windows.Forms.CheckBox
    Friend WithEvents cbSoilDermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigInh As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigDermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWing As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigVeg As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWdermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbSWIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbSWDermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbOAir As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbGWInh As System.Windows.Forms.CheckBox
    Friend WithEvents cbIAir As System.Windows.Forms.CheckBox
    Friend WithEvents humanPanel As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Step4aHuman As System.Windows.Forms.Button
    Friend WithEvents Step4bHuman As System.Windows.Forms.Button
    Friend WithEvents Step4bHumanMonteCarlo As System.Windows.Forms.RadioButton
    Friend WithEvents Step4bHumanDeterministic As System.Windows.Forms.RadioButton
    Friend WithEvents LabelStep4aHumanText As System.Windows.Forms.Label
    Friend WithEvents pbStep4aHuman As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStep4bHumanText As System.Windows.Forms.Label
    Friend WithEvents pbStep4bHuman As System.Windows.Forms.PictureBox
    Friend WithEvents labTitleHuman As System.Windows.Forms.Label
    Friend WithEvents labTitleEco As System.Windows.Forms.Label
    Friend WithEvents PanelStep4aHuman As System.Windows.Forms.Panel
    Friend WithEvents PanelStep4bHuman As System.Windows.Forms.Panel
    Friend WithEvents PanelEco As System.Windows.Forms.Panel
    Friend WithEvents FoodWebLabel As System.Windows.Forms.Label
    Friend WithEvents FoodWebHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents ToxicityParametersLabel As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Step4dHuman As System.Windows.Forms.Button
    Friend WithEvents Step4cHuman As System.Windows.Forms.Button
    Friend WithEvents LabelStep4dHumanText As System.Windows.Forms.Label
    Friend WithEvents LabelStep4cHumanText As System.Windows.Forms.Label
    Friend WithEvents pbStep4dHuman As System.Windows.Forms.PictureBox
    Friend WithEvents pbStep4cHuman As System.Windows.Forms.PictureBox
    Friend WithEvents PanelStep4dHuman As System.Windows.Forms.Panel
    Friend WithEvents pbCheckMarkStep4a As System.Windows.Forms.PictureBox
    Friend WithEvents pbCheckMarkStep4c As System.Windows.Forms.PictureBox
    Friend WithEvents pbCheckMarkStep4b As System.Windows.Forms.PictureBox
    Friend WithEvents pbCheckMarkStep4d As System.Windows.Forms.PictureBox
    Friend WithEvents panelHumanWithOutPlants As System.Windows.Forms.Panel
    Friend WithEvents panelEcoWithOutPlants As System.Windows.Forms.Panel
    Friend WithEvents Panel4aEco As System.Windows.Forms.Panel
    Friend WithEvents pbCheckMarkEcoStep4a As System.Windows.Forms.PictureBox
    Friend WithEvents Step4a_eco_web As System.Windows.Forms.Button
    Friend WithEvents Panel4bEco As System.Windows.Forms.Panel
    Friend WithEvents pbCheckMarkEcoStep4b As System.Windows.Forms.PictureBox
    Friend WithEvents Step4b_eco_toxicity As System.Windows.Forms.Button
    Friend WithEvents pbEcoStep4a As System.Windows.Forms.PictureBox
    Friend WithEvents pbEcoStep4b As System.Windows.Forms.PictureBox
    Friend WithEvents panelInhalationToxicityValues As System.Windows.Forms.Panel
    Friend WithEvents labelInhalationToxicityValues As System.Windows.Forms.Label
    Friend WithEvents gbForNonCarcinogens As System.Windows.Forms.GroupBox
    Friend WithEvents gbForCacinogens As System.Windows.Forms.GroupBox
    Friend WithEvents rbUseReferenceDose As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseRfC As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseSlopeFactor As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbUseURF As System.Windows.Forms.RadioButton
End Class
