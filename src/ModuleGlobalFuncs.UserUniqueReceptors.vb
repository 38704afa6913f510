Option Strict Off
Option Explicit On

Partial Module ModuleGlobalFuncs
    ''' <summary>
    ''' Returns True when no receptors are in use, without loading the sheet. Returns False only
    ''' from a failed load, a failed or cancelled mismatch check, or an exception.
    ''' </summary>
    Function createEXCEL_ReceptorDBdataPacketStructurePairsFromRDBMCtbPRJfile(ByVal argRDBorRDBMC As Integer, ByVal SheetName As String, ByRef tXLS_ReceptorDBandMC(,) As String) As Boolean
        Dim recind As Integer
        Dim varind As Integer
        Dim recDBMCind As Integer
        Try
            'set next to false in case can't find keys to link object primary field
            ' to and receptor database.
            createEXCEL_ReceptorDBdataPacketStructurePairsFromRDBMCtbPRJfile = False
            If MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse > 0 Then

                'truncate arrays so they're all the same size
                If LoadRecDBandRecDBMCdata(tXLS_ReceptorDBandMC, SheetName) = False Then
                    MsgBox("Error creating EXCEL sheet '" & SheetName & "'" & vbLf & "Unable to build data entry panel and continue")
                    Exit Function 'return False
                End If

                'find the crossreference index into RecDBMCtbPRJ for the specific receptor names used in the tXLS_ReceptorDBandMC recDBs
                If checkForNoUserUniqueRecDBMCsInPRJfile(argRDBorRDBMC, SheetName) = False Then
                    Exit Function 'return False
                End If
                If argRDBorRDBMC = 0 Then
                    ' ReDim without Preserve discards any previous index; there is one entry per
                    ' receptor in use, holding its column in RecDBandMC_variableNames.
                    ReDim MainSteps.PDNS.indextbIntoRecDB(MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse - 1)
                ElseIf argRDBorRDBMC = 1 Then
                    ReDim MainSteps.PDNS.indextbIntoRecDBMC(MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse - 1)
                End If
                For recind = 0 To MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse - 1
                    'find matches between RecDBandMC_variableNames() (intermed(text based)RECOUTPUTspreadsheetDATABASE 
                    ' or intermed(text based)RECOUTPUTspreadsheetDATABASEMC) and the receptor being examined
                    For varind = 0 To MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames.GetUpperBound(0)
                        ' This comparison is in upper case, as in the mismatch check. An index
                        ' entry with no match keeps the 0 that ReDim
                        ' gave it.
                        If MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).receptorNamesInUse(recind).ToUpper = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames(varind).ToUpper Then
                            If argRDBorRDBMC = 0 Then
                                MainSteps.PDNS.indextbIntoRecDB(recind) = varind
                                For recDBMCind = 0 To MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_Row_Count - 1
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(0) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 0)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(1) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 1)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(0) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 0)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(1) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 1)
                                Next recDBMCind
                            ElseIf argRDBorRDBMC = 1 Then
                                MainSteps.PDNS.indextbIntoRecDBMC(recind) = varind
                                For recDBMCind = 0 To MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_Row_Count - 1
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(0) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 0)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(1) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 1)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(2) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 2)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(3) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 3)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(4) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 4)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(5) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 5)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(0) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 0)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(1) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 1)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(2) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 2)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(3) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 3)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(4) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 4)
                                    MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(recDBMCind, varind)(5) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(recind).data(recDBMCind, 5)
                                Next recDBMCind
                            End If
                        End If
                    Next varind
                Next recind
                ' Cleared only when at least one receptor is in use; with none, the flag keeps its
                ' previous value.
                MainSteps.PD.RDBMC(argRDBorRDBMC).needToRead_Receptor_DB = False 'don't read XLSreceptordatabase.xls from disk again unless it has been modified by the user on disk
            End If
            createEXCEL_ReceptorDBdataPacketStructurePairsFromRDBMCtbPRJfile = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "createEXCEL_ReceptorDBdataPacketStructurePairsFromRDBMCtbPRJfile", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns True when every project receptor is already in the workbook, or when the chosen add
    ''' succeeded. Returns False on returnState 2, a failed add, or an exception. Any other
    ''' returnState also gives True.
    ''' </summary>
    Function checkForNoUserUniqueRecDBMCsInPRJfile(ByVal argRDBorRDBMC As Integer, ByVal SheetName As String) As Boolean
        Dim recind As Integer
        Dim varname As Integer
        Dim recordMismatches() As Integer
        Dim numNoMatchesfound As Integer
        Dim errind As Integer
        Dim returnState As Integer
        Dim mismatchNames() As String
        Dim EExists As Boolean
        Try
            'identifies unique receptor or monte carlo entries found in the ExampleProject.prj file
            ' that are NOT present in the EXCEL spreadsheet internally stored user receptor
            ' database or the user receptor MonteCarlo database 
            checkForNoUserUniqueRecDBMCsInPRJfile = False 'set true at end of this module so that processing CAN continue
            'do not assume that the next object's ID's present when the project was
            'created will be present on this next instance of RISC5. Thus, check each object ID wrt the 
            'current receptor database and if any mismatches would occur, then identify the mismatch
            'To identify user unique entries in PRJ file, compare them to user receptor database files
            MainSteps.PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesPRJ = New ArrayList
            'holds the index of each receptor that has no match
            ReDim recordMismatches(MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse - 1)
            numNoMatchesfound = 0
            For recind = 0 To MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse - 1
                EExists = False
                For varname = 0 To MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames.GetUpperBound(0)
                    ' Case-insensitive, so a name differing only in case counts as present and is
                    ' not offered for adding.
                    If MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).receptorNamesInUse(recind).ToUpper = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames(varname).ToUpper Then
                        EExists = True
                        Exit For
                    End If
                Next varname
                If EExists = False Then
                    numNoMatchesfound = numNoMatchesfound + 1
                    MainSteps.PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesPRJ.Add(MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).receptorNamesInUse(recind))
                    recordMismatches(numNoMatchesfound - 1) = recind
                End If
            Next recind

            If numNoMatchesfound > 0 Then
                Dim newRecDBMCmismatchFound As New CustomElementsFound
                newRecDBMCmismatchFound.numMismatches = numNoMatchesfound
                ReDim mismatchNames(numNoMatchesfound - 1)
                For errind = 0 To numNoMatchesfound - 1
                    mismatchNames(errind) = Trim(MainSteps.PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesPRJ(errind))
                Next errind
                newRecDBMCmismatchFound.uniqueNames = mismatchNames
                If argRDBorRDBMC = 0 Then
                    newRecDBMCmismatchFound.Title.Text = "EXCEL sheet name = Receptor DB"
                ElseIf argRDBorRDBMC = 1 Then
                    newRecDBMCmismatchFound.Title.Text = "EXCEL sheet name = Receptor DB MC"
                End If
                ' Modal, so returnState is read only after the dialog closes.
                newRecDBMCmismatchFound.ShowDialog()
                returnState = newRecDBMCmismatchFound.returnState
                ' State 0 edits the internal copy and marks it for a later flush; state 1 writes
                ' to the workbook on disk straight away.
                If returnState = 0 Then
                    'new receptor or receptorMC should be added to excel database first
                    'If ok then add it to database by calling
                    If addUserUniqueRecDBMCsToXLSinternalDatabaseCopy(argRDBorRDBMC, SheetName, recordMismatches, numNoMatchesfound) = False Then
                        Exit Function 'return False
                    End If
                    If argRDBorRDBMC = 0 Then
                        MainSteps.PDNS.willNeedToFlushXLS_ReceptorDB = True
                    ElseIf argRDBorRDBMC = 1 Then
                        MainSteps.PDNS.willNeedToFlushXLS_ReceptorDBMC = True
                    End If
                ElseIf returnState = 1 Then
                    'new receptor should be added to excel database first
                    'If ok then add it to database by calling
                    If addUserUniqueRecDBMCsToExcelDatabase(argRDBorRDBMC, SheetName, recordMismatches, numNoMatchesfound) = False Then
                        Exit Function 'return False
                    End If
                ElseIf returnState = 2 Then
                    Exit Function 'return False
                End If
            End If
            checkForNoUserUniqueRecDBMCsInPRJfile = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForNoUserUniqueRecDBMCsInPRJfile", ex.Message)
        End Try
    End Function
    Function addUserUniqueRecDBMCsToExcelDatabase(ByVal argRDBorRDBMC As Integer, ByVal SheetName As String, ByVal indexUniqueRecDBMCnamesIntoRecDBMCtbPRJ() As Integer, ByVal numrecDBMNameMismatches As Integer) As Boolean
        'THIS FUNCTION IS SIMILAR TO part of 'ModuleChangesToRDBandMC.updateHumanReceptorDBxls'
        Dim ind As Integer
        Dim indbase As Integer
        Dim recDBMCind As Integer
        Dim DBrow As Integer
        Dim col As Integer
        Dim offset As Integer
        Dim insertCol As Integer
        Dim paramStartIndex As Integer
        Dim labelCol As Integer
        Dim EExists As Boolean
        Dim fullpathRDBMCexcel As String
        Dim tmpstr As String
        Dim var_name As String
        Dim sheet As String
        Dim colLetter As String
        Dim colLetter2 As String
        Dim EXLplusSegColumn As String
        Dim EXLnewColwidth As Integer
        Dim EXLrowDeltaCalc As Integer
        Dim unitname As String

        Dim EXLstruct As MainSteps.structEXL
        Dim ThreadCurrent_CultureInfo As System.Globalization.CultureInfo
        ' The culture is captured before the Try so that Finally can restore it on every exit,
        ' including the early Exit Function paths.
        ThreadCurrent_CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Only the exact string "True" turns the override on; values then pass to Excel under
            ' en-US formatting rules.
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If
            Select Case argRDBorRDBMC
                Case 0 'Receptor DB
                    ' Any other argRDBorRDBMC value leaves paramStartIndex at 0.
                    paramStartIndex = 2 'column B
                Case 1 'Receptor DB MC
                    paramStartIndex = 6 'column F
            End Select

            fullpathRDBMCexcel = project_fullPath_Human_Receptor_database(argRDBorRDBMC)
            addUserUniqueRecDBMCsToExcelDatabase = False
            'bind the application and open the target workbook
            If ModuleXPorVista.bindEXL(EXLstruct) = False Then
                Exit Function
            End If
            EXLstruct.EXLwkbs = EXLstruct.EXLapp.Workbooks
            labelCol = 2 'range addresses are written one column to the right of this column
            sheet = ""
            If openWithPassword(sheet, EXLstruct, fullpathRDBMCexcel, "") = False Then
                Exit Function
            End If
            'activate the target sheet name
            EXLstruct.EXLsheet = CType(EXLstruct.EXLwkb.Worksheets.Item(SheetName), Microsoft.Office.Interop.Excel.Worksheet)
            ' Selecting the sheet makes it active, which the Columns().Select and Selection calls
            ' below depend on.
            EXLstruct.EXLapp.Sheets(SheetName).Select()

            'each receptorDB or receptorDBMC item exists as a column in the XLS workbook.  Thus, insert new columns
            For ind = 0 To numrecDBMNameMismatches - 1
                var_name = Trim(CStr(MainSteps.PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesPRJ(ind)))
                EExists = False
                ' Case-sensitive match of the trimmed name against the trimmed project names. After
                ' Exit For, indbase stays on the matching receptor and selects the LBpanels entry
                ' written at row 250, so nothing may change indbase between here and that loop.
                For indbase = 0 To MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numReceptorsInUse - 1 '0 based array
                    If var_name = Trim(MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).receptorNamesInUse(indbase)) Then
                        EExists = True
                        Exit For 'break out on finding a match
                    End If
                Next indbase
                ' A name missing from the project list ends the function with False before any
                ' column is inserted for it; columns added for earlier names stay saved.
                If EExists = False Then
                    MsgBox("Error finding recDBMmismatchName in 'ModuleGlobalFuncs', function 'addUserUniqueRecDBMCsToExcelDatabase()'")
                    Exit Function 'return False
                End If
                EXLstruct.EXLapp.ScreenUpdating = False
                For recDBMCind = 0 To MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numLBcols - 1
                    ' New columns are appended directly after the current data block, one per LB
                    ' column. Example: data_last_col 10 and numLBcols 3 insert at columns 11, 12
                    ' and 13.
                    insertCol = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col + 1 + recDBMCind
                    EXLplusSegColumn = convertColToAlpha(EXLstruct, insertCol)
                    'select the column and insert a new column in its place
                    EXLstruct.EXLsheet.Columns(EXLplusSegColumn).Select()
                    EXLstruct.EXLapp.Selection.entirecolumn.Insert()
                    'copy the source column into the new column
                    EXLstruct.EXLsheet.Range(EXLstruct.EXLsheet.Cells(1, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col - paramStartIndex + 1 + recDBMCind), EXLstruct.EXLsheet.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col - paramStartIndex + 1 + recDBMCind)).Select()
                    EXLstruct.EXLapp.Selection.copy()
                    EXLstruct.EXLsheet.Range(EXLstruct.EXLsheet.Cells(1, insertCol), EXLstruct.EXLsheet.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row, insertCol)).Select()
                    EXLstruct.EXLapp.Selection.pastespecial(Paste:=Microsoft.Office.Interop.Excel.XlPasteType.xlPasteAll, Operation:=Microsoft.Office.Interop.Excel.Constants.xlNone, SkipBlanks:=False)
                    ' Clears the copy marquee so the following cell writes don't run in copy mode.
                    EXLstruct.EXLapp.CutCopyMode = 0

                    'insert the parameter label for the parameterColumn just inserted
                    If recDBMCind = 0 Then
                        ' Only the first column of a receptor's group carries its name.
                        EXLstruct.EXLapp.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_first_row, insertCol) = var_name
                    End If

                    ' Values go to the column after the parameter block. That is insertCol only
                    ' while parameters_last_col equals data_last_col.
                    col = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col + 1 + recDBMCind
                    offset = 0
                    'loop through the array of column data in the prj file.
                    For DBrow = 0 To MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_Row_Count - 1
                        ' Sheet row for this data row. A row whose units cell is blank is skipped,
                        ' and the shift carries over to every later row. Only one blank row is
                        ' skipped per data row. Example: first data row 5 with row 7 blank gives
                        ' DBrow 0→5, 1→6, 2→8, 3→9.
                        EXLrowDeltaCalc = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row + DBrow + offset
                        unitname = Trim(If(argRDBorRDBMC = 0, MainSteps.PDNS.XLS_ReceptorDB, MainSteps.PDNS.XLS_ReceptorDBMC)(EXLrowDeltaCalc, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_col))
                        If unitname = "" Then 'consider this a blank line and skip it
                            offset = offset + 1
                            EXLrowDeltaCalc = EXLrowDeltaCalc + 1
                        End If

                        EXLstruct.EXLapp.Cells(EXLrowDeltaCalc, col) = MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(indbase).data(DBrow, recDBMCind)
                    Next DBrow
                    ' This is the same column the contents were copied from at row 228, so the new
                    ' column also gets its width.
                    colLetter = convertColToAlpha(EXLstruct, insertCol - paramStartIndex)
                    colLetter2 = convertColToAlpha(EXLstruct, insertCol)

                    'new column gets the width of the source column
                    EXLnewColwidth = EXLstruct.EXLapp.Columns(colLetter).columnwidth
                    EXLstruct.EXLapp.Columns(colLetter2).columnwidth = EXLnewColwidth
                Next recDBMCind
                EXLstruct.EXLapp.ScreenUpdating = True
                'update the parameter and keys column addresses
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col + MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numLBcols
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col_Alpha = convertColToAlpha(EXLstruct, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col)
                ' Str puts a leading space before a positive number, hence Trim. Example: "B", 5,
                ' "M" and 40 give "B5:M40", written one column right of labelCol on the block's
                ' label row.
                tmpstr = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_first_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_first_row)) + ":" + MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_row))
                EXLstruct.EXLsheet.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_label_row, labelCol + 1) = tmpstr
                'update the key column addresses
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col + MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numLBcols
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col_Alpha = convertColToAlpha(EXLstruct, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col)
                tmpstr = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_row)) + ":" + MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_row))
                EXLstruct.EXLsheet.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_label_row, labelCol + 1) = tmpstr
                'update the value/image/MC column addresses
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col + MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numLBcols
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col_Alpha = convertColToAlpha(EXLstruct, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col)
                tmpstr = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row)) + ":" + MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row))
                EXLstruct.EXLsheet.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_label_row, labelCol + 1) = tmpstr
                'update the variables column addresses
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col + MainSteps.PD.RecDBMCtbPRJ(argRDBorRDBMC).numLBcols
                MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col_Alpha = convertColToAlpha(EXLstruct, MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col)
                tmpstr = MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_row)) + ":" + MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col_Alpha + Trim(Str(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_row))
                EXLstruct.EXLsheet.Cells(MainSteps.PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_label_row, labelCol + 1) = tmpstr

                'turn alerts off
                EXLstruct.EXLapp.DisplayAlerts = False
                'save this wkb.sheet
                EXLstruct.EXLapp.ActiveWorkbook.Save()
                'reload from disk and set the PDNS array
                If argRDBorRDBMC = 0 Then
                    If GetXLS_objArray(EXLstruct, fullpathRDBMCexcel, SheetName, MainSteps.PDNS.XLS_ReceptorDB) = False Then
                        Exit Function 'return false
                    End If
                    If LoadRecDBandRecDBMCdata(MainSteps.PDNS.XLS_ReceptorDB, SheetName) = False Then
                        MsgBox("Error loading Human Receptor data into internal EXCEL database structure")
                        Exit Function 'return false
                    End If
                    MainSteps.PD.RDBMC(0).needToRead_Receptor_DB = False 'don't read XLS_ReceptorDB.xls again from disk
                ElseIf argRDBorRDBMC = 1 Then
                    If GetXLS_objArray(EXLstruct, fullpathRDBMCexcel, SheetName, MainSteps.PDNS.XLS_ReceptorDBMC) = False Then
                        Exit Function 'return false
                    End If
                    If LoadRecDBandRecDBMCdata(MainSteps.PDNS.XLS_ReceptorDBMC, SheetName) = False Then
                        MsgBox("Error loading Human Receptor Monte Carlo data into internal EXCEL database structure")
                        Exit Function 'return false
                    End If
                    MainSteps.PD.RDBMC(1).needToRead_Receptor_DB = False 'don't read XLS_ReceptorDB.xls again from disk
                End If
                EXLstruct.EXLapp.ScreenUpdating = True
            Next ind
            GFcloseMyWorkbook(EXLstruct, False)
            MsgBox("EXCEL database file 'human receptor database.XLS' update complete")
            addUserUniqueRecDBMCsToExcelDatabase = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueRecDBMCsToExcelDatabase", ex.Message)
            GFcloseMyWorkbook(EXLstruct, False)
        Finally
            ' Runs on every exit, so the workbook is closed even after the early returns above.
            GFcloseMyWorkbook(EXLstruct, False)
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = ThreadCurrent_CultureInfo
            End If
        End Try
    End Function

End Module
