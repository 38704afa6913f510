Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class CombinedEditor
    Inherits MainStepsForm



    ''' <summary>
    ''' Adds a block after the last entry and copies the previously selected entry's data and widths
    ''' into it, or removes the previously selected block. It then rewrites the range labels in
    ''' column C and saves. Returns True only when every step completes.
    ''' </summary>
    Private Function addRemoveReceptorDB_MCtoDatabaseFile(ByVal addRemoveFlag As String, ByRef DB_XLS_DetMC As MainSteps.DBchemEcoData, ByVal newRowName As String) As Boolean
        'copy specific row COMBO boxes over lists sheet!!!!!
        'created on 7/24/2010
        Dim done As Boolean = Nothing
        Dim myEXL As New MainSteps.structEXL
        Dim loc As Integer
        Dim i As Integer
        Dim parameterC_firstBelowRowNum As Integer, parameterC_firstBelowColNum As Integer
        Dim parameterC_variableB_row As String
        Dim old_first_col_Alpha As String, old_last_col_Alpha As String
        Dim CodeMsgString As String
        Dim Flag2_1 As String
        Dim Flag2_2 As String
        Dim row As Integer
        Dim col As Integer
        Dim newCol_Alpha As String
        Dim columnwidth As Integer
        Dim colRange As String
        Dim sheet_data_first_col As Integer
        Dim sheet_data_secondToLast_newCol As Integer
        Dim DBmessageString As String
        Dim packetFlags() As MainSteps.dataPacketFlags
        Dim refreshVariableFlags As Boolean = False

        done = False

        Dim SaveLocale As System.Globalization.CultureInfo
        SaveLocale = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                ' Excel calls run under en-US while the override is set; Finally restores the
                ' saved culture under the same condition.
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            loc = 0
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            ' Block width per entry: 2 columns in the receptor DB, 6 in the MC workbook. i holds
            ' the same width and is added to Sheet_data_last_col after the Add/Remove branch,
            ' negated first for Remove. If RDBorRDBMC is neither 0 nor 1, both stay 0.
            If RDBorRDBMC = 0 Then parameterC_firstBelowRowNum = 2 : i = 2
            If RDBorRDBMC = 1 Then parameterC_firstBelowRowNum = 6 : i = 6

            loc = 1
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            If Not bindEXL(myEXL) Then GoTo NoCodeErrorTrap

            loc = 2
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            myEXL.EXLwkbs = myEXL.EXLapp.Workbooks

            loc = 3
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            If Not openWithPassword("", myEXL, project_fullPath_Human_Receptor_database(RDBorRDBMC), "WORKBOOK_PASSWORD") Then GoTo NoCodeErrorTrap
            ' below needed to set focus to this window
            loc = 4
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            myEXL.EXLsheet = myEXL.EXLwkb.Worksheets(SheetNameDetMC(RDBorRDBMC))
            ' The sheet must be active, because later steps use EXLapp.Selection and EXLapp.Cells,
            ' which act on the active sheet rather than on EXLsheet.
            myEXL.EXLapp.Sheets(SheetNameDetMC(RDBorRDBMC)).select()


            If addRemoveFlag = "Add" Then

                MoveDataDBandDBMC(myEXL, DB_XLS_DetMC, 5, Flag2_2, Flag2_1, True, old_first_col_Alpha, old_last_col_Alpha)

                loc = 5
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If

                'redim currentTBdata so that it moves the remainder of the current data for current selection over one column
                'When add Then one column on CDB's And RDB's And MCs Then old data In next column On CDB And RDB and RDBMCs Is duplicated
                'thus after old data Is copied to new column - old Column data And units are deleted.
                'all this is done And assumed that database columns are expanded To match columns 
                'on tables - when add Then one column to datatables on CDB or RDB And type data
                'do add in of separate database column - not via automated propagation.

                'below reinserts column for current selection data
                Dim sheet_data_first_colInsert As Integer = DB_XLS_DetMC.Sheet_data_last_col + 1
                Dim sheet_data_last_colInsert As Integer = DB_XLS_DetMC.Sheet_data_last_col + parameterC_firstBelowRowNum
                Dim colRangeInsert As String = ConvertColToAlpha(myEXL, sheet_data_first_colInsert) & ":" & ConvertColToAlpha(myEXL, sheet_data_last_colInsert)
                myEXL.EXLsheet.Columns(colRangeInsert).Select()
                ' Inserts the new empty block right after the last data column; with last column
                ' 20 and width 6 that is columns 21 to 26, and sheet_data_secondToLast_newCol (21)
                ' points at its start.
                myEXL.EXLapp.Selection.Insert(Shift:=Excel.XlDirection.xlToRight)

                'below gets column range that will get new data - which is a column of nonzero length next to last column
                'When copied to last column And deleted In original location - via padding the data block went over one column
                sheet_data_first_col = DB_XLS_DetMC.Sheet_data_first_col + lbDataPreviousSelectionIndex * (number_data_columns)
                Dim sheet_data_last_newCol As Integer = sheet_data_first_col
                sheet_data_secondToLast_newCol = DB_XLS_DetMC.Sheet_data_last_col + 1

                myEXL.EXLapp.ScreenUpdating = False
                'select copy of new block of data
                myEXL.EXLapp.Range(myEXL.EXLapp.Cells(DB_XLS_DetMC.Sheet_keys_first_row, sheet_data_first_col), myEXL.EXLapp.Cells(DB_XLS_DetMC.Sheet_data_last_row, sheet_data_first_col + number_data_columns - 1)).Select()
                myEXL.EXLapp.Selection.copy()
                'paste copy

                myEXL.EXLsheet.Range(myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_keys_first_row, sheet_data_secondToLast_newCol), myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_data_last_row, sheet_data_secondToLast_newCol + number_data_columns - 1)).Select()
                myEXL.EXLapp.Selection.pastespecial(Paste:=Excel.XlPasteType.xlPasteAll, Operation:=Excel.Constants.xlNone, SkipBlanks:=False)
                ' Ends copy mode so the copied range is no longer held for further pastes.
                myEXL.EXLapp.CutCopyMode = False

                'for addRemoveFlag = add handled above except for redimming current tbdata below
                ReDim CurrentEXLdataBlock(DB_XLS_DetMC.Sheet_dataRowsCount - 1, number_data_columns - 1)

                ' The receptor DB takes the new name on the parameters first row; the MC workbook
                ' takes it one row above.
                If RDBorRDBMC = 0 Then DBmessageString = "Receptor DB" : myEXL.EXLapp.Cells(DB_XLS_DetMC.Sheet_parameters_first_row, sheet_data_secondToLast_newCol) = addRemoveReceptorDB_MCname
                If RDBorRDBMC = 1 Then DBmessageString = "Receptor DB MC" : myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_parameters_first_row - 1, sheet_data_secondToLast_newCol) = addRemoveReceptorDB_MCname


                'Below on add/remove column - the old data is copied to the current column, 
                'table is padded over different  - empty column
                'The old data is now duplicated at the current second to last selection location
                'then the old block is deleted and truncated one column to left.
                'create padding for data block.
                'NOTE: when column added on CDB it is not automatically created on type data on RCB or RDBMS so column data from selected column inserted above and on secondToLast column
                MoveDataDBandDBMC(myEXL, DB_XLS_DetMC, 1, Flag2_2, Flag2_1, True, old_first_col_Alpha, old_last_col_Alpha)

                Dim TBch As Integer = -1
                'Below copies one block of column data to current DB location
                For row = 0 To DB_XLS_DetMC.Sheet_data_last_row - DB_XLS_DetMC.Sheet_data_first_row
                    'check to see if leftCol has data - if does then paste row
                    parameterC_variableB_row = Trim(myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_data_first_row + row, DB_XLS_DetMC.Sheet_units_first_col).Value)
                    ' Rows with a blank units cell are skipped and do not advance TBch, so
                    ' CurrentEXLdataBlock rows match only the non-blank sheet rows, in order, and
                    ' there can be at most Sheet_dataRowsCount of them.
                    If parameterC_variableB_row <> "" Then
                        TBch = TBch + 1
                        For col = 0 To number_data_columns - 1
                            If row = 0 Then
                                'RE set column width of both Old and New Columns to current values IF first row
                                old_last_col_Alpha = ConvertColToAlpha(myEXL, sheet_data_first_col + col)
                                newCol_Alpha = ConvertColToAlpha(myEXL, sheet_data_secondToLast_newCol + col)
                                columnwidth = myEXL.EXLapp.Columns(old_last_col_Alpha).columnwidth
                                myEXL.EXLapp.Columns(newCol_Alpha).columnwidth = columnwidth
                            End If
                            myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_data_first_row + row, sheet_data_secondToLast_newCol + col) = CurrentEXLdataBlock(TBch, col)
                        Next col
                    End If
                Next row
                loc = 6
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If


            ElseIf addRemoveFlag = "Remove" Then

                'only one row deleted with moving data left one column
                i = -i

            End If

            'for both addRemove functions alter DBlast col etc
            DB_XLS_DetMC.Sheet_data_last_col = DB_XLS_DetMC.Sheet_data_last_col + i


            ' The parameters, keys, data and variables ranges all end at the same last column, so
            ' one alpha value serves all four.
            DB_XLS_DetMC.Sheet_parameters_last_col_Alpha = ConvertColToAlpha(myEXL, DB_XLS_DetMC.Sheet_data_last_col)
            DB_XLS_DetMC.Sheet_keys_last_col_Alpha = DB_XLS_DetMC.Sheet_parameters_last_col_Alpha
            DB_XLS_DetMC.Sheet_data_last_col_Alpha = DB_XLS_DetMC.Sheet_parameters_last_col_Alpha
            DB_XLS_DetMC.Sheet_variables_last_col_Alpha = DB_XLS_DetMC.Sheet_parameters_last_col_Alpha

            loc = 7
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            Dim ps As String
            ' Trim is needed because Str puts a leading space before a positive number; the result
            ' is a plain range such as "D5:Z30", written into column C of the label row.
            ps = DB_XLS_DetMC.Sheet_parameters_first_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_parameters_first_row)) & ":" & DB_XLS_DetMC.Sheet_parameters_last_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_parameters_last_row))

            loc = 8
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_parameters_label_row, 3) = ps

            loc = 9
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            ps = DB_XLS_DetMC.Sheet_keys_first_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_keys_first_row)) & ":" & DB_XLS_DetMC.Sheet_keys_last_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_keys_last_row))

            loc = 10
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_keys_label_row, 3) = ps

            loc = 11
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            ps = DB_XLS_DetMC.Sheet_data_first_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_data_first_row)) & ":" & DB_XLS_DetMC.Sheet_data_last_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_data_last_row))
            loc = 12
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_data_label_row, 3) = ps

            loc = 13
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            loc = 14
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            ps = DB_XLS_DetMC.Sheet_variables_first_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_variables_first_row)) & ":" & DB_XLS_DetMC.Sheet_variables_last_col_Alpha & Trim(Str(DB_XLS_DetMC.Sheet_variables_last_row))
            loc = 15
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            myEXL.EXLsheet.Cells(DB_XLS_DetMC.Sheet_variables_label_row, 3) = ps

            loc = 16
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            myEXL.EXLapp.DisplayAlerts = False
            loc = 17
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            ' DisplayAlerts is off so an overwrite prompt cannot block the save; ActiveWorkbook
            ' must still be the workbook opened above.
            myEXL.EXLapp.ActiveWorkbook.Save()


            loc = 18
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If

            If addRemoveFlag = "Add" Then

                loc = 19
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If

                If RDBorRDBMC = 0 Then
                    'setup live XLSreceptorDB object (live array of database).  Object is PDNS.XLS_RecptorDB
                    If GetXLS_objArray(myEXL, project_fullPath_Human_Receptor_database(RDBorRDBMC), SheetNameDetMC(RDBorRDBMC), MainSteps.PDNS.XLS_ReceptorDB) = False Then GoTo NoCodeErrorTrap
                    loc = 1900
                    If refreshVariableFlags = True Then
                        MsgBox("Loc = " & Str(loc))
                    End If

                ElseIf RDBorRDBMC = 1 Then
                    If GetXLS_objArray(myEXL, project_fullPath_Human_Receptor_database(RDBorRDBMC), SheetNameDetMC(RDBorRDBMC), MainSteps.PDNS.XLS_ReceptorDBMC) = False Then GoTo NoCodeErrorTrap
                End If

                loc = 20
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If

                myEXL.EXLapp.ScreenUpdating = True

                loc = 21
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If

                ' The workbook is closed here, again after the rebuild, in the Catch and in
                ' Finally, so GFcloseMyWorkbook has to cope with a workbook that is already
                ' closed.
                GFcloseMyWorkbook(myEXL, False)


                loc = 22
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If


                'If done then do graphics and delete dataPackets
                REDIM_CurrentTBdataFlag = False

                loc = 30
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If
                ' Receives both the source block start and the new block start;
                ' REDIM_CurrentTBdataFlag was set to False just above.
                If Not buildReceptorDBandMCInternalStructures(REDIM_CurrentTBdataFlag, sheet_data_first_col, sheet_data_secondToLast_newCol, lbSelectionsIndex, DB_XLS_DetMC, packetFlags, parameterC_firstBelowColNum, DBmessageString) Then GoTo NoCodeErrorTrap


                loc = 31
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If

                GFcloseMyWorkbook(myEXL, False)


                loc = 32
                If refreshVariableFlags = True Then
                    MsgBox("Loc = " & Str(loc))
                End If

                ' The new entry is expected to be the last list item; with an empty list,
                ' Items(-1) throws and ends in the Catch.
                LBselections.SelectedIndex = LBselections.Items.Count - 1
                TitleLVLB.Text = "Edit Params For  " + LBselections.Items(LBselections.Items.Count - 1)

            ElseIf addRemoveFlag = "Remove" Then

                myEXL.EXLapp.ScreenUpdating = False '5/22/11

                sheet_data_first_col = DB_XLS_DetMC.Sheet_data_first_col + lbDataPreviousSelectionIndex * (number_data_columns)

                'TEST correct PDNS column in DB
                colRange = ConvertColToAlpha(myEXL, sheet_data_first_col) & ":" & ConvertColToAlpha(myEXL, sheet_data_first_col + parameterC_firstBelowRowNum - 1)
                myEXL.EXLsheet.Columns(colRange).Select()

                myEXL.EXLapp.Selection.Delete()
                myEXL.EXLapp.ScreenUpdating = True '5/22/11
                myEXL.EXLapp.DisplayAlerts = False

                'does not create message about overwriting save file?
                myEXL.EXLapp.ActiveWorkbook.Save()

                GFcloseMyWorkbook(myEXL, False)

                'close windows that were used to enter data
                MainSteps.exitAndReloadFlag = True
                ' Remove does not rebuild the in-memory tables here; exitAndReloadFlag asks for a
                ' reload before the form closes.
                Me.Close()


            End If


            ' done becomes True only here; every GoTo out of the Try still runs Finally, which
            ' restores the culture.
            done = True
            GoTo NoCodeErrorTrap

        Catch ex As Exception

            ' loc holds the last step reached, so the message shows where the failure happened.
            CodeMsgString = "Code error trap location = " & Str(loc)
            GlobalCatchMessage(CodeMsgString, "CombinedEditor", "addRemoveReceptorDB_MCtoDatabaseFile", ex.Message)
            GFcloseMyWorkbook(myEXL, False)
            GoTo NoCodeErrorTrap

        Finally

            loc = 99
            If refreshVariableFlags = True Then
                MsgBox("Loc = " & Str(loc))
            End If
            GFcloseMyWorkbook(myEXL, False)

            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = SaveLocale
            End If

        End Try

NoCodeErrorTrap:

        Return done

    End Function


    ''' <summary>
    ''' Add asks for a name in a dialog and stops on anything but OK. Remove runs only for
    ''' CombinedEditType 7 and uses the current addRemoveSoilName, which this Sub does not set on
    ''' that path. Failures end the Sub without a message; only exceptions are reported.
    ''' </summary>
    Private Sub AddRemoveItemToExcel_ClickSoil(ByVal addRemoveFlag As String, ByRef sender As Object, ByRef e As EventArgs)

        Try

            If addRemoveFlag = "Add" Then

                Dim AddNewItemToDB As New AddNewSelectionToDB
                AddNewItemToDB.sheetName = SheetNameSoil
                AddNewItemToDB.DB_XLS = DB_XLS_Soil

                Dim result As DialogResult = AddNewItemToDB.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then

                    addRemoveSoilName = AddNewItemToDB.NewSelectionName.Text
                    If Not addRemoveSoilToDatabaseFile(addRemoveFlag, DB_XLS_Soil, addRemoveSoilName) Then Exit Sub

                Else
                    Exit Sub
                End If

            ElseIf addRemoveFlag = "Remove" And CombinedEditType = 7 Then
                'data for tables inputted below refer to the last row selected - created in R_click
                If Not addRemoveSoilToDatabaseFile(addRemoveFlag, DB_XLS_Soil, addRemoveSoilName) Then Exit Sub

            End If


        Catch ex As Exception

            GlobalCatchMessage("", "CombinedEditor", "AddItemToExcel_ClickSoil", ex.Message)

        End Try
    End Sub

End Class
