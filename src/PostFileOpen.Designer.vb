<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PostFileOpen
    Inherits RISC5.MainStepsForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.OKbutton = New System.Windows.Forms.Button
        Me.rbStep4bEco = New System.Windows.Forms.RadioButton
        Me.rbStep4bHumMC = New System.Windows.Forms.RadioButton
        Me.rbStep4bHumDet = New System.Windows.Forms.RadioButton
        Me.rbStep1 = New System.Windows.Forms.RadioButton
        Me.rbLater = New System.Windows.Forms.RadioButton
        Me.rbShowMe = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.rbLater)
        Me.Panel1.Controls.Add(Me.rbShowMe)
        Me.Panel1.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Panel1.Location = New System.Drawing.Point(208, 191)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 463)
        Me.Panel1.TabIndex = 69
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(-2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(600, 35)
        Me.Label2.TabIndex = 71
        Me.Label2.Text = "Do you want to compare this project file with the RISC default values?"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Button1.Location = New System.Drawing.Point(221, 416)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(164, 28)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Finished"
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.OKbutton)
        Me.Panel2.Controls.Add(Me.rbStep4bEco)
        Me.Panel2.Controls.Add(Me.rbStep4bHumMC)
        Me.Panel2.Controls.Add(Me.rbStep4bHumDet)
        Me.Panel2.Controls.Add(Me.rbStep1)
        Me.Panel2.Location = New System.Drawing.Point(85, 106)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(451, 239)
        Me.Panel2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(-1, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(451, 35)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "Select data group to view differences"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OKbutton
        '
        Me.OKbutton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.OKbutton.Location = New System.Drawing.Point(135, 187)
        Me.OKbutton.Name = "OKbutton"
        Me.OKbutton.Size = New System.Drawing.Size(164, 28)
        Me.OKbutton.TabIndex = 10
        Me.OKbutton.Text = "View Differences"
        '
        'rbStep4bEco
        '
        Me.rbStep4bEco.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbStep4bEco.Location = New System.Drawing.Point(40, 125)
        Me.rbStep4bEco.Name = "rbStep4bEco"
        Me.rbStep4bEco.Size = New System.Drawing.Size(358, 20)
        Me.rbStep4bEco.TabIndex = 9
        Me.rbStep4bEco.Text = "Ecological Receptors (Step 4b)"
        '
        'rbStep4bHumMC
        '
        Me.rbStep4bHumMC.Enabled = False
        Me.rbStep4bHumMC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbStep4bHumMC.Location = New System.Drawing.Point(40, 99)
        Me.rbStep4bHumMC.Name = "rbStep4bHumMC"
        Me.rbStep4bHumMC.Size = New System.Drawing.Size(358, 20)
        Me.rbStep4bHumMC.TabIndex = 8
        Me.rbStep4bHumMC.Text = "Step 4b Human Monte Carlo"
        '
        'rbStep4bHumDet
        '
        Me.rbStep4bHumDet.Enabled = False
        Me.rbStep4bHumDet.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbStep4bHumDet.Location = New System.Drawing.Point(40, 73)
        Me.rbStep4bHumDet.Name = "rbStep4bHumDet"
        Me.rbStep4bHumDet.Size = New System.Drawing.Size(358, 20)
        Me.rbStep4bHumDet.TabIndex = 7
        Me.rbStep4bHumDet.Text = "Step 4b Human Deterministic"
        '
        'rbStep1
        '
        Me.rbStep1.Checked = True
        Me.rbStep1.Enabled = False
        Me.rbStep1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbStep1.Location = New System.Drawing.Point(40, 47)
        Me.rbStep1.Name = "rbStep1"
        Me.rbStep1.Size = New System.Drawing.Size(358, 20)
        Me.rbStep1.TabIndex = 6
        Me.rbStep1.TabStop = True
        Me.rbStep1.Text = "Chemicals (Step 1)"
        '
        'rbLater
        '
        Me.rbLater.Checked = True
        Me.rbLater.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.rbLater.Location = New System.Drawing.Point(312, 71)
        Me.rbLater.Name = "rbLater"
        Me.rbLater.Size = New System.Drawing.Size(73, 20)
        Me.rbLater.TabIndex = 1
        Me.rbLater.TabStop = True
        Me.rbLater.Text = "No"
        '
        'rbShowMe
        '
        Me.rbShowMe.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.rbShowMe.Location = New System.Drawing.Point(179, 71)
        Me.rbShowMe.Name = "rbShowMe"
        Me.rbShowMe.Size = New System.Drawing.Size(117, 20)
        Me.rbShowMe.TabIndex = 0
        Me.rbShowMe.Text = "Yes"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(0, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1016, 32)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "View Differences Between RISC Default and Project (.prj) File Data"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PostFileOpen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        ' OnLoad is overridden without calling Form.OnLoad, which is where Windows scales the form;
        ' Mono scales before OnLoad, enlarging it past the Finished button, unless this is None.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1016, 741)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Name = "PostFileOpen"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rbStep1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbLater As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowMe As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbStep4bEco As System.Windows.Forms.RadioButton
    Friend WithEvents OKbutton As System.Windows.Forms.Button
    Friend WithEvents rbStep4bHumMC As System.Windows.Forms.RadioButton
    Friend WithEvents rbStep4bHumDet As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
