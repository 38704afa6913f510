<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btFromResource = New System.Windows.Forms.Button()
        Me.btFromFile = New System.Windows.Forms.Button()
        Me.pbFromResource = New System.Windows.Forms.PictureBox()
        Me.pbFromFile = New System.Windows.Forms.PictureBox()
        CType(Me.pbFromResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFromFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(519, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Images From Resource"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(42, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Images From File"
        '
        'btFromResource
        '
        Me.btFromResource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFromResource.Location = New System.Drawing.Point(522, 71)
        Me.btFromResource.Name = "btFromResource"
        Me.btFromResource.Size = New System.Drawing.Size(149, 23)
        Me.btFromResource.TabIndex = 9
        Me.btFromResource.Text = "From Resource"
        Me.btFromResource.UseVisualStyleBackColor = True
        '
        'btFromFile
        '
        Me.btFromFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFromFile.Location = New System.Drawing.Point(45, 71)
        Me.btFromFile.Name = "btFromFile"
        Me.btFromFile.Size = New System.Drawing.Size(149, 23)
        Me.btFromFile.TabIndex = 8
        Me.btFromFile.Text = "From File"
        Me.btFromFile.UseVisualStyleBackColor = True
        '
        'pbFromResource
        '
        Me.pbFromResource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbFromResource.Location = New System.Drawing.Point(522, 103)
        Me.pbFromResource.Name = "pbFromResource"
        Me.pbFromResource.Size = New System.Drawing.Size(447, 545)
        Me.pbFromResource.TabIndex = 7
        Me.pbFromResource.TabStop = False
        '
        'pbFromFile
        '
        Me.pbFromFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbFromFile.Location = New System.Drawing.Point(45, 100)
        Me.pbFromFile.Name = "pbFromFile"
        Me.pbFromFile.Size = New System.Drawing.Size(460, 548)
        Me.pbFromFile.TabIndex = 6
        Me.pbFromFile.TabStop = False
        Me.pbFromFile.Tag = ""
        '
        'ImageTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1010, 672)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btFromResource)
        Me.Controls.Add(Me.btFromFile)
        Me.Controls.Add(Me.pbFromResource)
        Me.Controls.Add(Me.pbFromFile)
        Me.Name = "ImageTest"
        Me.Text = "imageTest"
        CType(Me.pbFromResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFromFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btFromResource As System.Windows.Forms.Button
    Friend WithEvents btFromFile As System.Windows.Forms.Button
    Friend WithEvents pbFromResource As System.Windows.Forms.PictureBox
    Friend WithEvents pbFromFile As System.Windows.Forms.PictureBox
End Class
