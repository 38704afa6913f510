<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicInputFormStep3b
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

    Friend WithEvents TPHLabel As System.Windows.Forms.Label
    Friend WithEvents ConcentrationLabel As System.Windows.Forms.Label
    Friend WithEvents ChemicalNameLabel As System.Windows.Forms.Label
    Friend WithEvents MWcheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MWlabel As System.Windows.Forms.Label
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents MWvalue As numberTextBox.numberTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents panelTPH As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ConcentrationTitle As System.Windows.Forms.Label
    Friend WithEvents LabelTPHexplanation As System.Windows.Forms.Label
    Friend WithEvents TPHmixtureTitle As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynamicInputFormStep3b))
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.ChemicalNameLabel = New System.Windows.Forms.Label
        Me.TPHLabel = New System.Windows.Forms.Label
        Me.ConcentrationLabel = New System.Windows.Forms.Label
        Me.ConcentrationTitle = New System.Windows.Forms.Label
        Me.MWvalue = New numberTextBox.numberTextBox
        Me.MWcheckBox = New System.Windows.Forms.CheckBox
        Me.MWlabel = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.panelTPH = New System.Windows.Forms.Panel
        Me.LabelTPHexplanation = New System.Windows.Forms.Label
        Me.TPHmixtureTitle = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.panelTPH.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBase
        '
        resources.ApplyResources(Me.PanelBase, "PanelBase")
        Me.PanelBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBase.Name = "PanelBase"
        '
        'ChemicalNameLabel
        '
        resources.ApplyResources(Me.ChemicalNameLabel, "ChemicalNameLabel")
        Me.ChemicalNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChemicalNameLabel.Name = "ChemicalNameLabel"
        '
        'TPHLabel
        '
        resources.ApplyResources(Me.TPHLabel, "TPHLabel")
        Me.TPHLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TPHLabel.Name = "TPHLabel"
        '
        'ConcentrationLabel
        '
        resources.ApplyResources(Me.ConcentrationLabel, "ConcentrationLabel")
        Me.ConcentrationLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ConcentrationLabel.Name = "ConcentrationLabel"
        '
        'ConcentrationTitle
        '
        resources.ApplyResources(Me.ConcentrationTitle, "ConcentrationTitle")
        Me.ConcentrationTitle.BackColor = System.Drawing.Color.Tan
        Me.ConcentrationTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ConcentrationTitle.Name = "ConcentrationTitle"
        '
        'MWvalue
        '
        resources.ApplyResources(Me.MWvalue, "MWvalue")
        Me.MWvalue.blank_ND_NA_dash_Allowed = False
        Me.MWvalue.ComboBoxDependent = False
        Me.MWvalue.ComboBoxItemSelected = False
        Me.MWvalue.DefaultValueStr = ""
        Me.MWvalue.isCASvalue = False
        Me.MWvalue.Max = 1.0E+32
        Me.MWvalue.Min = 0
        Me.MWvalue.Name = "MWvalue"
        Me.MWvalue.RangeMax = 1.0E+32
        Me.MWvalue.RangeMin = 0
        Me.MWvalue.stringValueAllowed = False
        Me.MWvalue.UseCommaInNumber = False
        Me.MWvalue.UseKow = False
        Me.MWvalue.ValueCheck = "None"
        '
        'MWcheckBox
        '
        resources.ApplyResources(Me.MWcheckBox, "MWcheckBox")
        Me.MWcheckBox.Name = "MWcheckBox"
        '
        'MWlabel
        '
        resources.ApplyResources(Me.MWlabel, "MWlabel")
        Me.MWlabel.Name = "MWlabel"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label13.Name = "Label13"
        '
        'panelTPH
        '
        resources.ApplyResources(Me.panelTPH, "panelTPH")
        Me.panelTPH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelTPH.Controls.Add(Me.LabelTPHexplanation)
        Me.panelTPH.Controls.Add(Me.TPHmixtureTitle)
        Me.panelTPH.Controls.Add(Me.MWcheckBox)
        Me.panelTPH.Controls.Add(Me.MWlabel)
        Me.panelTPH.Controls.Add(Me.MWvalue)
        Me.panelTPH.Name = "panelTPH"
        '
        'LabelTPHexplanation
        '
        resources.ApplyResources(Me.LabelTPHexplanation, "LabelTPHexplanation")
        Me.LabelTPHexplanation.BackColor = System.Drawing.SystemColors.Info
        Me.LabelTPHexplanation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTPHexplanation.Name = "LabelTPHexplanation"
        '
        'TPHmixtureTitle
        '
        resources.ApplyResources(Me.TPHmixtureTitle, "TPHmixtureTitle")
        Me.TPHmixtureTitle.BackColor = System.Drawing.Color.Tan
        Me.TPHmixtureTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TPHmixtureTitle.Name = "TPHmixtureTitle"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.ChemicalNameLabel)
        Me.Panel1.Controls.Add(Me.ConcentrationLabel)
        Me.Panel1.Controls.Add(Me.TPHLabel)
        Me.Panel1.Name = "Panel1"
        '
        'DynamicInputFormStep3b
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.panelTPH)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelBase)
        Me.Controls.Add(Me.ConcentrationTitle)
        Me.Name = "DynamicInputFormStep3b"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.ConcentrationTitle, 0)
        Me.Controls.SetChildIndex(Me.PanelBase, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.panelTPH, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.panelTPH.ResumeLayout(False)
        Me.panelTPH.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
