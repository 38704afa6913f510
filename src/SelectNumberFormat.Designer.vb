<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectNumberFormat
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
        Me.rbPeriodNumber = New System.Windows.Forms.RadioButton
        Me.rbCommaNumber = New System.Windows.Forms.RadioButton
        Me.btOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rbPeriodNumber
        '
        Me.rbPeriodNumber.AutoSize = True
        Me.rbPeriodNumber.Checked = True
        Me.rbPeriodNumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPeriodNumber.Location = New System.Drawing.Point(30, 18)
        Me.rbPeriodNumber.Name = "rbPeriodNumber"
        Me.rbPeriodNumber.Size = New System.Drawing.Size(343, 20)
        Me.rbPeriodNumber.TabIndex = 0
        Me.rbPeriodNumber.TabStop = True
        Me.rbPeriodNumber.Text = "Use a period (.) as the decimal separator  (e.g. 123.45)"
        Me.rbPeriodNumber.UseVisualStyleBackColor = True
        '
        'rbCommaNumber
        '
        Me.rbCommaNumber.AutoSize = True
        Me.rbCommaNumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCommaNumber.Location = New System.Drawing.Point(30, 47)
        Me.rbCommaNumber.Name = "rbCommaNumber"
        Me.rbCommaNumber.Size = New System.Drawing.Size(347, 20)
        Me.rbCommaNumber.TabIndex = 1
        Me.rbCommaNumber.Text = "Use a comma (,) as the decimal separator (e.g. 123,45)"
        Me.rbCommaNumber.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(149, 85)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(103, 28)
        Me.btOK.TabIndex = 2
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'SelectNumberFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(401, 138)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.rbCommaNumber)
        Me.Controls.Add(Me.rbPeriodNumber)
        Me.Name = "SelectNumberFormat"
        Me.Text = "Select number format"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbPeriodNumber As System.Windows.Forms.RadioButton
    Friend WithEvents rbCommaNumber As System.Windows.Forms.RadioButton
    Friend WithEvents btOK As System.Windows.Forms.Button
End Class
