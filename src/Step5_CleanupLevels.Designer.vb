<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step5_CleanupLevels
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step5_CleanupLevels))
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbIndividualOption = New System.Windows.Forms.RadioButton()
        Me.rbCumulativeOption = New System.Windows.Forms.RadioButton()
        Me.PanelIndividual = New System.Windows.Forms.Panel()
        Me.PanelAveragingTime = New System.Windows.Forms.Panel()
        Me.tbAveragingTime = New numberTextBox.numberTextBox()
        Me.labAveragingTime = New System.Windows.Forms.Label()
        Me.labelConcentration = New System.Windows.Forms.Label()
        Me.CarcinogenicTarget = New System.Windows.Forms.Label()
        Me.TargetHazardQuotient = New System.Windows.Forms.Label()
        Me.ChemicalLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labelCheckbox = New System.Windows.Forms.Label()
        Me.PanelChemicals = New System.Windows.Forms.Panel()
        Me.PanelTolerance = New System.Windows.Forms.Panel()
        Me.LabConvergenceTol = New System.Windows.Forms.Label()
        Me.tbConvergenceTol = New numberTextBox.numberTextBox()
        Me.PanelCumulative = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelRiskTargets = New System.Windows.Forms.Panel()
        Me.txtHazard1 = New numberTextBox.numberTextBox()
        Me.txtCarcRisk1 = New numberTextBox.numberTextBox()
        Me.LabelReceptor1Name = New System.Windows.Forms.Label()
        Me.PanelforReceptor2 = New System.Windows.Forms.Panel()
        Me.txtHazard2 = New numberTextBox.numberTextBox()
        Me.txtCarcRisk2 = New numberTextBox.numberTextBox()
        Me.LabelReceptor2Name = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.StartSimulation = New System.Windows.Forms.Button()
        Me.ClearListbox = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ProgressLB = New System.Windows.Forms.ListBox()
        Me.PanelIndividual.SuspendLayout()
        Me.PanelAveragingTime.SuspendLayout()
        Me.PanelTolerance.SuspendLayout()
        Me.PanelCumulative.SuspendLayout()
        Me.PanelRiskTargets.SuspendLayout()
        Me.PanelforReceptor2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'rbIndividualOption
        '
        Me.rbIndividualOption.Checked = True
        resources.ApplyResources(Me.rbIndividualOption, "rbIndividualOption")
        Me.rbIndividualOption.Name = "rbIndividualOption"
        Me.rbIndividualOption.TabStop = True
        '
        'rbCumulativeOption
        '
        resources.ApplyResources(Me.rbCumulativeOption, "rbCumulativeOption")
        Me.rbCumulativeOption.Name = "rbCumulativeOption"
        '
        'PanelIndividual
        '
        resources.ApplyResources(Me.PanelIndividual, "PanelIndividual")
        Me.PanelIndividual.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelIndividual.Controls.Add(Me.PanelAveragingTime)
        Me.PanelIndividual.Controls.Add(Me.labelConcentration)
        Me.PanelIndividual.Controls.Add(Me.CarcinogenicTarget)
        Me.PanelIndividual.Controls.Add(Me.TargetHazardQuotient)
        Me.PanelIndividual.Controls.Add(Me.ChemicalLabel)
        Me.PanelIndividual.Controls.Add(Me.Label2)
        Me.PanelIndividual.Controls.Add(Me.labelCheckbox)
        Me.PanelIndividual.Controls.Add(Me.PanelChemicals)
        Me.PanelIndividual.Name = "PanelIndividual"
        '
        'PanelAveragingTime
        '
        resources.ApplyResources(Me.PanelAveragingTime, "PanelAveragingTime")
        Me.PanelAveragingTime.Controls.Add(Me.tbAveragingTime)
        Me.PanelAveragingTime.Controls.Add(Me.labAveragingTime)
        Me.PanelAveragingTime.Name = "PanelAveragingTime"
        '
        'tbAveragingTime
        '
        Me.tbAveragingTime.blank_ND_NA_dash_Allowed = False
        Me.tbAveragingTime.ComboBoxDependent = False
        Me.tbAveragingTime.ComboBoxItemSelected = False
        Me.tbAveragingTime.DefaultValueStr = "1.0"
        Me.tbAveragingTime.isCASvalue = False
        resources.ApplyResources(Me.tbAveragingTime, "tbAveragingTime")
        Me.tbAveragingTime.Max = 1.0E+32
        Me.tbAveragingTime.Min = 0.0R
        Me.tbAveragingTime.Name = "tbAveragingTime"
        Me.tbAveragingTime.RangeMax = 1.0E+32
        Me.tbAveragingTime.RangeMin = 0.0R
        Me.tbAveragingTime.stringValueAllowed = False
        Me.tbAveragingTime.UseCommaInNumber = False
        Me.tbAveragingTime.UseKow = False
        Me.tbAveragingTime.ValueCheck = "None"
        '
        'labAveragingTime
        '
        resources.ApplyResources(Me.labAveragingTime, "labAveragingTime")
        Me.labAveragingTime.ForeColor = System.Drawing.Color.Navy
        Me.labAveragingTime.Name = "labAveragingTime"
        '
        'labelConcentration
        '
        resources.ApplyResources(Me.labelConcentration, "labelConcentration")
        Me.labelConcentration.ForeColor = System.Drawing.Color.Navy
        Me.labelConcentration.Name = "labelConcentration"
        '
        'CarcinogenicTarget
        '
        resources.ApplyResources(Me.CarcinogenicTarget, "CarcinogenicTarget")
        Me.CarcinogenicTarget.ForeColor = System.Drawing.Color.Navy
        Me.CarcinogenicTarget.Name = "CarcinogenicTarget"
        '
        'TargetHazardQuotient
        '
        resources.ApplyResources(Me.TargetHazardQuotient, "TargetHazardQuotient")
        Me.TargetHazardQuotient.ForeColor = System.Drawing.Color.Navy
        Me.TargetHazardQuotient.Name = "TargetHazardQuotient"
        '
        'ChemicalLabel
        '
        resources.ApplyResources(Me.ChemicalLabel, "ChemicalLabel")
        Me.ChemicalLabel.ForeColor = System.Drawing.Color.Navy
        Me.ChemicalLabel.Name = "ChemicalLabel"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'labelCheckbox
        '
        resources.ApplyResources(Me.labelCheckbox, "labelCheckbox")
        Me.labelCheckbox.ForeColor = System.Drawing.Color.Navy
        Me.labelCheckbox.Name = "labelCheckbox"
        '
        'PanelChemicals
        '
        resources.ApplyResources(Me.PanelChemicals, "PanelChemicals")
        Me.PanelChemicals.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelChemicals.Name = "PanelChemicals"
        '
        'PanelTolerance
        '
        resources.ApplyResources(Me.PanelTolerance, "PanelTolerance")
        Me.PanelTolerance.Controls.Add(Me.LabConvergenceTol)
        Me.PanelTolerance.Controls.Add(Me.tbConvergenceTol)
        Me.PanelTolerance.Name = "PanelTolerance"
        '
        'LabConvergenceTol
        '
        resources.ApplyResources(Me.LabConvergenceTol, "LabConvergenceTol")
        Me.LabConvergenceTol.ForeColor = System.Drawing.Color.Navy
        Me.LabConvergenceTol.Name = "LabConvergenceTol"
        '
        'tbConvergenceTol
        '
        Me.tbConvergenceTol.blank_ND_NA_dash_Allowed = False
        Me.tbConvergenceTol.ComboBoxDependent = False
        Me.tbConvergenceTol.ComboBoxItemSelected = False
        Me.tbConvergenceTol.DefaultValueStr = "1.0"
        Me.tbConvergenceTol.isCASvalue = False
        resources.ApplyResources(Me.tbConvergenceTol, "tbConvergenceTol")
        Me.tbConvergenceTol.Max = 1.0E+32
        Me.tbConvergenceTol.Min = 0.0R
        Me.tbConvergenceTol.Name = "tbConvergenceTol"
        Me.tbConvergenceTol.RangeMax = 1.0E+32
        Me.tbConvergenceTol.RangeMin = 0.0R
        Me.tbConvergenceTol.stringValueAllowed = False
        Me.tbConvergenceTol.UseCommaInNumber = False
        Me.tbConvergenceTol.UseKow = False
        Me.tbConvergenceTol.ValueCheck = "None"
        '
        'PanelCumulative
        '
        resources.ApplyResources(Me.PanelCumulative, "PanelCumulative")
        Me.PanelCumulative.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelCumulative.Controls.Add(Me.Label5)
        Me.PanelCumulative.Controls.Add(Me.PanelRiskTargets)
        Me.PanelCumulative.Name = "PanelCumulative"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'PanelRiskTargets
        '
        resources.ApplyResources(Me.PanelRiskTargets, "PanelRiskTargets")
        Me.PanelRiskTargets.Controls.Add(Me.txtHazard1)
        Me.PanelRiskTargets.Controls.Add(Me.txtCarcRisk1)
        Me.PanelRiskTargets.Controls.Add(Me.LabelReceptor1Name)
        Me.PanelRiskTargets.Controls.Add(Me.PanelforReceptor2)
        Me.PanelRiskTargets.Controls.Add(Me.Label7)
        Me.PanelRiskTargets.Controls.Add(Me.Label6)
        Me.PanelRiskTargets.Name = "PanelRiskTargets"
        '
        'txtHazard1
        '
        Me.txtHazard1.blank_ND_NA_dash_Allowed = False
        Me.txtHazard1.ComboBoxDependent = False
        Me.txtHazard1.ComboBoxItemSelected = False
        Me.txtHazard1.DefaultValueStr = "1.0"
        Me.txtHazard1.isCASvalue = False
        resources.ApplyResources(Me.txtHazard1, "txtHazard1")
        Me.txtHazard1.Max = 1.0E+32
        Me.txtHazard1.Min = 0.0R
        Me.txtHazard1.Name = "txtHazard1"
        Me.txtHazard1.RangeMax = 1.0E+32
        Me.txtHazard1.RangeMin = 0.0R
        Me.txtHazard1.stringValueAllowed = False
        Me.txtHazard1.UseCommaInNumber = False
        Me.txtHazard1.UseKow = False
        Me.txtHazard1.ValueCheck = "None"
        '
        'txtCarcRisk1
        '
        Me.txtCarcRisk1.blank_ND_NA_dash_Allowed = False
        Me.txtCarcRisk1.ComboBoxDependent = False
        Me.txtCarcRisk1.ComboBoxItemSelected = False
        Me.txtCarcRisk1.DefaultValueStr = "1.0e-5"
        Me.txtCarcRisk1.isCASvalue = False
        resources.ApplyResources(Me.txtCarcRisk1, "txtCarcRisk1")
        Me.txtCarcRisk1.Max = 1.0E+32
        Me.txtCarcRisk1.Min = 0.0R
        Me.txtCarcRisk1.Name = "txtCarcRisk1"
        Me.txtCarcRisk1.RangeMax = 1.0E+32
        Me.txtCarcRisk1.RangeMin = 0.0R
        Me.txtCarcRisk1.stringValueAllowed = False
        Me.txtCarcRisk1.UseCommaInNumber = False
        Me.txtCarcRisk1.UseKow = False
        Me.txtCarcRisk1.ValueCheck = "None"
        '
        'LabelReceptor1Name
        '
        resources.ApplyResources(Me.LabelReceptor1Name, "LabelReceptor1Name")
        Me.LabelReceptor1Name.ForeColor = System.Drawing.Color.Black
        Me.LabelReceptor1Name.Name = "LabelReceptor1Name"
        '
        'PanelforReceptor2
        '
        Me.PanelforReceptor2.Controls.Add(Me.txtHazard2)
        Me.PanelforReceptor2.Controls.Add(Me.txtCarcRisk2)
        Me.PanelforReceptor2.Controls.Add(Me.LabelReceptor2Name)
        resources.ApplyResources(Me.PanelforReceptor2, "PanelforReceptor2")
        Me.PanelforReceptor2.Name = "PanelforReceptor2"
        '
        'txtHazard2
        '
        Me.txtHazard2.blank_ND_NA_dash_Allowed = False
        Me.txtHazard2.ComboBoxDependent = False
        Me.txtHazard2.ComboBoxItemSelected = False
        Me.txtHazard2.DefaultValueStr = "1.0"
        Me.txtHazard2.isCASvalue = False
        resources.ApplyResources(Me.txtHazard2, "txtHazard2")
        Me.txtHazard2.Max = 1.0E+32
        Me.txtHazard2.Min = 0.0R
        Me.txtHazard2.Name = "txtHazard2"
        Me.txtHazard2.RangeMax = 1.0E+32
        Me.txtHazard2.RangeMin = 0.0R
        Me.txtHazard2.stringValueAllowed = False
        Me.txtHazard2.UseCommaInNumber = False
        Me.txtHazard2.UseKow = False
        Me.txtHazard2.ValueCheck = "None"
        '
        'txtCarcRisk2
        '
        Me.txtCarcRisk2.blank_ND_NA_dash_Allowed = False
        Me.txtCarcRisk2.ComboBoxDependent = False
        Me.txtCarcRisk2.ComboBoxItemSelected = False
        Me.txtCarcRisk2.DefaultValueStr = "1.0e-5"
        Me.txtCarcRisk2.isCASvalue = False
        resources.ApplyResources(Me.txtCarcRisk2, "txtCarcRisk2")
        Me.txtCarcRisk2.Max = 1.0E+32
        Me.txtCarcRisk2.Min = 0.0R
        Me.txtCarcRisk2.Name = "txtCarcRisk2"
        Me.txtCarcRisk2.RangeMax = 1.0E+32
        Me.txtCarcRisk2.RangeMin = 0.0R
        Me.txtCarcRisk2.stringValueAllowed = False
        Me.txtCarcRisk2.UseCommaInNumber = False
        Me.txtCarcRisk2.UseKow = False
        Me.txtCarcRisk2.ValueCheck = "None"
        '
        'LabelReceptor2Name
        '
        resources.ApplyResources(Me.LabelReceptor2Name, "LabelReceptor2Name")
        Me.LabelReceptor2Name.ForeColor = System.Drawing.Color.Black
        Me.LabelReceptor2Name.Name = "LabelReceptor2Name"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Name = "Label6"
        '
        'StartSimulation
        '
        resources.ApplyResources(Me.StartSimulation, "StartSimulation")
        Me.StartSimulation.Name = "StartSimulation"
        '
        'ClearListbox
        '
        resources.ApplyResources(Me.ClearListbox, "ClearListbox")
        Me.ClearListbox.Name = "ClearListbox"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.ProgressLB)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'ProgressLB
        '
        resources.ApplyResources(Me.ProgressLB, "ProgressLB")
        Me.ProgressLB.Name = "ProgressLB"
        '
        'Step5_CleanupLevels
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelTolerance)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rbIndividualOption)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.StartSimulation)
        Me.Controls.Add(Me.rbCumulativeOption)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ClearListbox)
        Me.Controls.Add(Me.PanelIndividual)
        Me.Controls.Add(Me.PanelCumulative)
        Me.Name = "Step5_CleanupLevels"
        Me.Controls.SetChildIndex(Me.PanelCumulative, 0)
        Me.Controls.SetChildIndex(Me.PanelIndividual, 0)
        Me.Controls.SetChildIndex(Me.ClearListbox, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.rbCumulativeOption, 0)
        Me.Controls.SetChildIndex(Me.StartSimulation, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.rbIndividualOption, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.PanelTolerance, 0)
        Me.PanelIndividual.ResumeLayout(False)
        Me.PanelIndividual.PerformLayout()
        Me.PanelAveragingTime.ResumeLayout(False)
        Me.PanelAveragingTime.PerformLayout()
        Me.PanelTolerance.ResumeLayout(False)
        Me.PanelTolerance.PerformLayout()
        Me.PanelCumulative.ResumeLayout(False)
        Me.PanelRiskTargets.ResumeLayout(False)
        Me.PanelRiskTargets.PerformLayout()
        Me.PanelforReceptor2.ResumeLayout(False)
        Me.PanelforReceptor2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbIndividualOption As System.Windows.Forms.RadioButton
    Friend WithEvents rbCumulativeOption As System.Windows.Forms.RadioButton
    Friend WithEvents PanelIndividual As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelChemicals As System.Windows.Forms.Panel
    Friend WithEvents PanelCumulative As System.Windows.Forms.Panel
    Friend WithEvents PanelRiskTargets As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelforReceptor2 As System.Windows.Forms.Panel
    Friend WithEvents LabelReceptor1Name As System.Windows.Forms.Label
    Friend WithEvents LabelReceptor2Name As System.Windows.Forms.Label
    Friend WithEvents txtCarcRisk1 As numberTextBox.numberTextBox
    Friend WithEvents txtHazard1 As numberTextBox.numberTextBox
    Friend WithEvents txtCarcRisk2 As numberTextBox.numberTextBox
    Friend WithEvents txtHazard2 As numberTextBox.numberTextBox
    Friend WithEvents ChemicalLabel As System.Windows.Forms.Label
    Friend WithEvents CarcinogenicTarget As System.Windows.Forms.Label
    Friend WithEvents TargetHazardQuotient As System.Windows.Forms.Label
    Friend WithEvents labelConcentration As System.Windows.Forms.Label
    Friend WithEvents ClearListbox As System.Windows.Forms.Button
    Friend WithEvents labelCheckbox As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressLB As System.Windows.Forms.ListBox
    Friend WithEvents tbAveragingTime As numberTextBox.numberTextBox
    Friend WithEvents labAveragingTime As System.Windows.Forms.Label
    Friend WithEvents tbConvergenceTol As numberTextBox.numberTextBox
    Friend WithEvents LabConvergenceTol As System.Windows.Forms.Label
    Friend WithEvents PanelAveragingTime As System.Windows.Forms.Panel
    Friend WithEvents PanelTolerance As System.Windows.Forms.Panel
    Friend WithEvents StartSimulation As System.Windows.Forms.Button
End Class
