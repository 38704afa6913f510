<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomElementsFound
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LBunique As System.Windows.Forms.ListBox
    Friend WithEvents rbUpdateAndContinue As System.Windows.Forms.RadioButton
    Friend WithEvents rbContinueOnly As System.Windows.Forms.RadioButton
    Friend WithEvents OKbutton As System.Windows.Forms.Button
    Friend WithEvents rbCancel2 As System.Windows.Forms.RadioButton
    Friend WithEvents Title As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomElementsFound))
        Me.LBunique = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbUpdateAndContinue = New System.Windows.Forms.RadioButton
        Me.rbContinueOnly = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.OKbutton = New System.Windows.Forms.Button
        Me.Title = New System.Windows.Forms.Label
        Me.rbCancel2 = New System.Windows.Forms.RadioButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBunique
        '
        Me.LBunique.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBunique.HorizontalScrollbar = True
        Me.LBunique.Location = New System.Drawing.Point(19, 145)
        Me.LBunique.Name = "LBunique"
        Me.LBunique.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.LBunique.Size = New System.Drawing.Size(216, 264)
        Me.LBunique.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.rbCancel2)
        Me.Panel1.Controls.Add(Me.rbUpdateAndContinue)
        Me.Panel1.Controls.Add(Me.rbContinueOnly)
        Me.Panel1.Location = New System.Drawing.Point(288, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(406, 353)
        Me.Panel1.TabIndex = 1
        '
        'rbUpdateAndContinue
        '
        Me.rbUpdateAndContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUpdateAndContinue.Location = New System.Drawing.Point(32, 96)
        Me.rbUpdateAndContinue.Name = "rbUpdateAndContinue"
        Me.rbUpdateAndContinue.Size = New System.Drawing.Size(312, 122)
        Me.rbUpdateAndContinue.TabIndex = 1
        Me.rbUpdateAndContinue.Text = resources.GetString("rbUpdateAndContinue.Text")
        '
        'rbContinueOnly
        '
        Me.rbContinueOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbContinueOnly.Location = New System.Drawing.Point(32, 23)
        Me.rbContinueOnly.Name = "rbContinueOnly"
        Me.rbContinueOnly.Size = New System.Drawing.Size(312, 67)
        Me.rbContinueOnly.TabIndex = 0
        Me.rbContinueOnly.Text = "Do  NOT update the EXCEL spreadsheet with the UNIQUE elements shown.  However, reta" & _
            "in these elements in my project and continue."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(258, 61)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "The elements listed below are UNIQUE to your   project file.  They are not found i" & _
            "n the current EXCEL database files."
        '
        'OKbutton
        '
        Me.OKbutton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKbutton.Location = New System.Drawing.Point(400, 433)
        Me.OKbutton.Name = "OKbutton"
        Me.OKbutton.Size = New System.Drawing.Size(176, 32)
        Me.OKbutton.TabIndex = 3
        Me.OKbutton.Text = "OK"
        '
        'Title
        '
        Me.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.Location = New System.Drawing.Point(16, 24)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(216, 16)
        Me.Title.TabIndex = 4
        Me.Title.Text = "EXCEL Sheet name = (set in code)"
        '
        'rbCancel2
        '
        Me.rbCancel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCancel2.Location = New System.Drawing.Point(32, 240)
        Me.rbCancel2.Name = "rbCancel2"
        Me.rbCancel2.Size = New System.Drawing.Size(312, 70)
        Me.rbCancel2.TabIndex = 3
        Me.rbCancel2.TabStop = True
        Me.rbCancel2.Text = "Cancel the loading of this project file and return to the  input screen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Creat" & _
            "ethe project file from scratch." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Recommended)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & _
            ""
        Me.rbCancel2.UseVisualStyleBackColor = True
        '
        'CustomElementsFound
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(724, 480)
        Me.Controls.Add(Me.Title)
        Me.Controls.Add(Me.OKbutton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LBunique)
        Me.Name = "CustomElementsFound"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CustomElementsFound"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
