Imports System.Configuration
Imports System.Web 'for HttpUtility.HtmlEncode
Imports System.Math
Imports System.IO
Imports System.Globalization 'needed for CultureInfo
Imports System.Threading 'needed for CultureInfo
Imports Microsoft.office.interop.excel
Imports numberTextBox

Partial Public Class CombinedEditor
    Inherits RISC5.MainStepsForm

    '*** CombinedEditType = 0 to 2 use combo boxes ***


    '***********************************************************************************
    '***********************************************************************************
    '****************************SUBROUTINES AND FUNCTIONS******************************
    '***********************************************************************************
    '***********************************************************************************

    Private Function addRemoveSoilToDatabaseFile(ByVal addRemoveFlag As String, _
                             ByRef DB_XLS_Soil As DBchemEcoData, _
                             ByVal addRemoveSoilName As String) As Boolean

        Dim i As Integer
        Dim culture = Thread.CurrentThread.CurrentCulture
        Dim xlsAtts As structEXL

        Dim XLSfilenameFlag, fileNotOpenCheck, firstNonblankUnitsCellFlag As String
        Dim PROJECT_dataBlockType As String
        Dim PROJECT_units_first_col As Integer
        Dim allowableValuesLVflag() As dataPacketFlags
        Dim PROJECT_data_last_col As Integer

        Dim offset1 As Integer
        Dim columnHeaderCheck As String
        Dim errStr As String

        Dim HeaderCellValueAlpha1, HeaderCellValueAlpha2 As String
        Dim HeaderCellWidth As Double
        Dim NewParamSourceCol, NewParamDestCol As Integer
        Dim NewParamCounter As Integer
        Dim ii, jj As Integer

        Try
            ' Numbers and dates are written under en-US while the override is on. Finally restores
            ' the saved culture on every exit.
            If EXCELcultureOverrideOn = "True" Then Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US") 'use for writing data
            If Not bindEXL(xlsAtts) Then Exit Try
            xlsAtts.EXLwkbs = xlsAtts.EXLapp.Workbooks

            fileNotOpenCheck = "" 'use this to force open checks
            If Not openWithPassword(fileNotOpenCheck, xlsAtts, _
                        project_fullPath_Soil_properties_database, "") Then Exit Try
            xlsAtts.EXLsheet = CType(xlsAtts.EXLwkb.Worksheets(SheetNameSoil), _
                        Microsoft.Office.Interop.Excel.Worksheet)
            ' The later Selection calls act on the active sheet, so the soil sheet must be the one
            ' selected.
            xlsAtts.EXLapp.Sheets(SheetNameSoil).select() '*** must have this to "find and replace" values in cells

            If addRemoveFlag = "Add" Then
                '*** add data to end of Excel file
                Call MoveDataFTDBPsoil(xlsAtts, 6, _
                                       XLSfilenameFlag, firstNonblankUnitsCellFlag, True, _
                                       PROJECT_dataBlockType, errStr, 0)

                '--- copy over params for last source ---
                'find col index of last source & new source col index
                '--- last source column ---
                NewParamSourceCol = DB_XLS_Soil.Sheet_data_first_col + (lbDataPreviousSelectionIndex) * 4
                PROJECT_data_last_col = NewParamSourceCol
                '--- new data col (just after last data col) ---
                NewParamDestCol = DB_XLS_Soil.Sheet_data_last_col + 1
                xlsAtts.EXLapp.ScreenUpdating = False
                offset1 = 1
                ' Each soil occupies 4 adjacent columns. The source block starts at
                ' Sheet_data_first_col + index * 4. With first col 5 and index 2 that is columns
                ' 13 to 16. The block is pasted from Sheet_data_last_col + 1. offset1 = 1 extends
                ' the range one row below the last data row.
                xlsAtts.EXLsheet.Range(xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_keys_first_row, NewParamSourceCol), _
                        xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_data_last_row + offset1, NewParamSourceCol + 4 - 1)).Select()
                xlsAtts.EXLapp.Selection.copy()
                xlsAtts.EXLsheet.Range(xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_keys_first_row, NewParamDestCol), _
                        xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_data_last_row + offset1, NewParamDestCol + 4 - 1)).Select()
                ' xlPasteAll copies values, formulas and formats. CutCopyMode is then turned off
                ' to end the copy state.
                xlsAtts.EXLapp.Selection.pastespecial(Paste:=XlPasteType.xlPasteAll, Operation:=Microsoft.Office.Interop.Excel.Constants.xlNone, SkipBlanks:=False)
                xlsAtts.EXLapp.CutCopyMode = CType(False, XlCutCopyMode) 'this may be needed to clear the copied data from the clip board?

                '******************************************************
                '************** copy over data for new columns ********
                '------------------------------------------------------
                ReDim CurrentEXLdataBlock(DB_XLS_Soil.Sheet_dataRowsCount - 1, 3)
                '--- write out column title, Title of new parameter across columns

                xlsAtts.EXLapp.Cells(DB_XLS_Soil.Sheet_parameters_first_row, NewParamDestCol) = addRemoveSoilName

                '--- write out data from common block to Excel columns (this is a new column)
                Call MoveDataFTDBPsoil(xlsAtts, 1, XLSfilenameFlag, firstNonblankUnitsCellFlag, _
                                       True, PROJECT_dataBlockType, errStr, 0)
                ' Start at -1 so the first non-blank row uses array row 0. Blank rows use no array
                ' row. If the non-blank rows outnumber Sheet_dataRowsCount, the index leaves the
                ' array and the Catch path runs.
                NewParamCounter = -1
                For jj = 0 To DB_XLS_Soil.Sheet_data_last_row - DB_XLS_Soil.Sheet_data_first_row
                    HeaderCellValueAlpha1 = Trim(xlsAtts.EXLapp.Cells(DB_XLS_Soil.Sheet_data_first_row + jj, DB_XLS_Soil.Sheet_units_first_col).Value)
                    '--- parameter name must not be empty, item cannot be blank ---
                    If HeaderCellValueAlpha1 <> "" Then
                        NewParamCounter = NewParamCounter + 1
                        '--- not counting units column ---
                        For ii = 0 To 3
                            '--- only need to write column width once for each new parameter ---
                            If jj = 0 Then
                                ' The widths come from the block just left of the destination,
                                ' which is the old last soil, not from the source soil. For
                                ' example, with NewParamDestCol = 21, the widths of columns 17 to
                                ' 20 are copied to 21 to 24. This runs only when jj = 0 and the
                                ' first data row's units cell is non-blank.
                                HeaderCellValueAlpha1 = convertColToAlpha(xlsAtts, NewParamDestCol + ii - 4)
                                HeaderCellValueAlpha2 = convertColToAlpha(xlsAtts, NewParamDestCol + ii)
                                HeaderCellWidth = xlsAtts.EXLapp.Columns(HeaderCellValueAlpha1).columnwidth
                                xlsAtts.EXLapp.Columns(HeaderCellValueAlpha2).columnwidth = HeaderCellWidth
                            End If
                            '--- place the data value in the cell
                            xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_data_first_row + jj, NewParamDestCol + ii) = CurrentEXLdataBlock(NewParamCounter, ii)
                        Next 'ii
                    End If
                Next 'jj
                '************************************************************
                '************** end copy over data for new columns ********
                '------------------------------------------------------------
                i = 4 'adding 4 columns
            ElseIf addRemoveFlag = "Remove" Then
                ' Any flag other than "Add" or "Remove" leaves i at 0. The column count stays the
                ' same, but the labels are still rewritten and saved.
                i = -4 'removing 4 columns
            End If
            DB_XLS_Soil.Sheet_data_last_col += i

            ' The parameters, keys, data and variables sections all end at the same last column.
            DB_XLS_Soil.Sheet_parameters_last_col_Alpha = convertColToAlpha(xlsAtts, _
                                                               DB_XLS_Soil.Sheet_data_last_col)
            DB_XLS_Soil.Sheet_keys_last_col_Alpha = DB_XLS_Soil.Sheet_parameters_last_col_Alpha
            DB_XLS_Soil.Sheet_data_last_col_Alpha = DB_XLS_Soil.Sheet_parameters_last_col_Alpha
            DB_XLS_Soil.Sheet_variables_last_col_Alpha = DB_XLS_Soil.Sheet_parameters_last_col_Alpha

            ' Str puts a leading space before positive numbers, and Trim removes it. The result is
            ' an address such as "C5:X40", written into column 3 of the label row.
            columnHeaderCheck = DB_XLS_Soil.Sheet_parameters_first_col_Alpha & Trim(Str( _
                 DB_XLS_Soil.Sheet_parameters_first_row)) & _
                 ":" & DB_XLS_Soil.Sheet_parameters_last_col_Alpha & _
                 Trim(Str(DB_XLS_Soil.Sheet_parameters_last_row))
            xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_parameters_label_row, 3) = columnHeaderCheck


            columnHeaderCheck = DB_XLS_Soil.Sheet_keys_first_col_Alpha & Trim(Str( _
            DB_XLS_Soil.Sheet_keys_first_row)) & _
            ":" & DB_XLS_Soil.Sheet_keys_last_col_Alpha & _
            Trim(Str(DB_XLS_Soil.Sheet_keys_last_row))
            ' EXLapp.Cells addresses the active sheet, not xlsAtts.EXLsheet. This only hits the
            ' soil sheet because that sheet was selected above.
            xlsAtts.EXLapp.Cells(DB_XLS_Soil.Sheet_keys_label_row, 3) = columnHeaderCheck


            columnHeaderCheck = DB_XLS_Soil.Sheet_data_first_col_Alpha & Trim(Str( _
                DB_XLS_Soil.Sheet_data_first_row)) & _
                 ":" & DB_XLS_Soil.Sheet_data_last_col_Alpha & _
                 Trim(Str(DB_XLS_Soil.Sheet_data_last_row))
            xlsAtts.EXLapp.Cells(DB_XLS_Soil.Sheet_data_label_row, 3) = columnHeaderCheck


            columnHeaderCheck = DB_XLS_Soil.Sheet_variables_first_col_Alpha & Trim(Str( _
                 DB_XLS_Soil.Sheet_variables_first_row)) & _
                ":" & DB_XLS_Soil.Sheet_variables_last_col_Alpha & _
                Trim(Str(DB_XLS_Soil.Sheet_variables_last_row))
            xlsAtts.EXLsheet.Cells(DB_XLS_Soil.Sheet_variables_label_row, 3) = columnHeaderCheck

            ' Column 7 of row 1 is stamped with today's date before every save. DisplayAlerts is
            ' off so that Save does not stop for a prompt.
            xlsAtts.EXLsheet.Cells(1, 7) = Date.Today
            xlsAtts.EXLapp.DisplayAlerts = False
            CType(xlsAtts.EXLapp.ActiveWorkbook, _Workbook).Save()

            If addRemoveFlag = "Add" Then
                If Not GetXLS_objArray(xlsAtts, project_fullPath_Soil_properties_database, SheetNameSoil, PDNS.XLS_FandTDB) Then Exit Try

                '--- want to run soil DB manager with this new soil, first save workbook and update which reloads data from saved workbook ---
                xlsAtts.EXLsheet.Cells(1, 7) = Date.Today
                xlsAtts.EXLapp.ScreenUpdating = True
                xlsAtts.EXLapp.DisplayAlerts = False
                CType(xlsAtts.EXLapp.ActiveWorkbook, _Workbook).Save()

                GFcloseMyWorkbook(xlsAtts, False)

                '*** redo the internal structures to show new added soil
                REDIM_CurrentTBdataFlag = False 'for buildSoilInternalStructures
                ' Runs after the workbook was saved and closed. REDIM_CurrentTBdataFlag is False
                ' for this call, and lbSelectionsIndex is returned ByRef.
                If Not buildSoilInternalStructures(REDIM_CurrentTBdataFlag, _
                                              NewParamSourceCol, _
                                              NewParamDestCol, _
                                              lbSelectionsIndex, DB_XLS_Soil, _
                                              allowableValuesLVflag, PROJECT_units_first_col, SheetNameSoil) Then Exit Try

                GFcloseMyWorkbook(xlsAtts, False)
                '** select the last line in LBselections = the new soil that was just appended
                LBselections.SelectedIndex = LBselections.Items.Count() - 1
                TitleLVLB.Text = "Edit Params For  " + LBselections.Items(LBselections.Items.Count() - 1)
            ElseIf addRemoveFlag = "Remove" Then
                xlsAtts.EXLapp.ScreenUpdating = False
                '*** don't want to bother checking for userInputCellFormulas (names) linking to the constituents being removed here, user will get a
                ' #REF! error and can correct before going to the "Choose a Model Simulation exe file" form
                NewParamSourceCol = DB_XLS_Soil.Sheet_data_first_col + lbDataPreviousSelectionIndex * 4
                ' Builds a whole-column address for the selected soil's 4 columns. For example,
                ' columns 13 to 16 give "M:P".
                columnHeaderCheck = convertColToAlpha(xlsAtts, NewParamSourceCol) + ":" + convertColToAlpha(xlsAtts, NewParamSourceCol + 4 - 1)
                xlsAtts.EXLsheet.Columns(columnHeaderCheck).Select()
                ' Deleting whole columns shifts every column to its right 4 places left, which is
                ' why Sheet_data_last_col was reduced by 4. The range labels and the first save
                ' happen before the delete. The save below stores the deletion.
                xlsAtts.EXLapp.Selection.Delete()
                xlsAtts.EXLsheet.Cells(1, 7) = Date.Today
                xlsAtts.EXLapp.ScreenUpdating = True
                xlsAtts.EXLapp.DisplayAlerts = False
                CType(xlsAtts.EXLapp.ActiveWorkbook, _Workbook).Save()

                GFcloseMyWorkbook(xlsAtts, False)

                '*** reload all and start over
                exitAndReloadFlag = True
                Me.Close()
            End If
            ' Reached only when every step succeeds. Each Exit Try leaves the Boolean at its
            ' default False.
            addRemoveSoilToDatabaseFile = True
        Catch ex As Exception
            Try
            Catch ex1 As Exception
                xlsAtts.EXLapp.ScreenUpdating = True
            End Try
            GlobalCatchMessage("", "CombinedEditor", "addRemoveSoilToDatabaseFile", ex.Message)
            GFcloseMyWorkbook(xlsAtts, False)
            Exit Try
        Finally
            ' The workbook is closed again here on every path, including after the explicit closes
            ' above.
            GFcloseMyWorkbook(xlsAtts, False)
            Try
            Catch ex1 As Exception
                xlsAtts.EXLapp.ScreenUpdating = True
            End Try
            If EXCELcultureOverrideOn = "True" Then Thread.CurrentThread.CurrentCulture = culture 'reset the regional settings variable for the OS to the user's regional settings
        End Try
    End Function


    '************************************************
    '************************************************
    '***** DynamicCombobox SUB USED FOR WITHIN COMB0BOX/TEXTBOX LINKS => SAME AS FOR WITHOUT LINKS PLUS 1 LINE (IE MUST BE THE SAME, ANALOGOUS TO PRJ VERSIONS OF GLOBALFUNCS) *******
    Private Sub DynamicCombobox_SelectedIndexChanged(ByVal sender As Object, _
                               ByVal e As System.EventArgs)

        Dim TextRowSelectionIndex As Integer
        Dim cbx As System.Windows.Forms.ComboBox
        Dim tbxMean, tbxStandDev, tbxMin, tbxMax As numberTextBox.numberTextBox
        Dim rowNum As Integer
        Dim tbxMCRef As System.Windows.Forms.TextBox


        Try
            '*** check to make sure sender is combobox named properly
            If Not compareMCcomboBoxNames(sender, cbx) Then
                MsgBox("Error comparing textbox names in 'DynamicCombobox_SelectedIndexChanged function' in EditViewExcelReceptorDB.")
                Exit Sub
            End If

            ' Mid is 1-based, so position 10 skips the 9-character prefix. For example,
            ' "DynCBrfm_12" gives 12. Val returns 0 for a name with no number after the prefix.
            rowNum = Val(Mid(cbx.AccessibleName, 10)) '10 for DynCBrfm_
            '*** verify 5 textboxes
            If Not get5TextBoxes(rowNum, tbxMean, tbxStandDev, tbxMin, tbxMax, tbxMCRef) Then
                MsgBox("Error retrieving five textboxes in 'DynamicCombobox_SelectedIndexChanged function' in EditViewExcelReceptorDB. ")
                Exit Sub
            End If
            '*** SetTextBoxStates sets colors state of textboxes' (in editViewEachParam.vb file)
            If Not setTextBoxStates(cbx.SelectedItem, tbxMean, tbxStandDev, tbxMin, tbxMax, tbxMCRef) Then
                MsgBox("Error setting states in 'DynamicCombobox_SelectedIndexChanged function' in EditViewExcelReceptorDB.")
                Exit Sub
            End If
            TextRowSelectionIndex = 0
            cbx.BackColor = myDefaultBackColor
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "DynamicCombobox_SelectedIndexChanged", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' find the combobox in PanelBase with the same accessible name as the sender
    ''' </summary>
    ''' <returns></returns>
    Private Function compareMCcomboBoxNames(ByRef sender As Object, _
                                            ByRef cbx As System.Windows.Forms.ComboBox) As Boolean

        Dim N_thisControl As Object
        Dim i As Integer
        Try
            compareMCcomboBoxNames = False

            For i = 0 To PanelBase.Controls.Count() - 1
                N_thisControl = PanelBase.Controls(i)
                If N_thisControl.GetType() Is GetType(System.Windows.Forms.ComboBox) Then
                    cbx = CType(N_thisControl, System.Windows.Forms.ComboBox)
                    If cbx.AccessibleName <> "" Then
                        ' The first combobox in Controls order with a matching name wins. On no
                        ' match this returns False, and cbx keeps the last combobox examined
                        ' rather than Nothing. A sender that is not a ComboBox throws here and
                        ' also returns False.
                        If cbx.AccessibleName = CType(sender, System.Windows.Forms.ComboBox).AccessibleName Then
                            compareMCcomboBoxNames = True
                            Exit Function
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "compareMCcomboBoxNames", ex.Message)

            Exit Function
        End Try
    End Function

    '****************************************
    '*** set the 4 value textboxes ********
    Private Function get5TextBoxes(ByVal rowIndex As Integer, _
                         ByRef nTb1 As numberTextBox.numberTextBox, ByRef nTb2 As numberTextBox.numberTextBox, _
                         ByRef nTb3 As numberTextBox.numberTextBox, ByRef nTb4 As numberTextBox.numberTextBox, _
                         ByRef tb5 As System.Windows.Forms.TextBox) As Boolean

        Dim nTbCheck As numberTextBox.numberTextBox, tbx As System.Windows.Forms.TextBox

        Try
            get5TextBoxes = False

            If Not get1TextBoxCE("DynTBrfm_" + Trim(Str(rowIndex)), tbx, nTb1) Then
                MsgBox("Error retrieving 'Mean' in 'get4TextBoxes function'. ")
                Exit Function
            End If
            If Not get1TextBoxCE("DynTBstd_" + Trim(Str(rowIndex)), tbx, nTb2) Then
                MsgBox("Error retrieving 'Std Dev' in 'get4TextBoxes function'. ")
                Exit Function
            End If
            If Not get1TextBoxCE("DynTBmin_" + Trim(Str(rowIndex)), tbx, nTb3) Then
                MsgBox("Error retrieving 'Min' in 'get4TextBoxes function'. ")
                Exit Function
            End If
            If Not get1TextBoxCE("DynTBmax_" + Trim(Str(rowIndex)), tbx, nTb4) Then
                MsgBox("Error retrieving 'Max' in 'get4TextBoxes function'. ")
                Exit Function
            End If
            If Not get1TextBoxCE("DynTBmcr_" + Trim(Str(rowIndex)), tb5, nTbCheck) Then
                MsgBox("Error retrieving 'Reference' in 'get4TextBoxes function'. ")
                Exit Function
            End If
            get5TextBoxes = True
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "get5TextBoxes", ex.Message)

            Exit Function
        End Try
    End Function

    '*********************************************
    Private Function get1TextBoxCE(ByVal tAccessiblename As String, _
                    ByRef tbx As System.Windows.Forms.TextBox, ByRef nTbx As numberTextBox.numberTextBox) As Boolean

        Dim N_thisControl As Object ' for 'For Each' loop
        Dim i As Integer

        Try
            get1TextBoxCE = False
            For i = 0 To PanelBase.Controls.Count() - 1
                N_thisControl = PanelBase.Controls(i)
                If N_thisControl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                    nTbx = CType(N_thisControl, numberTextBox.numberTextBox)
                    If nTbx.AccessibleName <> "" Then
                        ' Returns True for a match of either type. A numberTextBox match is left
                        ' in nTbx and a TextBox match in tbx. The other out parameter keeps
                        ' whatever the scan last assigned, so names must be unique across both
                        ' types.
                        If nTbx.AccessibleName = tAccessiblename Then
                            get1TextBoxCE = True
                            Exit Function
                        End If
                    End If
                ElseIf N_thisControl.GetType() Is GetType(System.Windows.Forms.TextBox) Then
                    tbx = CType(N_thisControl, System.Windows.Forms.TextBox)
                    If tbx.AccessibleName <> "" Then
                        If tbx.AccessibleName = tAccessiblename Then 'EXACTLY
                            get1TextBoxCE = True
                            Exit Function
                        End If
                    End If
                End If
            Next i 'textbox To
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "get1TextBoxCE", ex.Message)

            Exit Function
        End Try
    End Function

    '************************************************
    '************************************************
    '***** DynamicCombobox SUB USED FOR WITHIN COMB0BOX/TEXTBOX LINKS => SAME AS FOR WITHOUT LINKS PLUS 1 LINE (IE MUST BE THE SAME, ANALOGOUS TO PRJ VERSIONS OF GLOBALFUNCS) *******
    Private Sub tbLinked_TextChanged(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles tbLinked.TextChanged

        If linkDataFlag = True Then
            If editedTextbox IsNot Nothing Then
                If linkedTextbox IsNot Nothing Then
                    editedTextbox.Text = linkedTextbox.Text
                End If
            End If
        End If
    End Sub

    '***********************************************
    '***********************************************
    '*** SetTextBoxStates sets colors an state of textboxes (in editViewEachParam.vb file)
    Private Sub DynamicTextbox_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs)

        Dim N_thisControl As Object
        Dim tbxFOUND As Boolean
        Dim i As Integer
        Dim tbx1 As System.Windows.Forms.TextBox
        Try
            tbxFOUND = False
            '** find the first or second variable textbox that was clicked in
            For i = 0 To PanelBase.Controls.Count() - 1
                N_thisControl = PanelBase.Controls(i)
                If N_thisControl.GetType() Is GetType(System.Windows.Forms.TextBox) Then
                    tbx1 = CType(N_thisControl, System.Windows.Forms.TextBox)
                    ' Unlike the other lookups, there is no empty-name check. An unnamed sender
                    ' matches the first unnamed TextBox. Only the exact TextBox type is scanned,
                    ' so a numberTextBox is never found here.
                    If tbx1.AccessibleName = CType(sender, System.Windows.Forms.TextBox).AccessibleName Then
                        tbxFOUND = True
                        Exit For
                    End If
                End If
            Next i 'Control To

            If tbxFOUND = True Then
                '*** first update textbox and make sure new text isn't overwritten by tbLinked_TextChanged
                '---  must set this to false in this sub because event of first If statement firing (event happening) may not be completed
                linkDataFlag = False
                linkedTextbox.Text = tbx1.Text
                '***** set new link *****
                editedTextbox = tbx1
                '********* link text boxes when updating ********
                linkDataFlag = True
            Else
                MsgBox("Textbox not found")
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "DynamicTextbox_Click", ex.Message)

            Exit Sub
        End Try
    End Sub

    '************************************************
    '***** DynamicCombobox SUB USED FOR WITHIN COMB0BOX/TEXTBOX LINKS => SAME AS FOR WITHOUT LINKS PLUS 1 LINE (IE MUST BE THE SAME, ANALOGOUS TO PRJ VERSIONS OF GLOBALFUNCS) *******

    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, _
                               ByVal e As System.EventArgs)

        ' Mirror of tbLinked_TextChanged, copying the edited box into linkedTextbox.
        If linkDataFlag = True Then
            If editedTextbox IsNot Nothing Then
                If linkedTextbox IsNot Nothing Then
                    linkedTextbox.Text = editedTextbox.Text
                End If
            End If
        End If
    End Sub

    '***************************************
    '****************************************************
    '****************************************************
    '******** SHARED METHODS ********
    '*********************************
    Private Sub LVselections_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVselections.SelectedIndexChanged
        '******************************************************************************
        '******************************************************************************
        '************ VB .net has replaced both the 'click' and 'itemclick' event with the 'selectedIndexChanged' event
        ' this way both the key board and the mouse produce the same event
        ' updates constituent values when row is selected
        '*** when figure edit type and LVselections_ColumnClickPRJ (and LBselections_SelectedIndexChanged) is redone, need to make sure
        '   LVselections_SelectedIndexChangedPRJ occurs before LVselections_ColumnClickPRJ and LBselections_SelectedIndexChanged because the later
        '   checks data form the last (currently selected) item changed

        '*** don't want these code to run (when code is to setup both lists when flag is set to false when calling function from outer object "Form")
        If skipLVorLBselectionChangedCode = True Then Exit Sub

        Try
            ' CombinedEditType 5 has no branch here, so list selections do nothing in add/remove
            ' soil mode.
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then
                LVselections_SelectedIndexChangedPRJ(sender, e)
            ElseIf CombinedEditType = 3 Or CombinedEditType = 4 Then
                '*** do not run this when no item is selected
                If LVselections.SelectedItems.Count() = 0 Then
                    Exit Sub
                End If
                LVselections_SelectedIndexChangedChemEco(sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "LVselections_SelectedIndexChanged", ex.Message)

            Exit Sub
        End Try
    End Sub


    '********************************************************************************
    '********************************************************************************
    '* sub has to be same as for each form versions (just recopy if there are any differences) ***
    Private Sub LVselections_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
                                            Handles LVselections.ColumnClick

        '********************************************************************************
        '******************************************************************************
        '*******************************************************************************
        Try
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then
                LVselections_ColumnClickPRJ(sender, e)
            ElseIf CombinedEditType = 3 Or CombinedEditType = 4 Then
                LVselections_ColumnClickChemEco(sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "LVselections_ColumnClick", ex.Message)

            Exit Sub
        End Try
    End Sub

End Class
