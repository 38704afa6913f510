<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4EcoPreMaster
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4EcoPreMaster))
        Me.labTitleEco = New System.Windows.Forms.Label
        Me.SWQPanel = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.pnlEcologicalScreeningChecklist = New System.Windows.Forms.Panel
        Me.cmEcologicalScreeningChecklist = New System.Windows.Forms.PictureBox
        Me.pbEcologicalScreeningChecklist = New System.Windows.Forms.Button
        Me.lbEcologicalScreeningChecklist = New System.Windows.Forms.Label
        Me.pboxEcologicalScreeningChecklist = New System.Windows.Forms.PictureBox
        Me.lbSWsedSoil = New System.Windows.Forms.Label
        Me.pnlBuildFoodWeb = New System.Windows.Forms.Panel
        Me.cmBuildFoodWeb = New System.Windows.Forms.PictureBox
        Me.pbBuildFoodWeb = New System.Windows.Forms.Button
        Me.lbBuildFoodWeb = New System.Windows.Forms.Label
        Me.pboxBuildFoodWeb = New System.Windows.Forms.PictureBox
        Me.pnlViewSecondCriteria = New System.Windows.Forms.Panel
        Me.cmViewSecondCriteria = New System.Windows.Forms.PictureBox
        Me.pbViewSecondCriteria = New System.Windows.Forms.Button
        Me.lbViewSecondCriteria = New System.Windows.Forms.Label
        Me.pboxViewSecondCriteria = New System.Windows.Forms.PictureBox
        Me.pnlViewFirstCriteria = New System.Windows.Forms.Panel
        Me.cmViewFirstCriteria = New System.Windows.Forms.PictureBox
        Me.pbViewFirstCriteria = New System.Windows.Forms.Button
        Me.lbViewFirstCriteria = New System.Windows.Forms.Label
        Me.pboxViewFirstCriteria = New System.Windows.Forms.PictureBox
        Me.panelEcoScreeningChecklist = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.rbQ5No = New System.Windows.Forms.RadioButton
        Me.rbQ5Yes = New System.Windows.Forms.RadioButton
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rbQ3No = New System.Windows.Forms.RadioButton
        Me.rbQ3Yes = New System.Windows.Forms.RadioButton
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.rbQ4No = New System.Windows.Forms.RadioButton
        Me.rbQ4Yes = New System.Windows.Forms.RadioButton
        Me.panelRBQ1 = New System.Windows.Forms.Panel
        Me.rbQ1No = New System.Windows.Forms.RadioButton
        Me.rbQ1yes = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.PanelRBQ2 = New System.Windows.Forms.Panel
        Me.rbQ2No = New System.Windows.Forms.RadioButton
        Me.rbQ2Yes = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.labERA_NOT_needed = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.labERA_needed = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SWQPanel.SuspendLayout()
        Me.pnlEcologicalScreeningChecklist.SuspendLayout()
        CType(Me.cmEcologicalScreeningChecklist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxEcologicalScreeningChecklist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBuildFoodWeb.SuspendLayout()
        CType(Me.cmBuildFoodWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxBuildFoodWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlViewSecondCriteria.SuspendLayout()
        CType(Me.cmViewSecondCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxViewSecondCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlViewFirstCriteria.SuspendLayout()
        CType(Me.cmViewFirstCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxViewFirstCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelEcoScreeningChecklist.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.panelRBQ1.SuspendLayout()
        Me.PanelRBQ2.SuspendLayout()
        Me.SuspendLayout()
        '
        'labTitleEco
        '
        Me.labTitleEco.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.labTitleEco.BackColor = System.Drawing.Color.White
        Me.labTitleEco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labTitleEco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labTitleEco.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labTitleEco.ForeColor = System.Drawing.Color.Navy
        Me.labTitleEco.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.labTitleEco.Location = New System.Drawing.Point(-1, 73)
        Me.labTitleEco.Name = "labTitleEco"
        Me.labTitleEco.Size = New System.Drawing.Size(1022, 32)
        Me.labTitleEco.TabIndex = 171
        Me.labTitleEco.Text = "STEP 4:  Evaluating Ecological Risk"
        Me.labTitleEco.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SWQPanel
        '
        Me.SWQPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SWQPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SWQPanel.Controls.Add(Me.Label14)
        Me.SWQPanel.Controls.Add(Me.pnlEcologicalScreeningChecklist)
        Me.SWQPanel.Controls.Add(Me.lbSWsedSoil)
        Me.SWQPanel.Controls.Add(Me.pnlBuildFoodWeb)
        Me.SWQPanel.Controls.Add(Me.pnlViewSecondCriteria)
        Me.SWQPanel.Controls.Add(Me.pnlViewFirstCriteria)
        Me.SWQPanel.Location = New System.Drawing.Point(25, 170)
        Me.SWQPanel.Name = "SWQPanel"
        Me.SWQPanel.Size = New System.Drawing.Size(966, 393)
        Me.SWQPanel.TabIndex = 172
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(884, 367)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 16)
        Me.Label14.TabIndex = 177
        Me.Label14.Text = "SWQpanel"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label14.Visible = False
        '
        'pnlEcologicalScreeningChecklist
        '
        Me.pnlEcologicalScreeningChecklist.Controls.Add(Me.cmEcologicalScreeningChecklist)
        Me.pnlEcologicalScreeningChecklist.Controls.Add(Me.pbEcologicalScreeningChecklist)
        Me.pnlEcologicalScreeningChecklist.Controls.Add(Me.lbEcologicalScreeningChecklist)
        Me.pnlEcologicalScreeningChecklist.Controls.Add(Me.pboxEcologicalScreeningChecklist)
        Me.pnlEcologicalScreeningChecklist.Location = New System.Drawing.Point(35, 115)
        Me.pnlEcologicalScreeningChecklist.Name = "pnlEcologicalScreeningChecklist"
        Me.pnlEcologicalScreeningChecklist.Size = New System.Drawing.Size(206, 194)
        Me.pnlEcologicalScreeningChecklist.TabIndex = 172
        '
        'cmEcologicalScreeningChecklist
        '
        Me.cmEcologicalScreeningChecklist.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmEcologicalScreeningChecklist.Image = CType(resources.GetObject("cmEcologicalScreeningChecklist.Image"), System.Drawing.Image)
        Me.cmEcologicalScreeningChecklist.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmEcologicalScreeningChecklist.Location = New System.Drawing.Point(149, 118)
        Me.cmEcologicalScreeningChecklist.Name = "cmEcologicalScreeningChecklist"
        Me.cmEcologicalScreeningChecklist.Size = New System.Drawing.Size(31, 34)
        Me.cmEcologicalScreeningChecklist.TabIndex = 127
        Me.cmEcologicalScreeningChecklist.TabStop = False
        Me.cmEcologicalScreeningChecklist.Visible = False
        '
        'pbEcologicalScreeningChecklist
        '
        Me.pbEcologicalScreeningChecklist.BackColor = System.Drawing.Color.DarkKhaki
        Me.pbEcologicalScreeningChecklist.Image = CType(resources.GetObject("pbEcologicalScreeningChecklist.Image"), System.Drawing.Image)
        Me.pbEcologicalScreeningChecklist.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbEcologicalScreeningChecklist.Location = New System.Drawing.Point(70, 112)
        Me.pbEcologicalScreeningChecklist.Name = "pbEcologicalScreeningChecklist"
        Me.pbEcologicalScreeningChecklist.Size = New System.Drawing.Size(58, 48)
        Me.pbEcologicalScreeningChecklist.TabIndex = 0
        Me.pbEcologicalScreeningChecklist.UseVisualStyleBackColor = False
        '
        'lbEcologicalScreeningChecklist
        '
        Me.lbEcologicalScreeningChecklist.BackColor = System.Drawing.Color.Transparent
        Me.lbEcologicalScreeningChecklist.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbEcologicalScreeningChecklist.ForeColor = System.Drawing.Color.Navy
        Me.lbEcologicalScreeningChecklist.Image = CType(resources.GetObject("lbEcologicalScreeningChecklist.Image"), System.Drawing.Image)
        Me.lbEcologicalScreeningChecklist.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbEcologicalScreeningChecklist.Location = New System.Drawing.Point(30, 48)
        Me.lbEcologicalScreeningChecklist.Name = "lbEcologicalScreeningChecklist"
        Me.lbEcologicalScreeningChecklist.Size = New System.Drawing.Size(146, 38)
        Me.lbEcologicalScreeningChecklist.TabIndex = 105
        Me.lbEcologicalScreeningChecklist.Text = "Ecological " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Screening Checklist"
        Me.lbEcologicalScreeningChecklist.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pboxEcologicalScreeningChecklist
        '
        Me.pboxEcologicalScreeningChecklist.Image = CType(resources.GetObject("pboxEcologicalScreeningChecklist.Image"), System.Drawing.Image)
        Me.pboxEcologicalScreeningChecklist.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pboxEcologicalScreeningChecklist.Location = New System.Drawing.Point(10, 10)
        Me.pboxEcologicalScreeningChecklist.Name = "pboxEcologicalScreeningChecklist"
        Me.pboxEcologicalScreeningChecklist.Size = New System.Drawing.Size(185, 178)
        Me.pboxEcologicalScreeningChecklist.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEcologicalScreeningChecklist.TabIndex = 114
        Me.pboxEcologicalScreeningChecklist.TabStop = False
        '
        'lbSWsedSoil
        '
        Me.lbSWsedSoil.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSWsedSoil.BackColor = System.Drawing.Color.DarkSalmon
        Me.lbSWsedSoil.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbSWsedSoil.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lbSWsedSoil.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbSWsedSoil.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbSWsedSoil.Location = New System.Drawing.Point(-2, -1)
        Me.lbSWsedSoil.Name = "lbSWsedSoil"
        Me.lbSWsedSoil.Size = New System.Drawing.Size(966, 28)
        Me.lbSWsedSoil.TabIndex = 171
        Me.lbSWsedSoil.Text = "Surface Water and Sediment"
        Me.lbSWsedSoil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBuildFoodWeb
        '
        Me.pnlBuildFoodWeb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBuildFoodWeb.Controls.Add(Me.cmBuildFoodWeb)
        Me.pnlBuildFoodWeb.Controls.Add(Me.pbBuildFoodWeb)
        Me.pnlBuildFoodWeb.Controls.Add(Me.lbBuildFoodWeb)
        Me.pnlBuildFoodWeb.Controls.Add(Me.pboxBuildFoodWeb)
        Me.pnlBuildFoodWeb.Location = New System.Drawing.Point(722, 117)
        Me.pnlBuildFoodWeb.Name = "pnlBuildFoodWeb"
        Me.pnlBuildFoodWeb.Size = New System.Drawing.Size(206, 194)
        Me.pnlBuildFoodWeb.TabIndex = 170
        '
        'cmBuildFoodWeb
        '
        Me.cmBuildFoodWeb.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmBuildFoodWeb.Image = CType(resources.GetObject("cmBuildFoodWeb.Image"), System.Drawing.Image)
        Me.cmBuildFoodWeb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmBuildFoodWeb.Location = New System.Drawing.Point(148, 117)
        Me.cmBuildFoodWeb.Name = "cmBuildFoodWeb"
        Me.cmBuildFoodWeb.Size = New System.Drawing.Size(31, 34)
        Me.cmBuildFoodWeb.TabIndex = 127
        Me.cmBuildFoodWeb.TabStop = False
        Me.cmBuildFoodWeb.Visible = False
        '
        'pbBuildFoodWeb
        '
        Me.pbBuildFoodWeb.BackColor = System.Drawing.SystemColors.Control
        Me.pbBuildFoodWeb.Image = CType(resources.GetObject("pbBuildFoodWeb.Image"), System.Drawing.Image)
        Me.pbBuildFoodWeb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbBuildFoodWeb.Location = New System.Drawing.Point(73, 112)
        Me.pbBuildFoodWeb.Name = "pbBuildFoodWeb"
        Me.pbBuildFoodWeb.Size = New System.Drawing.Size(58, 48)
        Me.pbBuildFoodWeb.TabIndex = 0
        Me.pbBuildFoodWeb.UseVisualStyleBackColor = False
        '
        'lbBuildFoodWeb
        '
        Me.lbBuildFoodWeb.BackColor = System.Drawing.Color.Transparent
        Me.lbBuildFoodWeb.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbBuildFoodWeb.ForeColor = System.Drawing.Color.Navy
        Me.lbBuildFoodWeb.Image = CType(resources.GetObject("lbBuildFoodWeb.Image"), System.Drawing.Image)
        Me.lbBuildFoodWeb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbBuildFoodWeb.Location = New System.Drawing.Point(44, 32)
        Me.lbBuildFoodWeb.Name = "lbBuildFoodWeb"
        Me.lbBuildFoodWeb.Size = New System.Drawing.Size(117, 47)
        Me.lbBuildFoodWeb.TabIndex = 105
        Me.lbBuildFoodWeb.Text = "Build Food Web"
        Me.lbBuildFoodWeb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pboxBuildFoodWeb
        '
        Me.pboxBuildFoodWeb.Image = CType(resources.GetObject("pboxBuildFoodWeb.Image"), System.Drawing.Image)
        Me.pboxBuildFoodWeb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pboxBuildFoodWeb.Location = New System.Drawing.Point(10, 10)
        Me.pboxBuildFoodWeb.Name = "pboxBuildFoodWeb"
        Me.pboxBuildFoodWeb.Size = New System.Drawing.Size(185, 178)
        Me.pboxBuildFoodWeb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxBuildFoodWeb.TabIndex = 114
        Me.pboxBuildFoodWeb.TabStop = False
        '
        'pnlViewSecondCriteria
        '
        Me.pnlViewSecondCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlViewSecondCriteria.Controls.Add(Me.cmViewSecondCriteria)
        Me.pnlViewSecondCriteria.Controls.Add(Me.pbViewSecondCriteria)
        Me.pnlViewSecondCriteria.Controls.Add(Me.lbViewSecondCriteria)
        Me.pnlViewSecondCriteria.Controls.Add(Me.pboxViewSecondCriteria)
        Me.pnlViewSecondCriteria.Location = New System.Drawing.Point(498, 115)
        Me.pnlViewSecondCriteria.Name = "pnlViewSecondCriteria"
        Me.pnlViewSecondCriteria.Size = New System.Drawing.Size(206, 194)
        Me.pnlViewSecondCriteria.TabIndex = 125
        '
        'cmViewSecondCriteria
        '
        Me.cmViewSecondCriteria.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmViewSecondCriteria.Image = CType(resources.GetObject("cmViewSecondCriteria.Image"), System.Drawing.Image)
        Me.cmViewSecondCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmViewSecondCriteria.Location = New System.Drawing.Point(150, 117)
        Me.cmViewSecondCriteria.Name = "cmViewSecondCriteria"
        Me.cmViewSecondCriteria.Size = New System.Drawing.Size(31, 34)
        Me.cmViewSecondCriteria.TabIndex = 127
        Me.cmViewSecondCriteria.TabStop = False
        Me.cmViewSecondCriteria.Visible = False
        '
        'pbViewSecondCriteria
        '
        Me.pbViewSecondCriteria.BackColor = System.Drawing.Color.Tan
        Me.pbViewSecondCriteria.Image = CType(resources.GetObject("pbViewSecondCriteria.Image"), System.Drawing.Image)
        Me.pbViewSecondCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbViewSecondCriteria.Location = New System.Drawing.Point(74, 112)
        Me.pbViewSecondCriteria.Name = "pbViewSecondCriteria"
        Me.pbViewSecondCriteria.Size = New System.Drawing.Size(58, 48)
        Me.pbViewSecondCriteria.TabIndex = 0
        Me.pbViewSecondCriteria.UseVisualStyleBackColor = False
        '
        'lbViewSecondCriteria
        '
        Me.lbViewSecondCriteria.BackColor = System.Drawing.Color.Transparent
        Me.lbViewSecondCriteria.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbViewSecondCriteria.ForeColor = System.Drawing.Color.Navy
        Me.lbViewSecondCriteria.Image = CType(resources.GetObject("lbViewSecondCriteria.Image"), System.Drawing.Image)
        Me.lbViewSecondCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbViewSecondCriteria.Location = New System.Drawing.Point(44, 48)
        Me.lbViewSecondCriteria.Name = "lbViewSecondCriteria"
        Me.lbViewSecondCriteria.Size = New System.Drawing.Size(130, 38)
        Me.lbViewSecondCriteria.TabIndex = 105
        Me.lbViewSecondCriteria.Text = "View Sediment Criteria"
        Me.lbViewSecondCriteria.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pboxViewSecondCriteria
        '
        Me.pboxViewSecondCriteria.Image = CType(resources.GetObject("pboxViewSecondCriteria.Image"), System.Drawing.Image)
        Me.pboxViewSecondCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pboxViewSecondCriteria.Location = New System.Drawing.Point(10, 10)
        Me.pboxViewSecondCriteria.Name = "pboxViewSecondCriteria"
        Me.pboxViewSecondCriteria.Size = New System.Drawing.Size(185, 178)
        Me.pboxViewSecondCriteria.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxViewSecondCriteria.TabIndex = 114
        Me.pboxViewSecondCriteria.TabStop = False
        '
        'pnlViewFirstCriteria
        '
        Me.pnlViewFirstCriteria.Controls.Add(Me.cmViewFirstCriteria)
        Me.pnlViewFirstCriteria.Controls.Add(Me.pbViewFirstCriteria)
        Me.pnlViewFirstCriteria.Controls.Add(Me.lbViewFirstCriteria)
        Me.pnlViewFirstCriteria.Controls.Add(Me.pboxViewFirstCriteria)
        Me.pnlViewFirstCriteria.Location = New System.Drawing.Point(270, 115)
        Me.pnlViewFirstCriteria.Name = "pnlViewFirstCriteria"
        Me.pnlViewFirstCriteria.Size = New System.Drawing.Size(206, 194)
        Me.pnlViewFirstCriteria.TabIndex = 124
        '
        'cmViewFirstCriteria
        '
        Me.cmViewFirstCriteria.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmViewFirstCriteria.Image = CType(resources.GetObject("cmViewFirstCriteria.Image"), System.Drawing.Image)
        Me.cmViewFirstCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmViewFirstCriteria.Location = New System.Drawing.Point(149, 118)
        Me.cmViewFirstCriteria.Name = "cmViewFirstCriteria"
        Me.cmViewFirstCriteria.Size = New System.Drawing.Size(31, 34)
        Me.cmViewFirstCriteria.TabIndex = 127
        Me.cmViewFirstCriteria.TabStop = False
        Me.cmViewFirstCriteria.Visible = False
        '
        'pbViewFirstCriteria
        '
        Me.pbViewFirstCriteria.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.pbViewFirstCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.pbViewFirstCriteria.Image = CType(resources.GetObject("pbViewFirstCriteria.Image"), System.Drawing.Image)
        Me.pbViewFirstCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbViewFirstCriteria.Location = New System.Drawing.Point(73, 112)
        Me.pbViewFirstCriteria.Name = "pbViewFirstCriteria"
        Me.pbViewFirstCriteria.Size = New System.Drawing.Size(58, 48)
        Me.pbViewFirstCriteria.TabIndex = 0
        Me.pbViewFirstCriteria.UseVisualStyleBackColor = False
        '
        'lbViewFirstCriteria
        '
        Me.lbViewFirstCriteria.BackColor = System.Drawing.Color.Transparent
        Me.lbViewFirstCriteria.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbViewFirstCriteria.ForeColor = System.Drawing.Color.Navy
        Me.lbViewFirstCriteria.Image = CType(resources.GetObject("lbViewFirstCriteria.Image"), System.Drawing.Image)
        Me.lbViewFirstCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbViewFirstCriteria.Location = New System.Drawing.Point(37, 48)
        Me.lbViewFirstCriteria.Name = "lbViewFirstCriteria"
        Me.lbViewFirstCriteria.Size = New System.Drawing.Size(130, 38)
        Me.lbViewFirstCriteria.TabIndex = 105
        Me.lbViewFirstCriteria.Text = "View Surface Water Criteria"
        Me.lbViewFirstCriteria.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pboxViewFirstCriteria
        '
        Me.pboxViewFirstCriteria.Image = CType(resources.GetObject("pboxViewFirstCriteria.Image"), System.Drawing.Image)
        Me.pboxViewFirstCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pboxViewFirstCriteria.Location = New System.Drawing.Point(10, 10)
        Me.pboxViewFirstCriteria.Name = "pboxViewFirstCriteria"
        Me.pboxViewFirstCriteria.Size = New System.Drawing.Size(185, 178)
        Me.pboxViewFirstCriteria.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxViewFirstCriteria.TabIndex = 114
        Me.pboxViewFirstCriteria.TabStop = False
        '
        'panelEcoScreeningChecklist
        '
        Me.panelEcoScreeningChecklist.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.panelEcoScreeningChecklist.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelEcoScreeningChecklist.Controls.Add(Me.Panel7)
        Me.panelEcoScreeningChecklist.Controls.Add(Me.Label12)
        Me.panelEcoScreeningChecklist.Controls.Add(Me.labERA_NOT_needed)
        Me.panelEcoScreeningChecklist.Controls.Add(Me.Label4)
        Me.panelEcoScreeningChecklist.Controls.Add(Me.labERA_needed)
        Me.panelEcoScreeningChecklist.Location = New System.Drawing.Point(72, 131)
        Me.panelEcoScreeningChecklist.Name = "panelEcoScreeningChecklist"
        Me.panelEcoScreeningChecklist.Size = New System.Drawing.Size(880, 535)
        Me.panelEcoScreeningChecklist.TabIndex = 173
        '
        'Panel7
        '
        Me.Panel7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Panel7.Controls.Add(Me.Label11)
        Me.Panel7.Controls.Add(Me.Label10)
        Me.Panel7.Controls.Add(Me.Label9)
        Me.Panel7.Controls.Add(Me.Label8)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.Panel6)
        Me.Panel7.Controls.Add(Me.Panel4)
        Me.Panel7.Controls.Add(Me.Panel5)
        Me.Panel7.Controls.Add(Me.panelRBQ1)
        Me.Panel7.Controls.Add(Me.Label6)
        Me.Panel7.Controls.Add(Me.PanelRBQ2)
        Me.Panel7.Controls.Add(Me.Label7)
        Me.Panel7.Location = New System.Drawing.Point(22, 28)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(850, 354)
        Me.Panel7.TabIndex = 174
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(51, 283)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(580, 47)
        Me.Label11.TabIndex = 179
        Me.Label11.Text = "5.  Can a rational argument be made that wildlife, rather than the human populati" & _
            "on, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      is the receptor that should be protected, given the land use?"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(51, 215)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(580, 47)
        Me.Label10.TabIndex = 178
        Me.Label10.Text = "4.  Is recreational use possible, i.e. the setting offers more than strictly resid" & _
            "ential, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     commercial or industrial land use?"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(51, 149)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(580, 47)
        Me.Label9.TabIndex = 177
        Me.Label9.Text = "3.  Are sensitive habitats (surface water bodies, wetlands or foraging areas for c" & _
            "ritical " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     or endangered species) exposed or threatened by the release?"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(51, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(580, 47)
        Me.Label8.TabIndex = 176
        Me.Label8.Text = "2.  Are there threatened or endangered species present in the impacted area?"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(51, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(580, 47)
        Me.Label5.TabIndex = 172
        Me.Label5.Text = "1.  Does the release, or could its future migration pattern, affect an area > 500" & _
            "0 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     square m (~ 1 acre)?"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.rbQ5No)
        Me.Panel6.Controls.Add(Me.rbQ5Yes)
        Me.Panel6.Location = New System.Drawing.Point(667, 283)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(126, 47)
        Me.Panel6.TabIndex = 174
        '
        'rbQ5No
        '
        Me.rbQ5No.AutoSize = True
        Me.rbQ5No.Checked = True
        Me.rbQ5No.Location = New System.Drawing.Point(86, 15)
        Me.rbQ5No.Name = "rbQ5No"
        Me.rbQ5No.Size = New System.Drawing.Size(14, 13)
        Me.rbQ5No.TabIndex = 173
        Me.rbQ5No.TabStop = True
        Me.rbQ5No.UseVisualStyleBackColor = True
        '
        'rbQ5Yes
        '
        Me.rbQ5Yes.AutoSize = True
        Me.rbQ5Yes.Location = New System.Drawing.Point(22, 15)
        Me.rbQ5Yes.Name = "rbQ5Yes"
        Me.rbQ5Yes.Size = New System.Drawing.Size(14, 13)
        Me.rbQ5Yes.TabIndex = 0
        Me.rbQ5Yes.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rbQ3No)
        Me.Panel4.Controls.Add(Me.rbQ3Yes)
        Me.Panel4.Location = New System.Drawing.Point(667, 149)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(126, 47)
        Me.Panel4.TabIndex = 174
        '
        'rbQ3No
        '
        Me.rbQ3No.AutoSize = True
        Me.rbQ3No.Checked = True
        Me.rbQ3No.Location = New System.Drawing.Point(86, 15)
        Me.rbQ3No.Name = "rbQ3No"
        Me.rbQ3No.Size = New System.Drawing.Size(14, 13)
        Me.rbQ3No.TabIndex = 173
        Me.rbQ3No.TabStop = True
        Me.rbQ3No.UseVisualStyleBackColor = True
        '
        'rbQ3Yes
        '
        Me.rbQ3Yes.AutoSize = True
        Me.rbQ3Yes.Location = New System.Drawing.Point(22, 15)
        Me.rbQ3Yes.Name = "rbQ3Yes"
        Me.rbQ3Yes.Size = New System.Drawing.Size(14, 13)
        Me.rbQ3Yes.TabIndex = 0
        Me.rbQ3Yes.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.rbQ4No)
        Me.Panel5.Controls.Add(Me.rbQ4Yes)
        Me.Panel5.Location = New System.Drawing.Point(667, 215)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(126, 47)
        Me.Panel5.TabIndex = 174
        '
        'rbQ4No
        '
        Me.rbQ4No.AutoSize = True
        Me.rbQ4No.Checked = True
        Me.rbQ4No.Location = New System.Drawing.Point(86, 15)
        Me.rbQ4No.Name = "rbQ4No"
        Me.rbQ4No.Size = New System.Drawing.Size(14, 13)
        Me.rbQ4No.TabIndex = 173
        Me.rbQ4No.TabStop = True
        Me.rbQ4No.UseVisualStyleBackColor = True
        '
        'rbQ4Yes
        '
        Me.rbQ4Yes.AutoSize = True
        Me.rbQ4Yes.Location = New System.Drawing.Point(22, 15)
        Me.rbQ4Yes.Name = "rbQ4Yes"
        Me.rbQ4Yes.Size = New System.Drawing.Size(14, 13)
        Me.rbQ4Yes.TabIndex = 0
        Me.rbQ4Yes.UseVisualStyleBackColor = True
        '
        'panelRBQ1
        '
        Me.panelRBQ1.Controls.Add(Me.rbQ1No)
        Me.panelRBQ1.Controls.Add(Me.rbQ1yes)
        Me.panelRBQ1.Location = New System.Drawing.Point(667, 28)
        Me.panelRBQ1.Name = "panelRBQ1"
        Me.panelRBQ1.Size = New System.Drawing.Size(126, 47)
        Me.panelRBQ1.TabIndex = 173
        '
        'rbQ1No
        '
        Me.rbQ1No.AutoSize = True
        Me.rbQ1No.Checked = True
        Me.rbQ1No.Location = New System.Drawing.Point(86, 15)
        Me.rbQ1No.Name = "rbQ1No"
        Me.rbQ1No.Size = New System.Drawing.Size(14, 13)
        Me.rbQ1No.TabIndex = 173
        Me.rbQ1No.TabStop = True
        Me.rbQ1No.UseVisualStyleBackColor = True
        '
        'rbQ1yes
        '
        Me.rbQ1yes.AutoSize = True
        Me.rbQ1yes.Location = New System.Drawing.Point(22, 15)
        Me.rbQ1yes.Name = "rbQ1yes"
        Me.rbQ1yes.Size = New System.Drawing.Size(14, 13)
        Me.rbQ1yes.TabIndex = 0
        Me.rbQ1yes.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(681, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 18)
        Me.Label6.TabIndex = 174
        Me.Label6.Text = "Yes"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelRBQ2
        '
        Me.PanelRBQ2.Controls.Add(Me.rbQ2No)
        Me.PanelRBQ2.Controls.Add(Me.rbQ2Yes)
        Me.PanelRBQ2.Location = New System.Drawing.Point(667, 87)
        Me.PanelRBQ2.Name = "PanelRBQ2"
        Me.PanelRBQ2.Size = New System.Drawing.Size(126, 47)
        Me.PanelRBQ2.TabIndex = 174
        '
        'rbQ2No
        '
        Me.rbQ2No.AutoSize = True
        Me.rbQ2No.Checked = True
        Me.rbQ2No.Location = New System.Drawing.Point(86, 15)
        Me.rbQ2No.Name = "rbQ2No"
        Me.rbQ2No.Size = New System.Drawing.Size(14, 13)
        Me.rbQ2No.TabIndex = 173
        Me.rbQ2No.TabStop = True
        Me.rbQ2No.UseVisualStyleBackColor = True
        '
        'rbQ2Yes
        '
        Me.rbQ2Yes.AutoSize = True
        Me.rbQ2Yes.Location = New System.Drawing.Point(22, 15)
        Me.rbQ2Yes.Name = "rbQ2Yes"
        Me.rbQ2Yes.Size = New System.Drawing.Size(14, 13)
        Me.rbQ2Yes.TabIndex = 0
        Me.rbQ2Yes.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(745, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 18)
        Me.Label7.TabIndex = 175
        Me.Label7.Text = "No"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(681, 515)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(189, 16)
        Me.Label12.TabIndex = 175
        Me.Label12.Text = "panelEcoScreeningChecklist"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label12.Visible = False
        '
        'labERA_NOT_needed
        '
        Me.labERA_NOT_needed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.labERA_NOT_needed.BackColor = System.Drawing.Color.YellowGreen
        Me.labERA_NOT_needed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labERA_NOT_needed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labERA_NOT_needed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.labERA_NOT_needed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.labERA_NOT_needed.Location = New System.Drawing.Point(223, 399)
        Me.labERA_NOT_needed.Name = "labERA_NOT_needed"
        Me.labERA_NOT_needed.Size = New System.Drawing.Size(430, 47)
        Me.labERA_NOT_needed.TabIndex = 177
        Me.labERA_NOT_needed.Text = "A screening level ecological risk is NOT necessary."
        Me.labERA_NOT_needed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(223, 462)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(430, 47)
        Me.Label4.TabIndex = 171
        Me.Label4.Text = "If the answer to any of these questions is ""yes"" then you " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "may want to perform an e" & _
            "cological screening assessment."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labERA_needed
        '
        Me.labERA_needed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.labERA_needed.BackColor = System.Drawing.Color.Coral
        Me.labERA_needed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labERA_needed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labERA_needed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.labERA_needed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.labERA_needed.Location = New System.Drawing.Point(223, 400)
        Me.labERA_needed.Name = "labERA_needed"
        Me.labERA_needed.Size = New System.Drawing.Size(430, 47)
        Me.labERA_needed.TabIndex = 176
        Me.labERA_needed.Text = "A screening level ecological risk assessment may be needed."
        Me.labERA_needed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(50, 681)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(261, 25)
        Me.Label1.TabIndex = 174
        Me.Label1.Text = "Just saving for color mix"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'Step4EcoPreMaster
        '
        Me.ClientSize = New System.Drawing.Size(1016, 713)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.labTitleEco)
        Me.Controls.Add(Me.SWQPanel)
        Me.Controls.Add(Me.panelEcoScreeningChecklist)
        Me.Name = "Step4EcoPreMaster"
        Me.Controls.SetChildIndex(Me.panelEcoScreeningChecklist, 0)
        Me.Controls.SetChildIndex(Me.SWQPanel, 0)
        Me.Controls.SetChildIndex(Me.labTitleEco, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.SWQPanel.ResumeLayout(False)
        Me.SWQPanel.PerformLayout()
        Me.pnlEcologicalScreeningChecklist.ResumeLayout(False)
        CType(Me.cmEcologicalScreeningChecklist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxEcologicalScreeningChecklist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBuildFoodWeb.ResumeLayout(False)
        CType(Me.cmBuildFoodWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxBuildFoodWeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlViewSecondCriteria.ResumeLayout(False)
        CType(Me.cmViewSecondCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxViewSecondCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlViewFirstCriteria.ResumeLayout(False)
        CType(Me.cmViewFirstCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxViewFirstCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelEcoScreeningChecklist.ResumeLayout(False)
        Me.panelEcoScreeningChecklist.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.panelRBQ1.ResumeLayout(False)
        Me.panelRBQ1.PerformLayout()
        Me.PanelRBQ2.ResumeLayout(False)
        Me.PanelRBQ2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labTitleEco As System.Windows.Forms.Label
    Friend WithEvents SWQPanel As System.Windows.Forms.Panel
    Friend WithEvents lbSWsedSoil As System.Windows.Forms.Label
    Friend WithEvents pnlBuildFoodWeb As System.Windows.Forms.Panel
    Friend WithEvents cmBuildFoodWeb As System.Windows.Forms.PictureBox
    Friend WithEvents pbBuildFoodWeb As System.Windows.Forms.Button
    Friend WithEvents lbBuildFoodWeb As System.Windows.Forms.Label
    Friend WithEvents pboxBuildFoodWeb As System.Windows.Forms.PictureBox
    Friend WithEvents pnlViewSecondCriteria As System.Windows.Forms.Panel
    Friend WithEvents cmViewSecondCriteria As System.Windows.Forms.PictureBox
    Friend WithEvents pbViewSecondCriteria As System.Windows.Forms.Button
    Friend WithEvents lbViewSecondCriteria As System.Windows.Forms.Label
    Friend WithEvents pboxViewSecondCriteria As System.Windows.Forms.PictureBox
    Friend WithEvents pnlViewFirstCriteria As System.Windows.Forms.Panel
    Friend WithEvents cmViewFirstCriteria As System.Windows.Forms.PictureBox
    Friend WithEvents pbViewFirstCriteria As System.Windows.Forms.Button
    Friend WithEvents lbViewFirstCriteria As System.Windows.Forms.Label
    Friend WithEvents pboxViewFirstCriteria As System.Windows.Forms.PictureBox
    Friend WithEvents pnlEcologicalScreeningChecklist As System.Windows.Forms.Panel
    Friend WithEvents cmEcologicalScreeningChecklist As System.Windows.Forms.PictureBox
    Friend WithEvents pbEcologicalScreeningChecklist As System.Windows.Forms.Button
    Friend WithEvents lbEcologicalScreeningChecklist As System.Windows.Forms.Label
    Friend WithEvents pboxEcologicalScreeningChecklist As System.Windows.Forms.PictureBox
    Friend WithEvents panelEcoScreeningChecklist As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents panelRBQ1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rbQ1yes As System.Windows.Forms.RadioButton
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents rbQ5No As System.Windows.Forms.RadioButton
    Friend WithEvents rbQ5Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rbQ3No As System.Windows.Forms.RadioButton
    Friend WithEvents rbQ3Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rbQ4No As System.Windows.Forms.RadioButton
    Friend WithEvents rbQ4Yes As System.Windows.Forms.RadioButton
    Friend WithEvents rbQ1No As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelRBQ2 As System.Windows.Forms.Panel
    Friend WithEvents rbQ2No As System.Windows.Forms.RadioButton
    Friend WithEvents rbQ2Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents labERA_NOT_needed As System.Windows.Forms.Label
    Friend WithEvents labERA_needed As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
