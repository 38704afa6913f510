Partial Class CombinedEditor
    Inherits MainStepsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelBackground = New System.Windows.Forms.Panel
        Me.PanelPRJ = New System.Windows.Forms.Panel
        Me.ParameterLabelPRJ = New System.Windows.Forms.Label
        Me.InputValueLabelPRJ = New System.Windows.Forms.Label
        Me.UnitsLabelPRJ = New System.Windows.Forms.Label
        Me.ReferenceLabelPRJ = New System.Windows.Forms.Label
        Me.PanelChemEco = New System.Windows.Forms.Panel
        Me.ParameterLabelChemEco = New System.Windows.Forms.Label
        Me.InputValueLabelChemEco = New System.Windows.Forms.Label
        Me.ReferenceLabelChemEco = New System.Windows.Forms.Label
        Me.UnitsLabelChemEco = New System.Windows.Forms.Label
        Me.TitleLVLB = New System.Windows.Forms.Label
        Me.PanelSoil = New System.Windows.Forms.Panel
        Me.SourceLabelSoil = New System.Windows.Forms.Label
        Me.MaxLabelSoil = New System.Windows.Forms.Label
        Me.MinLabelSoil = New System.Windows.Forms.Label
        Me.ParameterLabelSoil = New System.Windows.Forms.Label
        Me.UnitsLabelSoil = New System.Windows.Forms.Label
        Me.DefaultLabelSoil = New System.Windows.Forms.Label
        Me.PanelMC = New System.Windows.Forms.Panel
        Me.ReferenceLabelMC = New System.Windows.Forms.Label
        Me.MaxLabelMC = New System.Windows.Forms.Label
        Me.StdDevLabelMC = New System.Windows.Forms.Label
        Me.MinLabelMC = New System.Windows.Forms.Label
        Me.ParameterLabelMC = New System.Windows.Forms.Label
        Me.DistributionLabelMC = New System.Windows.Forms.Label
        Me.MeanLabelMC = New System.Windows.Forms.Label
        Me.PanelDet = New System.Windows.Forms.Panel
        Me.ParameterLabelDet = New System.Windows.Forms.Label
        Me.InputValueLabelDet = New System.Windows.Forms.Label
        Me.ReferenceLabelDet = New System.Windows.Forms.Label
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.Note1 = New System.Windows.Forms.Label
        Me.ScrollTopRef = New System.Windows.Forms.Label
        Me.tbLinked = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TitleTop = New System.Windows.Forms.Label
        Me.LVselections = New System.Windows.Forms.ListView
        Me.SelectItem = New System.Windows.Forms.Label
        Me.AddItemButton = New System.Windows.Forms.Button
        Me.RemoveItemButton = New System.Windows.Forms.Button
        Me.RestoreButton = New System.Windows.Forms.Button
        Me.CopyEditsToDatabase = New System.Windows.Forms.Button
        Me.PrintButton = New System.Windows.Forms.Button
        Me.LBselections = New System.Windows.Forms.ListBox
        Me.PanelBackground.SuspendLayout()
        Me.PanelPRJ.SuspendLayout()
        Me.PanelChemEco.SuspendLayout()
        Me.PanelSoil.SuspendLayout()
        Me.PanelMC.SuspendLayout()
        Me.PanelDet.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelBackground.BackColor = System.Drawing.Color.LemonChiffon
        Me.PanelBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBackground.Controls.Add(Me.PanelPRJ)
        Me.PanelBackground.Controls.Add(Me.PanelChemEco)
        Me.PanelBackground.Controls.Add(Me.TitleLVLB)
        Me.PanelBackground.Controls.Add(Me.PanelSoil)
        Me.PanelBackground.Controls.Add(Me.PanelMC)
        Me.PanelBackground.Controls.Add(Me.PanelDet)
        Me.PanelBackground.Controls.Add(Me.PanelBase)
        Me.PanelBackground.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelBackground.Location = New System.Drawing.Point(296, 112)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(708, 437)
        Me.PanelBackground.TabIndex = 162
        '
        'PanelPRJ
        '
        Me.PanelPRJ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelPRJ.Controls.Add(Me.ParameterLabelPRJ)
        Me.PanelPRJ.Controls.Add(Me.InputValueLabelPRJ)
        Me.PanelPRJ.Controls.Add(Me.UnitsLabelPRJ)
        Me.PanelPRJ.Controls.Add(Me.ReferenceLabelPRJ)
        Me.PanelPRJ.Location = New System.Drawing.Point(0, 33)
        Me.PanelPRJ.Name = "PanelPRJ"
        Me.PanelPRJ.Size = New System.Drawing.Size(706, 32)
        Me.PanelPRJ.TabIndex = 170
        '
        'ParameterLabelPRJ
        '
        Me.ParameterLabelPRJ.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParameterLabelPRJ.ForeColor = System.Drawing.Color.Navy
        Me.ParameterLabelPRJ.Location = New System.Drawing.Point(9, 10)
        Me.ParameterLabelPRJ.Name = "ParameterLabelPRJ"
        Me.ParameterLabelPRJ.Size = New System.Drawing.Size(320, 14)
        Me.ParameterLabelPRJ.TabIndex = 158
        Me.ParameterLabelPRJ.Text = "Parameter"
        Me.ParameterLabelPRJ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InputValueLabelPRJ
        '
        Me.InputValueLabelPRJ.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputValueLabelPRJ.ForeColor = System.Drawing.Color.Navy
        Me.InputValueLabelPRJ.Location = New System.Drawing.Point(441, 10)
        Me.InputValueLabelPRJ.Name = "InputValueLabelPRJ"
        Me.InputValueLabelPRJ.Size = New System.Drawing.Size(75, 14)
        Me.InputValueLabelPRJ.TabIndex = 159
        Me.InputValueLabelPRJ.Text = "Value"
        Me.InputValueLabelPRJ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UnitsLabelPRJ
        '
        Me.UnitsLabelPRJ.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitsLabelPRJ.ForeColor = System.Drawing.Color.Navy
        Me.UnitsLabelPRJ.Location = New System.Drawing.Point(335, 10)
        Me.UnitsLabelPRJ.Name = "UnitsLabelPRJ"
        Me.UnitsLabelPRJ.Size = New System.Drawing.Size(100, 14)
        Me.UnitsLabelPRJ.TabIndex = 164
        Me.UnitsLabelPRJ.Text = "Units"
        Me.UnitsLabelPRJ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReferenceLabelPRJ
        '
        Me.ReferenceLabelPRJ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceLabelPRJ.BackColor = System.Drawing.Color.LemonChiffon
        Me.ReferenceLabelPRJ.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabelPRJ.ForeColor = System.Drawing.Color.Navy
        Me.ReferenceLabelPRJ.Location = New System.Drawing.Point(522, 10)
        Me.ReferenceLabelPRJ.Name = "ReferenceLabelPRJ"
        Me.ReferenceLabelPRJ.Size = New System.Drawing.Size(175, 14)
        Me.ReferenceLabelPRJ.TabIndex = 165
        Me.ReferenceLabelPRJ.Text = "Reference"
        Me.ReferenceLabelPRJ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelChemEco
        '
        Me.PanelChemEco.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelChemEco.Controls.Add(Me.ParameterLabelChemEco)
        Me.PanelChemEco.Controls.Add(Me.InputValueLabelChemEco)
        Me.PanelChemEco.Controls.Add(Me.ReferenceLabelChemEco)
        Me.PanelChemEco.Controls.Add(Me.UnitsLabelChemEco)
        Me.PanelChemEco.Location = New System.Drawing.Point(0, 30)
        Me.PanelChemEco.Name = "PanelChemEco"
        Me.PanelChemEco.Size = New System.Drawing.Size(708, 28)
        Me.PanelChemEco.TabIndex = 171
        '
        'ParameterLabelChemEco
        '
        Me.ParameterLabelChemEco.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParameterLabelChemEco.ForeColor = System.Drawing.Color.Navy
        Me.ParameterLabelChemEco.Location = New System.Drawing.Point(9, 8)
        Me.ParameterLabelChemEco.Name = "ParameterLabelChemEco"
        Me.ParameterLabelChemEco.Size = New System.Drawing.Size(300, 15)
        Me.ParameterLabelChemEco.TabIndex = 166
        Me.ParameterLabelChemEco.Text = "Parameter"
        Me.ParameterLabelChemEco.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InputValueLabelChemEco
        '
        Me.InputValueLabelChemEco.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputValueLabelChemEco.ForeColor = System.Drawing.Color.Navy
        Me.InputValueLabelChemEco.Location = New System.Drawing.Point(425, 8)
        Me.InputValueLabelChemEco.Name = "InputValueLabelChemEco"
        Me.InputValueLabelChemEco.Size = New System.Drawing.Size(94, 15)
        Me.InputValueLabelChemEco.TabIndex = 167
        Me.InputValueLabelChemEco.Text = "Value"
        Me.InputValueLabelChemEco.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ReferenceLabelChemEco
        '
        Me.ReferenceLabelChemEco.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceLabelChemEco.BackColor = System.Drawing.Color.LemonChiffon
        Me.ReferenceLabelChemEco.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabelChemEco.ForeColor = System.Drawing.Color.Navy
        Me.ReferenceLabelChemEco.Location = New System.Drawing.Point(527, 8)
        Me.ReferenceLabelChemEco.Name = "ReferenceLabelChemEco"
        Me.ReferenceLabelChemEco.Size = New System.Drawing.Size(168, 15)
        Me.ReferenceLabelChemEco.TabIndex = 169
        Me.ReferenceLabelChemEco.Text = "Reference"
        Me.ReferenceLabelChemEco.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UnitsLabelChemEco
        '
        Me.UnitsLabelChemEco.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitsLabelChemEco.ForeColor = System.Drawing.Color.Navy
        Me.UnitsLabelChemEco.Location = New System.Drawing.Point(317, 8)
        Me.UnitsLabelChemEco.Name = "UnitsLabelChemEco"
        Me.UnitsLabelChemEco.Size = New System.Drawing.Size(100, 15)
        Me.UnitsLabelChemEco.TabIndex = 168
        Me.UnitsLabelChemEco.Text = "Units"
        Me.UnitsLabelChemEco.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TitleLVLB
        '
        Me.TitleLVLB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleLVLB.BackColor = System.Drawing.Color.LemonChiffon
        Me.TitleLVLB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TitleLVLB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLVLB.ForeColor = System.Drawing.Color.Navy
        Me.TitleLVLB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TitleLVLB.Location = New System.Drawing.Point(28, -1)
        Me.TitleLVLB.Name = "TitleLVLB"
        Me.TitleLVLB.Size = New System.Drawing.Size(663, 24)
        Me.TitleLVLB.TabIndex = 165
        Me.TitleLVLB.Text = "Title (Code Mod)"
        Me.TitleLVLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelSoil
        '
        Me.PanelSoil.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelSoil.Controls.Add(Me.SourceLabelSoil)
        Me.PanelSoil.Controls.Add(Me.MaxLabelSoil)
        Me.PanelSoil.Controls.Add(Me.MinLabelSoil)
        Me.PanelSoil.Controls.Add(Me.ParameterLabelSoil)
        Me.PanelSoil.Controls.Add(Me.UnitsLabelSoil)
        Me.PanelSoil.Controls.Add(Me.DefaultLabelSoil)
        Me.PanelSoil.Location = New System.Drawing.Point(-2, 197)
        Me.PanelSoil.Name = "PanelSoil"
        Me.PanelSoil.Size = New System.Drawing.Size(708, 35)
        Me.PanelSoil.TabIndex = 174
        '
        'SourceLabelSoil
        '
        Me.SourceLabelSoil.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceLabelSoil.BackColor = System.Drawing.Color.LemonChiffon
        Me.SourceLabelSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SourceLabelSoil.ForeColor = System.Drawing.Color.Navy
        Me.SourceLabelSoil.Location = New System.Drawing.Point(539, 11)
        Me.SourceLabelSoil.Name = "SourceLabelSoil"
        Me.SourceLabelSoil.Size = New System.Drawing.Size(166, 15)
        Me.SourceLabelSoil.TabIndex = 175
        Me.SourceLabelSoil.Text = "Reference"
        Me.SourceLabelSoil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MaxLabelSoil
        '
        Me.MaxLabelSoil.BackColor = System.Drawing.Color.LemonChiffon
        Me.MaxLabelSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxLabelSoil.ForeColor = System.Drawing.Color.Navy
        Me.MaxLabelSoil.Location = New System.Drawing.Point(474, 11)
        Me.MaxLabelSoil.Name = "MaxLabelSoil"
        Me.MaxLabelSoil.Size = New System.Drawing.Size(55, 15)
        Me.MaxLabelSoil.TabIndex = 174
        Me.MaxLabelSoil.Text = "Max"
        Me.MaxLabelSoil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MinLabelSoil
        '
        Me.MinLabelSoil.BackColor = System.Drawing.Color.LemonChiffon
        Me.MinLabelSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinLabelSoil.ForeColor = System.Drawing.Color.Navy
        Me.MinLabelSoil.Location = New System.Drawing.Point(409, 11)
        Me.MinLabelSoil.Name = "MinLabelSoil"
        Me.MinLabelSoil.Size = New System.Drawing.Size(55, 15)
        Me.MinLabelSoil.TabIndex = 173
        Me.MinLabelSoil.Text = "Min"
        Me.MinLabelSoil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ParameterLabelSoil
        '
        Me.ParameterLabelSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParameterLabelSoil.ForeColor = System.Drawing.Color.Navy
        Me.ParameterLabelSoil.Location = New System.Drawing.Point(12, 11)
        Me.ParameterLabelSoil.Name = "ParameterLabelSoil"
        Me.ParameterLabelSoil.Size = New System.Drawing.Size(251, 15)
        Me.ParameterLabelSoil.TabIndex = 170
        Me.ParameterLabelSoil.Text = "Exposure Parameters"
        Me.ParameterLabelSoil.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UnitsLabelSoil
        '
        Me.UnitsLabelSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitsLabelSoil.ForeColor = System.Drawing.Color.Navy
        Me.UnitsLabelSoil.Location = New System.Drawing.Point(260, 11)
        Me.UnitsLabelSoil.Name = "UnitsLabelSoil"
        Me.UnitsLabelSoil.Size = New System.Drawing.Size(74, 15)
        Me.UnitsLabelSoil.TabIndex = 171
        Me.UnitsLabelSoil.Text = "Units"
        Me.UnitsLabelSoil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DefaultLabelSoil
        '
        Me.DefaultLabelSoil.BackColor = System.Drawing.Color.LemonChiffon
        Me.DefaultLabelSoil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultLabelSoil.ForeColor = System.Drawing.Color.Navy
        Me.DefaultLabelSoil.Location = New System.Drawing.Point(344, 11)
        Me.DefaultLabelSoil.Name = "DefaultLabelSoil"
        Me.DefaultLabelSoil.Size = New System.Drawing.Size(55, 15)
        Me.DefaultLabelSoil.TabIndex = 172
        Me.DefaultLabelSoil.Text = "Default"
        Me.DefaultLabelSoil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelMC
        '
        Me.PanelMC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMC.Controls.Add(Me.ReferenceLabelMC)
        Me.PanelMC.Controls.Add(Me.MaxLabelMC)
        Me.PanelMC.Controls.Add(Me.StdDevLabelMC)
        Me.PanelMC.Controls.Add(Me.MinLabelMC)
        Me.PanelMC.Controls.Add(Me.ParameterLabelMC)
        Me.PanelMC.Controls.Add(Me.DistributionLabelMC)
        Me.PanelMC.Controls.Add(Me.MeanLabelMC)
        Me.PanelMC.Location = New System.Drawing.Point(-2, 154)
        Me.PanelMC.Name = "PanelMC"
        Me.PanelMC.Size = New System.Drawing.Size(708, 35)
        Me.PanelMC.TabIndex = 173
        '
        'ReferenceLabelMC
        '
        Me.ReferenceLabelMC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceLabelMC.BackColor = System.Drawing.Color.LemonChiffon
        Me.ReferenceLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.ReferenceLabelMC.Location = New System.Drawing.Point(654, 11)
        Me.ReferenceLabelMC.Name = "ReferenceLabelMC"
        Me.ReferenceLabelMC.Size = New System.Drawing.Size(30, 16)
        Me.ReferenceLabelMC.TabIndex = 176
        Me.ReferenceLabelMC.Text = "Reference"
        Me.ReferenceLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaxLabelMC
        '
        Me.MaxLabelMC.BackColor = System.Drawing.Color.LemonChiffon
        Me.MaxLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.MaxLabelMC.Location = New System.Drawing.Point(588, 11)
        Me.MaxLabelMC.Name = "MaxLabelMC"
        Me.MaxLabelMC.Size = New System.Drawing.Size(58, 16)
        Me.MaxLabelMC.TabIndex = 175
        Me.MaxLabelMC.Text = "Max"
        Me.MaxLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StdDevLabelMC
        '
        Me.StdDevLabelMC.BackColor = System.Drawing.Color.LemonChiffon
        Me.StdDevLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StdDevLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.StdDevLabelMC.Location = New System.Drawing.Point(462, 11)
        Me.StdDevLabelMC.Name = "StdDevLabelMC"
        Me.StdDevLabelMC.Size = New System.Drawing.Size(55, 16)
        Me.StdDevLabelMC.TabIndex = 174
        Me.StdDevLabelMC.Text = "Std Dev"
        Me.StdDevLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MinLabelMC
        '
        Me.MinLabelMC.BackColor = System.Drawing.Color.LemonChiffon
        Me.MinLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.MinLabelMC.Location = New System.Drawing.Point(525, 11)
        Me.MinLabelMC.Name = "MinLabelMC"
        Me.MinLabelMC.Size = New System.Drawing.Size(55, 16)
        Me.MinLabelMC.TabIndex = 173
        Me.MinLabelMC.Text = "Min"
        Me.MinLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ParameterLabelMC
        '
        Me.ParameterLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParameterLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.ParameterLabelMC.Location = New System.Drawing.Point(7, 11)
        Me.ParameterLabelMC.Name = "ParameterLabelMC"
        Me.ParameterLabelMC.Size = New System.Drawing.Size(303, 16)
        Me.ParameterLabelMC.TabIndex = 170
        Me.ParameterLabelMC.Text = "Exposure Parameters"
        Me.ParameterLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DistributionLabelMC
        '
        Me.DistributionLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DistributionLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.DistributionLabelMC.Location = New System.Drawing.Point(306, 11)
        Me.DistributionLabelMC.Name = "DistributionLabelMC"
        Me.DistributionLabelMC.Size = New System.Drawing.Size(85, 16)
        Me.DistributionLabelMC.TabIndex = 171
        Me.DistributionLabelMC.Text = "Distribution"
        Me.DistributionLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MeanLabelMC
        '
        Me.MeanLabelMC.BackColor = System.Drawing.Color.LemonChiffon
        Me.MeanLabelMC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MeanLabelMC.ForeColor = System.Drawing.Color.Navy
        Me.MeanLabelMC.Location = New System.Drawing.Point(399, 11)
        Me.MeanLabelMC.Name = "MeanLabelMC"
        Me.MeanLabelMC.Size = New System.Drawing.Size(55, 16)
        Me.MeanLabelMC.TabIndex = 172
        Me.MeanLabelMC.Text = "Mean"
        Me.MeanLabelMC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelDet
        '
        Me.PanelDet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDet.Controls.Add(Me.ParameterLabelDet)
        Me.PanelDet.Controls.Add(Me.InputValueLabelDet)
        Me.PanelDet.Controls.Add(Me.ReferenceLabelDet)
        Me.PanelDet.Location = New System.Drawing.Point(0, 108)
        Me.PanelDet.Name = "PanelDet"
        Me.PanelDet.Size = New System.Drawing.Size(708, 35)
        Me.PanelDet.TabIndex = 172
        '
        'ParameterLabelDet
        '
        Me.ParameterLabelDet.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParameterLabelDet.ForeColor = System.Drawing.Color.Navy
        Me.ParameterLabelDet.Location = New System.Drawing.Point(8, 11)
        Me.ParameterLabelDet.Name = "ParameterLabelDet"
        Me.ParameterLabelDet.Size = New System.Drawing.Size(390, 16)
        Me.ParameterLabelDet.TabIndex = 166
        Me.ParameterLabelDet.Text = "Exposure Parameters"
        Me.ParameterLabelDet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InputValueLabelDet
        '
        Me.InputValueLabelDet.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputValueLabelDet.ForeColor = System.Drawing.Color.Navy
        Me.InputValueLabelDet.Location = New System.Drawing.Point(408, 11)
        Me.InputValueLabelDet.Name = "InputValueLabelDet"
        Me.InputValueLabelDet.Size = New System.Drawing.Size(84, 16)
        Me.InputValueLabelDet.TabIndex = 167
        Me.InputValueLabelDet.Text = "Value"
        Me.InputValueLabelDet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ReferenceLabelDet
        '
        Me.ReferenceLabelDet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceLabelDet.BackColor = System.Drawing.Color.LemonChiffon
        Me.ReferenceLabelDet.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabelDet.ForeColor = System.Drawing.Color.Navy
        Me.ReferenceLabelDet.Location = New System.Drawing.Point(502, 11)
        Me.ReferenceLabelDet.Name = "ReferenceLabelDet"
        Me.ReferenceLabelDet.Size = New System.Drawing.Size(195, 16)
        Me.ReferenceLabelDet.TabIndex = 169
        Me.ReferenceLabelDet.Text = "Reference"
        Me.ReferenceLabelDet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelBase
        '
        Me.PanelBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelBase.AutoScroll = True
        Me.PanelBase.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.PanelBase.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBase.Controls.Add(Me.Note1)
        Me.PanelBase.Controls.Add(Me.ScrollTopRef)
        Me.PanelBase.Location = New System.Drawing.Point(-2, 71)
        Me.PanelBase.Name = "PanelBase"
        Me.PanelBase.Size = New System.Drawing.Size(705, 365)
        Me.PanelBase.TabIndex = 178
        '
        'Note1
        '
        Me.Note1.AutoSize = True
        Me.Note1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note1.ForeColor = System.Drawing.Color.Navy
        Me.Note1.Location = New System.Drawing.Point(25, 3)
        Me.Note1.Name = "Note1"
        Me.Note1.Size = New System.Drawing.Size(426, 30)
        Me.Note1.TabIndex = 167
        Me.Note1.Text = "Note: A single panel above is selected and VERTICALLY positioned in code." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          Set the HORIZONTAL position" & _
            " only in the Designer"
        Me.Note1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ScrollTopRef
        '
        Me.ScrollTopRef.Location = New System.Drawing.Point(10, 9)
        Me.ScrollTopRef.Name = "ScrollTopRef"
        Me.ScrollTopRef.Size = New System.Drawing.Size(1, 1)
        Me.ScrollTopRef.TabIndex = 0
        Me.ScrollTopRef.Visible = False
        '
        'tbLinked
        '
        Me.tbLinked.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.tbLinked.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLinked.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLinked.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbLinked.Location = New System.Drawing.Point(298, 597)
        Me.tbLinked.Margin = New System.Windows.Forms.Padding(0)
        Me.tbLinked.Multiline = True
        Me.tbLinked.Name = "tbLinked"
        Me.tbLinked.Size = New System.Drawing.Size(706, 91)
        Me.tbLinked.TabIndex = 164
        Me.tbLinked.Text = "tbLinked"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(298, 562)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(706, 32)
        Me.Label1.TabIndex = 166
        Me.Label1.Text = "Text editor for reference data:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TitleTop
        '
        Me.TitleTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleTop.BackColor = System.Drawing.Color.White
        Me.TitleTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TitleTop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TitleTop.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleTop.ForeColor = System.Drawing.Color.Navy
        Me.TitleTop.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TitleTop.Location = New System.Drawing.Point(0, 75)
        Me.TitleTop.Name = "TitleTop"
        Me.TitleTop.Size = New System.Drawing.Size(1021, 32)
        Me.TitleTop.TabIndex = 167
        Me.TitleTop.Text = "Chemical Properties Editor for Project-Specific Data Only(Code Mod)"
        Me.TitleTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LVselections
        '
        Me.LVselections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LVselections.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVselections.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LVselections.FullRowSelect = True
        Me.LVselections.Location = New System.Drawing.Point(12, 144)
        Me.LVselections.MultiSelect = False
        Me.LVselections.Name = "LVselections"
        Me.LVselections.Size = New System.Drawing.Size(265, 309)
        Me.LVselections.TabIndex = 168
        Me.LVselections.UseCompatibleStateImageBehavior = False
        Me.LVselections.View = System.Windows.Forms.View.Details
        '
        'SelectItem
        '
        Me.SelectItem.BackColor = System.Drawing.Color.LemonChiffon
        Me.SelectItem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SelectItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelectItem.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectItem.ForeColor = System.Drawing.Color.Navy
        Me.SelectItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SelectItem.Location = New System.Drawing.Point(11, 112)
        Me.SelectItem.Name = "SelectItem"
        Me.SelectItem.Size = New System.Drawing.Size(266, 32)
        Me.SelectItem.TabIndex = 170
        Me.SelectItem.Text = "Select Chemical to Edit:(Code Mod)"
        Me.SelectItem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AddItemButton
        '
        Me.AddItemButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddItemButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddItemButton.Location = New System.Drawing.Point(15, 562)
        Me.AddItemButton.Name = "AddItemButton"
        Me.AddItemButton.Size = New System.Drawing.Size(264, 32)
        Me.AddItemButton.TabIndex = 175
        Me.AddItemButton.Text = "Add one new item (Code Mod)"
        '
        'RemoveItemButton
        '
        Me.RemoveItemButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RemoveItemButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveItemButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RemoveItemButton.Location = New System.Drawing.Point(15, 615)
        Me.RemoveItemButton.Name = "RemoveItemButton"
        Me.RemoveItemButton.Size = New System.Drawing.Size(264, 32)
        Me.RemoveItemButton.TabIndex = 174
        Me.RemoveItemButton.Text = "Remove selected item  (Code mod)"
        '
        'RestoreButton
        '
        Me.RestoreButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RestoreButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RestoreButton.Location = New System.Drawing.Point(12, 509)
        Me.RestoreButton.Name = "RestoreButton"
        Me.RestoreButton.Size = New System.Drawing.Size(264, 32)
        Me.RestoreButton.TabIndex = 173
        Me.RestoreButton.Text = "Restore  (Code Mod)"
        '
        'CopyEditsToDatabase
        '
        Me.CopyEditsToDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CopyEditsToDatabase.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CopyEditsToDatabase.Location = New System.Drawing.Point(15, 669)
        Me.CopyEditsToDatabase.Name = "CopyEditsToDatabase"
        Me.CopyEditsToDatabase.Size = New System.Drawing.Size(264, 32)
        Me.CopyEditsToDatabase.TabIndex = 172
        Me.CopyEditsToDatabase.Text = "Make edits permanent"
        Me.CopyEditsToDatabase.Visible = False
        '
        'PrintButton
        '
        Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PrintButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(12, 461)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(264, 32)
        Me.PrintButton.TabIndex = 176
        Me.PrintButton.Text = "Make Table  (Code Mod)"
        '
        'LBselections
        '
        Me.LBselections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBselections.FormattingEnabled = True
        Me.LBselections.ItemHeight = 16
        Me.LBselections.Location = New System.Drawing.Point(12, 145)
        Me.LBselections.Name = "LBselections"
        Me.LBselections.Size = New System.Drawing.Size(265, 308)
        Me.LBselections.TabIndex = 177
        '
        'CombinedEditor
        '
        Me.ClientSize = New System.Drawing.Size(1016, 713)
        Me.Controls.Add(Me.PanelBackground)
        Me.Controls.Add(Me.AddItemButton)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.RestoreButton)
        Me.Controls.Add(Me.CopyEditsToDatabase)
        Me.Controls.Add(Me.RemoveItemButton)
        Me.Controls.Add(Me.SelectItem)
        Me.Controls.Add(Me.TitleTop)
        Me.Controls.Add(Me.tbLinked)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LVselections)
        Me.Controls.Add(Me.LBselections)
        Me.Name = "CombinedEditor"
        Me.Controls.SetChildIndex(Me.LBselections, 0)
        Me.Controls.SetChildIndex(Me.LVselections, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.tbLinked, 0)
        Me.Controls.SetChildIndex(Me.TitleTop, 0)
        Me.Controls.SetChildIndex(Me.SelectItem, 0)
        Me.Controls.SetChildIndex(Me.RemoveItemButton, 0)
        Me.Controls.SetChildIndex(Me.CopyEditsToDatabase, 0)
        Me.Controls.SetChildIndex(Me.RestoreButton, 0)
        Me.Controls.SetChildIndex(Me.PrintButton, 0)
        Me.Controls.SetChildIndex(Me.AddItemButton, 0)
        Me.Controls.SetChildIndex(Me.PanelBackground, 0)
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelPRJ.ResumeLayout(False)
        Me.PanelChemEco.ResumeLayout(False)
        Me.PanelSoil.ResumeLayout(False)
        Me.PanelMC.ResumeLayout(False)
        Me.PanelDet.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.PanelBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
