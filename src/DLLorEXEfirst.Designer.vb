<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLLorEXEfirst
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
        Me.btOK = New System.Windows.Forms.Button()
        Me.rbEXEfirst = New System.Windows.Forms.RadioButton()
        Me.rbDLLfirst = New System.Windows.Forms.RadioButton()
        Me.rbDefault = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(184, 88)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(103, 28)
        Me.btOK.TabIndex = 5
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'rbEXEfirst
        '
        Me.rbEXEfirst.AutoSize = True
        Me.rbEXEfirst.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbEXEfirst.Location = New System.Drawing.Point(21, 88)
        Me.rbEXEfirst.Name = "rbEXEfirst"
        Me.rbEXEfirst.Size = New System.Drawing.Size(129, 20)
        Me.rbEXEfirst.TabIndex = 4
        Me.rbEXEfirst.Text = "Use the EXE first"
        Me.rbEXEfirst.UseVisualStyleBackColor = True
        '
        'rbDLLfirst
        '
        Me.rbDLLfirst.AutoSize = True
        Me.rbDLLfirst.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDLLfirst.Location = New System.Drawing.Point(21, 50)
        Me.rbDLLfirst.Name = "rbDLLfirst"
        Me.rbDLLfirst.Size = New System.Drawing.Size(129, 20)
        Me.rbDLLfirst.TabIndex = 3
        Me.rbDLLfirst.Text = "Use the DLL first"
        Me.rbDLLfirst.UseVisualStyleBackColor = True
        '
        'rbDefault
        '
        Me.rbDefault.AutoSize = True
        Me.rbDefault.Checked = True
        Me.rbDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDefault.Location = New System.Drawing.Point(21, 12)
        Me.rbDefault.Name = "rbDefault"
        Me.rbDefault.Size = New System.Drawing.Size(90, 17)
        Me.rbDefault.TabIndex = 6
        Me.rbDefault.TabStop = True
        Me.rbDefault.Text = "Use default"
        Me.rbDefault.UseVisualStyleBackColor = True
        '
        'DLLorEXEfirst
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 133)
        Me.Controls.Add(Me.rbDefault)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.rbEXEfirst)
        Me.Controls.Add(Me.rbDLLfirst)
        Me.Name = "DLLorEXEfirst"
        Me.Text = "DLLorEXEfirst"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents rbEXEfirst As System.Windows.Forms.RadioButton
    Friend WithEvents rbDLLfirst As System.Windows.Forms.RadioButton
    Friend WithEvents rbDefault As System.Windows.Forms.RadioButton
End Class
