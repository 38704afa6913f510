<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainStepsForm
    Inherits System.Windows.Forms.Form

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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_NEW = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_OPEN = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_SAVE = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_SAVE_AS = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_CLOSE = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_StepSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.FILE_Step_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_Step_2 = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_Step_3 = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_Step_4 = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_Step_5 = New System.Windows.Forms.ToolStripMenuItem
        Me.FILE_Step_6 = New System.Windows.Forms.ToolStripMenuItem
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditViewDB = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyRecpToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectNumberFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetEXCELCultureOverrideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectDLLOrEXEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AcceptNewLicenseKeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EmailUserSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Debug_EXCEL_On = New System.Windows.Forms.ToolStripMenuItem
        Me.Debug_EXCEL_Off = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Debug_GWFT_Quickwin = New System.Windows.Forms.ToolStripMenuItem
        Me.Debug_GWFT_DLLrelativePath = New System.Windows.Forms.ToolStripMenuItem
        Me.Debug_GWFT_DLLfixedPath = New System.Windows.Forms.ToolStripMenuItem
        Me.Debug_GWFT_SelectAtRunTime = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExcelCompareOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UseDLLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.labProjectDesc = New System.Windows.Forms.Label
        Me.tbProjectDesc = New System.Windows.Forms.TextBox
        Me.labCurrentShortFileName = New System.Windows.Forms.Label
        Me.tbCurrentShortFileName = New System.Windows.Forms.TextBox
        Me.labSaveDate = New System.Windows.Forms.Label
        Me.lbSaveDate = New System.Windows.Forms.Label
        Me.labVersionHead = New System.Windows.Forms.Label
        Me.OpenSavePanel = New System.Windows.Forms.Panel
        Me.MainNew = New System.Windows.Forms.Button
        Me.MainOpen = New System.Windows.Forms.Button
        Me.MainSave = New System.Windows.Forms.Button
        Me.MainSaveAs = New System.Windows.Forms.Button
        Me.goBackContinuePanel = New System.Windows.Forms.Panel
        Me.GoBackB = New System.Windows.Forms.Button
        Me.ContinueB = New System.Windows.Forms.Button
        Me.OKCancelPanel = New System.Windows.Forms.Panel
        Me.Returnb = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.MenuStrip1.SuspendLayout()
        Me.OpenSavePanel.SuspendLayout()
        Me.goBackContinuePanel.SuspendLayout()
        Me.OKCancelPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.DatabaseToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1016, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FILE_NEW, Me.FILE_OPEN, Me.FILE_SAVE, Me.FILE_SAVE_AS, Me.FILE_CLOSE, Me.FILE_StepSeparator, Me.FILE_Step_1, Me.FILE_Step_2, Me.FILE_Step_3, Me.FILE_Step_4, Me.FILE_Step_5, Me.FILE_Step_6})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FILE_NEW
        '
        Me.FILE_NEW.Name = "FILE_NEW"
        Me.FILE_NEW.Size = New System.Drawing.Size(152, 22)
        Me.FILE_NEW.Text = "&New"
        '
        'FILE_OPEN
        '
        Me.FILE_OPEN.Name = "FILE_OPEN"
        Me.FILE_OPEN.Size = New System.Drawing.Size(152, 22)
        Me.FILE_OPEN.Text = "&Open..."
        '
        'FILE_SAVE
        '
        Me.FILE_SAVE.Name = "FILE_SAVE"
        Me.FILE_SAVE.Size = New System.Drawing.Size(152, 22)
        Me.FILE_SAVE.Text = "&Save"
        '
        'FILE_SAVE_AS
        '
        Me.FILE_SAVE_AS.Name = "FILE_SAVE_AS"
        Me.FILE_SAVE_AS.Size = New System.Drawing.Size(152, 22)
        Me.FILE_SAVE_AS.Text = "Save &As..."
        '
        'FILE_CLOSE
        '
        Me.FILE_CLOSE.Name = "FILE_CLOSE"
        Me.FILE_CLOSE.Size = New System.Drawing.Size(152, 22)
        Me.FILE_CLOSE.Text = "&Close"
        '
        'FILE_StepSeparator
        '
        Me.FILE_StepSeparator.Name = "FILE_StepSeparator"
        Me.FILE_StepSeparator.Size = New System.Drawing.Size(149, 6)
        '
        'FILE_Step_1
        '
        Me.FILE_Step_1.Name = "FILE_Step_1"
        Me.FILE_Step_1.Size = New System.Drawing.Size(152, 22)
        Me.FILE_Step_1.Text = "Step &1"
        '
        'FILE_Step_2
        '
        Me.FILE_Step_2.Name = "FILE_Step_2"
        Me.FILE_Step_2.Size = New System.Drawing.Size(152, 22)
        Me.FILE_Step_2.Text = "Step &2"
        '
        'FILE_Step_3
        '
        Me.FILE_Step_3.Name = "FILE_Step_3"
        Me.FILE_Step_3.Size = New System.Drawing.Size(152, 22)
        Me.FILE_Step_3.Text = "Step &3"
        '
        'FILE_Step_4
        '
        Me.FILE_Step_4.Name = "FILE_Step_4"
        Me.FILE_Step_4.Size = New System.Drawing.Size(152, 22)
        Me.FILE_Step_4.Text = "Step &4"
        '
        'FILE_Step_5
        '
        Me.FILE_Step_5.Name = "FILE_Step_5"
        Me.FILE_Step_5.Size = New System.Drawing.Size(152, 22)
        Me.FILE_Step_5.Text = "Step &5"
        '
        'FILE_Step_6
        '
        Me.FILE_Step_6.Name = "FILE_Step_6"
        Me.FILE_Step_6.Size = New System.Drawing.Size(152, 22)
        Me.FILE_Step_6.Text = "Step &6"
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditViewDB, Me.CopyRecpToExcel})
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        Me.DatabaseToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.DatabaseToolStripMenuItem.Text = "&Database"
        '
        'EditViewDB
        '
        Me.EditViewDB.Name = "EditViewDB"
        Me.EditViewDB.Size = New System.Drawing.Size(265, 22)
        Me.EditViewDB.Text = "&Edit/View Database"
        '
        'CopyRecpToExcel
        '
        Me.CopyRecpToExcel.Name = "CopyRecpToExcel"
        Me.CopyRecpToExcel.Size = New System.Drawing.Size(265, 22)
        Me.CopyRecpToExcel.Text = "&Copy Receptor Parameters to Excel"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectNumberFormatToolStripMenuItem, Me.SetEXCELCultureOverrideToolStripMenuItem, Me.SelectDLLOrEXEToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'SelectNumberFormatToolStripMenuItem
        '
        Me.SelectNumberFormatToolStripMenuItem.Name = "SelectNumberFormatToolStripMenuItem"
        Me.SelectNumberFormatToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.SelectNumberFormatToolStripMenuItem.Text = "Select &Number Format"
        '
        'SetEXCELCultureOverrideToolStripMenuItem
        '
        Me.SetEXCELCultureOverrideToolStripMenuItem.Name = "SetEXCELCultureOverrideToolStripMenuItem"
        Me.SetEXCELCultureOverrideToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.SetEXCELCultureOverrideToolStripMenuItem.Text = "Set &EXCEL Culture Override"
        '
        'SelectDLLOrEXEToolStripMenuItem
        '
        Me.SelectDLLOrEXEToolStripMenuItem.Name = "SelectDLLOrEXEToolStripMenuItem"
        Me.SelectDLLOrEXEToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.SelectDLLOrEXEToolStripMenuItem.Text = "Select &DLL or EXE"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualToolStripMenuItem, Me.AcceptNewLicenseKeyToolStripMenuItem, Me.EmailUserSupportToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ManualToolStripMenuItem
        '
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ManualToolStripMenuItem.Text = "RISC5 &Manual"
        '
        'AcceptNewLicenseKeyToolStripMenuItem
        '
        Me.AcceptNewLicenseKeyToolStripMenuItem.Name = "AcceptNewLicenseKeyToolStripMenuItem"
        Me.AcceptNewLicenseKeyToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.AcceptNewLicenseKeyToolStripMenuItem.Text = "&Accept New License Key"
        '
        'EmailUserSupportToolStripMenuItem
        '
        Me.EmailUserSupportToolStripMenuItem.Name = "EmailUserSupportToolStripMenuItem"
        Me.EmailUserSupportToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.EmailUserSupportToolStripMenuItem.Text = "&E-mail User Support"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Debug_EXCEL_On, Me.Debug_EXCEL_Off, Me.DebugSeparator1, Me.Debug_GWFT_Quickwin, Me.Debug_GWFT_DLLrelativePath, Me.Debug_GWFT_DLLfixedPath, Me.Debug_GWFT_SelectAtRunTime, Me.DebugSeparator2, Me.ExcelCompareOnToolStripMenuItem, Me.UseDLLToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.DebugToolStripMenuItem.Text = "De&bug"
        '
        'Debug_EXCEL_On
        '
        Me.Debug_EXCEL_On.Name = "Debug_EXCEL_On"
        Me.Debug_EXCEL_On.Size = New System.Drawing.Size(250, 22)
        Me.Debug_EXCEL_On.Text = "EXCEL Compare On"
        '
        'Debug_EXCEL_Off
        '
        Me.Debug_EXCEL_Off.Checked = True
        Me.Debug_EXCEL_Off.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Debug_EXCEL_Off.Name = "Debug_EXCEL_Off"
        Me.Debug_EXCEL_Off.Size = New System.Drawing.Size(250, 22)
        Me.Debug_EXCEL_Off.Text = "EXCEL Compare Off"
        '
        'DebugSeparator1
        '
        Me.DebugSeparator1.Name = "DebugSeparator1"
        Me.DebugSeparator1.Size = New System.Drawing.Size(247, 6)
        '
        'Debug_GWFT_Quickwin
        '
        Me.Debug_GWFT_Quickwin.Name = "Debug_GWFT_Quickwin"
        Me.Debug_GWFT_Quickwin.Size = New System.Drawing.Size(250, 22)
        Me.Debug_GWFT_Quickwin.Text = "GWFT QuickWin Program"
        '
        'Debug_GWFT_DLLrelativePath
        '
        Me.Debug_GWFT_DLLrelativePath.Name = "Debug_GWFT_DLLrelativePath"
        Me.Debug_GWFT_DLLrelativePath.Size = New System.Drawing.Size(250, 22)
        Me.Debug_GWFT_DLLrelativePath.Text = "GWFT DLL, Relative Path"
        '
        'Debug_GWFT_DLLfixedPath
        '
        Me.Debug_GWFT_DLLfixedPath.Checked = True
        Me.Debug_GWFT_DLLfixedPath.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Debug_GWFT_DLLfixedPath.Name = "Debug_GWFT_DLLfixedPath"
        Me.Debug_GWFT_DLLfixedPath.Size = New System.Drawing.Size(250, 22)
        Me.Debug_GWFT_DLLfixedPath.Text = "GWFT DLL, Fixed Path"
        '
        'Debug_GWFT_SelectAtRunTime
        '
        Me.Debug_GWFT_SelectAtRunTime.Name = "Debug_GWFT_SelectAtRunTime"
        Me.Debug_GWFT_SelectAtRunTime.Size = New System.Drawing.Size(250, 22)
        Me.Debug_GWFT_SelectAtRunTime.Text = "GWFT Select at Run Time"
        '
        'DebugSeparator2
        '
        Me.DebugSeparator2.Name = "DebugSeparator2"
        Me.DebugSeparator2.Size = New System.Drawing.Size(247, 6)
        '
        'ExcelCompareOnToolStripMenuItem
        '
        Me.ExcelCompareOnToolStripMenuItem.Name = "ExcelCompareOnToolStripMenuItem"
        Me.ExcelCompareOnToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ExcelCompareOnToolStripMenuItem.Text = "Excel Compare On"
        '
        'UseDLLToolStripMenuItem
        '
        Me.UseDLLToolStripMenuItem.Name = "UseDLLToolStripMenuItem"
        Me.UseDLLToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.UseDLLToolStripMenuItem.Text = "Use DLL"
        '
        'labProjectDesc
        '
        Me.labProjectDesc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labProjectDesc.ForeColor = System.Drawing.Color.Navy
        Me.labProjectDesc.Location = New System.Drawing.Point(4, 33)
        Me.labProjectDesc.Name = "labProjectDesc"
        Me.labProjectDesc.Size = New System.Drawing.Size(132, 18)
        Me.labProjectDesc.TabIndex = 1
        Me.labProjectDesc.Text = "Project description:"
        Me.labProjectDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbProjectDesc
        '
        Me.tbProjectDesc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbProjectDesc.Location = New System.Drawing.Point(138, 31)
        Me.tbProjectDesc.Name = "tbProjectDesc"
        Me.tbProjectDesc.Size = New System.Drawing.Size(300, 20)
        Me.tbProjectDesc.TabIndex = 2
        '
        'labCurrentShortFileName
        '
        Me.labCurrentShortFileName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCurrentShortFileName.ForeColor = System.Drawing.Color.Navy
        Me.labCurrentShortFileName.Location = New System.Drawing.Point(444, 33)
        Me.labCurrentShortFileName.Name = "labCurrentShortFileName"
        Me.labCurrentShortFileName.Size = New System.Drawing.Size(76, 18)
        Me.labCurrentShortFileName.TabIndex = 3
        Me.labCurrentShortFileName.Text = "Project file:"
        Me.labCurrentShortFileName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbCurrentShortFileName
        '
        Me.tbCurrentShortFileName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCurrentShortFileName.Location = New System.Drawing.Point(522, 31)
        Me.tbCurrentShortFileName.Name = "tbCurrentShortFileName"
        Me.tbCurrentShortFileName.ReadOnly = True
        Me.tbCurrentShortFileName.Size = New System.Drawing.Size(220, 20)
        Me.tbCurrentShortFileName.TabIndex = 4
        Me.tbCurrentShortFileName.TabStop = False
        '
        'labSaveDate
        '
        Me.labSaveDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSaveDate.ForeColor = System.Drawing.Color.Navy
        Me.labSaveDate.Location = New System.Drawing.Point(746, 33)
        Me.labSaveDate.Name = "labSaveDate"
        Me.labSaveDate.Size = New System.Drawing.Size(46, 18)
        Me.labSaveDate.TabIndex = 5
        Me.labSaveDate.Text = "Saved:"
        Me.labSaveDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbSaveDate
        '
        Me.lbSaveDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSaveDate.Location = New System.Drawing.Point(794, 33)
        Me.lbSaveDate.Name = "lbSaveDate"
        Me.lbSaveDate.Size = New System.Drawing.Size(136, 18)
        Me.lbSaveDate.TabIndex = 6
        Me.lbSaveDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labVersionHead
        '
        Me.labVersionHead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labVersionHead.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labVersionHead.ForeColor = System.Drawing.Color.Navy
        Me.labVersionHead.Location = New System.Drawing.Point(932, 33)
        Me.labVersionHead.Name = "labVersionHead"
        Me.labVersionHead.Size = New System.Drawing.Size(80, 18)
        Me.labVersionHead.TabIndex = 7
        Me.labVersionHead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OpenSavePanel
        '
        Me.OpenSavePanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenSavePanel.Controls.Add(Me.MainNew)
        Me.OpenSavePanel.Controls.Add(Me.MainOpen)
        Me.OpenSavePanel.Controls.Add(Me.MainSave)
        Me.OpenSavePanel.Controls.Add(Me.MainSaveAs)
        Me.OpenSavePanel.Location = New System.Drawing.Point(0, 663)
        Me.OpenSavePanel.Name = "OpenSavePanel"
        Me.OpenSavePanel.Size = New System.Drawing.Size(1016, 50)
        Me.OpenSavePanel.TabIndex = 10
        '
        'MainNew
        '
        Me.MainNew.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainNew.Location = New System.Drawing.Point(12, 10)
        Me.MainNew.Name = "MainNew"
        Me.MainNew.Size = New System.Drawing.Size(110, 30)
        Me.MainNew.TabIndex = 0
        Me.MainNew.Text = "New"
        '
        'MainOpen
        '
        Me.MainOpen.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainOpen.Location = New System.Drawing.Point(130, 10)
        Me.MainOpen.Name = "MainOpen"
        Me.MainOpen.Size = New System.Drawing.Size(110, 30)
        Me.MainOpen.TabIndex = 1
        Me.MainOpen.Text = "Open"
        '
        'MainSave
        '
        Me.MainSave.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainSave.Location = New System.Drawing.Point(248, 10)
        Me.MainSave.Name = "MainSave"
        Me.MainSave.Size = New System.Drawing.Size(110, 30)
        Me.MainSave.TabIndex = 2
        Me.MainSave.Text = "Save"
        '
        'MainSaveAs
        '
        Me.MainSaveAs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainSaveAs.Location = New System.Drawing.Point(366, 10)
        Me.MainSaveAs.Name = "MainSaveAs"
        Me.MainSaveAs.Size = New System.Drawing.Size(110, 30)
        Me.MainSaveAs.TabIndex = 3
        Me.MainSaveAs.Text = "Save As"
        '
        'goBackContinuePanel
        '
        Me.goBackContinuePanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.goBackContinuePanel.Controls.Add(Me.GoBackB)
        Me.goBackContinuePanel.Controls.Add(Me.ContinueB)
        Me.goBackContinuePanel.Location = New System.Drawing.Point(616, 663)
        Me.goBackContinuePanel.Name = "goBackContinuePanel"
        Me.goBackContinuePanel.Size = New System.Drawing.Size(400, 50)
        Me.goBackContinuePanel.TabIndex = 8
        '
        'GoBackB
        '
        Me.GoBackB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GoBackB.Location = New System.Drawing.Point(12, 10)
        Me.GoBackB.Name = "GoBackB"
        Me.GoBackB.Size = New System.Drawing.Size(180, 30)
        Me.GoBackB.TabIndex = 0
        Me.GoBackB.Text = "Go Back"
        '
        'ContinueB
        '
        Me.ContinueB.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContinueB.Location = New System.Drawing.Point(206, 10)
        Me.ContinueB.Name = "ContinueB"
        Me.ContinueB.Size = New System.Drawing.Size(180, 30)
        Me.ContinueB.TabIndex = 1
        Me.ContinueB.Text = "Continue"
        '
        'OKCancelPanel
        '
        Me.OKCancelPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKCancelPanel.Controls.Add(Me.Returnb)
        Me.OKCancelPanel.Location = New System.Drawing.Point(616, 663)
        Me.OKCancelPanel.Name = "OKCancelPanel"
        Me.OKCancelPanel.Size = New System.Drawing.Size(400, 50)
        Me.OKCancelPanel.TabIndex = 9
        Me.OKCancelPanel.Visible = False
        '
        'Returnb
        '
        Me.Returnb.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Returnb.Location = New System.Drawing.Point(206, 10)
        Me.Returnb.Name = "Returnb"
        Me.Returnb.Size = New System.Drawing.Size(180, 30)
        Me.Returnb.TabIndex = 0
        Me.Returnb.Text = "Return"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Open Project File"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Title = "Save Project File"
        '
        'MainStepsForm
        '
        Me.ClientSize = New System.Drawing.Size(1016, 713)
        Me.Controls.Add(Me.goBackContinuePanel)
        Me.Controls.Add(Me.OKCancelPanel)
        Me.Controls.Add(Me.OpenSavePanel)
        Me.Controls.Add(Me.labVersionHead)
        Me.Controls.Add(Me.lbSaveDate)
        Me.Controls.Add(Me.labSaveDate)
        Me.Controls.Add(Me.tbCurrentShortFileName)
        Me.Controls.Add(Me.labCurrentShortFileName)
        Me.Controls.Add(Me.tbProjectDesc)
        Me.Controls.Add(Me.labProjectDesc)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainStepsForm"
        Me.Text = "RISC5"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.OpenSavePanel.ResumeLayout(False)
        Me.goBackContinuePanel.ResumeLayout(False)
        Me.OKCancelPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_OPEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_SAVE_AS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_StepSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FILE_Step_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_Step_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_Step_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_Step_4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_Step_5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FILE_Step_6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditViewDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyRecpToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectNumberFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetEXCELCultureOverrideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectDLLOrEXEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AcceptNewLicenseKeyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailUserSupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Debug_EXCEL_On As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Debug_EXCEL_Off As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Debug_GWFT_Quickwin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Debug_GWFT_DLLrelativePath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Debug_GWFT_DLLfixedPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Debug_GWFT_SelectAtRunTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExcelCompareOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseDLLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents labProjectDesc As System.Windows.Forms.Label
    Friend WithEvents tbProjectDesc As System.Windows.Forms.TextBox
    Friend WithEvents labCurrentShortFileName As System.Windows.Forms.Label
    Friend WithEvents tbCurrentShortFileName As System.Windows.Forms.TextBox
    Friend WithEvents labSaveDate As System.Windows.Forms.Label
    Friend WithEvents lbSaveDate As System.Windows.Forms.Label
    Friend WithEvents labVersionHead As System.Windows.Forms.Label
    Friend WithEvents OpenSavePanel As System.Windows.Forms.Panel
    Friend WithEvents MainNew As System.Windows.Forms.Button
    Friend WithEvents MainOpen As System.Windows.Forms.Button
    Friend WithEvents MainSave As System.Windows.Forms.Button
    Friend WithEvents MainSaveAs As System.Windows.Forms.Button
    Friend WithEvents goBackContinuePanel As System.Windows.Forms.Panel
    Friend WithEvents GoBackB As System.Windows.Forms.Button
    Friend WithEvents ContinueB As System.Windows.Forms.Button
    Friend WithEvents OKCancelPanel As System.Windows.Forms.Panel
    Friend WithEvents Returnb As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
