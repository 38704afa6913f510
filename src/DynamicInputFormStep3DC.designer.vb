<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicInputFormStep3DC
    Inherits MainStepsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DCconcentrationLabel As System.Windows.Forms.Label
    Friend WithEvents DCchemicalNameLabel As System.Windows.Forms.Label
    Friend WithEvents DCconcentrationTitle As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents panelDC As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynamicInputFormStep3DC))
Me.DCconcentrationLabel = New System.Windows.Forms.Label
Me.DCchemicalNameLabel = New System.Windows.Forms.Label
Me.DCconcentrationTitle = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.panelDC = New System.Windows.Forms.Panel
Me.panelDC.SuspendLayout()
Me.SuspendLayout()
'
'DCconcentrationLabel
'
resources.ApplyResources(Me.DCconcentrationLabel, "DCconcentrationLabel")
Me.DCconcentrationLabel.Name = "DCconcentrationLabel"
'
'DCchemicalNameLabel
'
resources.ApplyResources(Me.DCchemicalNameLabel, "DCchemicalNameLabel")
Me.DCchemicalNameLabel.Name = "DCchemicalNameLabel"
'
'DCconcentrationTitle
'
resources.ApplyResources(Me.DCconcentrationTitle, "DCconcentrationTitle")
Me.DCconcentrationTitle.BackColor = System.Drawing.SystemColors.Info
Me.DCconcentrationTitle.Name = "DCconcentrationTitle"
'
'Label3
'
resources.ApplyResources(Me.Label3, "Label3")
Me.Label3.BackColor = System.Drawing.Color.White
Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.Label3.ForeColor = System.Drawing.Color.Navy
Me.Label3.Name = "Label3"
'
'panelDC
'
resources.ApplyResources(Me.panelDC, "panelDC")
Me.panelDC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.panelDC.Controls.Add(Me.DCconcentrationTitle)
Me.panelDC.Controls.Add(Me.DCchemicalNameLabel)
Me.panelDC.Controls.Add(Me.DCconcentrationLabel)
Me.panelDC.Name = "panelDC"
'
'DynamicInputFormStep3DC
'
resources.ApplyResources(Me, "$this")
Me.Controls.Add(Me.panelDC)
Me.Controls.Add(Me.Label3)
Me.Name = "DynamicInputFormStep3DC"
Me.Controls.SetChildIndex(Me.Label3, 0)
Me.Controls.SetChildIndex(Me.panelDC, 0)
Me.panelDC.ResumeLayout(False)
Me.panelDC.PerformLayout()
Me.ResumeLayout(False)

End Sub

End Class
