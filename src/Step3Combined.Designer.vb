<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step3Combined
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
        Me.LabelTitle = New System.Windows.Forms.Label
        Me.panelFate_and_Transport = New System.Windows.Forms.Panel
        Me.LabelStep3a = New System.Windows.Forms.Label
        Me.pbCheckMarkStep3a = New System.Windows.Forms.PictureBox
        Me.Step3aButton = New System.Windows.Forms.Button
        Me.pbStep3a = New System.Windows.Forms.PictureBox
        Me.LabelStep3aText = New System.Windows.Forms.Label
        Me.LabelStep3b = New System.Windows.Forms.Label
        Me.pbCheckMarkStep3b = New System.Windows.Forms.PictureBox
        Me.Step3bButton = New System.Windows.Forms.Button
        Me.pbStep3b = New System.Windows.Forms.PictureBox
        Me.LabelStep3bText = New System.Windows.Forms.Label
        Me.LabelStep3c = New System.Windows.Forms.Label
        Me.pbCheckMarkStep3c = New System.Windows.Forms.PictureBox
        Me.Step3cButton = New System.Windows.Forms.Button
        Me.pbStep3c = New System.Windows.Forms.PictureBox
        Me.LabelStep3cText = New System.Windows.Forms.Label
        Me.LabelStep3d = New System.Windows.Forms.Label
        Me.pbCheckMarkStep3d = New System.Windows.Forms.PictureBox
        Me.Step3dButton = New System.Windows.Forms.Button
        Me.pbStep3d = New System.Windows.Forms.PictureBox
        Me.LabelStep3dText = New System.Windows.Forms.Label
        Me.panelDirectConcentrations = New System.Windows.Forms.Panel
        Me.LabelDCTitle = New System.Windows.Forms.Label
        Me.LabelDC1 = New System.Windows.Forms.Label
        Me.pbCheckMarkDCStep3a = New System.Windows.Forms.PictureBox
        Me.bDC1 = New System.Windows.Forms.Button
        Me.PanelDC2 = New System.Windows.Forms.Panel
        Me.LabelDC2 = New System.Windows.Forms.Label
        Me.pbCheckMarkDCStep3b = New System.Windows.Forms.PictureBox
        Me.bDC2 = New System.Windows.Forms.Button
        Me.panelFate_and_Transport.SuspendLayout()
        CType(Me.pbCheckMarkStep3a, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep3a, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbCheckMarkStep3b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep3b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbCheckMarkStep3c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep3c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbCheckMarkStep3d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStep3d, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelDirectConcentrations.SuspendLayout()
        CType(Me.pbCheckMarkDCStep3a, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDC2.SuspendLayout()
        CType(Me.pbCheckMarkDCStep3b, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelTitle
        '
        Me.LabelTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTitle.BackColor = System.Drawing.Color.White
        Me.LabelTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.ForeColor = System.Drawing.Color.Navy
        Me.LabelTitle.Location = New System.Drawing.Point(0, 80)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(1016, 33)
        Me.LabelTitle.TabIndex = 1
        Me.LabelTitle.Text = "Step 3:  Specify Concentrations"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelFate_and_Transport
        '
        Me.panelFate_and_Transport.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.panelFate_and_Transport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3a)
        Me.panelFate_and_Transport.Controls.Add(Me.pbCheckMarkStep3a)
        Me.panelFate_and_Transport.Controls.Add(Me.Step3aButton)
        Me.panelFate_and_Transport.Controls.Add(Me.pbStep3a)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3aText)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3b)
        Me.panelFate_and_Transport.Controls.Add(Me.pbCheckMarkStep3b)
        Me.panelFate_and_Transport.Controls.Add(Me.Step3bButton)
        Me.panelFate_and_Transport.Controls.Add(Me.pbStep3b)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3bText)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3c)
        Me.panelFate_and_Transport.Controls.Add(Me.pbCheckMarkStep3c)
        Me.panelFate_and_Transport.Controls.Add(Me.Step3cButton)
        Me.panelFate_and_Transport.Controls.Add(Me.pbStep3c)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3cText)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3d)
        Me.panelFate_and_Transport.Controls.Add(Me.pbCheckMarkStep3d)
        Me.panelFate_and_Transport.Controls.Add(Me.Step3dButton)
        Me.panelFate_and_Transport.Controls.Add(Me.pbStep3d)
        Me.panelFate_and_Transport.Controls.Add(Me.LabelStep3dText)
        Me.panelFate_and_Transport.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.panelFate_and_Transport.Location = New System.Drawing.Point(40, 140)
        Me.panelFate_and_Transport.Name = "panelFate_and_Transport"
        Me.panelFate_and_Transport.Size = New System.Drawing.Size(936, 300)
        Me.panelFate_and_Transport.TabIndex = 2
        '
        'LabelStep3a
        '
        Me.LabelStep3a.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStep3a.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3a.Location = New System.Drawing.Point(16, 10)
        Me.LabelStep3a.Name = "LabelStep3a"
        Me.LabelStep3a.Size = New System.Drawing.Size(172, 32)
        Me.LabelStep3a.TabIndex = 10
        Me.LabelStep3a.Text = "Step 3a"
        Me.LabelStep3a.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbCheckMarkStep3a
        '
        Me.pbCheckMarkStep3a.Location = New System.Drawing.Point(192, 10)
        Me.pbCheckMarkStep3a.Name = "pbCheckMarkStep3a"
        Me.pbCheckMarkStep3a.Size = New System.Drawing.Size(32, 32)
        Me.pbCheckMarkStep3a.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbCheckMarkStep3a.TabIndex = 11
        Me.pbCheckMarkStep3a.TabStop = False
        Me.pbCheckMarkStep3a.Visible = False
        '
        'Step3aButton
        '
        Me.Step3aButton.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Step3aButton.ForeColor = System.Drawing.Color.Navy
        Me.Step3aButton.Location = New System.Drawing.Point(47, 52)
        Me.Step3aButton.Name = "Step3aButton"
        Me.Step3aButton.Size = New System.Drawing.Size(150, 110)
        Me.Step3aButton.TabIndex = 0
        Me.Step3aButton.Text = "Site Data"
        '
        'pbStep3a
        '
        Me.pbStep3a.Location = New System.Drawing.Point(16, 172)
        Me.pbStep3a.Name = "pbStep3a"
        Me.pbStep3a.Size = New System.Drawing.Size(212, 12)
        Me.pbStep3a.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbStep3a.TabIndex = 12
        Me.pbStep3a.TabStop = False
        '
        'LabelStep3aText
        '
        Me.LabelStep3aText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3aText.Location = New System.Drawing.Point(16, 192)
        Me.LabelStep3aText.Name = "LabelStep3aText"
        Me.LabelStep3aText.Size = New System.Drawing.Size(212, 90)
        Me.LabelStep3aText.TabIndex = 13
        Me.LabelStep3aText.Text = "Specify the site, soil and transport parameters"
        Me.LabelStep3aText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelStep3b
        '
        Me.LabelStep3b.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStep3b.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3b.Location = New System.Drawing.Point(244, 10)
        Me.LabelStep3b.Name = "LabelStep3b"
        Me.LabelStep3b.Size = New System.Drawing.Size(172, 32)
        Me.LabelStep3b.TabIndex = 14
        Me.LabelStep3b.Text = "Step 3b"
        Me.LabelStep3b.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbCheckMarkStep3b
        '
        Me.pbCheckMarkStep3b.Location = New System.Drawing.Point(420, 10)
        Me.pbCheckMarkStep3b.Name = "pbCheckMarkStep3b"
        Me.pbCheckMarkStep3b.Size = New System.Drawing.Size(32, 32)
        Me.pbCheckMarkStep3b.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbCheckMarkStep3b.TabIndex = 15
        Me.pbCheckMarkStep3b.TabStop = False
        Me.pbCheckMarkStep3b.Visible = False
        '
        'Step3bButton
        '
        Me.Step3bButton.Enabled = False
        Me.Step3bButton.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Step3bButton.ForeColor = System.Drawing.Color.Navy
        Me.Step3bButton.Location = New System.Drawing.Point(275, 52)
        Me.Step3bButton.Name = "Step3bButton"
        Me.Step3bButton.Size = New System.Drawing.Size(150, 110)
        Me.Step3bButton.TabIndex = 1
        Me.Step3bButton.Text = "Source Concentrations"
        '
        'pbStep3b
        '
        Me.pbStep3b.Location = New System.Drawing.Point(244, 172)
        Me.pbStep3b.Name = "pbStep3b"
        Me.pbStep3b.Size = New System.Drawing.Size(212, 12)
        Me.pbStep3b.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbStep3b.TabIndex = 16
        Me.pbStep3b.TabStop = False
        '
        'LabelStep3bText
        '
        Me.LabelStep3bText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3bText.Location = New System.Drawing.Point(244, 192)
        Me.LabelStep3bText.Name = "LabelStep3bText"
        Me.LabelStep3bText.Size = New System.Drawing.Size(212, 90)
        Me.LabelStep3bText.TabIndex = 17
        Me.LabelStep3bText.Text = "Specify the source concentration of each chemical"
        Me.LabelStep3bText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelStep3c
        '
        Me.LabelStep3c.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStep3c.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3c.Location = New System.Drawing.Point(472, 10)
        Me.LabelStep3c.Name = "LabelStep3c"
        Me.LabelStep3c.Size = New System.Drawing.Size(172, 32)
        Me.LabelStep3c.TabIndex = 18
        Me.LabelStep3c.Text = "Step 3c"
        Me.LabelStep3c.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbCheckMarkStep3c
        '
        Me.pbCheckMarkStep3c.Location = New System.Drawing.Point(648, 10)
        Me.pbCheckMarkStep3c.Name = "pbCheckMarkStep3c"
        Me.pbCheckMarkStep3c.Size = New System.Drawing.Size(32, 32)
        Me.pbCheckMarkStep3c.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbCheckMarkStep3c.TabIndex = 19
        Me.pbCheckMarkStep3c.TabStop = False
        Me.pbCheckMarkStep3c.Visible = False
        '
        'Step3cButton
        '
        Me.Step3cButton.Enabled = False
        Me.Step3cButton.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Step3cButton.ForeColor = System.Drawing.Color.Navy
        Me.Step3cButton.Location = New System.Drawing.Point(503, 52)
        Me.Step3cButton.Name = "Step3cButton"
        Me.Step3cButton.Size = New System.Drawing.Size(150, 110)
        Me.Step3cButton.TabIndex = 2
        Me.Step3cButton.Text = "Chemical Properties"
        '
        'pbStep3c
        '
        Me.pbStep3c.Location = New System.Drawing.Point(472, 172)
        Me.pbStep3c.Name = "pbStep3c"
        Me.pbStep3c.Size = New System.Drawing.Size(212, 12)
        Me.pbStep3c.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbStep3c.TabIndex = 20
        Me.pbStep3c.TabStop = False
        '
        'LabelStep3cText
        '
        Me.LabelStep3cText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3cText.Location = New System.Drawing.Point(472, 192)
        Me.LabelStep3cText.Name = "LabelStep3cText"
        Me.LabelStep3cText.Size = New System.Drawing.Size(212, 90)
        Me.LabelStep3cText.TabIndex = 21
        Me.LabelStep3cText.Text = "Review and edit the chemical properties used by the models"
        Me.LabelStep3cText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelStep3d
        '
        Me.LabelStep3d.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStep3d.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3d.Location = New System.Drawing.Point(700, 10)
        Me.LabelStep3d.Name = "LabelStep3d"
        Me.LabelStep3d.Size = New System.Drawing.Size(172, 32)
        Me.LabelStep3d.TabIndex = 22
        Me.LabelStep3d.Text = "Step 3d"
        Me.LabelStep3d.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbCheckMarkStep3d
        '
        Me.pbCheckMarkStep3d.Location = New System.Drawing.Point(876, 10)
        Me.pbCheckMarkStep3d.Name = "pbCheckMarkStep3d"
        Me.pbCheckMarkStep3d.Size = New System.Drawing.Size(32, 32)
        Me.pbCheckMarkStep3d.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbCheckMarkStep3d.TabIndex = 23
        Me.pbCheckMarkStep3d.TabStop = False
        Me.pbCheckMarkStep3d.Visible = False
        '
        'Step3dButton
        '
        Me.Step3dButton.Enabled = False
        Me.Step3dButton.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Step3dButton.ForeColor = System.Drawing.Color.Navy
        Me.Step3dButton.Location = New System.Drawing.Point(731, 52)
        Me.Step3dButton.Name = "Step3dButton"
        Me.Step3dButton.Size = New System.Drawing.Size(150, 110)
        Me.Step3dButton.TabIndex = 3
        Me.Step3dButton.Text = "Fate and Transport Models"
        '
        'pbStep3d
        '
        Me.pbStep3d.Location = New System.Drawing.Point(700, 172)
        Me.pbStep3d.Name = "pbStep3d"
        Me.pbStep3d.Size = New System.Drawing.Size(212, 12)
        Me.pbStep3d.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbStep3d.TabIndex = 24
        Me.pbStep3d.TabStop = False
        '
        'LabelStep3dText
        '
        Me.LabelStep3dText.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep3dText.Location = New System.Drawing.Point(700, 192)
        Me.LabelStep3dText.Name = "LabelStep3dText"
        Me.LabelStep3dText.Size = New System.Drawing.Size(212, 90)
        Me.LabelStep3dText.TabIndex = 25
        Me.LabelStep3dText.Text = "Run the fate and transport models and view the results"
        Me.LabelStep3dText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelDirectConcentrations
        '
        Me.panelDirectConcentrations.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.panelDirectConcentrations.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelDirectConcentrations.Controls.Add(Me.LabelDCTitle)
        Me.panelDirectConcentrations.Controls.Add(Me.LabelDC1)
        Me.panelDirectConcentrations.Controls.Add(Me.pbCheckMarkDCStep3a)
        Me.panelDirectConcentrations.Controls.Add(Me.bDC1)
        Me.panelDirectConcentrations.Controls.Add(Me.PanelDC2)
        Me.panelDirectConcentrations.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.panelDirectConcentrations.Location = New System.Drawing.Point(40, 140)
        Me.panelDirectConcentrations.Name = "panelDirectConcentrations"
        Me.panelDirectConcentrations.Size = New System.Drawing.Size(936, 300)
        Me.panelDirectConcentrations.TabIndex = 3
        '
        'LabelDCTitle
        '
        Me.LabelDCTitle.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.LabelDCTitle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDCTitle.ForeColor = System.Drawing.Color.Navy
        Me.LabelDCTitle.Location = New System.Drawing.Point(0, 0)
        Me.LabelDCTitle.Name = "LabelDCTitle"
        Me.LabelDCTitle.Size = New System.Drawing.Size(932, 35)
        Me.LabelDCTitle.TabIndex = 10
        Me.LabelDCTitle.Text = "Enter Receptor Point Concentrations for Each Media"
        Me.LabelDCTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDC1
        '
        Me.LabelDC1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDC1.ForeColor = System.Drawing.Color.Navy
        Me.LabelDC1.Location = New System.Drawing.Point(236, 60)
        Me.LabelDC1.Name = "LabelDC1"
        Me.LabelDC1.Size = New System.Drawing.Size(176, 32)
        Me.LabelDC1.TabIndex = 11
        Me.LabelDC1.Text = "Media1"
        Me.LabelDC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbCheckMarkDCStep3a
        '
        Me.pbCheckMarkDCStep3a.Location = New System.Drawing.Point(416, 60)
        Me.pbCheckMarkDCStep3a.Name = "pbCheckMarkDCStep3a"
        Me.pbCheckMarkDCStep3a.Size = New System.Drawing.Size(32, 32)
        Me.pbCheckMarkDCStep3a.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbCheckMarkDCStep3a.TabIndex = 12
        Me.pbCheckMarkDCStep3a.TabStop = False
        Me.pbCheckMarkDCStep3a.Visible = False
        '
        'bDC1
        '
        Me.bDC1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bDC1.ForeColor = System.Drawing.Color.Navy
        Me.bDC1.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bDC1.Location = New System.Drawing.Point(236, 102)
        Me.bDC1.Name = "bDC1"
        Me.bDC1.Size = New System.Drawing.Size(212, 180)
        Me.bDC1.TabIndex = 0
        Me.bDC1.Text = "Enter Concentrations"
        Me.bDC1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'PanelDC2
        '
        Me.PanelDC2.Controls.Add(Me.LabelDC2)
        Me.PanelDC2.Controls.Add(Me.pbCheckMarkDCStep3b)
        Me.PanelDC2.Controls.Add(Me.bDC2)
        Me.PanelDC2.Location = New System.Drawing.Point(488, 50)
        Me.PanelDC2.Name = "PanelDC2"
        Me.PanelDC2.Size = New System.Drawing.Size(236, 250)
        Me.PanelDC2.TabIndex = 1
        '
        'LabelDC2
        '
        Me.LabelDC2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDC2.ForeColor = System.Drawing.Color.Navy
        Me.LabelDC2.Location = New System.Drawing.Point(0, 10)
        Me.LabelDC2.Name = "LabelDC2"
        Me.LabelDC2.Size = New System.Drawing.Size(176, 32)
        Me.LabelDC2.TabIndex = 11
        Me.LabelDC2.Text = "Media2"
        Me.LabelDC2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbCheckMarkDCStep3b
        '
        Me.pbCheckMarkDCStep3b.Location = New System.Drawing.Point(180, 10)
        Me.pbCheckMarkDCStep3b.Name = "pbCheckMarkDCStep3b"
        Me.pbCheckMarkDCStep3b.Size = New System.Drawing.Size(32, 32)
        Me.pbCheckMarkDCStep3b.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbCheckMarkDCStep3b.TabIndex = 12
        Me.pbCheckMarkDCStep3b.TabStop = False
        Me.pbCheckMarkDCStep3b.Visible = False
        '
        'bDC2
        '
        Me.bDC2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bDC2.ForeColor = System.Drawing.Color.Navy
        Me.bDC2.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bDC2.Location = New System.Drawing.Point(0, 52)
        Me.bDC2.Name = "bDC2"
        Me.bDC2.Size = New System.Drawing.Size(212, 180)
        Me.bDC2.TabIndex = 0
        Me.bDC2.Text = "Enter Concentrations"
        Me.bDC2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Step3Combined
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.panelDirectConcentrations)
        Me.Controls.Add(Me.panelFate_and_Transport)
        Me.Controls.Add(Me.LabelTitle)
        Me.Name = "Step3Combined"
        Me.Controls.SetChildIndex(Me.LabelTitle, 0)
        Me.Controls.SetChildIndex(Me.panelFate_and_Transport, 0)
        Me.Controls.SetChildIndex(Me.panelDirectConcentrations, 0)
        Me.panelFate_and_Transport.ResumeLayout(False)
        CType(Me.pbCheckMarkStep3a, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep3a, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbCheckMarkStep3b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep3b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbCheckMarkStep3c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep3c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbCheckMarkStep3d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStep3d, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelDirectConcentrations.ResumeLayout(False)
        CType(Me.pbCheckMarkDCStep3a, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDC2.ResumeLayout(False)
        CType(Me.pbCheckMarkDCStep3b, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents panelFate_and_Transport As System.Windows.Forms.Panel
    Friend WithEvents LabelStep3a As System.Windows.Forms.Label
    Friend WithEvents pbCheckMarkStep3a As System.Windows.Forms.PictureBox
    Friend WithEvents Step3aButton As System.Windows.Forms.Button
    Friend WithEvents pbStep3a As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStep3aText As System.Windows.Forms.Label
    Friend WithEvents LabelStep3b As System.Windows.Forms.Label
    Friend WithEvents pbCheckMarkStep3b As System.Windows.Forms.PictureBox
    Friend WithEvents Step3bButton As System.Windows.Forms.Button
    Friend WithEvents pbStep3b As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStep3bText As System.Windows.Forms.Label
    Friend WithEvents LabelStep3c As System.Windows.Forms.Label
    Friend WithEvents pbCheckMarkStep3c As System.Windows.Forms.PictureBox
    Friend WithEvents Step3cButton As System.Windows.Forms.Button
    Friend WithEvents pbStep3c As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStep3cText As System.Windows.Forms.Label
    Friend WithEvents LabelStep3d As System.Windows.Forms.Label
    Friend WithEvents pbCheckMarkStep3d As System.Windows.Forms.PictureBox
    Friend WithEvents Step3dButton As System.Windows.Forms.Button
    Friend WithEvents pbStep3d As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStep3dText As System.Windows.Forms.Label
    Friend WithEvents panelDirectConcentrations As System.Windows.Forms.Panel
    Friend WithEvents LabelDCTitle As System.Windows.Forms.Label
    Friend WithEvents LabelDC1 As System.Windows.Forms.Label
    Friend WithEvents pbCheckMarkDCStep3a As System.Windows.Forms.PictureBox
    Friend WithEvents bDC1 As System.Windows.Forms.Button
    Friend WithEvents PanelDC2 As System.Windows.Forms.Panel
    Friend WithEvents LabelDC2 As System.Windows.Forms.Label
    Friend WithEvents pbCheckMarkDCStep3b As System.Windows.Forms.PictureBox
    Friend WithEvents bDC2 As System.Windows.Forms.Button
End Class
