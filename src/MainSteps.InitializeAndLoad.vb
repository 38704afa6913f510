Partial Public Class MainSteps
    Inherits RISC5.MainStepsForm

#Region " Windows Form Designer generated code "

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RISC5.MainSteps))
        Me.Step1 = New System.Windows.Forms.Button
        Me.Step2 = New System.Windows.Forms.Button
        Me.Step3 = New System.Windows.Forms.Button
        Me.Step4 = New System.Windows.Forms.Button
        Me.Step5 = New System.Windows.Forms.Button
        Me.Step6 = New System.Windows.Forms.Button
        Me.pbStep1 = New System.Windows.Forms.PictureBox
        Me.pbStep5 = New System.Windows.Forms.PictureBox
        Me.pbStep2 = New System.Windows.Forms.PictureBox
        Me.pbStep6 = New System.Windows.Forms.PictureBox
        Me.pbStep3 = New System.Windows.Forms.PictureBox
        Me.pbStep4 = New System.Windows.Forms.PictureBox
        Me.LabelStep1 = New System.Windows.Forms.Label
        Me.LabelStep1Text = New System.Windows.Forms.Label
        Me.LabelStep2 = New System.Windows.Forms.Label
        Me.LabelStep3Text = New System.Windows.Forms.Label
        Me.LabelStep3 = New System.Windows.Forms.Label
        Me.LabelStep4Text = New System.Windows.Forms.Label
        Me.LabelStep4 = New System.Windows.Forms.Label
        Me.LabelStep5 = New System.Windows.Forms.Label
        Me.LabelStep6Text = New System.Windows.Forms.Label
        Me.LabelStep6 = New System.Windows.Forms.Label
        Me.RadioPanelStep5 = New System.Windows.Forms.Panel
        Me.Step5Risk = New System.Windows.Forms.RadioButton
        Me.Step5CleanUpLevels = New System.Windows.Forms.RadioButton
        Me.bTier1Levels = New System.Windows.Forms.Button
        Me.FTDefns = New System.Windows.Forms.MenuItem
        Me.LabelStep2Text = New System.Windows.Forms.Label
        Me.LabelStep5Text = New System.Windows.Forms.Label
        Me.PanelMainInner = New System.Windows.Forms.Panel
        Me.panelSupplemental = New System.Windows.Forms.Panel
        Me.bAddNewElements = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.ImageListBitMaps = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListOnSite = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListOffSite = New System.Windows.Forms.ImageList(Me.components)
        Me.btImageTest = New System.Windows.Forms.Button
        Me.PanelMainOuter = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.pbStep1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadioPanelStep5.SuspendLayout()
        Me.PanelMainInner.SuspendLayout()
        Me.panelSupplemental.SuspendLayout()
        Me.PanelMainOuter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Step1
        '
        resources.ApplyResources(Me.Step1, "Step1")
        Me.Step1.Name = "Step1"
        '
        'Step2
        '
        resources.ApplyResources(Me.Step2, "Step2")
        Me.Step2.Name = "Step2"
        '
        'Step3
        '
        resources.ApplyResources(Me.Step3, "Step3")
        Me.Step3.Name = "Step3"
        '
        'Step4
        '
        resources.ApplyResources(Me.Step4, "Step4")
        Me.Step4.Name = "Step4"
        '
        'Step5
        '
        resources.ApplyResources(Me.Step5, "Step5")
        Me.Step5.Name = "Step5"
        '
        'Step6
        '
        resources.ApplyResources(Me.Step6, "Step6")
        Me.Step6.Name = "Step6"
        '
        'pbStep1
        '
        resources.ApplyResources(Me.pbStep1, "pbStep1")
        Me.pbStep1.Name = "pbStep1"
        Me.pbStep1.TabStop = False
        '
        'pbStep5
        '
        resources.ApplyResources(Me.pbStep5, "pbStep5")
        Me.pbStep5.ErrorImage = Nothing
        Me.pbStep5.Name = "pbStep5"
        Me.pbStep5.TabStop = False
        '
        'pbStep2
        '
        resources.ApplyResources(Me.pbStep2, "pbStep2")
        Me.pbStep2.Name = "pbStep2"
        Me.pbStep2.TabStop = False
        '
        'pbStep6
        '
        resources.ApplyResources(Me.pbStep6, "pbStep6")
        Me.pbStep6.Name = "pbStep6"
        Me.pbStep6.TabStop = False
        '
        'pbStep3
        '
        resources.ApplyResources(Me.pbStep3, "pbStep3")
        Me.pbStep3.Name = "pbStep3"
        Me.pbStep3.TabStop = False
        '
        'pbStep4
        '
        resources.ApplyResources(Me.pbStep4, "pbStep4")
        Me.pbStep4.Name = "pbStep4"
        Me.pbStep4.TabStop = False
        '
        'LabelStep1
        '
        resources.ApplyResources(Me.LabelStep1, "LabelStep1")
        Me.LabelStep1.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStep1.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep1.Name = "LabelStep1"
        '
        'LabelStep1Text
        '
        Me.LabelStep1Text.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelStep1Text, "LabelStep1Text")
        Me.LabelStep1Text.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep1Text.Name = "LabelStep1Text"
        '
        'LabelStep2
        '
        resources.ApplyResources(Me.LabelStep2, "LabelStep2")
        Me.LabelStep2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelStep2.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep2.Name = "LabelStep2"
        '
        'LabelStep3Text
        '
        Me.LabelStep3Text.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.LabelStep3Text, "LabelStep3Text")
        Me.LabelStep3Text.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3Text.Name = "LabelStep3Text"
        '
        'LabelStep3
        '
        resources.ApplyResources(Me.LabelStep3, "LabelStep3")
        Me.LabelStep3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelStep3.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3.Name = "LabelStep3"
        '
        'LabelStep4Text
        '
        Me.LabelStep4Text.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelStep4Text, "LabelStep4Text")
        Me.LabelStep4Text.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep4Text.Name = "LabelStep4Text"
        '
        'LabelStep4
        '
        resources.ApplyResources(Me.LabelStep4, "LabelStep4")
        Me.LabelStep4.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStep4.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep4.Name = "LabelStep4"
        '
        'LabelStep5
        '
        resources.ApplyResources(Me.LabelStep5, "LabelStep5")
        Me.LabelStep5.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStep5.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep5.Name = "LabelStep5"
        '
        'LabelStep6Text
        '
        Me.LabelStep6Text.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.LabelStep6Text, "LabelStep6Text")
        Me.LabelStep6Text.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep6Text.Name = "LabelStep6Text"
        '
        'LabelStep6
        '
        resources.ApplyResources(Me.LabelStep6, "LabelStep6")
        Me.LabelStep6.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStep6.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep6.Name = "LabelStep6"
        '
        'RadioPanelStep5
        '
        Me.RadioPanelStep5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioPanelStep5.Controls.Add(Me.Step5Risk)
        Me.RadioPanelStep5.Controls.Add(Me.Step5CleanUpLevels)
        resources.ApplyResources(Me.RadioPanelStep5, "RadioPanelStep5")
        Me.RadioPanelStep5.Name = "RadioPanelStep5"
        '
        'Step5Risk
        '
        Me.Step5Risk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.Step5Risk, "Step5Risk")
        Me.Step5Risk.Checked = True
        Me.Step5Risk.ForeColor = System.Drawing.Color.Navy
        Me.Step5Risk.Name = "Step5Risk"
        Me.Step5Risk.TabStop = True
        Me.Step5Risk.UseVisualStyleBackColor = False
        '
        'Step5CleanUpLevels
        '
        Me.Step5CleanUpLevels.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.Step5CleanUpLevels, "Step5CleanUpLevels")
        Me.Step5CleanUpLevels.ForeColor = System.Drawing.Color.Navy
        Me.Step5CleanUpLevels.Name = "Step5CleanUpLevels"
        Me.Step5CleanUpLevels.UseVisualStyleBackColor = False
        '
        'bTier1Levels
        '
        resources.ApplyResources(Me.bTier1Levels, "bTier1Levels")
        Me.bTier1Levels.BackColor = System.Drawing.Color.DimGray
        Me.bTier1Levels.Name = "bTier1Levels"
        Me.bTier1Levels.UseVisualStyleBackColor = False
        '
        'FTDefns
        '
        Me.FTDefns.Index = -1
        resources.ApplyResources(Me.FTDefns, "FTDefns")
        '
        'LabelStep2Text
        '
        Me.LabelStep2Text.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.LabelStep2Text, "LabelStep2Text")
        Me.LabelStep2Text.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep2Text.Name = "LabelStep2Text"
        '
        'LabelStep5Text
        '
        Me.LabelStep5Text.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LabelStep5Text, "LabelStep5Text")
        Me.LabelStep5Text.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep5Text.Name = "LabelStep5Text"
        '
        'PanelMainInner
        '
        Me.PanelMainInner.Controls.Add(Me.Step2)
        Me.PanelMainInner.Controls.Add(Me.panelSupplemental)
        Me.PanelMainInner.Controls.Add(Me.LabelStep1)
        Me.PanelMainInner.Controls.Add(Me.Step4)
        Me.PanelMainInner.Controls.Add(Me.LabelStep3Text)
        Me.PanelMainInner.Controls.Add(Me.LabelStep4)
        Me.PanelMainInner.Controls.Add(Me.Step5)
        Me.PanelMainInner.Controls.Add(Me.LabelStep3)
        Me.PanelMainInner.Controls.Add(Me.LabelStep2)
        Me.PanelMainInner.Controls.Add(Me.LabelStep2Text)
        Me.PanelMainInner.Controls.Add(Me.Step6)
        Me.PanelMainInner.Controls.Add(Me.Step3)
        Me.PanelMainInner.Controls.Add(Me.LabelStep1Text)
        Me.PanelMainInner.Controls.Add(Me.RadioPanelStep5)
        Me.PanelMainInner.Controls.Add(Me.LabelStep4Text)
        Me.PanelMainInner.Controls.Add(Me.LabelStep6)
        Me.PanelMainInner.Controls.Add(Me.LabelStep5)
        Me.PanelMainInner.Controls.Add(Me.LabelStep6Text)
        Me.PanelMainInner.Controls.Add(Me.Step1)
        Me.PanelMainInner.Controls.Add(Me.LabelStep5Text)
        Me.PanelMainInner.Controls.Add(Me.pbStep6)
        Me.PanelMainInner.Controls.Add(Me.pbStep5)
        Me.PanelMainInner.Controls.Add(Me.pbStep2)
        Me.PanelMainInner.Controls.Add(Me.pbStep3)
        Me.PanelMainInner.Controls.Add(Me.pbStep4)
        Me.PanelMainInner.Controls.Add(Me.pbStep1)
        resources.ApplyResources(Me.PanelMainInner, "PanelMainInner")
        Me.PanelMainInner.MaximumSize = New System.Drawing.Size(882, 528)
        Me.PanelMainInner.MinimumSize = New System.Drawing.Size(882, 528)
        Me.PanelMainInner.Name = "PanelMainInner"
        '
        'panelSupplemental
        '
        resources.ApplyResources(Me.panelSupplemental, "panelSupplemental")
        Me.panelSupplemental.BackColor = System.Drawing.Color.SteelBlue
        Me.panelSupplemental.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSupplemental.Controls.Add(Me.bAddNewElements)
        Me.panelSupplemental.Controls.Add(Me.bTier1Levels)
        Me.panelSupplemental.Name = "panelSupplemental"
        '
        'bAddNewElements
        '
        resources.ApplyResources(Me.bAddNewElements, "bAddNewElements")
        Me.bAddNewElements.BackColor = System.Drawing.SystemColors.Control
        Me.bAddNewElements.Name = "bAddNewElements"
        Me.bAddNewElements.UseVisualStyleBackColor = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'ImageListBitMaps
        '
        Me.ImageListBitMaps.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageListBitMaps, "ImageListBitMaps")
        Me.ImageListBitMaps.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBitMaps.Images.SetKeyName(0, "b family trans.gif")
        Me.ImageListBitMaps.Images.SetKeyName(1, "b fish trans.gif")
        Me.ImageListBitMaps.Images.SetKeyName(2, "b lake.gif")
        Me.ImageListBitMaps.Images.SetKeyName(3, "Check_bmp.gif")
        Me.ImageListBitMaps.Images.SetKeyName(4, "crab.gif")
        Me.ImageListBitMaps.Images.SetKeyName(5, "Gray Rectangle Lg.gif")
        Me.ImageListBitMaps.Images.SetKeyName(6, "GraySquare Lighter no edge.gif")
        Me.ImageListBitMaps.Images.SetKeyName(7, "GraySquare Lighter.gif")
        Me.ImageListBitMaps.Images.SetKeyName(8, "justworms.jpg")
        Me.ImageListBitMaps.Images.SetKeyName(9, "pawprint.gif")
        Me.ImageListBitMaps.Images.SetKeyName(10, "soil w grass profile.jpg")
        Me.ImageListBitMaps.Images.SetKeyName(11, "Yellow Rectangle Lg.gif")
        Me.ImageListBitMaps.Images.SetKeyName(12, "Yellowsquare lighter no edge.gif")
        Me.ImageListBitMaps.Images.SetKeyName(13, "Yellowsquare lighter.gif")
        '
        'ImageListOnSite
        '
        Me.ImageListOnSite.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageListOnSite, "ImageListOnSite")
        Me.ImageListOnSite.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListOnSite.Images.SetKeyName(0, "Direct Source IAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(1, "Direct Source OAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(2, "Dissolved Onsite gw IAir OAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(3, "Dissolved onsite gw iair.gif")
        Me.ImageListOnSite.Images.SetKeyName(4, "Dissolved onsite gw oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(5, "Dissolved onsite gw.gif")
        Me.ImageListOnSite.Images.SetKeyName(6, "Dissolved Onsite IAir OAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(7, "Dissolved Onsite IAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(8, "Dissolved Onsite OAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(9, "Dissolved onsite.gif")
        Me.ImageListOnSite.Images.SetKeyName(10, "Satsoil onsite gw iAir oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(11, "Satsoil onsite gw Iair.gif")
        Me.ImageListOnSite.Images.SetKeyName(12, "Satsoil onsite gw oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(13, "Satsoil onsite gw.gif")
        Me.ImageListOnSite.Images.SetKeyName(14, "Satsoil onsite iair oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(15, "Satsoil Onsite IAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(16, "Satsoil onsite oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(17, "Satsoil onsite.gif")
        Me.ImageListOnSite.Images.SetKeyName(18, "Soil Onsite IAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(19, "SoilGas Onsite IAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(20, "Subsurface soil onsite gw oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(21, "Subsurface soil onsite gw.gif")
        Me.ImageListOnSite.Images.SetKeyName(22, "Subsurface soil Onsite OAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(23, "Subsurface soil onsite.gif")
        Me.ImageListOnSite.Images.SetKeyName(24, "surface soil onsite gw oair.gif")
        Me.ImageListOnSite.Images.SetKeyName(25, "surface soil onsite gw.gif")
        Me.ImageListOnSite.Images.SetKeyName(26, "Surface soil Onsite OAir.gif")
        Me.ImageListOnSite.Images.SetKeyName(27, "Surface Soil onsite.gif")
        Me.ImageListOnSite.Images.SetKeyName(28, "SW onsite.gif")
        '
        'ImageListOffSite
        '
        Me.ImageListOffSite.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageListOffSite, "ImageListOffSite")
        Me.ImageListOffSite.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListOffSite.Images.SetKeyName(0, "Dissolved offsite gw iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(1, "Dissolved offsite gw iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(2, "Dissolved offsite gw iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(3, "Dissolved offsite gw iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(4, "Dissolved offsite gw oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(5, "Dissolved offsite gw oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(6, "Dissolved offsite gw sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(7, "Dissolved offsite gw.gif")
        Me.ImageListOffSite.Images.SetKeyName(8, "Dissolved offsite iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(9, "Dissolved offsite iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(10, "Dissolved offsite iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(11, "Dissolved offsite iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(12, "Dissolved offsite oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(13, "Dissolved offsite oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(14, "Dissolved offsite sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(15, "Dissolved offsite.gif")
        Me.ImageListOffSite.Images.SetKeyName(16, "Satsoil offsite gw iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(17, "Satsoil offsite gw iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(18, "Satsoil offsite gw iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(19, "Satsoil offsite gw iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(20, "Satsoil offsite gw oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(21, "Satsoil offsite gw oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(22, "Satsoil offsite gw sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(23, "Satsoil offsite gw.gif")
        Me.ImageListOffSite.Images.SetKeyName(24, "Satsoil offsite iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(25, "Satsoil offsite iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(26, "Satsoil offsite iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(27, "Satsoil offsite iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(28, "Satsoil offsite oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(29, "Satsoil offsite oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(30, "Satsoil offsite sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(31, "SatSoil offsite.gif")
        Me.ImageListOffSite.Images.SetKeyName(32, "Subsurface soil offsite gw iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(33, "Subsurface soil offsite gw iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(34, "Subsurface soil offsite gw iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(35, "Subsurface soil offsite gw iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(36, "Subsurface soil offsite gw oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(37, "Subsurface soil offsite gw oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(38, "Subsurface soil offsite gw sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(39, "Subsurface soil offsite gw.gif")
        Me.ImageListOffSite.Images.SetKeyName(40, "Subsurface soil offsite iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(41, "Subsurface soil offsite iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(42, "Subsurface soil offsite iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(43, "Subsurface soil offsite iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(44, "Subsurface soil offsite oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(45, "Subsurface soil offsite oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(46, "Subsurface soil offsite sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(47, "Subsurface Soil offsite.gif")
        Me.ImageListOffSite.Images.SetKeyName(48, "surface soil offsite gw iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(49, "surface soil offsite gw iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(50, "surface soil offsite gw iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(51, "surface soil offsite gw iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(52, "surface soil offsite gw oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(53, "surface soil offsite gw oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(54, "surface soil offsite gw sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(55, "surface soil offSite gw.gif")
        Me.ImageListOffSite.Images.SetKeyName(56, "surface soil offsite iair oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(57, "surface soil offsite iair oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(58, "surface soil offsite iair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(59, "surface soil offsite iair.gif")
        Me.ImageListOffSite.Images.SetKeyName(60, "surface soil offsite oair sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(61, "surface soil offsite oair.gif")
        Me.ImageListOffSite.Images.SetKeyName(62, "surface soil offsite sw.gif")
        Me.ImageListOffSite.Images.SetKeyName(63, "Surface Soil offsite.gif")
        '
        'btImageTest
        '
        resources.ApplyResources(Me.btImageTest, "btImageTest")
        Me.btImageTest.Name = "btImageTest"
        Me.btImageTest.UseVisualStyleBackColor = True
        '
        'PanelMainOuter
        '
        resources.ApplyResources(Me.PanelMainOuter, "PanelMainOuter")
        Me.PanelMainOuter.Controls.Add(Me.PanelMainInner)
        Me.PanelMainOuter.Name = "PanelMainOuter"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(106, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Name = "Panel1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(106, Byte), Integer))
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'MainSteps
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btImageTest)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PanelMainOuter)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "MainSteps"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.PanelMainOuter, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.btImageTest, 0)
        CType(Me.pbStep1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadioPanelStep5.ResumeLayout(False)
        Me.PanelMainInner.ResumeLayout(False)
        Me.PanelMainInner.PerformLayout()
        Me.panelSupplemental.ResumeLayout(False)
        Me.PanelMainOuter.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


    ''' <summary>
    ''' Runs once when the form is created and does all startup in a fixed order: paths, the trial
    ''' checks, the registry check, then culture settings. When MainActivated is False it also does
    ''' the first-load setup, and at the end it shows the form.
    ''' </summary>
    Private Sub MainSteps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts as Nothing and is handed to getMyUserData near the end of Load.
        Dim userDataValue As String = Nothing
        Try

            ExcelCompareOnToolStripMenuItem.Visible = False
            UseDLLToolStripMenuItem.Visible = False

            ' The handler is attached before any early exit, so it stays attached even when Load
            ' closes the form; the timer is only started later, after the registry check passes.
            AddHandler myFlush_ExcelDotExe_Timer.Tick, AddressOf Flush_ExcelDotExe_TimerEventProcessor  'Adds method name to the tick handler

            ' This is the process working directory, not the folder of the executable, so the
            ' "BIN" tests here and further down depend on how the program was launched.
            ExePath = System.IO.Directory.GetCurrentDirectory

            ' Mid from position Length-2 takes the last three characters, so a working folder
            ' ending in "bin" counts as a build run; for "C:\Proj\bin" (11 chars) it reads from
            ' position 9.
            If Mid(ExePath, ExePath.Length - 2, ExePath.Length).ToUpper = "BIN" Then
                ' Dropping the last four characters removes "\bin", so "C:\Proj\bin" gives
                ' "C:\Proj".
                UIrisc5Path = Mid(ExePath, 1, ExePath.Length - 4)
                ' Records which folder layout was detected, for code that builds paths from it.
                W_Risc5OrProgramFiles = "W_Risc5"
                SelectDLLOrEXEToolStripMenuItem.Visible = False
            Else
                UIrisc5Path = ExePath & "\UIrisc5"  'For UIrisc5 checkout.
                W_Risc5OrProgramFiles = "ProgramFiles"
                SelectDLLOrEXEToolStripMenuItem.Visible = False
            End If

            Dim makeDirFreeware As System.Int32 = 0
            Try
                ' MkDir throws if the folder already exists, so the error is ignored on every
                ' start after the first.
                MkDir(RISC5userDirPath & "/ProjectDir")
            Catch exSystem As System.Exception
            End Try

            ' A failure in either trial check is swallowed here, leaving the flags as they were,
            ' and loading goes on to the registry check.
            Try
                ' The result lands in a shared field, so a False read by other code can also mean
                ' this check threw before finishing.
                freeTimeExceeded = freeTimeExceededCheck()
                ' Names the same folder the MkDir above targets, written with a backslash; Windows
                ' accepts either separator.
                Dim k = RISC5userDirPath & "\ProjectDir"

                ' Only files directly in this folder are examined, since GetFiles is called
                ' without a subfolder search option.
                freeFileTimesExceeded = freeFileTimeExceededCheck(k)

                Select Case 3
                    Case 1
                        licenseProviderEmail = "license.provider@mail.example"
                        sellingVendor = "Northwind Consulting Group"
                        CCto = "sales.contact@mail.example"
                    Case 3
                        licenseProviderEmail = "license.provider@mail.example"
                        sellingVendor = "Hydro Analytics"
                        CCto = "sales.contact@mail.example"
                    Case 4
                        licenseProviderEmail = "license.provider@mail.example"
                        sellingVendor = "Contoso Partners"
                        CCto = "sales.contact@mail.example"
                    Case 5
                        licenseProviderEmail = "license.provider@mail.example"
                        sellingVendor = "Fabrikam Associates"
                        CCto = "sales.contact@mail.example"
                    Case Else ' X - undefinedVendor
                        licenseProviderEmail = "license.provider@mail.example"
                        sellingVendor = "Northwind Consulting Group"
                        CCto = "sales.contact@mail.example"
                End Select


            Catch exSystem As System.Exception
            End Try

            ' Close does not end Load by itself; Exit Sub keeps the rest of startup from running
            ' on a closing form.
            If RegistryKeyCheck() = False Then
                ' Close is requested from inside Load, which stops the form from being shown.
                Me.Close()
                Exit Sub
            End If

            ' The handler was attached above, so the first tick after five seconds already has a
            ' target.
            myFlush_ExcelDotExe_Timer.Interval = 5000
            myFlush_ExcelDotExe_Timer.Start()

            datafileCheck = "Datafile check date = 12/21/2009"

            ' Each of these checks returns False to stop startup. Unlike the registry and version
            ' checks, these exits do not call Close, so the form stays loaded but hidden.
            If numberFormatting() = False Then Exit Sub
            If setEXCELcultureOverrideOnOrOff() = False Then Exit Sub

            OpenSavePanel.Visible = True
            ' The form stays hidden until startup finishes; the early exits above and below leave
            ' it hidden.
            Me.Visible = False

            ' SendToBack puts these panels behind their sibling controls in z-order.
            goBackContinuePanel.SendToBack()
            OKCancelPanel.SendToBack()

            If Mid(ExePath, ExePath.Length - 2, ExePath.Length).ToUpper = "BIN" Then
                'No nothing.
            Else
                DebugToolStripMenuItem.Visible = False
            End If

            'Alternate code here to bypass start-up code.
            If MainActivated = False Then
                ExePath = System.IO.Directory.GetCurrentDirectory()

                ' dateTimeExe is passed to both UpdateVersion and lifeTimeRemaining, and a False
                ' from either one closes the form.
                If UpdateVersion(dateTimeExe) = False Then
                    Me.Close()
                    Exit Sub
                End If
                ' VersionPanel is read only after UpdateVersion has succeeded, and the same text
                ' goes to both the menu and the heading label.
                menuVersionText = VersionPanel
                labVersionHead.Text = VersionPanel

                If lifeTimeRemaining(dateTimeExe) = False Then
                    Me.Close()
                    Exit Sub
                End If

                ' No database flush is pending before anything has been opened.
                PDNS.willNeedToFlushXLS_ChemicalDB = False
                PDNS.willNeedToFlushXLS_ReceptorDB = False
                PDNS.willNeedToFlushXLS_ReceptorDBMC = False
                PDNS.willNeedToFlushXLS_FandTDB = False
                PDNS.willNeedToFlushXLS_Eco_ReceptorDB = False

                ' The base directories are created first because InputsPath and the two update
                ' routines below work inside them.
                createInitialDirectories()

                Try
                    ' InputsPath may already exist; the error from MkDir is ignored.
                    MkDir(InputsPath)
                Catch ex As Exception
                End Try

                updateInputsPathDirectory()
                updateHelpPathDirectory()

                ' MainActivated is only set to True further down, so returning here leaves this
                ' first-load block marked as not yet done.
                If SetInitialStates(True, "  Loading RISC5 Software") = False Then Exit Sub

                ' Kill throws when the file is absent, which is the normal case, so each delete is
                ' tried on its own.
                Try
                    Kill(fortranOutFwdStep3Dir & "\TempVistaInstallFile.txt")
                Catch
                End Try

                Try
                    Kill(fortranOutFwdStep5Dir & "\TempVistaInstallFile.txt")
                Catch
                End Try

                Try
                    Kill(fortranOutBkwStep5Dir & "\TempVistaInstallFile.txt")
                Catch
                End Try

                Try
                    Kill(ProjectPath & "\TempVistaInstallFile.txt")
                Catch
                End Try

                ' These flags make each reference table load from its workbook on first use
                ' instead of at startup.
                PDNS.CHEM.needToRead_Chem_DB_names = True
                ' needToRead_Chem_DB_names and needToRead_Chem_DB are separate flags, so the name
                ' list and the full table can be loaded independently.
                PDNS.CHEM.needToRead_Chem_DB = True
                PDNS.SWQ_CD.needToReadCriteriaData = True
                PDNS.SED_CD.needToReadCriteriaData = True
                PDNS.SOIL_CD.needToReadCriteriaData = True
                PDNS.ECO_REC.needToRead_Eco_Receptor_DB = True
                PD.PU.needToRead_PlantUpdate = True
                PDNS.CS.needToRead_ChemicalSpecific = True
                PDNS.ECO_CS.needToRead_ChemicalSpecific = True
                PDNS.ECO_MT.needToRead_Mammalian_Toxicity = True
                PDNS.ECO_AT.needToRead_Avian_Toxicity = True
                ' ReDim with upper bound 4 gives five entries, indices 0 to 4, all flagged below.
                ReDim PDNS.ECO_TOX(4)

                PDNS.ECO_TOX(0).needToRead_Uptake = True
                PDNS.ECO_TOX(1).needToRead_Uptake = True
                PDNS.ECO_TOX(2).needToRead_Uptake = True
                PDNS.ECO_TOX(3).needToRead_Uptake = True
                PDNS.ECO_TOX(4).needToRead_Uptake = True

                ' The wait cursor covers the copy of the saved project fields into the controls,
                ' and the default cursor is restored right after.
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Setting this flag makes a later Load skip the whole first-load block.
                MainActivated = True
                tbProjectDesc.Text = PD.ProjectDesc
                tbCurrentShortFileName.Text = PD.CurrentShortFileName
                lbSaveDate.Text = PD.SaveDate
                ' The form's text boxes and label are also stored in these fields, for code that
                ' writes the project name, description and save date back to the screen.
                my_tbProjectDesc = tbProjectDesc
                my_tbCurrentShortFileName = tbCurrentShortFileName
                my_lbSaveDate = lbSaveDate
                System.Windows.Forms.Cursor.Current = Cursors.Default


                If Mid(ExePath, ExePath.Length - 2, ExePath.Length).ToUpper = "BIN" Then
                    EXCELcompareOn = False
                    GWFTdebugMessagesOn = False
                    GWFTfortranCode = "DLLfixed"
                Else
                    EXCELcompareOn = False
                    GWFTdebugMessagesOn = False
                    GWFTfortranCode = "DLLfixed"
                End If

            End If 'End of Main Active Check.

            ' Runs on every load, outside the first-load block.
            getMyUserData(" ", userDataValue, True)
            ' A False here leaves the form hidden, because the visibility line below is never
            ' reached.
            If setDebugCheckmarks() = False Then Exit Sub

            ' OpenSavePanel is brought to the front only now, after the other panels were sent
            ' back earlier.
            OpenSavePanel.BringToFront()
            Me.PanelMainInner.Focus()
            Me.Visible = True

        Catch ex As System.Exception
            ' Any exception ends Load here, so later steps, including showing the form, are
            ' skipped.
            GlobalCatchMessage("", "MainSteps", "Load", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the free trial hours are used up. The hours elapsed since a fixed
    ''' reference date are compared against an hour count stored in the registry.
    ''' </summary>
    Private Function freeTimeExceededCheck() As System.Boolean
        Dim tmpDate As String
        Dim dateLimit As DateTime
        Dim dateReg As String
        Dim dateTimeReg As DateTime
        Dim tmpDiff As TimeSpan
        Dim difference As System.Int32
        Dim tmpHrs As String

        ' DateTime.Parse uses the current culture's rules, so the month name must be understood in
        ' that culture.
        tmpDate = "Jan 1, 2010"
        dateLimit = DateTime.Parse(tmpDate)

        Try
            ' Set first so that an exception later in the function returns False, not exceeded.
            freeTimeExceededCheck = False

            ' A failed registry read falls through to True; an empty stored value means full free
            ' hours and False.
            If ReadRegistryKey(dateReg, "RISC5", "RegID", "Value") = True Then
                If dateReg = "" Then
                    freeHoursRemaining = freeHours
                    Exit Function
                End If

                ' Local time is used here, unlike the UTC file ages in freeFileTimeExceededCheck,
                ' so clock or daylight-saving changes shift the result.
                dateTimeReg = DateTime.Now
                tmpDiff = dateTimeReg - dateLimit
                ' If this second registry read fails, the code skips to the True assignment, so a
                ' missing hour count counts as exceeded.
                If ReadRegistryKey(tmpHrs, "RISC5", "FourthKey", "Value") = True Then
                    If tmpHrs = "" Then Exit Function
                    ' Whole hours since the reference date minus the stored hours, minutes
                    ' dropped: 3 days 5 hours is 77, and with 50 stored the difference is 27, so
                    ' 100 free hours would leave 73.
                    difference = (24 * tmpDiff.Days) + tmpDiff.Hours - Val(tmpHrs)
                    ' Val returns 0 for a value that does not start with a number, which makes the
                    ' difference equal to all the hours since the reference date.
                    ' freeHoursRemaining can go negative.
                    freeHoursRemaining = freeHours - difference
                    ' Zero counts as exceeded: with 27 free hours and a difference of 27, 0
                    ' remains and the function returns True.
                    If freeHoursRemaining > 0 Then
                        Exit Function
                    End If
                End If
            End If

            freeTimeExceededCheck = True
        Catch ex As System.Exception
            GlobalCatchMessage("", "MainSteps", "freeTimeExceededCheck", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' dirPath is only read, even though it is passed ByRef. The function returns True as soon as
    ''' any .PRJ file in the folder is older than freeHours.
    ''' </summary>
    Private Function freeFileTimeExceededCheck(ByRef dirPath As String) As Boolean
        Dim dateLimit As DateTime
        Dim dateTimeReg As DateTime 'The date time now is used to
        'check the time of this work
        'station.
        Dim tmpDiff As TimeSpan 'The tmp difference should just be
        'differenced by the day counts and
        'hours (not minutes).
        Dim fileNames As String() 'List of file names

        Try
            freeFileTimeExceededCheck = False
            'Code looks at each project file in the main project directory and checks its age.

            fileNames = System.IO.Directory.GetFiles(dirPath, "*.PRJ")
            ' An empty folder gives an upper bound of -1, so the loop is skipped and the result
            ' stays False; a missing folder throws and also returns False.
            For fileIndex = 0 To UBound(fileNames)
                Dim prjFileInfo As System.IO.FileInfo
                ' The age is taken from the file's creation time, so editing or saving a project
                ' does not reset it.
                prjFileInfo = My.Computer.FileSystem.GetFileInfo(fileNames(fileIndex))
                ' Both times are UTC, so time zone and daylight changes do not shift the age.
                dateLimit = prjFileInfo.CreationTimeUtc
                dateTimeReg = DateTime.UtcNow
                tmpDiff = dateTimeReg - dateLimit
                ' A single .PRJ file older than freeHours is enough; minutes are ignored, so 100
                ' hours 59 minutes counts as 100.
                If ((24 * tmpDiff.Days) + tmpDiff.Hours) > freeHours Then
                    ' The function stops at the first file that is too old; the order of files
                    ' from GetFiles does not affect the result, only how many files are checked.
                    freeFileTimeExceededCheck = True
                    Exit Function
                End If
            Next
        Catch ex As System.Exception
            ' An error partway through the files is reported and returns False, even if some files
            ' were already checked.
            GlobalCatchMessage("", "MainSteps", "freeFileTimeExceededCheck", ex.Message)
        End Try
    End Function

End Class
