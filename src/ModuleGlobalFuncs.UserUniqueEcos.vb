' Finds receptor names in the project's ECOtbPRJ table that are missing from the loaded Eco
' receptor database, and lets the user merge them back in. checkForNoUserUniqueEcosInPRJfile
' compares the names case-insensitively and collects the missing ones into ecoMismatchesPRJ.
' Through the CustomElementsFound dialog it then routes either to
' addUserUniqueEcosToXLSinternalDatabaseCopy, which edits the in-memory sheet copy, or to
' addUserUniqueEcosToExcelDatabase, which edits and saves the workbook through Excel interop. Both
' inserters read ecoMismatchesPRJ, so it must be filled first; each inserts one row per name in
' sorted position, updates the range labels and reloads ECO_REC. A separate function copies a
' ReceptorDBAndMCdata structure into LBrecDBMCData panels.
Imports System.Threading
Imports System.Globalization
Imports Microsoft.Office.Interop


Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Returns True when loading may continue, either because there are no mismatches or because
    ''' they were merged. exitNOW is set True when the caller must stop: the project has no stored
    ''' unique-receptor data, or the user picked the abort choice. A False result with exitNOW still
    ''' False means an insertion failed or an exception occurred.
    ''' </summary>
    Public Function checkForNoUserUniqueEcosInPRJfile(ByRef exitNOW As Boolean) As Boolean
        Dim goodFlag As Boolean
        Dim uniqueUserEcoNamesFound As Boolean
        Dim m As Integer, r As Integer, t As Integer
        Dim usersUniqueEcoNameIndexIntoPRJ() As Integer
        Dim numMismatchesFound As Integer = 0
        Dim returnState As Integer
        Dim uniqueNamesArray() As String
        Dim uniqueEcoReceptorDataExistsDialog As CustomElementsFound
        Try
            goodFlag = False
            exitNOW = False
            ' Reset on every call. The inserters read this list by position, so it has to be
            ' rebuilt here before either of them runs.
            MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ = New ArrayList
            ' Sized to the total receptor count because at worst every project name is a mismatch.
            ' Only the first numMismatchesFound entries are meaningful.
            ReDim usersUniqueEcoNameIndexIntoPRJ(MainSteps.PD.ECOtbPRJ.receptorCountTotal - 1)
            For r = 0 To MainSteps.PD.ECOtbPRJ.receptorCountTotal - 1
                uniqueUserEcoNamesFound = False
                For m = 0 To MainSteps.PDNS.ECO_REC.Eco_receptorCount - 1
                    ' The double negative is a plain equality test on uppercased names, so "Fox"
                    ' matches "FOX". If ECO_REC holds no receptors, the inner loop never runs and
                    ' every project name counts as a mismatch.
                    If Not (MainSteps.PD.ECOtbPRJ.receptorNames(r).ToUpper() <> MainSteps.PDNS.ECO_REC.Eco_receptorNames(m).ToUpper()) Then
                        uniqueUserEcoNamesFound = True
                        Exit For
                    End If
                Next m
                If Not uniqueUserEcoNamesFound Then
                    numMismatchesFound = numMismatchesFound + 1
                    MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ.Add(MainSteps.PD.ECOtbPRJ.receptorNames(r))
                    ' Example: project names A, B, C where only B is absent from the database
                    ' gives numMismatchesFound = 1, index(0) = 1 and ecoMismatchesPRJ(0) = "B".
                    usersUniqueEcoNameIndexIntoPRJ(numMismatchesFound - 1) = r
                End If
            Next r
            If numMismatchesFound > 0 Then
                ' Without the stored unique-receptor data there is nothing to rebuild the missing
                ' rows from, so the user is told and exitNOW stops the load.
                If Not (MainSteps.PD.ECOtbPRJ.UniqueReceptorsDataExists) Then ' if true then OK to use XLS backup stored in PRJ file and allow it to flush and refresh XLS_Receptor_DB database from this backup XLS file in PRJ file
                    MsgBox("This project file was created with version 1.03 or earlier" & vbLf + _
                    "  and was created with a receptor database file containing unique receptors added to the database file by the user." & vbLf + _
                    "The first unique receptor is " + MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ(0) + vbLf + vbLf + _
                     "This file cannot be used unless you install the matching database files that were used to create the project file." + vbLf + _
                     "Files created with version 1.04 or higher will resolve this mismatch/synchronization problem automatically.")
                    exitNOW = True
                    Return goodFlag
                End If
                ' The dialog receives the count and trimmed names, and returnState is read after
                ' the modal ShowDialog returns. 0 selects the in-memory copy, 1 the Excel file and
                ' 2 abort. Any other value inserts nothing and still reaches goodFlag = True.
                uniqueEcoReceptorDataExistsDialog = New CustomElementsFound
                uniqueEcoReceptorDataExistsDialog.numMismatches = numMismatchesFound
                ReDim uniqueNamesArray(numMismatchesFound - 1)
                For t = 0 To numMismatchesFound - 1
                    uniqueNamesArray(t) = Trim(MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ(t))
                Next t
                uniqueEcoReceptorDataExistsDialog.uniqueNames = uniqueNamesArray

                uniqueEcoReceptorDataExistsDialog.Title.Text = "EXCEL sheet name = Eco Receptor DB"
                uniqueEcoReceptorDataExistsDialog.ShowDialog()
                returnState = uniqueEcoReceptorDataExistsDialog.returnState
                If returnState = 0 Then ' add uniques to internal XLS database data structure 
                    If Not (addUserUniqueEcosToXLSinternalDatabaseCopy(usersUniqueEcoNameIndexIntoPRJ, numMismatchesFound)) Then
                        Return goodFlag
                    End If
                    ' Set only after a successful in-memory insert, so the changed sheet copy is
                    ' later written to disk.
                    MainSteps.PDNS.willNeedToFlushXLS_Eco_ReceptorDB = True ' this gets turned off when receptor DB spreadsheet gets flushed to disk (saved)
                ElseIf returnState = 1 Then
                    If Not (addUserUniqueEcosToExcelDatabase(usersUniqueEcoNameIndexIntoPRJ, numMismatchesFound)) Then
                        Return goodFlag
                    End If
                ElseIf returnState = 2 Then
                    exitNOW = True
                    Return goodFlag
                End If
            End If
            goodFlag = True
        Catch excep As Exception
            ' Any exception leaves goodFlag False. exitNOW keeps whatever value it had when the
            ' exception was thrown.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForNoUserUniqueEcosInPRJfile", excep.Message)
        End Try

        Return goodFlag
    End Function
    ''' <summary>
    ''' Opens the project's Eco receptor workbook through Excel interop and inserts one sheet row
    ''' per mismatch in sorted order, saving after each row. It rereads the sheet and reloads
    ''' ECO_REC after each row so that the next insertion position is computed against the updated
    ''' data. The source row for each name is found by name through findIndexIntoReceptorNames.
    ''' </summary>
    Public Function addUserUniqueEcosToExcelDatabase(ByVal indexUniqueEcoNamesIntoECOtbPRJ() As Integer, ByVal numEcoNameMismatches As Integer) As Boolean
        Dim path As String
        Dim goodFlag As Boolean
        Dim i As Integer
        Dim objExl As New MainSteps.structEXL
        Dim bC As Integer
        Dim rcUniqueUserEco As Integer
        Dim dum As String
        Dim r As Integer, cP As Integer
        Dim srcRow As Integer, destRow As Integer
        Dim columnOffset As Integer, valueCol As Integer
        Dim bR As String
        Dim sheetName As String = "Eco Receptor DB"
        ' Captured before any override so the Finally block can restore it. The en-US culture is
        ' applied only when EXCELcultureOverrideOn is the string "True", which governs how values
        ' written through interop are interpreted.
        Dim savedCulture As CultureInfo = Thread.CurrentThread.CurrentCulture

        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            End If
            path = project_fullPath_Eco_Receptor_database
            goodFlag = False
            ' If Excel cannot be bound, nothing is opened and the function returns False.
            If bindEXL(objExl) Then
                With objExl
                    .EXLwkbs = .EXLapp.Workbooks
                End With
                ' The range labels below are written to column bC + 1, which is column 3.
                bC = 2
                If Not (openWithPassword("", objExl, project_fullPath_Eco_Receptor_database, "PASSWORD_PLACEHOLDER")) Then
                    Return goodFlag
                End If
                objExl.EXLsheet = objExl.EXLwkb.Worksheets(sheetName)
                'select targeted Eco Receptor DB sheet
                objExl.EXLapp.Sheets(sheetName).Select()
                ' Iteration order follows ecoMismatchesPRJ as filled by
                ' checkForNoUserUniqueEcosInPRJfile.
                For rcUniqueUserEco = 0 To numEcoNameMismatches - 1
                    dum = Trim(MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ(rcUniqueUserEco))
                    If Not (findIndexIntoReceptorNames(dum, srcRow)) Then ' find target row
                        Return goodFlag ' should not need this here, but didn't dig any further, so just return if this error ever pops up which it shouldn't
                    End If
                    ' This linear scan stops at the first database name whose uppercase form sorts
                    ' at or after the new name, and r becomes the insertion offset. Example: with
                    ' ANT, BEE, DOG and the new name CAT, r = 2. If no name sorts after it, r ends
                    ' at Eco_receptorCount and the row goes after the last one.
                    For r = 0 To MainSteps.PDNS.ECO_REC.Eco_receptorCount - 1 ' search for row of first receptor whose value is > than src row variable
                        ' convert to just one index to do compare(upper vs. upper here and in structure dimensioning
                        ' This is case insensitive but receptors admitted into database are already forced to be unique not matter how many
                        ' letters lower or upper case on a case insensitive basis
                        If dum.ToUpper() <= MainSteps.PDNS.ECO_REC.Eco_receptorNames(r).ToUpper() Then
                            Exit For
                        End If
                    Next r
                    ' The template row to copy from is data offset 1. It switches to 2 when the
                    ' new row is itself inserted at offset 1, so the freshly inserted blank row is
                    ' never copied onto itself.
                    destRow = 1
                    If r = destRow Then
                        destRow = 2
                    End If
                    ' Screen updates stay off during the select, insert and paste sequence and are
                    ' turned back on after the packet values are written.
                    objExl.EXLapp.ScreenUpdating = False
                    ' Inserting an entire row at r + Eco_data_first_row pushes existing rows down,
                    ' which keeps the sheet sorted by name.
                    objExl.EXLsheet.Rows(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row).Select()
                    objExl.EXLapp.Selection.Entirerow.Insert()
                    objExl.EXLsheet.Range(objExl.EXLsheet.Cells(destRow + MainSteps.PDNS.ECO_REC.Eco_data_first_row, 2), objExl.EXLsheet.Cells(destRow + MainSteps.PDNS.ECO_REC.Eco_data_first_row, MainSteps.PDNS.ECO_REC.Eco_data_last_col)).Select()
                    objExl.EXLapp.Selection.copy()
                    objExl.EXLsheet.Range(objExl.EXLsheet.Cells(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row, 2), _
                                             objExl.EXLsheet.Cells(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row, MainSteps.PDNS.ECO_REC.Eco_data_last_col)).Select()
                    ' Only values are pasted, from column 2 to the last data column. Fields not
                    ' overwritten below therefore keep the template row's values. Setting
                    ' CutCopyMode to 0 then clears the copy selection.
                    objExl.EXLapp.Selection.pastespecial(Paste:=Excel.XlPasteType.xlPasteValues, _
                               Operation:=Excel.Constants.xlNone, SkipBlanks:=False)
                    objExl.EXLapp.CutCopyMode = 0
                    objExl.EXLsheet.Cells(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row, 2) = dum ' copy receptor name
                    ' Only fields flagged in use are written. The target column is
                    ' dataPacketsValueCol + DBcolumnOffsetFromValue; for example, value column 5
                    ' with offset 2 gives column 7. The value comes from ECOtbPRJ at srcRow,
                    ' packet i, field cP.
                    For i = 0 To MainSteps.PDNS.ECO_REC.Eco_data_packets_count - 1
                        For cP = 0 To MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(i).highestIndex
                            If MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(i).inUseFlag(cP) Then
                                valueCol = MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(i).dataPacketsValueCol
                                columnOffset = MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(i).DBcolumnOffsetFromValue(cP)
                                objExl.EXLsheet.Cells(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row, valueCol + columnOffset) = _
                              MainSteps.PD.ECOtbPRJ.Eco_dataPacketsStr(srcRow, i, cP)
                            End If
                        Next cP
                    Next i
                    objExl.EXLapp.ScreenUpdating = True
                    ' The data range grows by one row. Str puts a leading space before positive
                    ' numbers, which Trim removes. For example, first column "A", first row 8,
                    ' last column "K" and last row 40 give the label "A8:K40".
                    MainSteps.PDNS.ECO_REC.Eco_data_last_row = MainSteps.PDNS.ECO_REC.Eco_data_last_row + 1
                    bR = MainSteps.PDNS.ECO_REC.Eco_data_first_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_data_first_row)) + ":" + MainSteps.PDNS.ECO_REC.Eco_data_last_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_data_last_row))
                    objExl.EXLsheet.Cells(MainSteps.PDNS.ECO_REC.Eco_data_label_row, bC + 1) = bR
                    ' A positive first footnote row marks that footnotes exist below the data.
                    ' Both footnote bounds shift down one row because of the inserted row, and the
                    ' footnote label is rewritten.
                    If MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row > 0 Then
                        MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row = MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row + 1
                        MainSteps.PDNS.ECO_REC.Eco_footnotes_last_row = MainSteps.PDNS.ECO_REC.Eco_footnotes_last_row + 1
                        bR = MainSteps.PDNS.ECO_REC.Eco_footnotes_first_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row)) + ":" + MainSteps.PDNS.ECO_REC.Eco_footnotes_last_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_footnotes_last_row))
                        objExl.EXLsheet.Cells(MainSteps.PDNS.ECO_REC.Eco_footnotes_label_row, bC + 1) = bR
                    End If
                    ' Alerts are turned off so Save does not prompt. The workbook is saved after
                    ' every inserted row.
                    objExl.EXLapp.DisplayAlerts = False
                    objExl.EXLapp.ActiveWorkbook.Save()
                    ' Rereading the saved sheet and rebuilding ECO_REC updates Eco_receptorCount
                    ' and Eco_receptorNames for the next iteration's scan. A failed reload only
                    ' shows a message and the loop continues.
                    If Not (GetXLS_objArray(objExl, path, sheetName, MainSteps.PDNS.XLS_Eco_ReceptorDB)) Then
                        Return goodFlag
                    End If
                    MainSteps.PDNS.ECO_REC.needToRead_Eco_Receptor_DB = True
                    If Not (LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None")) Then
                        MsgBox("Error loading ecological receptor data into internal EXCEL database structure")
                    End If
                    objExl.EXLapp.ScreenUpdating = True
                Next rcUniqueUserEco
                ' Closed without saving because every change was already saved inside the loop.
                GFcloseMyWorkbook(objExl, False)
                MsgBox("EXCEL database file 'ECO Receptor Calculations.XLS' update complete")
                goodFlag = True
            End If
        Catch excep As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueEcosToExcelDatabase", excep.Message)
            GFcloseMyWorkbook(objExl, False)
        Finally
            GFcloseMyWorkbook(objExl, False)
            ' Restores the culture only when the override had replaced it.
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = savedCulture
            End If
        End Try
        Return goodFlag
    End Function
    ''' <summary>
    ''' Finds the first ECOtbPRJ.receptorNames entry that matches the given name exactly, with case
    ''' counting, and returns its index through the ByRef argument. The loop bound comes from the
    ''' upper bound of receptorsInUseOfConcern. If no entry matches, the function returns False and
    ''' leaves the ByRef argument unchanged.
    ''' </summary>
    Public Function findIndexIntoReceptorNames(ByVal ecoMismatchName As String, ByRef indexDesiredIntoLBpanels As Integer) As Boolean
        Dim goodFlag As Boolean
        Dim i As Integer

        Try
            goodFlag = False
            For i = 0 To MainSteps.PD.ECOtbPRJ.receptorsInUseOfConcern.GetUpperBound(0)
                If MainSteps.PD.ECOtbPRJ.receptorNames(i) = ecoMismatchName Then
                    indexDesiredIntoLBpanels = i
                    goodFlag = True
                    Exit For
                End If
            Next i
        Catch excep As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "findIndexIntoReceptorNames", excep.Message)
        End Try
        Return goodFlag
    End Function

    ''' <summary>
    ''' In-memory counterpart of addUserUniqueEcosToExcelDatabase. It uses the same sorted insertion
    ''' position, but grows the XLS_Eco_ReceptorDB array through ReDim_XLS_SheetDBaddOneRow instead
    ''' of editing the workbook. Nothing is saved to disk here; the caller sets
    ''' willNeedToFlushXLS_Eco_ReceptorDB instead.
    ''' </summary>
    Public Function addUserUniqueEcosToXLSinternalDatabaseCopy(ByVal indexUniqueEcoNamesIntoECOtbPRJ() As Integer, ByVal numEcoNameMismatches As Integer) As Boolean
        Dim goodFlag As Boolean
        Dim bC As Integer
        Dim rcUniqueUserEco As Integer
        Dim dum As String
        Dim r As Integer, cP As Integer, c As Integer
        Dim srcRow As Integer, destRow As Integer
        Dim columnOffset As Integer, valueCol As Integer
        Dim bR As String

        Try
            goodFlag = False
            bC = 2
            ' for every unique receptor mismatch found, locate the place it should go in the XLS database
            ' find index into Eco sub class receptorNames() for this receptor name and get row where it is located (if stored there data should be there)
            For rcUniqueUserEco = 0 To numEcoNameMismatches - 1
                dum = Trim(MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ(rcUniqueUserEco))
                ' Make space at receptor dB in spreadsheet for to insert user uniquereceptor
                If Not (findIndexIntoReceptorNames(dum, srcRow)) Then ' find target row
                    Return goodFlag ' should not need this here, but didn't dig any further, so just return if this error ever pops up which it shouldn't
                End If
                For r = 0 To MainSteps.PDNS.ECO_REC.Eco_receptorCount - 1 ' search for row of first receptor whose value is > than src row variable
                    ' convert to just one index to do compare(upper vs. upper here and in structure dimensioning
                    ' This is case insensitive but receptors admitted into database are already forced to be unique not matter how many
                    ' letters lower or upper case on a case insensitive basis
                    If dum.ToUpper() <= MainSteps.PDNS.ECO_REC.Eco_receptorNames(r).ToUpper() Then
                        Exit For
                    End If
                Next r
                destRow = 1
                If r = destRow Then
                    destRow = 2
                End If
                ' If adding the row fails, the function returns False at once. Receptors inserted
                ' in earlier iterations stay in the array.
                If Not (ReDim_XLS_SheetDBaddOneRow(MainSteps.PDNS.XLS_Eco_ReceptorDB, dum, r, MainSteps.PDNS.ECO_REC.Eco_data_first_row)) Then
                    Return goodFlag
                End If
                ' copy receptor name
                MainSteps.PDNS.XLS_Eco_ReceptorDB(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row, 2) = dum
                ' Here cP indexes the data packet and c indexes the field within it, the reverse
                ' of how the Excel version uses these names. The column arithmetic is the same.
                For cP = 0 To MainSteps.PDNS.ECO_REC.Eco_data_packets_count - 1
                    For c = 0 To MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(cP).highestIndex
                        If MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(cP).inUseFlag(c) Then
                            valueCol = MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(cP).dataPacketsValueCol
                            columnOffset = MainSteps.PDNS.ECO_REC.Eco_dataPacketsFlags(cP).DBcolumnOffsetFromValue(c)
                            ' copy target row's data, associated with target column, from sheet with mistmatch
                            MainSteps.PDNS.XLS_Eco_ReceptorDB(r + MainSteps.PDNS.ECO_REC.Eco_data_first_row, valueCol + columnOffset) = _
                                   MainSteps.PD.ECOtbPRJ.Eco_dataPacketsStr(srcRow, cP, c)
                        End If
                    Next c
                Next cP
                ' Same range and footnote label bookkeeping as the Excel version, but written into
                ' the array cells at the label rows.
                MainSteps.PDNS.ECO_REC.Eco_data_last_row = MainSteps.PDNS.ECO_REC.Eco_data_last_row + 1
                bR = MainSteps.PDNS.ECO_REC.Eco_data_first_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_data_first_row)) + ":" + MainSteps.PDNS.ECO_REC.Eco_data_last_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_data_last_row))
                MainSteps.PDNS.XLS_Eco_ReceptorDB(MainSteps.PDNS.ECO_REC.Eco_data_label_row, bC + 1) = bR
                If MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row > 0 Then
                    MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row = MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row + 1
                    MainSteps.PDNS.ECO_REC.Eco_footnotes_last_row = MainSteps.PDNS.ECO_REC.Eco_footnotes_last_row + 1
                    bR = MainSteps.PDNS.ECO_REC.Eco_footnotes_first_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_footnotes_first_row)) + ":" + MainSteps.PDNS.ECO_REC.Eco_footnotes_last_col_Alpha + Trim(Str(MainSteps.PDNS.ECO_REC.Eco_footnotes_last_row))
                    MainSteps.PDNS.XLS_Eco_ReceptorDB(MainSteps.PDNS.ECO_REC.Eco_footnotes_label_row, bC + 1) = bR
                End If
                ' The reload makes the next mismatch's scan see this row. A failure only shows a
                ' message.
                MainSteps.PDNS.ECO_REC.needToRead_Eco_Receptor_DB = True
                If Not (LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None")) Then
                    MsgBox("Error loading ecological receptor data into internal EXCEL database structure")
                End If
            Next rcUniqueUserEco
            goodFlag = True
        Catch excep As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueEcosToXLSinternalDatabaseCopy", excep.Message)
        End Try
        Return goodFlag
    End Function
    ''' <summary>
    ''' Copies RDBMC into refReceptorDBMCtb with one panel per data packet. Each panel has
    ''' RecDBandMC_dataRowsCount rows and shares the row descriptions. use_dataPacketsStrFlag
    ''' chooses the current strings over the Org strings. With zero packets the result is True but
    ''' activated stays False.
    ''' </summary>
    Public Function create_ReceptorDBandMCtbPRJandEXCEL_fromRDBMCstructure(ByRef RDBMC As MainSteps.ReceptorDBAndMCdata, _
                                          ByRef refReceptorDBMCtb As MainSteps.LBrecDBMCData, ByVal use_dataPacketsStrFlag As Boolean) As Boolean
        Dim goodFlag As Boolean
        Dim r As Integer, c As Integer, t As Integer

        Try
            goodFlag = False
            refReceptorDBMCtb.activated = False
            If RDBMC.RecDBandMC_data_packets_count > 0 Then
                refReceptorDBMCtb.numReceptorsInUse = RDBMC.RecDBandMC_data_packets_count
                refReceptorDBMCtb.numLBrows = RDBMC.RecDBandMC_dataRowsCount
                ' Every panel gets the column count of packet 0 (highestIndex + 1). The inner copy
                ' still runs only to each packet's own highestIndex. For example, if packet 0 has
                ' highestIndex 3, every panel has 4 columns.
                refReceptorDBMCtb.numLBcols = RDBMC.RecDBandMC_dataPacketsFlags(0).highestIndex + 1
                ReDim refReceptorDBMCtb.receptorNamesInUse(refReceptorDBMCtb.numReceptorsInUse - 1)
                ReDim refReceptorDBMCtb.paramDesc(refReceptorDBMCtb.numLBrows - 1)
                ReDim refReceptorDBMCtb.LBpanels(refReceptorDBMCtb.numReceptorsInUse - 1)

                For r = 0 To refReceptorDBMCtb.numLBrows - 1
                    refReceptorDBMCtb.paramDesc(r) = RDBMC.RecDBandMC_Row_Descriptions(r)
                Next r

                For t = 0 To refReceptorDBMCtb.numReceptorsInUse - 1
                    refReceptorDBMCtb.receptorNamesInUse(t) = RDBMC.RecDBandMC_variableNames(t)
                    ReDim refReceptorDBMCtb.LBpanels(t).data(refReceptorDBMCtb.numLBrows - 1, refReceptorDBMCtb.numLBcols - 1)
                    If use_dataPacketsStrFlag Then
                        For r = 0 To refReceptorDBMCtb.numLBrows - 1
                            ' Each (row, packet) entry is an inner array. Element 0 is copied
                            ' first, then elements 1 through the packet's highestIndex.
                            refReceptorDBMCtb.LBpanels(t).data(r, 0) = RDBMC.RecDBandMC_dataPacketsStr(r, t)(0)
                            For c = 1 To RDBMC.RecDBandMC_dataPacketsFlags(t).highestIndex
                                refReceptorDBMCtb.LBpanels(t).data(r, c) = RDBMC.RecDBandMC_dataPacketsStr(r, t)(c)
                            Next c
                        Next r
                    Else
                        For r = 0 To refReceptorDBMCtb.numLBrows - 1
                            refReceptorDBMCtb.LBpanels(t).data(r, 0) = RDBMC.RecDBandMC_dataPacketsStrOrg(r, t)(0)
                            For c = 1 To RDBMC.RecDBandMC_dataPacketsFlags(t).highestIndex
                                refReceptorDBMCtb.LBpanels(t).data(r, c) = RDBMC.RecDBandMC_dataPacketsStrOrg(r, t)(c)
                            Next c
                        Next r
                    End If
                Next t
                ' Set only after every panel is filled. An exception partway through leaves
                ' activated False and returns False.
                refReceptorDBMCtb.activated = True
            End If
            goodFlag = True
        Catch excep As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "create_ReceptorDBandMCtbPRJandEXCEL_fromRDBMCstructure", excep.Message)
        End Try

        Return goodFlag

    End Function

End Module
