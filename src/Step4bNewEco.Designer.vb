Partial Class Step4bNewEco
    Inherits MainStepsForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents RestoreButton As System.Windows.Forms.Button
    Friend WithEvents Title As System.Windows.Forms.Label
    Friend WithEvents PanelBackground As System.Windows.Forms.Panel
    Friend WithEvents CurrentDatabaseText As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LVselections As System.Windows.Forms.ListView
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbLinked As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LabelUptake As System.Windows.Forms.Label
    Friend WithEvents LabelOther As System.Windows.Forms.Label
    Friend WithEvents tbAviRef2 As System.Windows.Forms.TextBox
    Friend WithEvents tbAviRef1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbMamRef2 As System.Windows.Forms.TextBox
    Friend WithEvents tbMamRef1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LabelAvian As System.Windows.Forms.Label
    Friend WithEvents LabelMammalian As System.Windows.Forms.Label
    Friend WithEvents ScrollTopRef As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel As System.Windows.Forms.Label
    Friend WithEvents InputValueLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabel As System.Windows.Forms.Label
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tbFishRef As System.Windows.Forms.TextBox
    Friend WithEvents tbBenthicRef As System.Windows.Forms.TextBox
    Friend WithEvents tbWormRef As System.Windows.Forms.TextBox
    Friend WithEvents tbSMref As System.Windows.Forms.TextBox
    Friend WithEvents tbPlantRef As System.Windows.Forms.TextBox
    Friend WithEvents LabelMammNOAL As System.Windows.Forms.Label
    Friend WithEvents ntbMamVal2 As numberTextBox.numberTextBox
    Friend WithEvents ntbAviVal1 As numberTextBox.numberTextBox
    Friend WithEvents ntbAviVal2 As numberTextBox.numberTextBox
    Friend WithEvents ntbSMval As numberTextBox.numberTextBox
    Friend WithEvents ntbWormVal As numberTextBox.numberTextBox
    Friend WithEvents ntbBenthicVal As numberTextBox.numberTextBox
    Friend WithEvents ntbFishVal As numberTextBox.numberTextBox
    Friend WithEvents ntbPlantVal As numberTextBox.numberTextBox
    Friend WithEvents ntbMamVal1 As numberTextBox.numberTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RestoreButton = New System.Windows.Forms.Button
        Me.Title = New System.Windows.Forms.Label
        Me.PanelBackground = New System.Windows.Forms.Panel
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.ntbPlantVal = New numberTextBox.numberTextBox
        Me.ntbFishVal = New numberTextBox.numberTextBox
        Me.ntbBenthicVal = New numberTextBox.numberTextBox
        Me.ntbWormVal = New numberTextBox.numberTextBox
        Me.ntbSMval = New numberTextBox.numberTextBox
        Me.ntbAviVal2 = New numberTextBox.numberTextBox
        Me.ntbAviVal1 = New numberTextBox.numberTextBox
        Me.ntbMamVal2 = New numberTextBox.numberTextBox
        Me.ntbMamVal1 = New numberTextBox.numberTextBox
        Me.tbPlantRef = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.tbFishRef = New System.Windows.Forms.TextBox
        Me.tbBenthicRef = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.tbWormRef = New System.Windows.Forms.TextBox
        Me.tbSMref = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.LabelUptake = New System.Windows.Forms.Label
        Me.LabelOther = New System.Windows.Forms.Label
        Me.tbAviRef2 = New System.Windows.Forms.TextBox
        Me.tbAviRef1 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.tbMamRef2 = New System.Windows.Forms.TextBox
        Me.tbMamRef1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LabelMammNOAL = New System.Windows.Forms.Label
        Me.LabelAvian = New System.Windows.Forms.Label
        Me.LabelMammalian = New System.Windows.Forms.Label
        Me.ScrollTopRef = New System.Windows.Forms.Label
        Me.UnitsLabel = New System.Windows.Forms.Label
        Me.InputValueLabel = New System.Windows.Forms.Label
        Me.ReferenceLabel = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbLinked = New System.Windows.Forms.TextBox
        Me.CurrentDatabaseText = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LVselections = New System.Windows.Forms.ListView
        Me.PanelBackground.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'RestoreButton
        '
        Me.RestoreButton.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.RestoreButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RestoreButton.Location = New System.Drawing.Point(24, 490)
        Me.RestoreButton.Name = "RestoreButton"
        Me.RestoreButton.Size = New System.Drawing.Size(269, 35)
        Me.RestoreButton.TabIndex = 160
        Me.RestoreButton.Text = "Restore defaults from database"
        '
        'Title
        '
        Me.Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Title.BackColor = System.Drawing.Color.DarkSalmon
        Me.Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Title.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Title.Location = New System.Drawing.Point(313, 159)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(685, 28)
        Me.Title.TabIndex = 154
        Me.Title.Text = "Benzo(a)pyrene"
        Me.Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelBackground
        '
        Me.PanelBackground.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelBackground.Controls.Add(Me.PanelBase)
        Me.PanelBackground.Location = New System.Drawing.Point(312, 190)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(685, 487)
        Me.PanelBackground.TabIndex = 162
        '
        'PanelBase
        '
        Me.PanelBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBase.AutoScroll = True
        Me.PanelBase.Controls.Add(Me.ntbPlantVal)
        Me.PanelBase.Controls.Add(Me.ntbFishVal)
        Me.PanelBase.Controls.Add(Me.ntbBenthicVal)
        Me.PanelBase.Controls.Add(Me.ntbWormVal)
        Me.PanelBase.Controls.Add(Me.ntbSMval)
        Me.PanelBase.Controls.Add(Me.ntbAviVal2)
        Me.PanelBase.Controls.Add(Me.ntbAviVal1)
        Me.PanelBase.Controls.Add(Me.ntbMamVal2)
        Me.PanelBase.Controls.Add(Me.ntbMamVal1)
        Me.PanelBase.Controls.Add(Me.tbPlantRef)
        Me.PanelBase.Controls.Add(Me.Label19)
        Me.PanelBase.Controls.Add(Me.Label20)
        Me.PanelBase.Controls.Add(Me.tbFishRef)
        Me.PanelBase.Controls.Add(Me.tbBenthicRef)
        Me.PanelBase.Controls.Add(Me.Label15)
        Me.PanelBase.Controls.Add(Me.Label16)
        Me.PanelBase.Controls.Add(Me.Label17)
        Me.PanelBase.Controls.Add(Me.Label18)
        Me.PanelBase.Controls.Add(Me.tbWormRef)
        Me.PanelBase.Controls.Add(Me.tbSMref)
        Me.PanelBase.Controls.Add(Me.Label1)
        Me.PanelBase.Controls.Add(Me.Label2)
        Me.PanelBase.Controls.Add(Me.Label13)
        Me.PanelBase.Controls.Add(Me.Label14)
        Me.PanelBase.Controls.Add(Me.LabelUptake)
        Me.PanelBase.Controls.Add(Me.LabelOther)
        Me.PanelBase.Controls.Add(Me.tbAviRef2)
        Me.PanelBase.Controls.Add(Me.tbAviRef1)
        Me.PanelBase.Controls.Add(Me.Label7)
        Me.PanelBase.Controls.Add(Me.Label8)
        Me.PanelBase.Controls.Add(Me.Label9)
        Me.PanelBase.Controls.Add(Me.Label10)
        Me.PanelBase.Controls.Add(Me.tbMamRef2)
        Me.PanelBase.Controls.Add(Me.tbMamRef1)
        Me.PanelBase.Controls.Add(Me.Label6)
        Me.PanelBase.Controls.Add(Me.Label5)
        Me.PanelBase.Controls.Add(Me.Label4)
        Me.PanelBase.Controls.Add(Me.LabelMammNOAL)
        Me.PanelBase.Controls.Add(Me.LabelAvian)
        Me.PanelBase.Controls.Add(Me.LabelMammalian)
        Me.PanelBase.Controls.Add(Me.ScrollTopRef)
        Me.PanelBase.Controls.Add(Me.UnitsLabel)
        Me.PanelBase.Controls.Add(Me.InputValueLabel)
        Me.PanelBase.Controls.Add(Me.ReferenceLabel)
        Me.PanelBase.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.PanelBase.Location = New System.Drawing.Point(8, 8)
        Me.PanelBase.Name = "PanelBase"
        Me.PanelBase.Size = New System.Drawing.Size(670, 472)
        Me.PanelBase.TabIndex = 163
        '
        'ntbPlantVal
        '
        Me.ntbPlantVal.blank_ND_NA_dash_Allowed = True
        Me.ntbPlantVal.ComboBoxDependent = False
        Me.ntbPlantVal.ComboBoxItemSelected = False
        Me.ntbPlantVal.DefaultValueStr = Nothing
        Me.ntbPlantVal.isCASvalue = False
        Me.ntbPlantVal.Location = New System.Drawing.Point(378, 312)
        Me.ntbPlantVal.Max = 1.0E+32
        Me.ntbPlantVal.Min = 0
        Me.ntbPlantVal.Name = "ntbPlantVal"
        Me.ntbPlantVal.RangeMax = 1.0E+32
        Me.ntbPlantVal.RangeMin = 0
        Me.ntbPlantVal.Size = New System.Drawing.Size(86, 22)
        Me.ntbPlantVal.stringValueAllowed = False
        Me.ntbPlantVal.TabIndex = 196
        Me.ntbPlantVal.Text = "tbPlantVal"
        Me.ntbPlantVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbPlantVal.UseCommaInNumber = False
        Me.ntbPlantVal.UseKow = False
        Me.ntbPlantVal.ValueCheck = "None"
        '
        'ntbFishVal
        '
        Me.ntbFishVal.blank_ND_NA_dash_Allowed = True
        Me.ntbFishVal.ComboBoxDependent = False
        Me.ntbFishVal.ComboBoxItemSelected = False
        Me.ntbFishVal.DefaultValueStr = Nothing
        Me.ntbFishVal.isCASvalue = False
        Me.ntbFishVal.Location = New System.Drawing.Point(378, 284)
        Me.ntbFishVal.Max = 1.0E+32
        Me.ntbFishVal.Min = 0
        Me.ntbFishVal.Name = "ntbFishVal"
        Me.ntbFishVal.RangeMax = 1.0E+32
        Me.ntbFishVal.RangeMin = 0
        Me.ntbFishVal.Size = New System.Drawing.Size(86, 22)
        Me.ntbFishVal.stringValueAllowed = False
        Me.ntbFishVal.TabIndex = 195
        Me.ntbFishVal.Text = "tbFishVal"
        Me.ntbFishVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbFishVal.UseCommaInNumber = False
        Me.ntbFishVal.UseKow = False
        Me.ntbFishVal.ValueCheck = "None"
        '
        'ntbBenthicVal
        '
        Me.ntbBenthicVal.blank_ND_NA_dash_Allowed = True
        Me.ntbBenthicVal.ComboBoxDependent = False
        Me.ntbBenthicVal.ComboBoxItemSelected = False
        Me.ntbBenthicVal.DefaultValueStr = Nothing
        Me.ntbBenthicVal.isCASvalue = False
        Me.ntbBenthicVal.Location = New System.Drawing.Point(378, 256)
        Me.ntbBenthicVal.Max = 1.0E+32
        Me.ntbBenthicVal.Min = 0
        Me.ntbBenthicVal.Name = "ntbBenthicVal"
        Me.ntbBenthicVal.RangeMax = 1.0E+32
        Me.ntbBenthicVal.RangeMin = 0
        Me.ntbBenthicVal.Size = New System.Drawing.Size(86, 22)
        Me.ntbBenthicVal.stringValueAllowed = False
        Me.ntbBenthicVal.TabIndex = 194
        Me.ntbBenthicVal.Text = "tbBenthicVal"
        Me.ntbBenthicVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbBenthicVal.UseCommaInNumber = False
        Me.ntbBenthicVal.UseKow = False
        Me.ntbBenthicVal.ValueCheck = "None"
        '
        'ntbWormVal
        '
        Me.ntbWormVal.blank_ND_NA_dash_Allowed = True
        Me.ntbWormVal.ComboBoxDependent = False
        Me.ntbWormVal.ComboBoxItemSelected = False
        Me.ntbWormVal.DefaultValueStr = Nothing
        Me.ntbWormVal.isCASvalue = False
        Me.ntbWormVal.Location = New System.Drawing.Point(378, 229)
        Me.ntbWormVal.Max = 1.0E+32
        Me.ntbWormVal.Min = 0
        Me.ntbWormVal.Name = "ntbWormVal"
        Me.ntbWormVal.RangeMax = 1.0E+32
        Me.ntbWormVal.RangeMin = 0
        Me.ntbWormVal.Size = New System.Drawing.Size(86, 22)
        Me.ntbWormVal.stringValueAllowed = False
        Me.ntbWormVal.TabIndex = 193
        Me.ntbWormVal.Text = "tbWormVal"
        Me.ntbWormVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbWormVal.UseCommaInNumber = False
        Me.ntbWormVal.UseKow = False
        Me.ntbWormVal.ValueCheck = "None"
        '
        'ntbSMval
        '
        Me.ntbSMval.blank_ND_NA_dash_Allowed = True
        Me.ntbSMval.ComboBoxDependent = False
        Me.ntbSMval.ComboBoxItemSelected = False
        Me.ntbSMval.DefaultValueStr = Nothing
        Me.ntbSMval.isCASvalue = False
        Me.ntbSMval.Location = New System.Drawing.Point(378, 199)
        Me.ntbSMval.Max = 1.0E+32
        Me.ntbSMval.Min = 0
        Me.ntbSMval.Name = "ntbSMval"
        Me.ntbSMval.RangeMax = 1.0E+32
        Me.ntbSMval.RangeMin = 0
        Me.ntbSMval.Size = New System.Drawing.Size(86, 22)
        Me.ntbSMval.stringValueAllowed = False
        Me.ntbSMval.TabIndex = 192
        Me.ntbSMval.Text = "tbSMval"
        Me.ntbSMval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbSMval.UseCommaInNumber = False
        Me.ntbSMval.UseKow = False
        Me.ntbSMval.ValueCheck = "None"
        '
        'ntbAviVal2
        '
        Me.ntbAviVal2.blank_ND_NA_dash_Allowed = True
        Me.ntbAviVal2.ComboBoxDependent = False
        Me.ntbAviVal2.ComboBoxItemSelected = False
        Me.ntbAviVal2.DefaultValueStr = Nothing
        Me.ntbAviVal2.isCASvalue = False
        Me.ntbAviVal2.Location = New System.Drawing.Point(375, 149)
        Me.ntbAviVal2.Max = 1.0E+32
        Me.ntbAviVal2.Min = 0
        Me.ntbAviVal2.Name = "ntbAviVal2"
        Me.ntbAviVal2.RangeMax = 1.0E+32
        Me.ntbAviVal2.RangeMin = 0
        Me.ntbAviVal2.Size = New System.Drawing.Size(86, 22)
        Me.ntbAviVal2.stringValueAllowed = False
        Me.ntbAviVal2.TabIndex = 191
        Me.ntbAviVal2.Text = "tbAviVal2"
        Me.ntbAviVal2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbAviVal2.UseCommaInNumber = False
        Me.ntbAviVal2.UseKow = False
        Me.ntbAviVal2.ValueCheck = "None"
        '
        'ntbAviVal1
        '
        Me.ntbAviVal1.blank_ND_NA_dash_Allowed = True
        Me.ntbAviVal1.ComboBoxDependent = False
        Me.ntbAviVal1.ComboBoxItemSelected = False
        Me.ntbAviVal1.DefaultValueStr = Nothing
        Me.ntbAviVal1.isCASvalue = False
        Me.ntbAviVal1.Location = New System.Drawing.Point(376, 119)
        Me.ntbAviVal1.Max = 1.0E+32
        Me.ntbAviVal1.Min = 0
        Me.ntbAviVal1.Name = "ntbAviVal1"
        Me.ntbAviVal1.RangeMax = 1.0E+32
        Me.ntbAviVal1.RangeMin = 0
        Me.ntbAviVal1.Size = New System.Drawing.Size(86, 22)
        Me.ntbAviVal1.stringValueAllowed = False
        Me.ntbAviVal1.TabIndex = 190
        Me.ntbAviVal1.Text = "tbAviVal1"
        Me.ntbAviVal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbAviVal1.UseCommaInNumber = False
        Me.ntbAviVal1.UseKow = False
        Me.ntbAviVal1.ValueCheck = "None"
        '
        'ntbMamVal2
        '
        Me.ntbMamVal2.blank_ND_NA_dash_Allowed = True
        Me.ntbMamVal2.ComboBoxDependent = False
        Me.ntbMamVal2.ComboBoxItemSelected = False
        Me.ntbMamVal2.DefaultValueStr = Nothing
        Me.ntbMamVal2.isCASvalue = False
        Me.ntbMamVal2.Location = New System.Drawing.Point(372, 68)
        Me.ntbMamVal2.Max = 1.0E+32
        Me.ntbMamVal2.Min = 0
        Me.ntbMamVal2.Name = "ntbMamVal2"
        Me.ntbMamVal2.RangeMax = 1.0E+32
        Me.ntbMamVal2.RangeMin = 0
        Me.ntbMamVal2.Size = New System.Drawing.Size(90, 22)
        Me.ntbMamVal2.stringValueAllowed = False
        Me.ntbMamVal2.TabIndex = 189
        Me.ntbMamVal2.Text = "tbMamVal2"
        Me.ntbMamVal2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbMamVal2.UseCommaInNumber = False
        Me.ntbMamVal2.UseKow = False
        Me.ntbMamVal2.ValueCheck = "None"
        '
        'ntbMamVal1
        '
        Me.ntbMamVal1.blank_ND_NA_dash_Allowed = True
        Me.ntbMamVal1.ComboBoxDependent = False
        Me.ntbMamVal1.ComboBoxItemSelected = False
        Me.ntbMamVal1.DefaultValueStr = Nothing
        Me.ntbMamVal1.isCASvalue = False
        Me.ntbMamVal1.Location = New System.Drawing.Point(372, 39)
        Me.ntbMamVal1.Max = 1.0E+32
        Me.ntbMamVal1.Min = 0
        Me.ntbMamVal1.Name = "ntbMamVal1"
        Me.ntbMamVal1.RangeMax = 1.0E+32
        Me.ntbMamVal1.RangeMin = 0
        Me.ntbMamVal1.Size = New System.Drawing.Size(90, 22)
        Me.ntbMamVal1.stringValueAllowed = False
        Me.ntbMamVal1.TabIndex = 188
        Me.ntbMamVal1.Text = "tbMamVal1"
        Me.ntbMamVal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ntbMamVal1.UseCommaInNumber = False
        Me.ntbMamVal1.UseKow = False
        Me.ntbMamVal1.ValueCheck = "None"
        '
        'tbPlantRef
        '
        Me.tbPlantRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPlantRef.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPlantRef.Location = New System.Drawing.Point(470, 313)
        Me.tbPlantRef.Name = "tbPlantRef"
        Me.tbPlantRef.Size = New System.Drawing.Size(197, 21)
        Me.tbPlantRef.TabIndex = 187
        Me.tbPlantRef.Text = "tbPlanrRef"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(211, 316)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(147, 15)
        Me.Label19.TabIndex = 185
        Me.Label19.Text = "(mg/kg plant)/(mg/kg soil)"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(32, 316)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 15)
        Me.Label20.TabIndex = 184
        Me.Label20.Text = "Plant"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbFishRef
        '
        Me.tbFishRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFishRef.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFishRef.Location = New System.Drawing.Point(470, 285)
        Me.tbFishRef.Name = "tbFishRef"
        Me.tbFishRef.Size = New System.Drawing.Size(197, 21)
        Me.tbFishRef.TabIndex = 183
        Me.tbFishRef.Text = "tbFishRef"
        '
        'tbBenthicRef
        '
        Me.tbBenthicRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbBenthicRef.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBenthicRef.Location = New System.Drawing.Point(470, 257)
        Me.tbBenthicRef.Name = "tbBenthicRef"
        Me.tbBenthicRef.Size = New System.Drawing.Size(197, 21)
        Me.tbBenthicRef.TabIndex = 182
        Me.tbBenthicRef.Text = "tbBenthicRef"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(208, 288)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 15)
        Me.Label15.TabIndex = 179
        Me.Label15.Text = "(mg/kg fish)/(mg/kg water)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(264, 260)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(94, 15)
        Me.Label16.TabIndex = 178
        Me.Label16.Text = "(mg/kg)/(mg/kg)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(34, 288)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 15)
        Me.Label17.TabIndex = 177
        Me.Label17.Text = "Fish"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(32, 260)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 15)
        Me.Label18.TabIndex = 176
        Me.Label18.Text = "Benthic"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbWormRef
        '
        Me.tbWormRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbWormRef.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWormRef.Location = New System.Drawing.Point(470, 230)
        Me.tbWormRef.Name = "tbWormRef"
        Me.tbWormRef.Size = New System.Drawing.Size(197, 21)
        Me.tbWormRef.TabIndex = 175
        Me.tbWormRef.Text = "tbWormRef"
        '
        'tbSMref
        '
        Me.tbSMref.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSMref.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSMref.Location = New System.Drawing.Point(470, 200)
        Me.tbSMref.Name = "tbSMref"
        Me.tbSMref.Size = New System.Drawing.Size(197, 21)
        Me.tbSMref.TabIndex = 174
        Me.tbSMref.Text = "tbSMref"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(263, 233)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 15)
        Me.Label1.TabIndex = 171
        Me.Label1.Text = "(mg/kg)/(mg/kg)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(263, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 15)
        Me.Label2.TabIndex = 170
        Me.Label2.Text = "(mg/kg)/(mg/kg)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(32, 233)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 15)
        Me.Label13.TabIndex = 169
        Me.Label13.Text = "Worm"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(32, 208)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(107, 15)
        Me.Label14.TabIndex = 168
        Me.Label14.Text = "Small Mammalian"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUptake
        '
        Me.LabelUptake.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelUptake.ForeColor = System.Drawing.Color.Navy
        Me.LabelUptake.Location = New System.Drawing.Point(8, 184)
        Me.LabelUptake.Name = "LabelUptake"
        Me.LabelUptake.Size = New System.Drawing.Size(112, 16)
        Me.LabelUptake.TabIndex = 167
        Me.LabelUptake.Text = "Uptake Factors"
        '
        'LabelOther
        '
        Me.LabelOther.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOther.ForeColor = System.Drawing.Color.Navy
        Me.LabelOther.Location = New System.Drawing.Point(8, 339)
        Me.LabelOther.Name = "LabelOther"
        Me.LabelOther.Size = New System.Drawing.Size(112, 16)
        Me.LabelOther.TabIndex = 166
        Me.LabelOther.Text = "Other Properties"
        '
        'tbAviRef2
        '
        Me.tbAviRef2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAviRef2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAviRef2.Location = New System.Drawing.Point(470, 150)
        Me.tbAviRef2.Name = "tbAviRef2"
        Me.tbAviRef2.Size = New System.Drawing.Size(197, 21)
        Me.tbAviRef2.TabIndex = 18
        Me.tbAviRef2.Text = "tbAviRef2"
        '
        'tbAviRef1
        '
        Me.tbAviRef1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAviRef1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAviRef1.Location = New System.Drawing.Point(470, 120)
        Me.tbAviRef1.Name = "tbAviRef1"
        Me.tbAviRef1.Size = New System.Drawing.Size(197, 21)
        Me.tbAviRef1.TabIndex = 17
        Me.tbAviRef1.Text = "tbAviRef1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(280, 153)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 15)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "(mg/kg-d)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(280, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "(mg/kg-d)"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(33, 150)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 15)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "LOAEL"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(32, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 15)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "NOAEL"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbMamRef2
        '
        Me.tbMamRef2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMamRef2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMamRef2.Location = New System.Drawing.Point(470, 69)
        Me.tbMamRef2.Name = "tbMamRef2"
        Me.tbMamRef2.Size = New System.Drawing.Size(197, 21)
        Me.tbMamRef2.TabIndex = 10
        Me.tbMamRef2.Text = "tbMamRef2"
        '
        'tbMamRef1
        '
        Me.tbMamRef1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMamRef1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMamRef1.Location = New System.Drawing.Point(470, 40)
        Me.tbMamRef1.Name = "tbMamRef1"
        Me.tbMamRef1.Size = New System.Drawing.Size(197, 21)
        Me.tbMamRef1.TabIndex = 9
        Me.tbMamRef1.Text = "tbMamRef1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(280, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "(mg/kg-d)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(280, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 15)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "(mg/kg-d)"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(32, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "LOAEL"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMammNOAL
        '
        Me.LabelMammNOAL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMammNOAL.Location = New System.Drawing.Point(32, 48)
        Me.LabelMammNOAL.Name = "LabelMammNOAL"
        Me.LabelMammNOAL.Size = New System.Drawing.Size(47, 15)
        Me.LabelMammNOAL.TabIndex = 3
        Me.LabelMammNOAL.Text = "NOAEL"
        Me.LabelMammNOAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAvian
        '
        Me.LabelAvian.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAvian.ForeColor = System.Drawing.Color.Navy
        Me.LabelAvian.Location = New System.Drawing.Point(8, 104)
        Me.LabelAvian.Name = "LabelAvian"
        Me.LabelAvian.Size = New System.Drawing.Size(112, 16)
        Me.LabelAvian.TabIndex = 2
        Me.LabelAvian.Text = "Avian Toxicity"
        '
        'LabelMammalian
        '
        Me.LabelMammalian.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMammalian.ForeColor = System.Drawing.Color.Navy
        Me.LabelMammalian.Location = New System.Drawing.Point(8, 24)
        Me.LabelMammalian.Name = "LabelMammalian"
        Me.LabelMammalian.Size = New System.Drawing.Size(152, 18)
        Me.LabelMammalian.TabIndex = 1
        Me.LabelMammalian.Text = "Mammalian Toxicity"
        '
        'ScrollTopRef
        '
        Me.ScrollTopRef.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ScrollTopRef.Location = New System.Drawing.Point(8, 24)
        Me.ScrollTopRef.Name = "ScrollTopRef"
        Me.ScrollTopRef.Size = New System.Drawing.Size(28, 19)
        Me.ScrollTopRef.TabIndex = 0
        '
        'UnitsLabel
        '
        Me.UnitsLabel.AutoSize = True
        Me.UnitsLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitsLabel.ForeColor = System.Drawing.Color.Navy
        Me.UnitsLabel.Location = New System.Drawing.Point(296, 16)
        Me.UnitsLabel.Name = "UnitsLabel"
        Me.UnitsLabel.Size = New System.Drawing.Size(39, 16)
        Me.UnitsLabel.TabIndex = 164
        Me.UnitsLabel.Text = "Units"
        '
        'InputValueLabel
        '
        Me.InputValueLabel.AutoSize = True
        Me.InputValueLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputValueLabel.ForeColor = System.Drawing.Color.Navy
        Me.InputValueLabel.Location = New System.Drawing.Point(400, 16)
        Me.InputValueLabel.Name = "InputValueLabel"
        Me.InputValueLabel.Size = New System.Drawing.Size(45, 16)
        Me.InputValueLabel.TabIndex = 159
        Me.InputValueLabel.Text = "Value"
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ReferenceLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabel.ForeColor = System.Drawing.Color.Navy
        Me.ReferenceLabel.Location = New System.Drawing.Point(512, 16)
        Me.ReferenceLabel.Name = "ReferenceLabel"
        Me.ReferenceLabel.Size = New System.Drawing.Size(73, 16)
        Me.ReferenceLabel.TabIndex = 165
        Me.ReferenceLabel.Text = "Reference"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(24, 573)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(133, 16)
        Me.Label12.TabIndex = 168
        Me.Label12.Text = "Edit reference data:"
        '
        'tbLinked
        '
        Me.tbLinked.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbLinked.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLinked.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbLinked.Location = New System.Drawing.Point(24, 597)
        Me.tbLinked.Multiline = True
        Me.tbLinked.Name = "tbLinked"
        Me.tbLinked.Size = New System.Drawing.Size(270, 20)
        Me.tbLinked.TabIndex = 167
        Me.tbLinked.Text = "tbLinked"
        '
        'CurrentDatabaseText
        '
        Me.CurrentDatabaseText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentDatabaseText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CurrentDatabaseText.Location = New System.Drawing.Point(41, 117)
        Me.CurrentDatabaseText.Name = "CurrentDatabaseText"
        Me.CurrentDatabaseText.Size = New System.Drawing.Size(758, 18)
        Me.CurrentDatabaseText.TabIndex = 163
        Me.CurrentDatabaseText.Text = "Current database file = None"
        Me.CurrentDatabaseText.Visible = False
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(0, 82)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(1026, 28)
        Me.Label11.TabIndex = 164
        Me.Label11.Text = "Step 4b:  Enter Ecological Toxicity Values"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LVselections
        '
        Me.LVselections.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVselections.FullRowSelect = True
        Me.LVselections.Location = New System.Drawing.Point(16, 159)
        Me.LVselections.MultiSelect = False
        Me.LVselections.Name = "LVselections"
        Me.LVselections.Size = New System.Drawing.Size(280, 297)
        Me.LVselections.TabIndex = 169
        Me.LVselections.UseCompatibleStateImageBehavior = False
        Me.LVselections.View = System.Windows.Forms.View.Details
        '
        'Step4bNewEco
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1016, 713)
        Me.Controls.Add(Me.LVselections)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CurrentDatabaseText)
        Me.Controls.Add(Me.PanelBackground)
        Me.Controls.Add(Me.RestoreButton)
        Me.Controls.Add(Me.Title)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.tbLinked)
        Me.Name = "Step4bNewEco"
        Me.Controls.SetChildIndex(Me.tbLinked, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Title, 0)
        Me.Controls.SetChildIndex(Me.RestoreButton, 0)
        Me.Controls.SetChildIndex(Me.PanelBackground, 0)
        Me.Controls.SetChildIndex(Me.CurrentDatabaseText, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.LVselections, 0)
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.PanelBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
