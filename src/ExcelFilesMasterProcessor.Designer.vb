<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelFilesMasterProcessor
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbFilename As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog_MP As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btEditChemical As System.Windows.Forms.Button
    Friend WithEvents btEditSoil As System.Windows.Forms.Button
    Friend WithEvents btEditEcologicalParameters As System.Windows.Forms.Button
    Friend WithEvents btEditHumanReceptorMC As System.Windows.Forms.Button
    Friend WithEvents btEditHumanReceptorDeterministic As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btEditSoil = New System.Windows.Forms.Button()
        Me.btEditEcologicalParameters = New System.Windows.Forms.Button()
        Me.btEditHumanReceptorMC = New System.Windows.Forms.Button()
        Me.btEditHumanReceptorDeterministic = New System.Windows.Forms.Button()
        Me.btEditChemical = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tbFilename = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog_MP = New System.Windows.Forms.OpenFileDialog()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox1.Controls.Add(Me.btEditSoil)
        Me.GroupBox1.Controls.Add(Me.btEditEcologicalParameters)
        Me.GroupBox1.Controls.Add(Me.btEditHumanReceptorMC)
        Me.GroupBox1.Controls.Add(Me.btEditHumanReceptorDeterministic)
        Me.GroupBox1.Controls.Add(Me.btEditChemical)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(179, 194)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(634, 415)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Database to Edit"
        '
        'btEditSoil
        '
        Me.btEditSoil.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btEditSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditSoil.ForeColor = System.Drawing.Color.Black
        Me.btEditSoil.Location = New System.Drawing.Point(194, 294)
        Me.btEditSoil.Name = "btEditSoil"
        Me.btEditSoil.Size = New System.Drawing.Size(278, 35)
        Me.btEditSoil.TabIndex = 35
        Me.btEditSoil.Text = "Soil Properties"
        Me.btEditSoil.UseVisualStyleBackColor = True
        '
        'btEditEcologicalParameters
        '
        Me.btEditEcologicalParameters.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btEditEcologicalParameters.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditEcologicalParameters.ForeColor = System.Drawing.Color.Black
        Me.btEditEcologicalParameters.Location = New System.Drawing.Point(194, 234)
        Me.btEditEcologicalParameters.Name = "btEditEcologicalParameters"
        Me.btEditEcologicalParameters.Size = New System.Drawing.Size(278, 35)
        Me.btEditEcologicalParameters.TabIndex = 34
        Me.btEditEcologicalParameters.Text = "Ecological Receptor Parameters"
        Me.btEditEcologicalParameters.UseVisualStyleBackColor = True
        '
        'btEditHumanReceptorMC
        '
        Me.btEditHumanReceptorMC.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btEditHumanReceptorMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditHumanReceptorMC.ForeColor = System.Drawing.Color.Black
        Me.btEditHumanReceptorMC.Location = New System.Drawing.Point(194, 174)
        Me.btEditHumanReceptorMC.Name = "btEditHumanReceptorMC"
        Me.btEditHumanReceptorMC.Size = New System.Drawing.Size(278, 35)
        Me.btEditHumanReceptorMC.TabIndex = 33
        Me.btEditHumanReceptorMC.Text = "Human Receptor Parameters - Monte Carlo"
        Me.btEditHumanReceptorMC.UseVisualStyleBackColor = True
        '
        'btEditHumanReceptorDeterministic
        '
        Me.btEditHumanReceptorDeterministic.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btEditHumanReceptorDeterministic.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditHumanReceptorDeterministic.ForeColor = System.Drawing.Color.Black
        Me.btEditHumanReceptorDeterministic.Location = New System.Drawing.Point(194, 114)
        Me.btEditHumanReceptorDeterministic.Name = "btEditHumanReceptorDeterministic"
        Me.btEditHumanReceptorDeterministic.Size = New System.Drawing.Size(278, 35)
        Me.btEditHumanReceptorDeterministic.TabIndex = 32
        Me.btEditHumanReceptorDeterministic.Text = "Human Receptor Parameters - Deterministic"
        Me.btEditHumanReceptorDeterministic.UseVisualStyleBackColor = True
        '
        'btEditChemical
        '
        Me.btEditChemical.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btEditChemical.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditChemical.ForeColor = System.Drawing.Color.Black
        Me.btEditChemical.Location = New System.Drawing.Point(194, 54)
        Me.btEditChemical.Name = "btEditChemical"
        Me.btEditChemical.Size = New System.Drawing.Size(278, 35)
        Me.btEditChemical.TabIndex = 31
        Me.btEditChemical.Text = "Chemical Properties"
        Me.btEditChemical.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.tbFilename)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(7, 354)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(595, 55)
        Me.Panel2.TabIndex = 12
        Me.Panel2.Visible = False
        '
        'tbFilename
        '
        Me.tbFilename.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.tbFilename.Location = New System.Drawing.Point(134, 14)
        Me.tbFilename.Name = "tbFilename"
        Me.tbFilename.Size = New System.Drawing.Size(442, 22)
        Me.tbFilename.TabIndex = 5
        Me.tbFilename.Text = "File name"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 19)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Excel file name"
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(0, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(1016, 31)
        Me.Label17.TabIndex = 165
        Me.Label17.Text = "Master Database Editor"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ExcelFilesMasterProcessor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ExcelFilesMasterProcessor"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label17, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
