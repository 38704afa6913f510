<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetOrMC
    Inherits MainStepsForm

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbDetOrMC As System.Windows.Forms.PictureBox
    Friend WithEvents btEnter As System.Windows.Forms.Button
    Friend WithEvents labelMediaType1 As System.Windows.Forms.Label
    Friend WithEvents Step3DCdet As System.Windows.Forms.RadioButton
    Friend WithEvents Step3DCmc As System.Windows.Forms.RadioButton
    Friend WithEvents labelMediaType2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DetOrMC))
        Me.pbDetOrMC = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.labelMediaType1 = New System.Windows.Forms.Label
        Me.Step3DCdet = New System.Windows.Forms.RadioButton
        Me.Step3DCmc = New System.Windows.Forms.RadioButton
        Me.btEnter = New System.Windows.Forms.Button
        Me.labelMediaType2 = New System.Windows.Forms.Label
        CType(Me.pbDetOrMC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbDetOrMC
        '
        Me.pbDetOrMC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbDetOrMC.Image = CType(resources.GetObject("pbDetOrMC.Image"), System.Drawing.Image)
        Me.pbDetOrMC.Location = New System.Drawing.Point(416, 312)
        Me.pbDetOrMC.Name = "pbDetOrMC"
        Me.pbDetOrMC.Size = New System.Drawing.Size(184, 168)
        Me.pbDetOrMC.TabIndex = 0
        Me.pbDetOrMC.TabStop = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(0, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1016, 33)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Enter Receptor Point Concentations for Each Media"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelMediaType1
        '
        Me.labelMediaType1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.labelMediaType1.Image = CType(resources.GetObject("labelMediaType1.Image"), System.Drawing.Image)
        Me.labelMediaType1.Location = New System.Drawing.Point(448, 320)
        Me.labelMediaType1.Name = "labelMediaType1"
        Me.labelMediaType1.Size = New System.Drawing.Size(112, 16)
        Me.labelMediaType1.TabIndex = 64
        Me.labelMediaType1.Text = "Media1"
        '
        'Step3DCdet
        '
        Me.Step3DCdet.BackColor = System.Drawing.SystemColors.Control
        Me.Step3DCdet.BackgroundImage = CType(resources.GetObject("Step3DCdet.BackgroundImage"), System.Drawing.Image)
        Me.Step3DCdet.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Step3DCdet.Location = New System.Drawing.Point(448, 365)
        Me.Step3DCdet.Name = "Step3DCdet"
        Me.Step3DCdet.Size = New System.Drawing.Size(112, 24)
        Me.Step3DCdet.TabIndex = 65
        Me.Step3DCdet.Text = "Deterministic"
        Me.Step3DCdet.UseVisualStyleBackColor = False
        '
        'Step3DCmc
        '
        Me.Step3DCmc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Step3DCmc.Image = CType(resources.GetObject("Step3DCmc.Image"), System.Drawing.Image)
        Me.Step3DCmc.Location = New System.Drawing.Point(448, 389)
        Me.Step3DCmc.Name = "Step3DCmc"
        Me.Step3DCmc.Size = New System.Drawing.Size(112, 29)
        Me.Step3DCmc.TabIndex = 66
        Me.Step3DCmc.Text = "Monte Carlo"
        '
        'btEnter
        '
        Me.btEnter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btEnter.Location = New System.Drawing.Point(464, 424)
        Me.btEnter.Name = "btEnter"
        Me.btEnter.Size = New System.Drawing.Size(80, 28)
        Me.btEnter.TabIndex = 67
        Me.btEnter.Text = "Enter"
        '
        'labelMediaType2
        '
        Me.labelMediaType2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.labelMediaType2.Image = CType(resources.GetObject("labelMediaType2.Image"), System.Drawing.Image)
        Me.labelMediaType2.Location = New System.Drawing.Point(448, 336)
        Me.labelMediaType2.Name = "labelMediaType2"
        Me.labelMediaType2.Size = New System.Drawing.Size(112, 16)
        Me.labelMediaType2.TabIndex = 68
        Me.labelMediaType2.Text = "Media2"
        '
        'DetOrMC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.labelMediaType2)
        Me.Controls.Add(Me.btEnter)
        Me.Controls.Add(Me.Step3DCmc)
        Me.Controls.Add(Me.Step3DCdet)
        Me.Controls.Add(Me.labelMediaType1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbDetOrMC)
        Me.Name = "DetOrMC"
        Me.Controls.SetChildIndex(Me.pbDetOrMC, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.labelMediaType1, 0)
        Me.Controls.SetChildIndex(Me.Step3DCdet, 0)
        Me.Controls.SetChildIndex(Me.Step3DCmc, 0)
        Me.Controls.SetChildIndex(Me.btEnter, 0)
        Me.Controls.SetChildIndex(Me.labelMediaType2, 0)
        CType(Me.pbDetOrMC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
