Partial Class DynamicInputFormStep3a
    Inherits MainStepsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InputValueLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents NameLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents Title_Junk As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents SoilTypeLabel_Junk As System.Windows.Forms.Label
    Friend WithEvents DegradationTitle_Junk As System.Windows.Forms.Label
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents Title As System.Windows.Forms.Label
    Friend WithEvents SoilTypeLabel As System.Windows.Forms.Label
    Friend WithEvents InputValueLabel As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel As System.Windows.Forms.Label
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents ParamLabel1 As System.Windows.Forms.Label
    Friend WithEvents ParamLabel2 As System.Windows.Forms.Label
    Friend WithEvents InputValueLabel2 As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel2 As System.Windows.Forms.Label
    Friend WithEvents NameLabel2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSoilType As System.Windows.Forms.ComboBox
    Friend WithEvents RTFtest_2 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PanelBaseDegradation As System.Windows.Forms.Panel
    Friend WithEvents labFirstChemicalLocation As System.Windows.Forms.Label
    Friend WithEvents labDegradationTitle As System.Windows.Forms.Label
    Friend WithEvents RangeLabel As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynamicInputFormStep3a))
        Me.InputValueLabel_Junk = New System.Windows.Forms.Label
        Me.NameLabel_Junk = New System.Windows.Forms.Label
        Me.Title_Junk = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.UnitsLabel_Junk = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.SoilTypeLabel_Junk = New System.Windows.Forms.Label
        Me.DegradationTitle_Junk = New System.Windows.Forms.Label
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.NameLabel = New System.Windows.Forms.Label
        Me.InputValueLabel2 = New System.Windows.Forms.Label
        Me.UnitsLabel2 = New System.Windows.Forms.Label
        Me.ParamLabel2 = New System.Windows.Forms.Label
        Me.NameLabel2 = New System.Windows.Forms.Label
        Me.ParamLabel1 = New System.Windows.Forms.Label
        Me.UnitsLabel = New System.Windows.Forms.Label
        Me.InputValueLabel = New System.Windows.Forms.Label
        Me.SoilTypeLabel = New System.Windows.Forms.Label
        Me.RangeLabel = New System.Windows.Forms.Label
        Me.ComboBoxSoilType = New System.Windows.Forms.ComboBox
        Me.Title = New System.Windows.Forms.Label
        Me.RTFtest_2 = New System.Windows.Forms.RichTextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.PanelBaseDegradation = New System.Windows.Forms.Panel
        Me.labFirstChemicalLocation = New System.Windows.Forms.Label
        Me.labDegradationTitle = New System.Windows.Forms.Label
        Me.Panel3.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.PanelBaseDegradation.SuspendLayout()
        Me.SuspendLayout()
        '
        'InputValueLabel_Junk
        '
        resources.ApplyResources(Me.InputValueLabel_Junk, "InputValueLabel_Junk")
        Me.InputValueLabel_Junk.Name = "InputValueLabel_Junk"
        '
        'NameLabel_Junk
        '
        resources.ApplyResources(Me.NameLabel_Junk, "NameLabel_Junk")
        Me.NameLabel_Junk.Name = "NameLabel_Junk"
        '
        'Title_Junk
        '
        resources.ApplyResources(Me.Title_Junk, "Title_Junk")
        Me.Title_Junk.Name = "Title_Junk"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Name = "Panel4"
        '
        'UnitsLabel_Junk
        '
        resources.ApplyResources(Me.UnitsLabel_Junk, "UnitsLabel_Junk")
        Me.UnitsLabel_Junk.Name = "UnitsLabel_Junk"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'SoilTypeLabel_Junk
        '
        resources.ApplyResources(Me.SoilTypeLabel_Junk, "SoilTypeLabel_Junk")
        Me.SoilTypeLabel_Junk.Name = "SoilTypeLabel_Junk"
        '
        'DegradationTitle_Junk
        '
        resources.ApplyResources(Me.DegradationTitle_Junk, "DegradationTitle_Junk")
        Me.DegradationTitle_Junk.Name = "DegradationTitle_Junk"
        '
        'PanelBase
        '
        resources.ApplyResources(Me.PanelBase, "PanelBase")
        Me.PanelBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBase.Controls.Add(Me.NameLabel)
        Me.PanelBase.Controls.Add(Me.InputValueLabel2)
        Me.PanelBase.Controls.Add(Me.UnitsLabel2)
        Me.PanelBase.Controls.Add(Me.ParamLabel2)
        Me.PanelBase.Controls.Add(Me.NameLabel2)
        Me.PanelBase.Controls.Add(Me.ParamLabel1)
        Me.PanelBase.Controls.Add(Me.UnitsLabel)
        Me.PanelBase.Controls.Add(Me.InputValueLabel)
        Me.PanelBase.Controls.Add(Me.SoilTypeLabel)
        Me.PanelBase.Controls.Add(Me.RangeLabel)
        Me.PanelBase.Controls.Add(Me.ComboBoxSoilType)
        Me.PanelBase.Controls.Add(Me.Title)
        Me.PanelBase.Name = "PanelBase"
        '
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, "NameLabel")
        Me.NameLabel.Name = "NameLabel"
        '
        'InputValueLabel2
        '
        resources.ApplyResources(Me.InputValueLabel2, "InputValueLabel2")
        Me.InputValueLabel2.Name = "InputValueLabel2"
        '
        'UnitsLabel2
        '
        resources.ApplyResources(Me.UnitsLabel2, "UnitsLabel2")
        Me.UnitsLabel2.Name = "UnitsLabel2"
        '
        'ParamLabel2
        '
        resources.ApplyResources(Me.ParamLabel2, "ParamLabel2")
        Me.ParamLabel2.Name = "ParamLabel2"
        '
        'NameLabel2
        '
        resources.ApplyResources(Me.NameLabel2, "NameLabel2")
        Me.NameLabel2.Name = "NameLabel2"
        '
        'ParamLabel1
        '
        resources.ApplyResources(Me.ParamLabel1, "ParamLabel1")
        Me.ParamLabel1.Name = "ParamLabel1"
        '
        'UnitsLabel
        '
        resources.ApplyResources(Me.UnitsLabel, "UnitsLabel")
        Me.UnitsLabel.Name = "UnitsLabel"
        '
        'InputValueLabel
        '
        resources.ApplyResources(Me.InputValueLabel, "InputValueLabel")
        Me.InputValueLabel.Name = "InputValueLabel"
        '
        'SoilTypeLabel
        '
        resources.ApplyResources(Me.SoilTypeLabel, "SoilTypeLabel")
        Me.SoilTypeLabel.Name = "SoilTypeLabel"
        '
        'RangeLabel
        '
        resources.ApplyResources(Me.RangeLabel, "RangeLabel")
        Me.RangeLabel.Name = "RangeLabel"
        '
        'ComboBoxSoilType
        '
        resources.ApplyResources(Me.ComboBoxSoilType, "ComboBoxSoilType")
        Me.ComboBoxSoilType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSoilType.Name = "ComboBoxSoilType"
        '
        'Title
        '
        resources.ApplyResources(Me.Title, "Title")
        Me.Title.BackColor = System.Drawing.Color.Tan
        Me.Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Title.Name = "Title"
        '
        'RTFtest_2
        '
        resources.ApplyResources(Me.RTFtest_2, "RTFtest_2")
        Me.RTFtest_2.Name = "RTFtest_2"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label13.Name = "Label13"
        '
        'PanelBaseDegradation
        '
        resources.ApplyResources(Me.PanelBaseDegradation, "PanelBaseDegradation")
        Me.PanelBaseDegradation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBaseDegradation.Controls.Add(Me.labFirstChemicalLocation)
        Me.PanelBaseDegradation.Name = "PanelBaseDegradation"
        '
        'labFirstChemicalLocation
        '
        resources.ApplyResources(Me.labFirstChemicalLocation, "labFirstChemicalLocation")
        Me.labFirstChemicalLocation.Name = "labFirstChemicalLocation"
        '
        'labDegradationTitle
        '
        resources.ApplyResources(Me.labDegradationTitle, "labDegradationTitle")
        Me.labDegradationTitle.BackColor = System.Drawing.Color.Tan
        Me.labDegradationTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labDegradationTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labDegradationTitle.Name = "labDegradationTitle"
        '
        'DynamicInputFormStep3a
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelBaseDegradation)
        Me.Controls.Add(Me.labDegradationTitle)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PanelBase)
        Me.Name = "DynamicInputFormStep3a"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.PanelBase, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.labDegradationTitle, 0)
        Me.Controls.SetChildIndex(Me.PanelBaseDegradation, 0)
        Me.Panel3.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.PanelBase.PerformLayout()
        Me.PanelBaseDegradation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
