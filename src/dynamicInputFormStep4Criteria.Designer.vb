<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicInputFormStep4Criteria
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

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btCreateTable As System.Windows.Forms.Button
    Friend WithEvents panelCriteria As System.Windows.Forms.Panel
    Friend WithEvents lbOther As System.Windows.Forms.Label
    Friend WithEvents lbType As System.Windows.Forms.Label
    Friend WithEvents lbCountry As System.Windows.Forms.Label
    Friend WithEvents lbAgency As System.Windows.Forms.Label
    Friend WithEvents lbInclude As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynamicInputFormStep4Criteria))
        Me.Label3 = New System.Windows.Forms.Label
        Me.btCreateTable = New System.Windows.Forms.Button
        Me.panelCriteria = New System.Windows.Forms.Panel
        Me.lbOther = New System.Windows.Forms.Label
        Me.lbType = New System.Windows.Forms.Label
        Me.lbCountry = New System.Windows.Forms.Label
        Me.lbAgency = New System.Windows.Forms.Label
        Me.lbInclude = New System.Windows.Forms.Label
        Me.lbTitle = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'btCreateTable
        '
        resources.ApplyResources(Me.btCreateTable, "btCreateTable")
        Me.btCreateTable.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btCreateTable.Name = "btCreateTable"
        Me.btCreateTable.UseVisualStyleBackColor = False
        '
        'panelCriteria
        '
        resources.ApplyResources(Me.panelCriteria, "panelCriteria")
        Me.panelCriteria.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelCriteria.Name = "panelCriteria"
        '
        'lbOther
        '
        Me.lbOther.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbOther, "lbOther")
        Me.lbOther.Name = "lbOther"
        '
        'lbType
        '
        Me.lbType.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbType, "lbType")
        Me.lbType.Name = "lbType"
        '
        'lbCountry
        '
        Me.lbCountry.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbCountry, "lbCountry")
        Me.lbCountry.Name = "lbCountry"
        '
        'lbAgency
        '
        resources.ApplyResources(Me.lbAgency, "lbAgency")
        Me.lbAgency.Name = "lbAgency"
        '
        'lbInclude
        '
        Me.lbInclude.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbInclude, "lbInclude")
        Me.lbInclude.Name = "lbInclude"
        '
        'lbTitle
        '
        resources.ApplyResources(Me.lbTitle, "lbTitle")
        Me.lbTitle.BackColor = System.Drawing.Color.DarkSalmon
        Me.lbTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbTitle.Name = "lbTitle"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.PeachPuff
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lbCountry)
        Me.Panel1.Controls.Add(Me.lbOther)
        Me.Panel1.Controls.Add(Me.lbType)
        Me.Panel1.Controls.Add(Me.lbTitle)
        Me.Panel1.Controls.Add(Me.lbAgency)
        Me.Panel1.Controls.Add(Me.lbInclude)
        Me.Panel1.Name = "Panel1"
        '
        'DynamicInputFormStep4Criteria
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.panelCriteria)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btCreateTable)
        Me.Controls.Add(Me.Label3)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "DynamicInputFormStep4Criteria"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.btCreateTable, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.panelCriteria, 0)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
