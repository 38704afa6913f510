<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetEXCELCultureOverride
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
        Me.rbSetOverrideOn = New System.Windows.Forms.RadioButton
        Me.rbSetOverrideOff = New System.Windows.Forms.RadioButton
        Me.btOK = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbSetOverrideOn
        '
        Me.rbSetOverrideOn.AutoSize = True
        Me.rbSetOverrideOn.Checked = True
        Me.rbSetOverrideOn.Location = New System.Drawing.Point(25, 12)
        Me.rbSetOverrideOn.Name = "rbSetOverrideOn"
        Me.rbSetOverrideOn.Size = New System.Drawing.Size(217, 17)
        Me.rbSetOverrideOn.TabIndex = 0
        Me.rbSetOverrideOn.TabStop = True
        Me.rbSetOverrideOn.Text = "Set EXCEL Culture Override On (Default)"
        Me.rbSetOverrideOn.UseVisualStyleBackColor = True
        '
        'rbSetOverrideOff
        '
        Me.rbSetOverrideOff.AutoSize = True
        Me.rbSetOverrideOff.Location = New System.Drawing.Point(25, 35)
        Me.rbSetOverrideOff.Name = "rbSetOverrideOff"
        Me.rbSetOverrideOff.Size = New System.Drawing.Size(174, 17)
        Me.rbSetOverrideOff.TabIndex = 1
        Me.rbSetOverrideOff.Text = "Set EXCEL Culture Override Off"
        Me.rbSetOverrideOff.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(108, 180)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(111, 30)
        Me.btOK.TabIndex = 2
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(25, 69)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(281, 84)
        Me.Panel1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(245, 65)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "In order for this selection to take effect you MUST:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1) Click on t" & _
            "he OK button" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2) Exit the Risc5 program" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3) Reload the" & _
            " Risc5 program" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'SetEXCELCultureOverride
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 230)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.rbSetOverrideOff)
        Me.Controls.Add(Me.rbSetOverrideOn)
        Me.Name = "SetEXCELCultureOverride"
        Me.Text = "Set EXCEL Culture Override State"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbSetOverrideOn As System.Windows.Forms.RadioButton
    Friend WithEvents rbSetOverrideOff As System.Windows.Forms.RadioButton
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
