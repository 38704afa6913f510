<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddNewSelectionToDB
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
        Me.LabelName = New System.Windows.Forms.Label
        Me.NewSelectionName = New System.Windows.Forms.TextBox
        Me.LabelCASnumber = New System.Windows.Forms.Label
        Me.NewCASnumber = New System.Windows.Forms.TextBox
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
        Me.LabelTitle.Size = New System.Drawing.Size(434, 35)
        Me.LabelTitle.TabIndex = 10
        Me.LabelTitle.Text = "Add new item to database"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelName
        '
        Me.LabelName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelName.Location = New System.Drawing.Point(20, 54)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(110, 20)
        Me.LabelName.TabIndex = 11
        Me.LabelName.Text = "Name:"
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NewSelectionName
        '
        Me.NewSelectionName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewSelectionName.Location = New System.Drawing.Point(136, 52)
        Me.NewSelectionName.Name = "NewSelectionName"
        Me.NewSelectionName.Size = New System.Drawing.Size(276, 22)
        Me.NewSelectionName.TabIndex = 0
        '
        'LabelCASnumber
        '
        Me.LabelCASnumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCASnumber.Location = New System.Drawing.Point(20, 88)
        Me.LabelCASnumber.Name = "LabelCASnumber"
        Me.LabelCASnumber.Size = New System.Drawing.Size(110, 20)
        Me.LabelCASnumber.TabIndex = 12
        Me.LabelCASnumber.Text = "CAS number:"
        Me.LabelCASnumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NewCASnumber
        '
        Me.NewCASnumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewCASnumber.Location = New System.Drawing.Point(136, 86)
        Me.NewCASnumber.Name = "NewCASnumber"
        Me.NewCASnumber.Size = New System.Drawing.Size(160, 22)
        Me.NewCASnumber.TabIndex = 1
        '
        'btOK
        '
        Me.btOK.Enabled = False
        Me.btOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(104, 128)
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
        Me.btCancel.Location = New System.Drawing.Point(227, 128)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(103, 28)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'AddNewSelectionToDB
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(434, 176)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.NewCASnumber)
        Me.Controls.Add(Me.LabelCASnumber)
        Me.Controls.Add(Me.NewSelectionName)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.LabelTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddNewSelectionToDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RISC5:  Add New Item to Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents NewSelectionName As System.Windows.Forms.TextBox
    Friend WithEvents LabelCASnumber As System.Windows.Forms.Label
    Friend WithEvents NewCASnumber As System.Windows.Forms.TextBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
