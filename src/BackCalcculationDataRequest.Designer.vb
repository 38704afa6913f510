<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackCalcculationDataRequest
    Inherits System.Windows.Forms.Form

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
        Me.LabelTitle = New System.Windows.Forms.Label
        Me.rbForward = New System.Windows.Forms.RadioButton
        Me.rbBackward = New System.Windows.Forms.RadioButton
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelTitle
        '
        Me.LabelTitle.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.LabelTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.ForeColor = System.Drawing.Color.Navy
        Me.LabelTitle.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(474, 50)
        Me.LabelTitle.TabIndex = 10
        Me.LabelTitle.Text = "The clean-up level back calculation is complete." & Global.Microsoft.VisualBasic.ChrW(10) & "Which concentrations should Step 3 use?"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbForward
        '
        Me.rbForward.Checked = True
        Me.rbForward.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbForward.Location = New System.Drawing.Point(30, 66)
        Me.rbForward.Name = "rbForward"
        Me.rbForward.Size = New System.Drawing.Size(420, 20)
        Me.rbForward.TabIndex = 0
        Me.rbForward.TabStop = True
        Me.rbForward.Text = "Forward data (the concentrations entered in Step 3)"
        Me.rbForward.UseVisualStyleBackColor = True
        '
        'rbBackward
        '
        Me.rbBackward.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbBackward.Location = New System.Drawing.Point(30, 95)
        Me.rbBackward.Name = "rbBackward"
        Me.rbBackward.Size = New System.Drawing.Size(420, 20)
        Me.rbBackward.TabIndex = 1
        Me.rbBackward.Text = "Back-calculated concentrations (the clean-up levels)"
        Me.rbBackward.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(124, 134)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(103, 28)
        Me.btOK.TabIndex = 2
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.Location = New System.Drawing.Point(247, 134)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(103, 28)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'BackCalcculationDataRequest
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(474, 182)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.rbBackward)
        Me.Controls.Add(Me.rbForward)
        Me.Controls.Add(Me.LabelTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BackCalcculationDataRequest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RISC5:  Step 3 Concentrations"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents rbForward As System.Windows.Forms.RadioButton
    Friend WithEvents rbBackward As System.Windows.Forms.RadioButton
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
