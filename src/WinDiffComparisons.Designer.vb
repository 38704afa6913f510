<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinDiffComparisons
    Inherits RISC5.MainStepsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Title As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabel As System.Windows.Forms.Label
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents ParametersLabel As System.Windows.Forms.Label
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents PanelScroll As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LVselections As System.Windows.Forms.ListView
    Friend WithEvents FootnoteLabel As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelBase = New System.Windows.Forms.Panel()
        Me.FootnoteLabel = New System.Windows.Forms.Label()
        Me.LVselections = New System.Windows.Forms.ListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelScroll = New System.Windows.Forms.Panel()
        Me.ReferenceLabel = New System.Windows.Forms.Label()
        Me.ValueLabel = New System.Windows.Forms.Label()
        Me.ParametersLabel = New System.Windows.Forms.Label()
        Me.Title = New System.Windows.Forms.Label()
        Me.PanelBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBase
        '
        Me.PanelBase.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PanelBase.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBase.Controls.Add(Me.FootnoteLabel)
        Me.PanelBase.Controls.Add(Me.LVselections)
        Me.PanelBase.Controls.Add(Me.Label2)
        Me.PanelBase.Controls.Add(Me.Label1)
        Me.PanelBase.Controls.Add(Me.PanelScroll)
        Me.PanelBase.Controls.Add(Me.ReferenceLabel)
        Me.PanelBase.Controls.Add(Me.ValueLabel)
        Me.PanelBase.Controls.Add(Me.ParametersLabel)
        Me.PanelBase.Controls.Add(Me.Title)
        Me.PanelBase.Location = New System.Drawing.Point(16, 88)
        Me.PanelBase.Name = "PanelBase"
        Me.PanelBase.Size = New System.Drawing.Size(984, 592)
        Me.PanelBase.TabIndex = 64
        '
        'FootnoteLabel
        '
        Me.FootnoteLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.FootnoteLabel.Location = New System.Drawing.Point(256, 544)
        Me.FootnoteLabel.Name = "FootnoteLabel"
        Me.FootnoteLabel.Size = New System.Drawing.Size(432, 24)
        Me.FootnoteLabel.TabIndex = 188
        Me.FootnoteLabel.Text = "***  Mismatches Occur in Equations, Constants or Footnotes "
        '
        'LVselections
        '
        Me.LVselections.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.LVselections.Location = New System.Drawing.Point(16, 88)
        Me.LVselections.MultiSelect = False
        Me.LVselections.Name = "LVselections"
        Me.LVselections.Size = New System.Drawing.Size(200, 368)
        Me.LVselections.TabIndex = 187
        Me.LVselections.UseCompatibleStateImageBehavior = False
        Me.LVselections.View = System.Windows.Forms.View.Details
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(16, 488)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 24)
        Me.Label2.TabIndex = 186
        Me.Label2.Text = "Project Data"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(16, 464)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 24)
        Me.Label1.TabIndex = 185
        Me.Label1.Text = "RISC Chemical Database"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelScroll
        '
        Me.PanelScroll.AutoScroll = True
        Me.PanelScroll.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelScroll.Location = New System.Drawing.Point(224, 88)
        Me.PanelScroll.Name = "PanelScroll"
        Me.PanelScroll.Size = New System.Drawing.Size(744, 424)
        Me.PanelScroll.TabIndex = 184
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ReferenceLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ReferenceLabel.Location = New System.Drawing.Point(648, 64)
        Me.ReferenceLabel.Name = "ReferenceLabel"
        Me.ReferenceLabel.Size = New System.Drawing.Size(73, 16)
        Me.ReferenceLabel.TabIndex = 181
        Me.ReferenceLabel.Text = "Reference"
        Me.ReferenceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ValueLabel
        '
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ValueLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ValueLabel.Location = New System.Drawing.Point(528, 64)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(45, 16)
        Me.ValueLabel.TabIndex = 180
        Me.ValueLabel.Text = "Value"
        '
        'ParametersLabel
        '
        Me.ParametersLabel.AutoSize = True
        Me.ParametersLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ParametersLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ParametersLabel.Location = New System.Drawing.Point(232, 64)
        Me.ParametersLabel.Name = "ParametersLabel"
        Me.ParametersLabel.Size = New System.Drawing.Size(81, 16)
        Me.ParametersLabel.TabIndex = 179
        Me.ParametersLabel.Text = "Parameters"
        '
        'Title
        '
        Me.Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Title.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Title.Location = New System.Drawing.Point(0, 16)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(976, 24)
        Me.Title.TabIndex = 159
        Me.Title.Text = "Chemicals With Modified Data"
        Me.Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WinDiffComparisons
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.PanelBase)
        Me.Name = "WinDiffComparisons"
        Me.Controls.SetChildIndex(Me.PanelBase, 0)
        Me.PanelBase.ResumeLayout(False)
        Me.PanelBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
