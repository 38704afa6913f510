' Builds the run-time editing grid for either the chemical or the eco receptor database worksheet
' inside the combined editor form. buildDynamicTextboxesChemEco opens the workbook, copies the
' named sheet into memory and closes it. It then calls buildChemEcoInternalStructures to load
' parameter data, bounds and data-packet flags and to fill the LVselections list. Finally it lays
' out one row per data packet in PanelBase: a label, a units box, a numeric input and, where the
' references packet is in use, a reference box. The two index helpers turn the list view selection
' into a list position and a DB_XLS row, and form fields such as CurrentTBdata, LV,
' TextboxTop/TextboxLeft and dynamicTextboxCount carry state between the steps.
Imports System.Globalization.NumberStyles
Partial Public Class CombinedEditor
    Inherits MainStepsForm

#Region "Declarations"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns True only after every row has been placed; an early Exit Function or an exception
    ''' leaves the result False, and the Finally block still runs in both cases. Sheet names are
    ''' compared case-insensitively against the two database names.
    ''' </summary>
    Private Function buildDynamicTextboxesChemEco(ByVal sheetName As String, ByRef DB_XLS_ChemEco As DBchemEcoData) As Boolean

        ' The same constant goes to both GFcloseMyWorkbook calls, so the workbook is closed the
        ' same way on the normal path and in Finally.
        Const keepFileOpenFalse As Boolean = False
        Const hzMargin As Integer = 2
        Const vMargin As Integer = 2

        Dim success As Boolean = True
        Dim newResult As Boolean = False
        Dim tempFileName As String
        Dim X As Integer
        Dim createdElementRow As Integer
        Dim dataPacketsFlags() As dataPacketFlags
        Dim data_packets_count As Integer
        Dim dataCellRefString As String
        Dim DpackThresholdMapKey As String
        Dim i As Integer
        ' Captured before the Try so that Finally can restore the thread culture even when
        ' something fails part way through.
        Dim oldCultureInfo As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim newCultureInfo As Globalization.CultureInfo
        Dim Units As String
        Dim j As Integer
        Dim EXCEL As structEXL

        Try
            ' The setting is compared as the string "True". When it is on, the thread runs under
            ' en-US until Finally, so numbers read from Excel and formatted into the boxes use
            ' en-US separators.
            If EXCELcultureOverrideOn = "True" Then
                newCultureInfo = New System.Globalization.CultureInfo("en-US")
                System.Threading.Thread.CurrentThread.CurrentCulture = newCultureInfo
            End If

            ' If Excel cannot be bound, the function leaves with False; the workbook collection is
            ' only taken from a bound application.
            If bindEXL(EXCEL) = False Then
                Exit Function
            Else
                EXCEL.EXLwkbs = EXCEL.EXLapp.Workbooks
            End If

            If sheetName.ToUpper = "Chemical DB".ToUpper Then
                tempFileName = "" 'No overwriting of any excel stuff with the chemical stuff!
                If openWithPassword(tempFileName, EXCEL, fullPathFileName, "<WORKBOOK_PASSWORD>") = False Then
                    Exit Function
                End If
            ElseIf sheetName.ToUpper = "Eco Receptor DB".ToUpper Then
                tempFileName = ""
                If openWithPassword(tempFileName, EXCEL, fullPathFileName, "<WORKBOOK_PASSWORD>") = False Then
                    Exit Function
                End If
            End If
            ' The worksheet is looked up by name; a name missing from the workbook throws, and the
            ' Catch reports it.
            EXCEL.EXLsheet = EXCEL.EXLwkb.Worksheets(sheetName)
            EXCEL.EXLapp.Sheets(sheetName).select()

            If sheetName.ToUpper = "Chemical DB".ToUpper Then
                ' The sheet contents go into the PDNS array for that database.
                ' buildChemEcoInternalStructures later reads those same arrays, so this read must
                ' come first.
                If GetXLS_objArray(EXCEL, fullPathFileName, sheetName, PDNS.XLS_ChemicalDB) = False Then
                    Exit Function
                End If
            ElseIf sheetName.ToUpper = "Eco Receptor DB".ToUpper Then
                If GetXLS_objArray(EXCEL, fullPathFileName, sheetName, PDNS.XLS_Eco_ReceptorDB) = False Then
                    Exit Function
                End If
            End If

            ' Once the sheet is in memory the workbook is closed; everything after this works on
            ' arrays only. Finally calls the close again.
            GFcloseMyWorkbook(EXCEL, keepFileOpenFalse)

            ' Points the selection at the first list item before the structures are built, so the
            ' initial reads of packet data use item 0.
            LV.LVselectionIndex = 0
            If buildChemEcoInternalStructures(REDIM_CurrentTBdataFlag, X, createdElementRow, _
                                        LV.LVselectionIndex, _
                                        DB_XLS_ChemEco, _
                                        dataPacketsFlags, _
                                        data_packets_count, sheetName) = False Then
                Exit Function
            End If

            Dim unitsRTFbox As New RichTextBox
            dynamicTextboxCount = 0
            ' Rows are stacked 24 pixels apart (row 3 sits at Top = 72). Left and Width copy the
            ' header labels shifted by PanelBase.Left, so each column lines up under its heading
            ' outside the panel.
            For i = 0 To data_packets_count - 1

                Parameter = New Label
                With Parameter
                    .Left = ParameterLabelChemEco.Left - PanelBase.Left
                    .Width = ParameterLabelChemEco.Width
                    .Top = 24 * i
                    .Text = DB_XLS_ChemEco.Sheet_rowParameterNames(i)
                End With
                PanelBase.Controls.Add(Parameter)
                Units = DB_XLS_ChemEco.Sheet_units(i)
                makeUnitsRTFbox(unitsRTFbox, UnitsLabelChemEco.Left - PanelBase.Left, InputValueLabelChemEco.Left - UnitsLabelChemEco.Left - 5, 24 * i, Units, PanelBase, True)

                InputNumberValue = New numberTextBox.numberTextBox
                ToolTip = New ToolTip
                ' Counts every box created, value boxes and reference boxes alike, so TextboxTop
                ' and TextboxLeft hold one entry per box in creation order; two rows that both
                ' have references give four entries.
                dynamicTextboxCount = dynamicTextboxCount + 1
                With InputNumberValue
                    .Left = InputValueLabelChemEco.Left - PanelBase.Left
                    .Width = InputValueLabelChemEco.Width
                    .Top = 24 * i
                    ' Names the box "Data_<row>_0" for packet slot 0. Trim is needed because Str
                    ' puts a leading space before non-negative numbers.
                    .AccessibleName = "Data_" & Trim(Str(i)) & "_0"
                    ' Only when the flag is set is the value from slot 0 of the selected item's
                    ' packet shown and mirrored into CurrentTBdata; otherwise the box starts empty
                    ' and CurrentTBdata is left as it is.
                    If REDIM_CurrentTBdataFlag = True Then
                        .Text = fromProgNum_toNtb(CStr(DB_XLS_ChemEco.Sheet_dataPacketsStr(LV.LVselectionIndex, i)(0)))
                        CurrentTBdata(LV.LVselectionIndex, i, 0) = .Text
                    End If
                    .TextAlign = HorizontalAlignment.Right
                    .UseCommaInNumber = NR.UseCommaInNumber

                    ' For chemicals, every parameter except solubility and Henry's law constant
                    ' accepts blank, ND, NA or dash. The CAS row is marked as a CAS value and the
                    ' plant uptake row uses Kow. Min and Max come from the per-row chemical
                    ' bounds, and the tooltip is attached to the label rather than to the input.
                    If sheetName.ToUpper = "Chemical DB".ToUpper Then
                        DpackThresholdMapKey = DB_XLS_ChemEco.Sheet_rowParameterNames(i).ToUpper
                        If Not DpackThresholdMapKey.ToUpper = "SOLUBILITY" And Not DpackThresholdMapKey.ToUpper = "HENRY'S LAW CONSTANT" Then
                            .blank_ND_NA_dash_Allowed = True
                        End If
                        If DpackThresholdMapKey.ToUpper = "CAS NUMBER" Then
                            .isCASvalue = True
                        End If
                        If DpackThresholdMapKey.ToUpper = "UPTAKE FACTOR FOR PLANTS" Then
                            .UseKow = True
                        End If
                        .Min = PDNS.XLS_ChemicalSpecificMin(i)
                        .Max = PDNS.XLS_ChemicalSpecificMax(i)
                        ToolTip.SetToolTip(Parameter, expandedToolTip("", CStr(.Min), CStr(.Max), "None", "None"))
                    ElseIf sheetName.ToUpper = "Eco Receptor DB".ToUpper Then
                        DpackThresholdMapKey = DB_XLS_ChemEco.Sheet_rowParameterNames(i).ToUpper
                        ' For eco receptors, the four descriptive rows accept free text and every
                        ' other row accepts blank, ND, NA or dash; no Min or Max is set on this
                        ' path.
                        If DpackThresholdMapKey.ToUpper = "SCIENTIFIC NAME" Or _
                             DpackThresholdMapKey.ToUpper = "AQUATIC OR TERRESTRIAL FOOD WEB?" Or _
                             DpackThresholdMapKey.ToUpper = "RECEPTOR TYPE" Or _
                             DpackThresholdMapKey.ToUpper = "AVIAN OR MAMMALIAN TOXICITY?" Then
                            InputNumberValue.stringValueAllowed = True
                        Else
                            InputNumberValue.blank_ND_NA_dash_Allowed = True
                        End If
                    End If

                    ' ReDim Preserve grows both position arrays by one while keeping the entries
                    ' already stored.
                    ReDim Preserve TextboxTop(dynamicTextboxCount - 1)
                    ReDim Preserve TextboxLeft(dynamicTextboxCount - 1)
                    TextboxTop(dynamicTextboxCount - 1) = .Top
                    TextboxLeft(dynamicTextboxCount - 1) = .Left

                End With
                PanelBase.Controls.Add(InputNumberValue)

                For j = 1 To 1 '1-->only references for now... 0==>Thresholds, 1==>References, 2-->SiteData, 3-->Not used
                    ' The flags checked here are the copies made in
                    ' buildChemEcoInternalStructures; a reference box is created only when the
                    ' row's references packet is in use.
                    If dataPacketsFlags(i).inUseFlag(j) = True Then

                        dataCellRefString = CStr(DB_XLS_ChemEco.Sheet_dataPacketsStr(LV.LVselectionIndex, i)(1))

                        dynamicTextboxCount = dynamicTextboxCount + 1
                        InputValue = New TextBox
                        With InputValue
                            .Left = ReferenceLabelChemEco.Left - PanelBase.Left
                            .Width = ReferenceLabelChemEco.Width
                            .Top = 24 * i
                            ' Reference boxes are named "Ref_<row>_1". For eco receptors the row's
                            ' highestIndex is appended, so row 4 with highestIndex 2 becomes
                            ' "Ref_4_1_2".
                            .AccessibleName = "Ref_" & Trim(Str(i)) & "_" & Trim(Str(j))
                            If sheetName.ToUpper = "Eco Receptor DB".ToUpper Then
                                .AccessibleName = .AccessibleName & "_" & Trim(Str(DB_XLS_ChemEco.Sheet_dataPacketsFlags(i).highestIndex))
                            Else 'chem data base (which allows multiple reference sets)
                            End If
                            ' Anchored left and right, so the reference box stretches when the
                            ' panel is resized.
                            .Anchor = CType(AnchorStyles.Right + AnchorStyles.Left + AnchorStyles.Top, AnchorStyles)
                            If REDIM_CurrentTBdataFlag = True Then
                                .Text = dataCellRefString
                                CurrentTBdata(LV.LVselectionIndex, i, 1) = .Text
                            End If
                            .TextAlign = HorizontalAlignment.Left

                            ReDim Preserve TextboxTop(dynamicTextboxCount - 1)
                            ReDim Preserve TextboxLeft(dynamicTextboxCount - 1)
                            TextboxTop(dynamicTextboxCount - 1) = .Top
                            TextboxLeft(dynamicTextboxCount - 1) = .Left

                        End With
                        PanelBase.Controls.Add(InputValue)
                        ' In this method only reference boxes get Click and TextChanged handlers;
                        ' the numeric inputs are added without any.
                        AddHandler InputValue.Click, AddressOf DynamicTextbox_Click
                        AddHandler InputValue.TextChanged, AddressOf DynamicTextbox_TextChanged
                    End If
                Next

            Next

            ' Reached only after every packet row has been laid out.
            newResult = True

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "buildDynamicTextboxesChemEco", ex.Message)
        Finally
            ' Runs after early exits too: the workbook is closed, the form is shown and the
            ' original culture is put back.
            GFcloseMyWorkbook(EXCEL, keepFileOpenFalse)
            Me.Visible = True
            If EXCELcultureOverrideOn = "True" Then
                'NOW BACK TO ORIGINAL CULTUREINFO
                System.Threading.Thread.CurrentThread.CurrentCulture = oldCultureInfo
            End If
        End Try

        ' Not reached after an Exit Function inside the Try; the function's default False is
        ' returned instead.
        buildDynamicTextboxesChemEco = newResult

    End Function

    ''' <summary>
    ''' Returns True only if ReDim_CurrentTBdataForChemAndEco succeeds and the list fill that
    ''' follows completes; failed reads, a failed resize or an exception leave False.
    ''' REDIM_CurrentTBdataFlagArg decides whether the list is cleared and how the selection state
    ''' is set.
    ''' </summary>
    Private Function buildChemEcoInternalStructures(ByRef REDIM_CurrentTBdataFlagArg As Boolean, _
                                            ByRef indexSourceOriginalRow As Integer, _
                                            ByRef indexCreatedElementRow As Integer, _
                                            ByRef lvSelectionIndex As Integer, _
                                            ByRef DB_XLS As DBchemEcoData, _
                                            ByRef dataPacketsFlags() As dataPacketFlags, _
                                            ByRef data_packets_count As Integer, _
                                            ByVal sheetName As String) As Boolean

        ' With two header rows, ReDim_CurrentTBdataForChemAndEco is given the header upper index
        ' 1.
        Dim headerRowCount As Integer = 2

        Dim LVfirstColLVI As ListViewItem
        Dim thresholdsHeader As String
        Dim OldIndex As Integer
        Dim firstCreatedRow As Integer
        Dim i As Integer
        Dim row As Integer
        Dim col As Integer
        Dim newResult As Boolean = False

        Try

            newResult = False

            ' On a fresh build the list view is cleared before its columns and items are added
            ' again below.
            If REDIM_CurrentTBdataFlagArg = False Then
                LVselections.Clear()

            Else
                'Usually happens when model has changed, either version or source count!
            End If

            If sheetName.ToUpper = "Chemical DB".ToUpper Then
                ' Chemical path: bounds are read first, then the selection map, then each
                ' chemical's parameters by row index. A failure on any single row aborts the whole
                ' build.
                If getChemDataBoundsXLS(DB_XLS) = False Then
                    MsgBox("Error Problem reading chemical data bounds in 'GoToStep1()'")
                    Exit Function
                End If
                Cursor.Current = Cursors.WaitCursor

                'update the internal data structures that track which chemicals are selected, by using the Chemical Selection marked up
                'vector in the in the source workbook with all the chemicals.
                updateSelectedChemicalsMapIntoChemicalDataXLS(DB_XLS)

                For i = 0 To DB_XLS.Sheet_rowNames.GetUpperBound(0)
                    If ReadFromDB_OneSetChemicalParametersXLS(PDNS.XLS_ChemicalDB, DB_XLS, i) = False Then
                        'GlobalMessage is inside this function. 
                        Exit Function
                    End If
                Next

                LVselections.Columns.Add("Chemical", 100, HorizontalAlignment.Left)
                LVselections.Columns.Add("CAS number", 100, HorizontalAlignment.Left)

            ElseIf sheetName.ToUpper = "Eco Receptor DB".ToUpper Then
                ' Eco path: data bounds are read from the project's eco receptor database, then
                ' the parameters. Failure of either step returns False.
                If ReadFromDB_AllDataBounds(PDNS.XLS_Eco_ReceptorDB, DB_XLS, _
                                            project_fullPath_Eco_Receptor_database, _
                                            sheetName, True) Then
                    If ReadFromDB_EcoParametersForEXCELedit(PDNS.XLS_Eco_ReceptorDB, DB_XLS, "Eco Receptor DB", True) = False Then
                        'GlobalMessage is inside this function. 
                        Exit Function
                    End If
                    Cursor.Current = Cursors.WaitCursor
                Else
                    Exit Function
                End If
                LVselections.Columns.Add("Receptor name", 200, HorizontalAlignment.Left)
            End If 'sheetName 

            data_packets_count = DB_XLS.Sheet_data_packets_count

            ' Holds a separate copy of each packet's flags. Slots 0 to 5 are copied element by
            ' element into freshly sized arrays rather than sharing the DB_XLS arrays; with a
            ' packet count of 0 the array is empty and the loop does nothing.
            ReDim dataPacketsFlags(data_packets_count - 1)

            'create the flags for which parts of the dataPackets are in use and what their starting columns are.
            For row = 0 To data_packets_count - 1
                dataPacketsFlags(row) = New dataPacketFlags
                ReDim dataPacketsFlags(row).inUseFlag(5)
                ReDim dataPacketsFlags(row).DBcolumnOffsetFromValue(5)

                For col = 0 To 5
                    dataPacketsFlags(row).inUseFlag(col) = DB_XLS.Sheet_dataPacketsFlags(row).inUseFlag(col)
                    dataPacketsFlags(row).DBcolumnOffsetFromValue(col) = DB_XLS.Sheet_dataPacketsFlags(row).DBcolumnOffsetFromValue(col)
                Next col
                dataPacketsFlags(row).highestIndex = DB_XLS.Sheet_dataPacketsFlags(row).highestIndex
            Next

            firstCreatedRow = 2

            ScrollTopRef.Visible = False

            'Note ValuesPlusOptionals column count <> than Sheet_parameters_col_count on older than version 110 DB (since Options has changed names)
            ValuesPlusOptionalsColCount = 1 + DB_XLS.Sheet_parameters_last_col - DB_XLS.Sheet_parameters_first_col
            ' The call receives upper indexes (packet count minus 1 and header rows minus 1), not
            ' counts; the two row indexes come back through ByRef.
            If ReDim_CurrentTBdataForChemAndEco(REDIM_CurrentTBdataFlagArg, DB_XLS, CurrentTBdata, data_packets_count - 1, headerRowCount - 1, indexSourceOriginalRow, indexCreatedElementRow) Then

                tbProjectDesc.Text = PD.ProjectDesc
                tbCurrentShortFileName.Text = PD.CurrentShortFileName
                lbSaveDate.Text = PD.SaveDate
                labVersionHead.Text = VersionPanel

                If REDIM_CurrentTBdataFlagArg = False Then
                    ' The ascending first-column sorter is attached only on a fresh build.
                    LVselections.ListViewItemSorter = New ListColumn0SorterAsc
                End If

                ' One list item per sheet data row, offset by the first data row: with a first row
                ' of 3, sheet row 5 reads rowNames(2). Chemicals also get a CAS sub-item.
                For row = DB_XLS.Sheet_data_first_row To DB_XLS.Sheet_data_last_row
                    LVfirstColLVI = New ListViewItem
                    LVfirstColLVI.Text = DB_XLS.Sheet_rowNames(row - DB_XLS.Sheet_data_first_row)
                    If sheetName.ToUpper = "Chemical DB".ToUpper Then
                        LVfirstColLVI.SubItems.Add(DB_XLS.Sheet_CASnumbers(row - DB_XLS.Sheet_data_first_row))
                    End If
                    LVfirstColLVI.ImageIndex = 0 'imageList2checkMarksIndex.unchecked
                    LVselections.Items.Add(LVfirstColLVI)
                Next

                ' Highlights the first item. An empty list throws here, and the Catch leaves the
                ' result False.
                LVselections.Items.Item(0).BackColor = System.Drawing.Color.CornflowerBlue

                ' When the flag is set, the selection is reset to the first item. Otherwise the
                ' selected item's list position is found, then mapped by name to its DB_XLS row,
                ' whose name becomes the current selection.
                If REDIM_CurrentTBdataFlagArg = True Then
                    OldIndex = 0
                    LV.LVselectionCount = 0
                    LV.LVselectionIndex = 0
                    LV.LVselectionIndexIntoDB_XLS = 0
                    LV.LVselectedName = LVselections.Items.Item(LV.LVselectionIndex).Text
                    LV.LVselectedNamePrevious = LV.LVselectedName
                    LV.LVselectionIndexPreviousIntoDB_XLS = 0
                Else
                    OldIndex = indexCreatedElementRow
                    LV.LVselectionIndex = getIndexOfLVselection(LV.LVselectionCount)
                    LV.LVselectionIndexIntoDB_XLS = getIndexIntoDB_XLS(LVselections.Items(LV.LVselectionIndex).Text, DB_XLS)
                    LV.LVselectedName = DB_XLS.Sheet_rowNames(LV.LVselectionIndexIntoDB_XLS)
                    LV.LVselectionIndexPreviousIntoDB_XLS = 0
                End If

                TitleLVLB.Text = "Edit Parameters For " & LV.LVselectedName
                TitleLVLB.ImageAlign = ContentAlignment.MiddleCenter

                buildChemEcoInternalStructures = True

            Else
                buildChemEcoInternalStructures = False
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "buildChemEcoInternalStructures", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Sets count to the number of selected items and returns 0 when none are selected. Otherwise
    ''' it returns the position of the first item whose text equals the first selected item's text,
    ''' so with duplicate texts the earliest matching position wins. After an exception the
    ''' function's default 0 is returned.
    ''' </summary>
    Private Function getIndexOfLVselection(ByRef count As Integer) As Integer
        Try
            Dim j As Integer
            Dim lvItem As ListViewItem
            Dim iSelectedItems As ListView.SelectedListViewItemCollection = LVselections.SelectedItems

            count = iSelectedItems.Count

            If iSelectedItems.Count = 0 Then
                Return 0
            End If

            For Each lvItem In iSelectedItems
                For j = 0 To LVselections.Items.Count - 1
                    If lvItem.Text = LVselections.Items.Item(j).Text Then
                        Return j
                    End If
                Next
            Next
            MsgBox("Error 2 in function getIndexOfLVselection, 'module EditViewExcelChemEcoDataProcessor'")
            Return (0)
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "getIndexOfLVselection", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Finds the first row name that matches case-insensitively. When no row matches, a message is
    ''' shown and 0 is returned, so the caller falls back to row 0; an exception also yields the
    ''' default 0.
    ''' </summary>
    Private Function getIndexIntoDB_XLS(ByVal rowName As String, ByRef DB_XLS As DBchemEcoData) As Integer
        Dim upperCase_RowName As String = rowName.ToUpper
        Try
            Const quiet As Boolean = True
            Dim j As Integer
            Dim oldResult As Boolean = False

            For j = 0 To DB_XLS.Sheet_rowNames.GetUpperBound(0)
                If DB_XLS.Sheet_rowNames(j).ToUpper = upperCase_RowName Then
                    Return j
                End If
            Next

            MsgBox("Error: Unable to find element " & rowName & " in function getIndexIntoDB_XLS in module 'EditViewExcelChemEcoDataProcessor'")
            Return 0
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "getIndexIntoDB_XLS", ex.Message)
        End Try
    End Function

#End Region

End Class
