<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetOrVerifyLicKey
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
        Me.btRegister = New System.Windows.Forms.Button
        Me.tbLicKey = New System.Windows.Forms.TextBox
        Me.lbLicenseKey = New System.Windows.Forms.Label
        Me.lbRegId = New System.Windows.Forms.Label
        Me.tbRegId = New System.Windows.Forms.TextBox
        Me.lbGetOrVerifyLicKey = New System.Windows.Forms.Label
        Me.btGetLicenseKey = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btUseFreeTime = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btRegister
        '
        Me.btRegister.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRegister.Location = New System.Drawing.Point(32, 207)
        Me.btRegister.Name = "btRegister"
        Me.btRegister.Size = New System.Drawing.Size(111, 25)
        Me.btRegister.TabIndex = 17
        Me.btRegister.Text = "Register"
        Me.btRegister.UseVisualStyleBackColor = True
        '
        'tbLicKey
        '
        Me.tbLicKey.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLicKey.Location = New System.Drawing.Point(147, 154)
        Me.tbLicKey.Name = "tbLicKey"
        Me.tbLicKey.Size = New System.Drawing.Size(341, 22)
        Me.tbLicKey.TabIndex = 16
        '
        'lbLicenseKey
        '
        Me.lbLicenseKey.AutoSize = True
        Me.lbLicenseKey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLicenseKey.Location = New System.Drawing.Point(29, 157)
        Me.lbLicenseKey.Name = "lbLicenseKey"
        Me.lbLicenseKey.Size = New System.Drawing.Size(76, 15)
        Me.lbLicenseKey.TabIndex = 15
        Me.lbLicenseKey.Text = "License Key"
        '
        'lbRegId
        '
        Me.lbRegId.AutoSize = True
        Me.lbRegId.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRegId.Location = New System.Drawing.Point(29, 114)
        Me.lbRegId.Name = "lbRegId"
        Me.lbRegId.Size = New System.Drawing.Size(95, 15)
        Me.lbRegId.TabIndex = 14
        Me.lbRegId.Text = "*Registration ID"
        '
        'tbRegId
        '
        Me.tbRegId.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbRegId.Location = New System.Drawing.Point(144, 114)
        Me.tbRegId.Name = "tbRegId"
        Me.tbRegId.ReadOnly = True
        Me.tbRegId.Size = New System.Drawing.Size(346, 22)
        Me.tbRegId.TabIndex = 12
        '
        'lbGetOrVerifyLicKey
        '
        Me.lbGetOrVerifyLicKey.AutoSize = True
        Me.lbGetOrVerifyLicKey.Location = New System.Drawing.Point(100, 15)
        Me.lbGetOrVerifyLicKey.Name = "lbGetOrVerifyLicKey"
        Me.lbGetOrVerifyLicKey.Size = New System.Drawing.Size(318, 39)
        Me.lbGetOrVerifyLicKey.TabIndex = 19
        Me.lbGetOrVerifyLicKey.Text = "Enter valid License Key and select 'Register' command" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Choose 'Get License" & _
            " Key' command" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lbGetOrVerifyLicKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btGetLicenseKey
        '
        Me.btGetLicenseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGetLicenseKey.Location = New System.Drawing.Point(204, 207)
        Me.btGetLicenseKey.Name = "btGetLicenseKey"
        Me.btGetLicenseKey.Size = New System.Drawing.Size(111, 25)
        Me.btGetLicenseKey.TabIndex = 20
        Me.btGetLicenseKey.Text = "Get License Key"
        Me.btGetLicenseKey.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btUseFreeTime)
        Me.Panel1.Controls.Add(Me.btCancel)
        Me.Panel1.Controls.Add(Me.lbGetOrVerifyLicKey)
        Me.Panel1.Controls.Add(Me.btGetLicenseKey)
        Me.Panel1.Controls.Add(Me.tbRegId)
        Me.Panel1.Controls.Add(Me.lbRegId)
        Me.Panel1.Controls.Add(Me.lbLicenseKey)
        Me.Panel1.Controls.Add(Me.btRegister)
        Me.Panel1.Controls.Add(Me.tbLicKey)
        Me.Panel1.Location = New System.Drawing.Point(28, 23)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(518, 308)
        Me.Panel1.TabIndex = 21
        '
        'btUseFreeTime
        '
        Me.btUseFreeTime.Location = New System.Drawing.Point(376, 207)
        Me.btUseFreeTime.Name = "btUseFreeTime"
        Me.btUseFreeTime.Size = New System.Drawing.Size(111, 25)
        Me.btUseFreeTime.TabIndex = 22
        Me.btUseFreeTime.Text = "Use Free Time"
        Me.btUseFreeTime.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.Location = New System.Drawing.Point(204, 256)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(111, 25)
        Me.btCancel.TabIndex = 21
        Me.btCancel.Text = "Exit"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'GetOrVerifyLicKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 356)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "GetOrVerifyLicKey"
        Me.Text = "RISC5:  Get License Key"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btRegister As System.Windows.Forms.Button
    Friend WithEvents tbLicKey As System.Windows.Forms.TextBox
    Friend WithEvents lbLicenseKey As System.Windows.Forms.Label
    Friend WithEvents lbRegId As System.Windows.Forms.Label
    Friend WithEvents tbRegId As System.Windows.Forms.TextBox
    Friend WithEvents lbGetOrVerifyLicKey As System.Windows.Forms.Label
    Friend WithEvents btGetLicenseKey As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btUseFreeTime As System.Windows.Forms.Button
End Class
