Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Diagnostics
Partial Public Class CombinedEditor

    Inherits MainStepsForm

    ' Capability now is to continuously updated values on tab out
    '////////////////////

    'need to use actual data in next object selections 
    'need to know what database to use in following two integers

    'MC
    '///////////////////

    'NEW
    Private f As Boolean
    '///////////////////////

#Region "Startup and close"
    Private Function buildDynamicTextboxesDetMC(ByVal sheetName As String, _
    ByRef DB_XLS_DB_MC As MainSteps.DBchemEcoData) As Boolean

        'NOTES:
        'Mulitvariable checked in all variables selected
        'Input valuse are empty and human targets and reference values are pre-loaded
        'Loading is conditional whether database has been populated or not... The first time around all for all variables, 
        'the database would not have been populated yet. We assume that the values are entered in the exact order or human targets and -
        'after selected are in wither their given or updated values

        Dim dataPacketsFlagsArray() As MainSteps.dataPacketFlags
        Dim i As Integer
        Dim excel As MainSteps.structEXL
        Dim workbook_found As Boolean
        Dim sDeltaLabels As Integer
        Dim sDeltaData As Integer
        Dim DELTAcount As Integer
        Dim CURcount As Integer
        Dim MyLabel As System.Windows.Forms.Label
        Dim workbook_path As String
        Dim paramColLabelTitle As String
        Dim index As Integer
        Dim objRichText1 As System.Windows.Forms.RichTextBox
        Dim tempDescription As String
        Dim tempUnits As String
        ' Captured before any override so that the Finally block can put it back.
        Dim currentThread As System.Globalization.CultureInfo = _
           System.Threading.Thread.CurrentThread.CurrentCulture
        buildDynamicTextboxesDetMC = False
        Try
            'Force the usage of dilimiters in this function
            If EXCELcultureOverrideOn = "True" Then
                ' Conversions on this thread use en-US separators until the Finally block restores
                ' the culture captured above. The setting is compared as the string "True".
                System.Threading.Thread.CurrentThread.CurrentCulture = _
               New System.Globalization.CultureInfo("en-US")
            End If

            'WORKS
            workbook_path = project_fullPath_Human_Receptor_database(RDBorRDBMC)            'Finding the full path is basic

            'WORKS
            'Goes to next level of instantiations
            workbook_found = bindEXL(excel)
            ' The GoTo leaves the Try block, so the Finally block still runs first:
            ' GFcloseMyWorkbook is called, the culture is restored and the form is shown. The
            ' function then returns False.
            If Not workbook_found Then GoTo get_lost

            'WORKS
            'Set the workbook object to the excel open workbooks object
            excel.EXLwkbs = excel.EXLapp.Workbooks

            'WORKS
            'Open the workbook or find the workbook, unprotect the sheet
            If Not openWithPassword("", excel, workbook_path, "") Then GoTo get_lost

            'WORKS
            'Select the worksheet and make active 
            excel.EXLsheet = excel.EXLwkb.Worksheets(sheetName)
            excel.EXLapp.Sheets(sheetName).select()

            'Finds the Keyword NRSTK and loads the Receptor DB and Receptor DB MC with the contents from the EXCEL workbook
            'Obviously, values may have changed from original values sent with DB
            If RDBorRDBMC = 0 Then                                                    'Receptor DB
                ' RDBorRDBMC picks the target array: 0 loads the Receptor DB array and 1 loads the
                ' MC array.
                If Not GetXLS_objArray(excel, workbook_path, sheetName, PDNS.XLS_ReceptorDB) Then GoTo get_lost
            ElseIf RDBorRDBMC = 1 Then
                If Not GetXLS_objArray(excel, workbook_path, sheetName, PDNS.XLS_ReceptorDBMC) Then GoTo get_lost
            End If
            'WORKS

            GFcloseMyWorkbook(excel, False)
            ' The panel is built for the first list selection. This index is the second subscript
            ' of Sheet_dataPacketsStr and the first subscript of CurrentTBdata.
            lbSelectionsIndex = 0

            ' the second panel has 4 more columns than the first (for the probabilities info)
            ' so, we must first decide which panel we are dealing with

            ' the header of the first RDB variables panel

            If Not buildReceptorDBandMCInternalStructures( _
               REDIM_CurrentTBdataFlag, _
               DELTAcount, CURcount, _
               lbSelectionsIndex, _
               DB_XLS_DB_MC, _
               dataPacketsFlagsArray, _
               i, _
               sheetName) Then GoTo get_lost

            paramColLabelTitle = "Parameter"

            If RDBorRDBMC = 0 Then
                Me.Width = FormWidth
                sDeltaLabels = 60
                sDeltaData = 300
            Else
                Me.Width = 1 * FormWidth              ' So you can read value
                sDeltaLabels = 60
            End If

            ' Both panels use 41 as the Top of slot 0, and every row control's Top is 41 + 24 *
            ' (index + DELTAcount). For example, index 2 after one heading gets 41 + 72 = 113.
            sDeltaData = 41

            ' DELTAcount went ByRef into buildReceptorDBandMCInternalStructures, so it is reset
            ' here to count only the headings added in this loop.
            DELTAcount = 0

            'running data entry panel of nonchemical stressors
            For index = 0 To NumberOfDataRows - 1

                If index = 0 Then
                    MyLabel = New System.Windows.Forms.Label

                    MyLabel.Font = New System.Drawing.Font("Arial", 9.75!, _
                    System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, _
                    CType(0, Byte))

                    With MyLabel           ' Multiple parts or pro forma

                        If RDBorRDBMC = 0 Then
                            .Left = ParameterLabelDet.Left - PanelBase.Left
                            ' Anchored left and right so the heading stretches with the panel, 10
                            ' pixels narrower than it.
                            .Width = PanelBase.Width - 10
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                        ElseIf RDBorRDBMC = 1 Then
                            .Left = ParameterLabelMC.Left - PanelBase.Left
                            .Width = PanelBase.Width - 10
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                        End If

                        ' For index 0 this gives 41 + 24 * -1 = 17, one slot above the first data
                        ' row at 41.
                        .Top = sDeltaData + 24 * ((index + DELTAcount) - 1)

                        .Text = "General Parameters"
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                        .BackColor = myBlueBackColor                               ' color elements because you can

                    End With

                    PanelBase.Controls.Add(MyLabel)
                 
                End If

                'Known problem is that parameter descriptions are sometimes set to
                'empty as a mechanism
                'for indicating that data is being crammed under the previous parameter
                'label
                'In such cases we capture the data in the column just to the left of the
                'parameter as the label
                'We use this to determine what the row label is when generating the
                'textbox input assignment fields
                'However, we don't create a duplicate row for each such identified entry

                If RDBorRDBMC = 0 Then
                    ' The sheet row is index + Sheet_data_first_row + DELTAcount, so each heading
                    ' row already met pushes every later parameter one sheet row down. For
                    ' example, with the first data row at 5 and one heading before index 3, row 9
                    ' is read.
                    tempUnits = Trim(PDNS.XLS_ReceptorDB(index + DB_XLS_DB_MC.Sheet_data_first_row + DELTAcount, DB_XLS_DB_MC.Sheet_units_first_col))
                    tempDescription = Trim(PDNS.XLS_ReceptorDB(index + DB_XLS_DB_MC.Sheet_data_first_row + DELTAcount, DB_XLS_DB_MC.Sheet_units_first_col - 1))
                Else
                    tempUnits = Trim(PDNS.XLS_ReceptorDBMC(index + DB_XLS_DB_MC.Sheet_data_first_row + DELTAcount, DB_XLS_DB_MC.Sheet_units_first_col))
                    tempDescription = Trim(PDNS.XLS_ReceptorDBMC(index + DB_XLS_DB_MC.Sheet_data_first_row + DELTAcount, DB_XLS_DB_MC.Sheet_units_first_col - 1))
                End If


                'Create a label if the data begins on the same row as a parameter
                If index > 0 AndAlso tempUnits = "" Then

                    '////////////////////////////////
                    MyLabel = New System.Windows.Forms.Label

                    ' This row has an empty units cell, so it is a heading and not a parameter.
                    ' The description from the column left of units becomes a bold label, and
                    ' DELTAcount grows so this row and every later one sit one slot lower. Index 0
                    ' is never tested here because it always gets the General Parameters heading.
                    MyLabel.Font = New System.Drawing.Font("Arial", 9.75!, _
                    System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, _
                    CType(0, Byte))

                    With MyLabel           ' Multiple parts or pro forma

                        If RDBorRDBMC = 0 Then
                            .Left = ParameterLabelDet.Left - PanelBase.Left
                            .Width = PanelBase.Width - 10
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                        ElseIf RDBorRDBMC = 1 Then
                            .Left = ParameterLabelMC.Left - PanelBase.Left
                            .Width = PanelBase.Width - 10
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                        End If

                        ' The label takes the slot before DELTAcount grows, so the heading sits
                        ' directly above the data row it introduces.
                        .Top = sDeltaData + 24 * (index + DELTAcount)

                        .Text = tempDescription
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                        .BackColor = myBlueBackColor                               ' color elements because you can

                    End With

                    PanelBase.Controls.Add(MyLabel)
                    
                    DELTAcount = DELTAcount + 1
                End If

                ' index + DELTAcount is this parameter's row offset from Sheet_data_first_row and
                ' also its display slot. For example, with one heading already placed, index 3
                ' maps to 4.
                Descriptions_IndexIntoEXCEL(index) = index + DELTAcount
             
                'Building rich text box of Description and Units
                objRichText1 = New System.Windows.Forms.RichTextBox
                If RDBorRDBMC = 0 Then
                    ' The description box spans from the parameter column to 5 pixels short of the
                    ' value column.
                    makeDescUnitsRTFbox(objRichText1,
                            ParameterLabelDet.Left - PanelBase.Left,
                            InputValueLabelDet.Left - ParameterLabelDet.Left - 5,
                            sDeltaData + 24 * (index + DELTAcount),
                            DB_XLS_DB_MC.Sheet_rowNames(index),
                            DB_XLS_DB_MC.Sheet_units(index),
                            PanelBase)

                    '///////////////////
                    'Begin: 300
                    InputNumberValue = New numberTextBox.numberTextBox

                    ToolTip = New System.Windows.Forms.ToolTip

                    With InputNumberValue
                        .Left = InputValueLabelDet.Left - PanelBase.Left
                        .Width = InputValueLabelDet.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        ' Packet column 0 is the value; the reference comes from column 1 below.
                        .Text = fromProgNum_toNtb(DB_XLS_DB_MC.Sheet_dataPacketsStr _
                            (index, lbSelectionsIndex)(0))
                        .TextAlign = HorizontalAlignment.Right ' Gives you data entry region that is right justified
                        ' Str gives positive numbers a leading space, which Trim removes, so index
                        ' 7 yields "DynTBdef_7". The prefix names the column and the suffix names
                        ' the row.
                        .AccessibleName = "DynTBdef_" & Trim(STR(index))   ' Gives you index into set of textboxes
                        .UseCommaInNumber = NR.UseCommaInNumber

                        ' Every control in a row writes the same Top, so TextboxTop(index) ends as
                        ' that row's Top whichever panel is built.
                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 0) = .Text
                        '/////////////

                    End With
                    'End: 300

                    PanelBase.Controls.Add(InputNumberValue)

                    ToolTip.SetToolTip(InputNumberValue, "Tooltip not available yet")

                    '//////////////////////////////////////////////////
                Else

                    makeDescUnitsRTFbox(objRichText1,
                            ParameterLabelMC.Left - PanelBase.Left,
                            DistributionLabelMC.Left - ParameterLabelMC.Left - 5,
                            sDeltaData + 24 * (index + DELTAcount),
                            DB_XLS_DB_MC.Sheet_rowNames(index),
                            DB_XLS_DB_MC.Sheet_units(index),
                            PanelBase)

                    '///////////
                    'Begin : 300
                    myComboBox = New ComboBox

                    ToolTip = New System.Windows.Forms.ToolTip

                    With myComboBox
                        .Left = DistributionLabelMC.Left - PanelBase.Left
                        .Width = DistributionLabelMC.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .AccessibleName = "DynTBdef_" & Trim(STR(index))
                        .Height = 24
                        ' DropDownList lets the user pick only these five names, never free text.
                        .DropDownStyle = ComboBoxStyle.DropDownList

                        ' Item order must match the lSelectedIndex values set in findDistribution,
                        ' from Constant 0 to Triangular 4.
                        .Items.Add("Constant")
                        .Items.Add("Normal")
                        .Items.Add("Log-normal")
                        .Items.Add("Uniform")
                        .Items.Add("Triangular")
                        ' findDistribution compares against upper-cased names, so the sheet text
                        ' is upper-cased here to make the match case-insensitive. The call also
                        ' sets tbVisible1 to tbVisible4, which the mean, standard deviation,
                        ' minimum and maximum boxes of this same row read below, so it must stay
                        ' before they are built.
                        If Not findDistribution(DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(0).toupper, _
                            lSelectedIndex, index, lbSelectionsIndex) Then
                            MsgBox("Invalid distribution  found")
                            Exit For
                        End If

                        ' Set before the handler is attached below, so loading the row does not
                        ' raise DynamicCombobox_SelectedIndexChanged.
                        .SelectedIndex = lSelectedIndex     ' Did override on distribution
                        myComboBox.AccessibleName = "DynTBdef_" & Trim(STR(index))

                        TextboxTop(index) = .Top
                        ' Slot 0 holds the chosen item's name, such as "Log-normal", where the
                        ' deterministic panel keeps the value.
                        CurrentTBdata(lbSelectionsIndex, index, 0) = .Text

                    End With

                    PanelBase.Controls.Add(myComboBox)

                    AddHandler myComboBox.SelectedIndexChanged, New System.EventHandler(AddressOf DynamicCombobox_SelectedIndexChanged)

                    ToolTip.SetToolTip(myComboBox, "Tooltip not available yet")
                    ' End 300

                    '////////////////////////////////////////////////////////////////////////////////////////
                End If      ' Under here dealing with columns 5 to 10
                'End running data entry input panel of chemical stressors
                ' RDBorRDBMC = 0 For receptor database (only first panel
                ' RDBorRDBMC = 1 For receptor database (monte carlo and of panels PDNS.dir.exe.config
                If RDBorRDBMC = 0 Then

                    ' BEGIN
                    RefDBvalue = New System.Windows.Forms.TextBox
                    With RefDBvalue
                        .Left = ReferenceLabelDet.Left - PanelBase.Left
                        .Width = ReferenceLabelDet.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .Text = DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(1)
                        .TextAlign = HorizontalAlignment.Left
                        .AccessibleName = "DynTBrfm_" & Trim(STR(index))

                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 1) = .Text
                        '/////////////

                        .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    End With
                    'END
                    AddHandler RefDBvalue.Click, AddressOf DynamicTextbox_Click
                    ' The handlers are attached after Text is set, so the loaded reference does
                    ' not raise TextChanged.
                    AddHandler RefDBvalue.TextChanged, AddressOf DynamicTextbox_TextChanged
                    PanelBase.Controls.Add(RefDBvalue)

                Else
                    RefDBMCValue = New numberTextBox.numberTextBox
                    With RefDBMCValue
                        .Left = MeanLabelMC.Left - PanelBase.Left
                        .Width = MeanLabelMC.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .Text = fromProgNum_toNtb(DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(1))
                        .TextAlign = HorizontalAlignment.Right
                        .UseCommaInNumber = NR.UseCommaInNumber
                        .AccessibleName = "DynTBrfm_" & Trim(STR(index))

                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 1) = .Text
                        '/////////////

                    End With
                    ' Turned off event model because did not use it
                    PanelBase.Controls.Add(RefDBMCValue)
                    ' tbVisible1 was set for this row by findDistribution above; the mean box is
                    ' hidden only for Uniform.
                    RefDBMCValue.Visible = tbVisible1          ' Flag set in findDistribution
                End If
                'BEGIN: MC visible depends on distribution
                If RDBorRDBMC = 1 Then                          '  MC database additional panel with probability distributions

                    ' BEGIN: number 1
                    StdValue = New numberTextBox.numberTextBox
                    ToolTip = New System.Windows.Forms.ToolTip
                    With StdValue
                        .Left = StdDevLabelMC.Left - PanelBase.Left
                        .Width = StdDevLabelMC.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .Text = fromProgNum_toNtb(DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(2))
                        .TextAlign = HorizontalAlignment.Right
                        .UseCommaInNumber = NR.UseCommaInNumber
                        .AccessibleName = "DynTBstd_" & Trim(STR(index))
                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 2) = .Text
                        '/////////////

                    End With

                    PanelBase.Controls.Add(StdValue)

                    ToolTip.SetToolTip(StdValue, "Tooltip not available yet")

                    With StdValue
                        .Visible = tbVisible2
                    End With
                    ' End : number1

                    ' BEGIN: number2
                    MinValue = New numberTextBox.numberTextBox
                    ToolTip = New System.Windows.Forms.ToolTip
                    With MinValue
                        .Left = MinLabelMC.Left - PanelBase.Left
                        .Width = MinLabelMC.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .Text = fromProgNum_toNtb(DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(3))
                        .TextAlign = HorizontalAlignment.Right
                        .UseCommaInNumber = NR.UseCommaInNumber
                        .AccessibleName = "DynTBmin_" & Trim(STR(index))

                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 3) = .Text
                        '/////////////

                    End With
                    PanelBase.Controls.Add(MinValue)
                    ToolTip.SetToolTip(MinValue, "Tooltip not available yet")

                    With MinValue
                        .Visible = tbVisible3
                    End With

                    ' End : number2

                    ' BEGIN: number3
                    MaxValue = New numberTextBox.numberTextBox
                    ToolTip = New System.Windows.Forms.ToolTip

                    With MaxValue
                        .Left = MaxLabelMC.Left - PanelBase.Left
                        .Width = MaxLabelMC.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .Text = fromProgNum_toNtb(DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(4))
                        .TextAlign = HorizontalAlignment.Right
                        .UseCommaInNumber = NR.UseCommaInNumber
                        .AccessibleName = "DynTBmax_" & Trim(STR(index))
                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 4) = .Text
                        '/////////////

                    End With
                    PanelBase.Controls.Add(MaxValue)

                    ToolTip.SetToolTip(MaxValue, "Tooltip not available yet")

                    With MaxValue
                        .Visible = tbVisible4
                    End With

                    ' Begin: number4 MC version of human targets and reference doses

                    ReferenceValue = New System.Windows.Forms.TextBox

                    ToolTip = New System.Windows.Forms.ToolTip

                    With ReferenceValue
                        .Left = ReferenceLabelMC.Left - PanelBase.Left
                        .Width = ReferenceLabelMC.Width
                        .Top = sDeltaData + 24 * (index + DELTAcount)
                        .Text = DB_XLS_DB_MC.Sheet_dataPacketsStr(index, lbSelectionsIndex)(5)
                        .TextAlign = HorizontalAlignment.Left
                        .AccessibleName = "DynTBmcr_" & Trim(STR(index))

                        TextboxTop(index) = .Top
                        'values put in
                        CurrentTBdata(lbSelectionsIndex, index, 5) = .Text
                        '/////////////

                        .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    End With

                    PanelBase.Controls.Add(ReferenceValue)
                    AddHandler ReferenceValue.Click, AddressOf DynamicTextbox_Click
                    ' As in the deterministic panel, attaching after Text is set keeps the loaded
                    ' text from raising TextChanged.
                    AddHandler ReferenceValue.TextChanged, AddressOf DynamicTextbox_TextChanged
                    ToolTip.SetToolTip(ReferenceValue, "Tooltip not available yet")

                    ' End : number4
                End If
                'END: MC visible depends on distribution
            Next index
            'End of span

            LBselections.SetSelected(0, True)
            buildDynamicTextboxesDetMC = True

        Catch ex As Exception
            ' The exception is reported and the result stays False.
            GlobalCatchMessage("", "CombinedEditor", "buildDynamicTextboxesDetMC", ex.Message)
        Finally                                     ' It so happens that closes in all cases
            GFcloseMyWorkbook(excel, False)

            'Display does not get placed properly unless we do this
            Me.Visible = True

            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = currentThread
            End If
        End Try


' Early exits jump here with the result still False.
get_lost:
        Return buildDynamicTextboxesDetMC

    End Function
    ''' <summary>
    ''' Reads the sheet bounds and parameters into DB_XLS, sizes the per-row arrays and fills the
    ''' selection list. It returns False on a read failure or an exception, and the caller then
    ''' stops building the panel.
    ''' </summary>
    Private Function buildReceptorDBandMCInternalStructures(
    ByRef REDIM_CurrentTBdataFlagArg As Boolean,
    ByRef indexSourceOriginalCol As Integer,
    ByRef indexCreatedElementCol As Integer,
    ByRef lbSelectionsIndex As Integer,
    ByRef DB_XLS As MainSteps.DBchemEcoData,
    ByRef dataPacketsFlags As MainSteps.dataPacketFlags(),
    ByRef data_packets_count As Integer,
    ByVal sheetName As String) As Boolean       'average or difference

        ' This is 2 for the deterministic sheet and 6 for MC. It is passed less one as the last
        ' slot index of CurrentTBdata.
        Dim receptorDB_offset As Integer                            'Starting index in receptor DB or receptor DB MC
        Dim i As Integer

        Try
            ' Set inside Try so that an exception leaves the result False.
            buildReceptorDBandMCInternalStructures = False

            If RDBorRDBMC = 0 Then
                If ReadFromDB_AllDataBounds(PDNS.XLS_ReceptorDB, DB_XLS, fullPathFileName, sheetName, True) Then
                    If Not ReadFromDB_Receptor_DB_Parameters(DB_XLS, PDNS.XLS_ReceptorDB, sheetName) Then
                        MsgBox("Error reading EXCEL sheet 'Receptor DB'" & vbLf &
                            "Unable to build data entry panel and continue")
                        GoTo get_lost
                    End If
                Else
                    GoTo get_lost
                End If
                receptorDB_offset = 2

            ElseIf RDBorRDBMC = 1 Then
                If ReadFromDB_AllDataBounds(PDNS.XLS_ReceptorDBMC, DB_XLS, fullPathFileName, sheetName, True) Then
                    If Not ReadFromDB_Receptor_DB_Parameters(DB_XLS, PDNS.XLS_ReceptorDBMC, sheetName) Then
                        MsgBox("Error reading EXCEL sheet 'Receptor DB MC'" & vbLf &
                           "Unable to build data entry panel and continue")
                        GoTo get_lost
                    End If
                    ' The wait cursor is set only for the MC sheet.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                Else
                    GoTo get_lost
                End If
                receptorDB_offset = 6
            End If

            'populate global response variables
            data_packets_count = DB_XLS.Sheet_data_packets_count

            'number of data columns here really means the number of alternate receptor
            'model values that could be placed with the parameters for selection
            ' and kept track of
            'regardless of chemicals or species.
            'There are actually three of these for the chem Dosimteric Receptor_DB
            'corresponding to each of the chemicals

            If RDBorRDBMC = 0 Then
                number_data_columns = 2 'average or difference
            Else                                  ' pt or ptran also speciation but find later
                ' An MC row has six slots: distribution, mean, standard deviation, minimum,
                ' maximum and reference. A deterministic row has two: value and reference. These
                ' counts match receptorDB_offset.
                number_data_columns = 6
            End If

            'Object array APPROACH preloaded
            NumberOfDataRows = DB_XLS.Sheet_dataRowsCount
            ' With zero data rows, ReDim to -1 gives an empty array and the build loop does not
            ' run.
            ReDim TextboxTop(NumberOfDataRows - 1)
            ' Preserve keeps mappings from an earlier build, while TextboxTop above is cleared.
            ReDim Preserve Descriptions_IndexIntoEXCEL(NumberOfDataRows - 1)    ' Know the index Into EXCEL of data entry i allows for null header in right 
            ' Index to date entry can be either 2 or 6 so need a function 

            If Not ReDim_CurrentTBdataForDBandMC(REDIM_CurrentTBdataFlagArg,
               DB_XLS,
               CurrentTBdata,
               data_packets_count - 1,
               receptorDB_offset - 1,
               indexSourceOriginalCol,
               indexCreatedElementCol) Then
                GoTo get_lost
            End If

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            ' Load parameter selection list with Parameters for Receptor_ DB
            ' Add to list the parameters that are included in the list of ReceptorDB

            LBselections.Items.Clear()
            ' A list position is used as lbSelectionsIndex, so this order must match the second
            ' subscript of Sheet_dataPacketsStr.
            For i = 0 To UBound(DB_XLS.Sheet_variableNames)
                LBselections.Items.Add(DB_XLS.Sheet_variableNames(i))
            Next

            lbDataSelectionsIndex = 0

            ' lbSelectionsIndex must name an item of the list just refilled.
            TitleLVLB.Text = "Edit Params For  " + LBselections.Items(lbSelectionsIndex)
            TitleLVLB.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter

            buildReceptorDBandMCInternalStructures = True

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor",
                    "buildReceptorDBandMCInternalStructures",
                    ex.Message)
        End Try
get_lost:
    End Function

    Private Function findDistribution(ByVal testDistribution As String,
    ByRef lSelectedIndex As Integer,
    ByVal TBrowIndex As Integer,
    ByVal lbSelectionsIndex As Integer) As Boolean             'short

        Try

            findDistribution = False

            ' The visible boxes per distribution are: Constant, mean only; Normal and Log-normal,
            ' mean, standard deviation, minimum and maximum; Uniform, minimum and maximum;
            ' Triangular, mean, minimum and maximum.
            If testDistribution = "Constant".ToUpper Then

                lSelectedIndex = 0

                tbVisible1 = True
                tbVisible2 = False
                tbVisible3 = False
                tbVisible4 = False

                'Normal
                'value, mean, standard deviation, min, max, mcr
            ElseIf testDistribution = "Normal".ToUpper Then

                lSelectedIndex = 1

                tbVisible1 = True
                tbVisible2 = True
                tbVisible3 = True
                tbVisible4 = True

                ' log normal
                'value, mean, standard deviation, min, max, mcr
            ElseIf testDistribution = "Log-normal".ToUpper Then


                lSelectedIndex = 2
                tbVisible1 = True
                tbVisible2 = True
                tbVisible3 = True
                tbVisible4 = True

                'uniform
            ElseIf testDistribution = "Uniform".ToUpper Then
                lSelectedIndex = 3
                tbVisible1 = False
                tbVisible2 = False
                tbVisible3 = True
                tbVisible4 = True

                'Triangular
            ElseIf testDistribution = "Triangular".ToUpper Then

                lSelectedIndex = 4

                tbVisible1 = True
                tbVisible2 = False
                tbVisible3 = True
                tbVisible4 = True

            Else
                Exit Function
            End If

            ' The result stays False when no name matches or an exception is caught.
            findDistribution = True

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor",
                      "findDistribution",
                      ex.Message)
        End Try
    End Function

#End Region
End Class
