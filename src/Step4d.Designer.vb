<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4d
    Inherits MainStepsForm
#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4d))
        Me.Label13 = New System.Windows.Forms.Label
        Me.PanelBase_old = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RangeLabel = New System.Windows.Forms.Label
        Me.InputValueLabel = New System.Windows.Forms.Label
        Me.UnitsLabel = New System.Windows.Forms.Label
        Me.NameLabel = New System.Windows.Forms.Label
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.PanelAdvancedParams = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.bAdvancedParameters = New System.Windows.Forms.Button
        Me.Title = New System.Windows.Forms.Label
        Me.PanelBase_old.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(0, 79)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(1016, 25)
        Me.Label13.TabIndex = 168
        Me.Label13.Text = "Specify Plant Uptake Data"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelBase_old
        '
        Me.PanelBase_old.AccessibleName = "PanelBaseName"
        Me.PanelBase_old.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBase_old.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBase_old.Controls.Add(Me.Panel1)
        Me.PanelBase_old.Controls.Add(Me.PanelBase)
        Me.PanelBase_old.Controls.Add(Me.Label1)
        Me.PanelBase_old.Controls.Add(Me.bAdvancedParameters)
        Me.PanelBase_old.Controls.Add(Me.Title)
        Me.PanelBase_old.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PanelBase_old.Location = New System.Drawing.Point(12, 125)
        Me.PanelBase_old.Name = "PanelBase_old"
        Me.PanelBase_old.Size = New System.Drawing.Size(981, 567)
        Me.PanelBase_old.TabIndex = 169
        '
        'Panel1
        '
        Me.Panel1.AccessibleName = "PanelBaseName"
        Me.Panel1.Controls.Add(Me.RangeLabel)
        Me.Panel1.Controls.Add(Me.InputValueLabel)
        Me.Panel1.Controls.Add(Me.UnitsLabel)
        Me.Panel1.Controls.Add(Me.NameLabel)
        Me.Panel1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Panel1.Location = New System.Drawing.Point(57, 31)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(869, 30)
        Me.Panel1.TabIndex = 182
        '
        'RangeLabel
        '
        Me.RangeLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.RangeLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RangeLabel.Location = New System.Drawing.Point(579, 8)
        Me.RangeLabel.Name = "RangeLabel"
        Me.RangeLabel.Size = New System.Drawing.Size(280, 16)
        Me.RangeLabel.TabIndex = 178
        Me.RangeLabel.Text = "Comments"
        Me.RangeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InputValueLabel
        '
        Me.InputValueLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.InputValueLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.InputValueLabel.Location = New System.Drawing.Point(459, 8)
        Me.InputValueLabel.Name = "InputValueLabel"
        Me.InputValueLabel.Size = New System.Drawing.Size(104, 16)
        Me.InputValueLabel.TabIndex = 169
        Me.InputValueLabel.Text = "Input Value"
        Me.InputValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UnitsLabel
        '
        Me.UnitsLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UnitsLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UnitsLabel.Location = New System.Drawing.Point(327, 8)
        Me.UnitsLabel.Name = "UnitsLabel"
        Me.UnitsLabel.Size = New System.Drawing.Size(90, 16)
        Me.UnitsLabel.TabIndex = 168
        Me.UnitsLabel.Text = "Units"
        Me.UnitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NameLabel
        '
        Me.NameLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.NameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NameLabel.Location = New System.Drawing.Point(22, 8)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(277, 16)
        Me.NameLabel.TabIndex = 167
        Me.NameLabel.Text = "Name"
        Me.NameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelBase
        '
        Me.PanelBase.AccessibleName = "PanelBaseName"
        Me.PanelBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBase.Controls.Add(Me.PanelAdvancedParams)
        Me.PanelBase.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PanelBase.Location = New System.Drawing.Point(34, 67)
        Me.PanelBase.Name = "PanelBase"
        Me.PanelBase.Size = New System.Drawing.Size(894, 405)
        Me.PanelBase.TabIndex = 170
        '
        'PanelAdvancedParams
        '
        Me.PanelAdvancedParams.AccessibleName = "PanelBaseName"
        Me.PanelAdvancedParams.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAdvancedParams.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PanelAdvancedParams.Location = New System.Drawing.Point(3, 160)
        Me.PanelAdvancedParams.Name = "PanelAdvancedParams"
        Me.PanelAdvancedParams.Size = New System.Drawing.Size(889, 242)
        Me.PanelAdvancedParams.TabIndex = 181
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.DarkSalmon
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(34, 475)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(894, 60)
        Me.Label1.TabIndex = 179
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bAdvancedParameters
        '
        Me.bAdvancedParameters.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.bAdvancedParameters.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bAdvancedParameters.Location = New System.Drawing.Point(696, 539)
        Me.bAdvancedParameters.Name = "bAdvancedParameters"
        Me.bAdvancedParameters.Size = New System.Drawing.Size(232, 21)
        Me.bAdvancedParameters.TabIndex = 180
        Me.bAdvancedParameters.Text = "Show/Hide Advanced Parameters "
        Me.bAdvancedParameters.UseVisualStyleBackColor = True
        '
        'Title
        '
        Me.Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Title.BackColor = System.Drawing.Color.DarkSalmon
        Me.Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Title.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Title.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Title.Location = New System.Drawing.Point(-2, 0)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(981, 28)
        Me.Title.TabIndex = 158
        Me.Title.Text = "Trapp and Matthies Plant Uptake Model"
        Me.Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Step4d
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1016, 713)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PanelBase_old)
        Me.Name = "Step4d"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.PanelBase_old, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.PanelBase_old.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PanelBase_old As System.Windows.Forms.Panel
    Friend WithEvents Title As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel As System.Windows.Forms.Label
    Friend WithEvents InputValueLabel As System.Windows.Forms.Label
    Friend WithEvents RangeLabel As System.Windows.Forms.Label
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents bAdvancedParameters As System.Windows.Forms.Button
    Friend WithEvents PanelAdvancedParams As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region
End Class
