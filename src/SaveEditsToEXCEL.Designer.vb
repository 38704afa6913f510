<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveEditsToEXCEL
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
        Me.lbMsg = New System.Windows.Forms.Label
        Me.rbUpdateEXCEL = New System.Windows.Forms.RadioButton
        Me.rbDiscardEdits = New System.Windows.Forms.RadioButton
        Me.rbCancel = New System.Windows.Forms.RadioButton
        Me.cbOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbMsg
        '
        Me.lbMsg.AutoSize = True
        Me.lbMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsg.Location = New System.Drawing.Point(36, 9)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(205, 13)
        Me.lbMsg.TabIndex = 0
        Me.lbMsg.Text = "Defined in code (invisible for now) "
        Me.lbMsg.Visible = False
        '
        'rbUpdateEXCEL
        '
        Me.rbUpdateEXCEL.AutoSize = True
        Me.rbUpdateEXCEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUpdateEXCEL.Location = New System.Drawing.Point(38, 48)
        Me.rbUpdateEXCEL.Name = "rbUpdateEXCEL"
        Me.rbUpdateEXCEL.Size = New System.Drawing.Size(188, 17)
        Me.rbUpdateEXCEL.TabIndex = 1
        Me.rbUpdateEXCEL.TabStop = True
        Me.rbUpdateEXCEL.Text = "Update EXCEL file with edits"
        Me.rbUpdateEXCEL.UseVisualStyleBackColor = True
        '
        'rbDiscardEdits
        '
        Me.rbDiscardEdits.AutoSize = True
        Me.rbDiscardEdits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDiscardEdits.Location = New System.Drawing.Point(39, 98)
        Me.rbDiscardEdits.Name = "rbDiscardEdits"
        Me.rbDiscardEdits.Size = New System.Drawing.Size(283, 17)
        Me.rbDiscardEdits.TabIndex = 2
        Me.rbDiscardEdits.TabStop = True
        Me.rbDiscardEdits.Text = "Discard edits and proceed to new item to edit"
        Me.rbDiscardEdits.UseVisualStyleBackColor = True
        '
        'rbCancel
        '
        Me.rbCancel.AutoSize = True
        Me.rbCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCancel.Location = New System.Drawing.Point(42, 143)
        Me.rbCancel.Name = "rbCancel"
        Me.rbCancel.Size = New System.Drawing.Size(158, 17)
        Me.rbCancel.TabIndex = 3
        Me.rbCancel.TabStop = True
        Me.rbCancel.Text = "Cancel element change"
        Me.rbCancel.UseVisualStyleBackColor = True
        '
        'cbOK
        '
        Me.cbOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOK.Location = New System.Drawing.Point(101, 189)
        Me.cbOK.Name = "cbOK"
        Me.cbOK.Size = New System.Drawing.Size(152, 29)
        Me.cbOK.TabIndex = 4
        Me.cbOK.Text = "OK"
        Me.cbOK.UseVisualStyleBackColor = True
        '
        'SaveEditsToEXCEL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 247)
        Me.Controls.Add(Me.cbOK)
        Me.Controls.Add(Me.rbCancel)
        Me.Controls.Add(Me.rbDiscardEdits)
        Me.Controls.Add(Me.rbUpdateEXCEL)
        Me.Controls.Add(Me.lbMsg)
        Me.Name = "SaveEditsToEXCEL"
        Me.Text = "SaveEditsToEXCEL"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents rbUpdateEXCEL As System.Windows.Forms.RadioButton
    Friend WithEvents rbDiscardEdits As System.Windows.Forms.RadioButton
    Friend WithEvents rbCancel As System.Windows.Forms.RadioButton
    Friend WithEvents cbOK As System.Windows.Forms.Button
End Class
