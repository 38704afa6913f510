<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailForLicenseKey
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailForLicenseKey))
        Me.tbRegId = New System.Windows.Forms.TextBox
        Me.lbRegId = New System.Windows.Forms.Label
        Me.btLater = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btEmail = New System.Windows.Forms.Button
        Me.lbRISC5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbRegId
        '
        Me.tbRegId.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbRegId.Location = New System.Drawing.Point(162, 265)
        Me.tbRegId.Name = "tbRegId"
        Me.tbRegId.Size = New System.Drawing.Size(302, 22)
        Me.tbRegId.TabIndex = 0
        '
        'lbRegId
        '
        Me.lbRegId.AutoSize = True
        Me.lbRegId.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRegId.Location = New System.Drawing.Point(64, 265)
        Me.lbRegId.Name = "lbRegId"
        Me.lbRegId.Size = New System.Drawing.Size(95, 15)
        Me.lbRegId.TabIndex = 2
        Me.lbRegId.Text = "*Registration ID"
        '
        'btLater
        '
        Me.btLater.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btLater.Location = New System.Drawing.Point(357, 325)
        Me.btLater.Name = "btLater"
        Me.btLater.Size = New System.Drawing.Size(140, 40)
        Me.btLater.TabIndex = 7
        Me.btLater.Text = "Cancel"
        Me.btLater.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(38, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(459, 173)
        Me.Panel1.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(436, 144)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'btEmail
        '
        Me.btEmail.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEmail.Location = New System.Drawing.Point(38, 325)
        Me.btEmail.Name = "btEmail"
        Me.btEmail.Size = New System.Drawing.Size(218, 40)
        Me.btEmail.TabIndex = 10
        Me.btEmail.Text = "Send e-mail request" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for License Key"
        Me.btEmail.UseVisualStyleBackColor = True
        '
        'lbRISC5
        '
        Me.lbRISC5.AutoSize = True
        Me.lbRISC5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRISC5.Location = New System.Drawing.Point(35, 9)
        Me.lbRISC5.Name = "lbRISC5"
        Me.lbRISC5.Size = New System.Drawing.Size(41, 15)
        Me.lbRISC5.TabIndex = 22
        Me.lbRISC5.Text = "RISC5"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(35, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(405, 30)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Copyright (c) 1997-2012" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Contact:  Example Company " & _
            "(support@company.example)"
        '
        'EmailForLicenseKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(603, 390)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbRISC5)
        Me.Controls.Add(Me.btEmail)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btLater)
        Me.Controls.Add(Me.lbRegId)
        Me.Controls.Add(Me.tbRegId)
        Me.Name = "EmailForLicenseKey"
        Me.Text = "RISC5 Registration"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbRegId As System.Windows.Forms.TextBox
    Friend WithEvents lbRegId As System.Windows.Forms.Label
    Friend WithEvents btLater As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btEmail As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbRISC5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
