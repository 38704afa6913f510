Partial Class Step5_Risk
    Inherits RISC5.MainStepsForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ClearListbox As System.Windows.Forms.Button
    Friend WithEvents LabelStep5_Risk As System.Windows.Forms.Label
    Friend WithEvents ProgressLB As System.Windows.Forms.ListBox
    Friend WithEvents StartSimulation As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents panelMCruns As System.Windows.Forms.Panel
    Friend WithEvents lbMCruns As Windows.Forms.Label
    Friend WithEvents tbMCruns As numberTextBox.numberTextBox
    Friend WithEvents tbMCkey As numberTextBox.numberTextBox
    Friend WithEvents rbMCselectKey As System.Windows.Forms.RadioButton
    Friend WithEvents rbMCgenerateKey As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step5_Risk))
        Me.ClearListbox = New System.Windows.Forms.Button()
        Me.LabelStep5_Risk = New System.Windows.Forms.Label()
        Me.ProgressLB = New System.Windows.Forms.ListBox()
        Me.StartSimulation = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.panelMCruns = New System.Windows.Forms.Panel()
        Me.tbMCkey = New numberTextBox.numberTextBox()
        Me.rbMCgenerateKey = New System.Windows.Forms.RadioButton()
        Me.rbMCselectKey = New System.Windows.Forms.RadioButton()
        Me.lbMCruns = New Windows.Forms.Label()
        Me.tbMCruns = New numberTextBox.numberTextBox()
        Me.GroupBox2.SuspendLayout
        Me.panelMCruns.SuspendLayout
        Me.SuspendLayout
        '
        'ClearListbox
        '
        resources.ApplyResources(Me.ClearListbox, "ClearListbox")
        Me.ClearListbox.Name = "ClearListbox"
        '
        'LabelStep5_Risk
        '
        resources.ApplyResources(Me.LabelStep5_Risk, "LabelStep5_Risk")
        Me.LabelStep5_Risk.BackColor = System.Drawing.Color.White
        Me.LabelStep5_Risk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStep5_Risk.ForeColor = System.Drawing.Color.Navy
        Me.LabelStep5_Risk.Name = "LabelStep5_Risk"
        '
        'ProgressLB
        '
        resources.ApplyResources(Me.ProgressLB, "ProgressLB")
        Me.ProgressLB.Name = "ProgressLB"
        '
        'StartSimulation
        '
        resources.ApplyResources(Me.StartSimulation, "StartSimulation")
        Me.StartSimulation.Name = "StartSimulation"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.ProgressLB)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = false
        '
        'panelMCruns
        '
        Me.panelMCruns.Controls.Add(Me.tbMCkey)
        Me.panelMCruns.Controls.Add(Me.rbMCgenerateKey)
        Me.panelMCruns.Controls.Add(Me.rbMCselectKey)
        Me.panelMCruns.Controls.Add(Me.lbMCruns)
        Me.panelMCruns.Controls.Add(Me.tbMCruns)
        resources.ApplyResources(Me.panelMCruns, "panelMCruns")
        Me.panelMCruns.Name = "panelMCruns"
        '
        'tbMCkey
        '
        Me.tbMCkey.blank_ND_NA_dash_Allowed = false
        Me.tbMCkey.ComboBoxDependent = false
        Me.tbMCkey.ComboBoxItemSelected = false
        Me.tbMCkey.DefaultValueStr = Nothing
        resources.ApplyResources(Me.tbMCkey, "tbMCkey")
        Me.tbMCkey.isCASvalue = false
        Me.tbMCkey.Max = 1000R
        Me.tbMCkey.Min = 1R
        Me.tbMCkey.Name = "tbMCkey"
        Me.tbMCkey.RangeMax = 1.0E+32R
        Me.tbMCkey.RangeMin = 0R
        Me.tbMCkey.stringValueAllowed = false
        Me.tbMCkey.UseCommaInNumber = false
        Me.tbMCkey.UseKow = false
        Me.tbMCkey.ValueCheck = "Default"
        '
        'rbMCgenerateKey
        '
        resources.ApplyResources(Me.rbMCgenerateKey, "rbMCgenerateKey")
        Me.rbMCgenerateKey.Name = "rbMCgenerateKey"
        '
        'rbMCselectKey
        '
        resources.ApplyResources(Me.rbMCselectKey, "rbMCselectKey")
        Me.rbMCselectKey.Name = "rbMCselectKey"
        '
        'lbMCruns
        '
        resources.ApplyResources(Me.lbMCruns, "lbMCruns")
        Me.lbMCruns.ForeColor = System.Drawing.Color.Black
        Me.lbMCruns.Name = "lbMCruns"
        '
        'tbMCruns
        '
        Me.tbMCruns.blank_ND_NA_dash_Allowed = false
        Me.tbMCruns.ComboBoxDependent = false
        Me.tbMCruns.ComboBoxItemSelected = false
        Me.tbMCruns.DefaultValueStr = Nothing
        resources.ApplyResources(Me.tbMCruns, "tbMCruns")
        Me.tbMCruns.isCASvalue = false
        Me.tbMCruns.Max = 1.0E+32R
        Me.tbMCruns.Min = 0R
        Me.tbMCruns.Name = "tbMCruns"
        Me.tbMCruns.RangeMax = 1.0E+32R
        Me.tbMCruns.RangeMin = 0R
        Me.tbMCruns.stringValueAllowed = false
        Me.tbMCruns.UseCommaInNumber = false
        Me.tbMCruns.UseKow = false
        Me.tbMCruns.ValueCheck = "Default"
        '
        'Step5_Risk
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.panelMCruns)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LabelStep5_Risk)
        Me.Controls.Add(Me.StartSimulation)
        Me.Controls.Add(Me.ClearListbox)
        Me.Name = "Step5_Risk"
        Me.Controls.SetChildIndex(Me.ClearListbox, 0)
        Me.Controls.SetChildIndex(Me.StartSimulation, 0)
        Me.Controls.SetChildIndex(Me.LabelStep5_Risk, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.panelMCruns, 0)
        Me.GroupBox2.ResumeLayout(false)
        Me.panelMCruns.ResumeLayout(false)
        Me.panelMCruns.PerformLayout
        Me.ResumeLayout(false)

End Sub

End Class
