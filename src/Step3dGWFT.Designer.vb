Partial Class Step3dGWFT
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
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ProgressLB As System.Windows.Forms.ListBox
    Friend WithEvents SimTimeLabel As System.Windows.Forms.Label
    Friend WithEvents TimeStepLabel As System.Windows.Forms.Label
    Friend WithEvents PulseTimeLabel As System.Windows.Forms.Label
    Friend WithEvents ClearListbox As System.Windows.Forms.Button
    Friend WithEvents StartSimulation As System.Windows.Forms.Button
    Friend WithEvents PanelStep3c_5 As System.Windows.Forms.Panel
    Friend WithEvents SimulationTime As numberTextBox.numberTextBox
    Friend WithEvents TimeStep As numberTextBox.numberTextBox
    Friend WithEvents PulseTime As numberTextBox.numberTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ViewResultsButton As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents MaxTime As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step3dGWFT))
        Me.ProgressLB = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PanelStep3c_5 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TimeStep = New numberTextBox.numberTextBox
        Me.TimeStepLabel = New System.Windows.Forms.Label
        Me.PulseTime = New numberTextBox.numberTextBox
        Me.SimulationTime = New numberTextBox.numberTextBox
        Me.PulseTimeLabel = New System.Windows.Forms.Label
        Me.MaxTime = New System.Windows.Forms.Label
        Me.SimTimeLabel = New System.Windows.Forms.Label
        Me.StartSimulation = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.ClearListbox = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ViewResultsButton = New System.Windows.Forms.Button
        Me.PanelStep3c_5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProgressLB
        '
        resources.ApplyResources(Me.ProgressLB, "ProgressLB")
        Me.ProgressLB.Name = "ProgressLB"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PanelStep3c_5
        '
        Me.PanelStep3c_5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PanelStep3c_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelStep3c_5.Controls.Add(Me.Panel2)
        Me.PanelStep3c_5.Controls.Add(Me.PulseTime)
        Me.PanelStep3c_5.Controls.Add(Me.SimulationTime)
        Me.PanelStep3c_5.Controls.Add(Me.PulseTimeLabel)
        Me.PanelStep3c_5.Controls.Add(Me.MaxTime)
        Me.PanelStep3c_5.Controls.Add(Me.SimTimeLabel)
        resources.ApplyResources(Me.PanelStep3c_5, "PanelStep3c_5")
        Me.PanelStep3c_5.Name = "PanelStep3c_5"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.TimeStep)
        Me.Panel2.Controls.Add(Me.TimeStepLabel)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'TimeStep
        '
        Me.TimeStep.blank_ND_NA_dash_Allowed = False
        Me.TimeStep.ComboBoxDependent = False
        Me.TimeStep.ComboBoxItemSelected = False
        Me.TimeStep.DefaultValueStr = ".1"
        resources.ApplyResources(Me.TimeStep, "TimeStep")
        Me.TimeStep.isCASvalue = False
        Me.TimeStep.Max = 1.0E+32
        Me.TimeStep.Min = 0.0
        Me.TimeStep.Name = "TimeStep"
        Me.TimeStep.RangeMax = 1.0E+32
        Me.TimeStep.RangeMin = 0.0
        Me.TimeStep.stringValueAllowed = False
        Me.TimeStep.UseCommaInNumber = False
        Me.TimeStep.UseKow = False
        Me.TimeStep.ValueCheck = "None"
        '
        'TimeStepLabel
        '
        resources.ApplyResources(Me.TimeStepLabel, "TimeStepLabel")
        Me.TimeStepLabel.Name = "TimeStepLabel"
        '
        'PulseTime
        '
        Me.PulseTime.blank_ND_NA_dash_Allowed = False
        Me.PulseTime.ComboBoxDependent = False
        Me.PulseTime.ComboBoxItemSelected = False
        Me.PulseTime.DefaultValueStr = "50"
        resources.ApplyResources(Me.PulseTime, "PulseTime")
        Me.PulseTime.isCASvalue = False
        Me.PulseTime.Max = 1.0E+32
        Me.PulseTime.Min = 0.0
        Me.PulseTime.Name = "PulseTime"
        Me.PulseTime.RangeMax = 1.0E+32
        Me.PulseTime.RangeMin = 0.0
        Me.PulseTime.stringValueAllowed = False
        Me.PulseTime.UseCommaInNumber = False
        Me.PulseTime.UseKow = False
        Me.PulseTime.ValueCheck = "None"
        '
        'SimulationTime
        '
        CType(Me.SimulationTime, System.Windows.Forms.TextBox).AcceptsReturn = True
        Me.SimulationTime.blank_ND_NA_dash_Allowed = False
        Me.SimulationTime.ComboBoxDependent = False
        Me.SimulationTime.ComboBoxItemSelected = False
        Me.SimulationTime.DefaultValueStr = "50"
        resources.ApplyResources(Me.SimulationTime, "SimulationTime")
        Me.SimulationTime.isCASvalue = False
        Me.SimulationTime.Max = 1.0E+32
        Me.SimulationTime.Min = 0.0
        Me.SimulationTime.Name = "SimulationTime"
        Me.SimulationTime.RangeMax = 1.0E+32
        Me.SimulationTime.RangeMin = 0.0
        Me.SimulationTime.stringValueAllowed = False
        Me.SimulationTime.UseCommaInNumber = False
        Me.SimulationTime.UseKow = False
        Me.SimulationTime.ValueCheck = "None"
        '
        'PulseTimeLabel
        '
        resources.ApplyResources(Me.PulseTimeLabel, "PulseTimeLabel")
        Me.PulseTimeLabel.Name = "PulseTimeLabel"
        '
        'MaxTime
        '
        resources.ApplyResources(Me.MaxTime, "MaxTime")
        Me.MaxTime.Name = "MaxTime"
        '
        'SimTimeLabel
        '
        resources.ApplyResources(Me.SimTimeLabel, "SimTimeLabel")
        Me.SimTimeLabel.Name = "SimTimeLabel"
        '
        'StartSimulation
        '
        Me.StartSimulation.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.StartSimulation, "StartSimulation")
        Me.StartSimulation.Name = "StartSimulation"
        Me.StartSimulation.UseVisualStyleBackColor = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ClearListbox
        '
        resources.ApplyResources(Me.ClearListbox, "ClearListbox")
        Me.ClearListbox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ClearListbox.Name = "ClearListbox"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label13.Name = "Label13"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.ViewResultsButton)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ClearListbox)
        Me.Panel1.Controls.Add(Me.ProgressLB)
        Me.Panel1.Controls.Add(Me.PanelStep3c_5)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.StartSimulation)
        Me.Panel1.Name = "Panel1"
        '
        'ViewResultsButton
        '
        resources.ApplyResources(Me.ViewResultsButton, "ViewResultsButton")
        Me.ViewResultsButton.Name = "ViewResultsButton"
        '
        'Step3dGWFT
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label13)
        Me.Name = "Step3dGWFT"
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.PanelStep3c_5.ResumeLayout(False)
        Me.PanelStep3c_5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
