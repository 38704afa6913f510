' Finds soil types named in the project that the loaded Excel soil database lacks, and appends
' them either to the workbook on disk or only to the in-memory copy of its sheet. The check
' compares names without regard to case. It keeps the unmatched names in the shared
' soilMismatchesPRJ list and their project positions in an index array, then lets the user pick a
' route in a dialog. Both append routes add a four-column block per soil, copied from the last
' existing block, and fill it with the project's data packets. They then widen the recorded last
' columns of the parameter, key, data and variable regions by four and write new range strings
' into the label cells. Each route finishes by rebuilding the soil database structure through
' GetTheSoilDBdata so later lookups see the added soils.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Drawing.Graphics
Imports System.Object


Partial Module ModuleGlobalFuncs
    ''' <summary>
    ''' Returns True when no synchronisation is requested, when every project soil is already in the
    ''' Excel list, or after a chosen append route succeeds. The result is set to False first and
    ''' only the normal end sets True, so the abort choice, a failed append or a caught exception
    ''' all return False. A dialog return other than 0, 1 or 2 adds nothing yet still returns True.
    ''' </summary>
    Function checkForNoUserUniqueSoilsInPRJfile() As Boolean
        Try
            checkForNoUserUniqueSoilsInPRJfile = False
            ' excel_index_unique holds project indices of the unmatched soils, filled in the same
            ' order as the mismatch list.
            Dim prj_index, excel_index, ind, excel_index_unique() As Integer
            Dim umm As CustomElementsFound
            Dim uniqueNames() As String
            Dim key_match As Boolean
            Dim numMis As Integer = 0
            Dim maxReturnVal As Integer

            If MainSteps.PD.SynchronizeTheChemAndSoilData Then
                ' A fresh list on every call, so mismatches from an earlier run never carry over;
                ' both append functions read names from it by position.
                MainSteps.PDNS.SOILtbVerification.soilMismatchesPRJ = New ArrayList
                ' Sized to the number of project soils, the largest mismatch count possible, so
                ' writing at numMis never runs past its end.
                ReDim excel_index_unique(MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_Types.GetUpperBound(0))
                For prj_index = 0 To MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_Types.GetUpperBound(0)
                    key_match = False
                    For excel_index = 0 To MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_Types.GetUpperBound(0)
                        ' Case-insensitive whole-name comparison: "Sand" matches "SAND", but "
                        ' Sand" with a leading space does not. Trace: project names Sand, CLAY,
                        ' Loam against Excel names clay, sand leave only Loam, so numMis ends at 1
                        ' and excel_index_unique(0) is 2.
                        If (MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_Types(prj_index).ToUpper = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_Types(excel_index).ToUpper) Then
                            key_match = True
                            Exit For
                        End If
                    Next excel_index
                    If Not key_match Then
                        MainSteps.PDNS.SOILtbVerification.soilMismatchesPRJ.Add(MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_Types(prj_index))
                        ' Keeps the two collections parallel: entry k of the mismatch list came
                        ' from project index excel_index_unique(k).
                        excel_index_unique(numMis) = prj_index
                        numMis = numMis + 1
                    End If
                Next prj_index

                If numMis > 0 Then
                    umm = New CustomElementsFound
                    umm.numMismatches = numMis
                    ReDim uniqueNames(numMis - 1)
                    For ind = 0 To numMis - 1
                        ' Names shown in the dialog are trimmed; the list itself keeps the
                        ' untrimmed text.
                        uniqueNames(ind) = Trim(MainSteps.PDNS.SOILtbVerification.soilMismatchesPRJ(ind))
                    Next ind
                    umm.uniqueNames = uniqueNames
                    umm.Title.Text = ("EXCEL sheet name = F&&T DB")
                    umm.ShowDialog()
                    maxReturnVal = umm.returnState
                    ' Choice 0 updates only the in-memory sheet copy and flags it for a later
                    ' flush to disk, choice 1 writes into the workbook file, and choice 2 abandons
                    ' with a False result.
                    If maxReturnVal = 0 Then
                        If Not addUserUniqueSoilsToXLSinternalDatabaseCopy(excel_index_unique, numMis) Then GoTo abort
                        MainSteps.PDNS.willNeedToFlushXLS_ChemicalDB = True
                    ElseIf maxReturnVal = 1 Then
                        If Not addUserUniqueSoilsToExcelDatabase(excel_index_unique, numMis) Then GoTo abort
                    ElseIf maxReturnVal = 2 Then
                        GoTo abort
                    End If
                End If
            End If
            checkForNoUserUniqueSoilsInPRJfile = True
            Exit Function
        Catch ex As Exception
            ' After the message, control falls through to abort and the function returns False.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForUserUniqueSoilsInPRJfile", ex.Message)
        End Try
abort:
    End Function

    ''' <summary>
    ''' Opens the soil database workbook and, for each unmatched soil, inserts four columns after
    ''' the current data block and fills them. It then updates the region range labels, saves, and
    ''' reloads the internal copies before moving to the next soil. Because each soil is saved on
    ''' its own, a failure partway through leaves the earlier soils in the file. Returns False on
    ''' any abort or exception.
    ''' </summary>
    Function addUserUniqueSoilsToExcelDatabase(ByVal indexUniqueSoilsNamesIntoSOILDBuniquePRJ() As Integer, _
                ByVal numSoilNameMismatches As Integer) As Boolean

        Dim XLS As MainSteps.structEXL  'structure holding good for life EXCEL file parameters

        Dim EXL_indexRow, ind, convIndex, m, excel_offset, index As Integer
        Dim prj_index, jnd As Integer
        Dim alstr, colAlpha As String
        Dim soilMismatchName, filename_save_new_DB As String
        Dim first_column_position_for_new_soil_type, ko As Integer
        Dim reset As Boolean
        ' Captured before any change so Finally can put the thread's culture back.
        Dim myCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        Const sheet_name As String = "F&T DB"

        Try


            ' When the override setting is the string "True", the Excel calls run under the en-US
            ' culture. Finally restores the saved culture on every exit, including GoTo abort and
            ' Exit Function inside the Try.
            If (MainSteps.EXCELcultureOverrideOn = "True") Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            filename_save_new_DB = project_fullPath_Soil_properties_database

            addUserUniqueSoilsToExcelDatabase = False

            If Not bindEXL(XLS) Then GoTo abort

            XLS.EXLwkbs = XLS.EXLapp.Workbooks

            ' Only read as EXL_indexRow + 1, so every range label goes to column 3 of its label
            ' row.
            EXL_indexRow = 2

            If Not openWithPassword("", XLS, project_fullPath_Soil_properties_database, "") Then GoTo abort

            XLS.EXLsheet = XLS.EXLwkb.Worksheets(sheet_name)

            ' Select save sheet
            XLS.EXLapp.Sheets(sheet_name).Select()

            For m = 0 To numSoilNameMismatches - 1
                soilMismatchName = Trim(MainSteps.PDNS.SOILtbVerification.soilMismatchesPRJ(m))
                reset = False
                ' The project index is found again here by matching names, and it selects which
                ' packets fill the new columns.
                For prj_index = 0 To MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_Types.GetUpperBound(0)
                    ' Case-sensitive match of the trimmed name against the trimmed project names. If
                    ' nothing matches, the function shows a message and aborts, and any soils
                    ' already saved stay in the file.
                    If (soilMismatchName = Trim(MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_Types(prj_index))) Then
                        reset = True
                        Exit For
                    End If
                Next
                If Not reset Then
                    MsgBox("Error finding soilMismatchName in 'ModuleGlobalFuncs', function 'addUserUniqueSoilsToExcelDatabase()'")
                    GoTo abort
                End If

                first_column_position_for_new_soil_type = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_Types.GetUpperBound(0) + 1 + 4 + 0 '0 BASED ARRAY PLUS 4 FOR PAD
                XLS.EXLapp.ScreenUpdating = False

                ' Example: with Soil_data_last_col at 20, the four passes insert columns 21 to 24
                ' and copy columns 17 to 20, the previous soil's block, into them. Inserting to
                ' the right of the source leaves the source columns where they were.
                For jnd = 0 To 3

                    ' Soil_data_last_col does not change during the four passes, so convIndex
                    ' steps through the four new columns.
                    convIndex = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col + 1 + jnd
                    colAlpha = convertColToAlpha(XLS, convIndex)

                    XLS.EXLsheet.Columns(colAlpha).Select()
                    XLS.EXLapp.Selection.entirecolumn.Insert()

                    excel_offset = 1 'so we dont copy the soil type cell with key

                    'select range of cells to copy data\types or above from the previous soil(4 columns away) to the current soil
                    XLS.EXLsheet.Range(XLS.EXLsheet.Cells(1, MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col - 4 + 1 + jnd), _
                                XLS.EXLsheet.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_row + excel_offset, _
                                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col - 4 + 1 + jnd)).Select()

                    'copy all selected cells
                    XLS.EXLapp.Selection.copy()

                    'select EXCEL cell range corresponding to appropriate new added soil column
                    XLS.EXLsheet.Range(XLS.EXLsheet.Cells(1, convIndex), _
                                    XLS.EXLsheet.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_row + excel_offset, convIndex)).Select()

                    ' Pasting everything brings the previous soil's values and formats into the
                    ' new column, including its rows down to one past the data's last row.
                    XLS.EXLapp.Selection.pastespecial(Paste:=EXCEL.XlPasteType.xlPasteAll, Operation:=EXCEL.Constants.xlNone, _
                                                                 SkipBlanks:=False)
                    XLS.EXLapp.CutCopyMode = False
                    If jnd = 0 Then
                        ' Only the first column of each block receives the soil's name, on the
                        ' parameters header row.
                        XLS.EXLapp.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_first_row, convIndex) = soilMismatchName
                    End If

                    ko = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_col + 1 + jnd

                    With MainSteps.PD.SOILTest.SOILDBuniqueEXCEL
                        ' Each data row's packet holds four values for this soil; element jnd is
                        ' written to row Soil_data_first_row + ind of the jnd-th new column.
                        For ind = 0 To MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_dataPacketsStr.GetUpperBound(0) 'lower bound is 0
                            index = .Soil_data_first_row + ind
                            XLS.EXLapp.Cells(index, ko) = (MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_dataPacketsStr(ind, prj_index)(jnd))
                        Next ind
                    End With
                Next jnd
                XLS.EXLapp.ScreenUpdating = True

                ' Each region's last column grows by four because one soil always adds four
                ' columns, and the label string is rebuilt from the first column and row to the
                ' new last column and row. Example: first column E, first row 5, last column 24
                ' (X) and last row 40 give "E5:X40". Trim removes the leading space that Str puts
                ' before a positive number.
                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_col = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_col + 4

                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_col_Alpha = convertColToAlpha(XLS, MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_col)
                alstr = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_first_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_first_row)) & _
                        ":" & MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_last_row))
                XLS.EXLsheet.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_parameters_label_row, EXL_indexRow + 1) = alstr

                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_last_col = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_last_col + 4

                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_last_col_Alpha = convertColToAlpha(XLS, MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_last_col)
                alstr = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_first_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_first_row)) & _
                        ":" & MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_last_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_last_row))
                XLS.EXLsheet.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_keys_label_row, EXL_indexRow + 1) = alstr

                ' Must be updated before the next soil, so that its copy source and inserted
                ' columns land four columns further right.
                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col + 4

                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col_Alpha = convertColToAlpha(XLS, MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col)
                alstr = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_first_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_first_row)) & _
                        ":" & MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_last_row))
                XLS.EXLsheet.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_data_label_row, EXL_indexRow + 1) = alstr

                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_last_col = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_last_col + 4

                MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_last_col_Alpha = convertColToAlpha(XLS, MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_last_col)
                alstr = MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_first_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_first_row)) & _
                        ":" & MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_last_col_Alpha & Trim(Str(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_last_row))
                XLS.EXLsheet.Cells(MainSteps.PD.SOILTest.SOILDBuniqueEXCEL.Soil_variables_label_row, EXL_indexRow + 1) = alstr

                ' Alerts are turned off so that Save does not stop for a prompt.
                XLS.EXLapp.DisplayAlerts = False

                XLS.EXLapp.ActiveWorkbook.Save()

                ' Re-reads the saved sheet into XLS_FandTDB, then rebuilds SOILDB from it, so the
                ' in-memory copies match the file after each soil.
                If Not GetXLS_objArray(XLS, filename_save_new_DB, sheet_name, MainSteps.PDNS.XLS_FandTDB) Then GoTo abort
                If Not GetTheSoilDBdata(MainSteps.PDNS.DB, MainSteps.PD.SOILDB) Then
                    MsgBox("Error loading 'F&T DB' data into internal EXCEL database structure")
                    GoTo abort
                End If
                MainSteps.PD.SOILDB.needToRead_FandT_DB_soil = False
                XLS.EXLapp.ScreenUpdating = True

            Next m

            ' Finally also closes the workbook, so closing happens on the success, abort and
            ' exception paths alike.
            GFcloseMyWorkbook(XLS, False)  'want to preserve EXCEL settings after exiting RISC

            MsgBox("EXCEL database file '" & ExcelShortFilename & "' update complete")
            addUserUniqueSoilsToExcelDatabase = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueSoilsToExcelDatabase", ex.Message)
            GFcloseMyWorkbook(XLS, False)
        Finally
            GFcloseMyWorkbook(XLS, False)
            If (MainSteps.EXCELcultureOverrideOn = "True") Then
                System.Threading.Thread.CurrentThread.CurrentCulture = myCultureInfo
            End If
        End Try

abort:

    End Function


    ''' <summary>
    ''' Appends the unmatched soils only to the in-memory sheet array XLS_FandTDB, following the
    ''' workbook layout: four columns per soil, then the region boundaries in SOILDB and the label
    ''' range strings. Nothing is written to disk here; the caller sets a flag for a later flush.
    ''' Returns False if a column number cannot be converted or an exception is raised.
    ''' </summary>
    Function addUserUniqueSoilsToXLSinternalDatabaseCopy(ByVal indexUniqueSoilNamesIntoSOILtbPRJ() As Integer, ByVal numSoilNameMismatches As Integer) As Boolean

        Dim colWord, alstr As String
        Dim col_index, last_data_col, soil_data_last_col, rn, ind, prj_index As Integer
        Dim soilMismatchName As String
        ' Labels go to column cn + 1, which is 3, the same label column the workbook route writes.
        Dim cn As Integer = 2
        Try
            addUserUniqueSoilsToXLSinternalDatabaseCopy = False

            For ind = 0 To numSoilNameMismatches - 1 'for each new and unique soil type name in the UNIQUE list determined above do 

                ' ReDim Preserve can only resize the last dimension, here the columns, so each
                ' soil adds four columns. Example: an upper bound of 40 becomes 44. Every region's
                ' last column plus four must stay within the new bound; otherwise the index error
                ' is caught and False is returned.
                ReDim Preserve MainSteps.PDNS.XLS_FandTDB(MainSteps.PDNS.XLS_FandTDB.GetUpperBound(0), MainSteps.PDNS.XLS_FandTDB.GetUpperBound(1) + 4)

                soilMismatchName = Trim(MainSteps.PDNS.SOILtbVerification.soilMismatchesPRJ(ind))
                ' The passed index array supplies the project soil whose packets fill the block,
                ' matching the name at the same position in the mismatch list.
                prj_index = indexUniqueSoilNamesIntoSOILtbPRJ(ind)

                ' On the key row, the four new cells copy the previous soil's four key cells,
                ' which sit four columns to the left.
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 1)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 1 - 4))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 2)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 2 - 4))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 3)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 3 - 4))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 4)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_first_row, (MainSteps.PD.SOILDB.Soil_keys_last_col + 4 - 4))

                ' The name goes in the first new column of the variables header row, and the row
                ' below copies the previous block's four cells.
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row, (MainSteps.PD.SOILDB.Soil_variables_last_col + 1)) = soilMismatchName
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 1)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 1 - 4))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 2)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 2 - 4))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 3)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 3 - 4))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 4)) = MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_first_row + 1, (MainSteps.PD.SOILDB.Soil_variables_last_col + 4 - 4))

                For rn = 0 To (MainSteps.PD.SOILDB.Soil_data_last_row - MainSteps.PD.SOILDB.Soil_data_first_row)
                    ' soil_data_last_col holds a row index here (the first data row plus rn),
                    ' while last_data_col holds the column.
                    soil_data_last_col = MainSteps.PD.SOILDB.Soil_data_first_row + rn

                    For col_index = 0 To 3
                        last_data_col = MainSteps.PD.SOILDB.Soil_data_last_col + 1 + col_index 'these are later stored to be used in Function GetXLSValueFrom2DSoil_DB_Array()'
                        MainSteps.PDNS.XLS_FandTDB(soil_data_last_col, last_data_col) = MainSteps.PD.SOILTest.SOILDBuniquePRJ.Soil_dataPacketsStr(rn, prj_index)(col_index)
                    Next col_index
                Next rn

                ' These increments come after the writes, so the next soil's block starts four
                ' columns further right, in step with the ReDim growth.
                MainSteps.PD.SOILDB.Soil_data_last_col = MainSteps.PD.SOILDB.Soil_data_last_col + 4 'all these names and stored and gloabal soil DB structure is used thru out without change
                ' If the conversion fails, abort returns False with the array already widened and
                ' partly filled.
                If Not convertIntegerToAlpha(MainSteps.PD.SOILDB.Soil_data_last_col, colWord) Then GoTo abort
                MainSteps.PD.SOILDB.Soil_data_last_col_Alpha = colWord
                alstr = MainSteps.PD.SOILDB.Soil_data_first_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_data_first_row)) & _
                ":" & MainSteps.PD.SOILDB.Soil_data_last_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_data_last_row))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_data_label_row, cn + 1) = alstr


                MainSteps.PD.SOILDB.Soil_variables_last_col = MainSteps.PD.SOILDB.Soil_variables_last_col + 4
                If Not convertIntegerToAlpha(MainSteps.PD.SOILDB.Soil_variables_last_col, colWord) Then GoTo abort
                MainSteps.PD.SOILDB.Soil_variables_last_col_Alpha = colWord
                alstr = MainSteps.PD.SOILDB.Soil_variables_first_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_variables_first_row)) & _
                ":" & MainSteps.PD.SOILDB.Soil_variables_last_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_variables_last_row))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_variables_label_row, cn + 1) = alstr

                MainSteps.PD.SOILDB.Soil_keys_last_col = MainSteps.PD.SOILDB.Soil_keys_last_col + 4
                If Not convertIntegerToAlpha(MainSteps.PD.SOILDB.Soil_keys_last_col, colWord) Then GoTo abort
                MainSteps.PD.SOILDB.Soil_keys_last_col_Alpha = colWord
                alstr = MainSteps.PD.SOILDB.Soil_keys_first_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_keys_first_row)) & _
                ":" & MainSteps.PD.SOILDB.Soil_keys_last_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_keys_last_row))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_keys_label_row, cn + 1) = alstr

                MainSteps.PD.SOILDB.Soil_parameters_last_col = MainSteps.PD.SOILDB.Soil_parameters_last_col + 4
                If Not convertIntegerToAlpha(MainSteps.PD.SOILDB.Soil_parameters_last_col, colWord) Then GoTo abort
                MainSteps.PD.SOILDB.Soil_parameters_last_col_Alpha = colWord
                alstr = MainSteps.PD.SOILDB.Soil_parameters_first_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_parameters_first_row)) & _
                ":" & MainSteps.PD.SOILDB.Soil_parameters_last_col_Alpha & Trim(Str(MainSteps.PD.SOILDB.Soil_parameters_last_row))
                MainSteps.PDNS.XLS_FandTDB(MainSteps.PD.SOILDB.Soil_parameters_label_row, cn + 1) = alstr

            Next ind

            MainSteps.PD.SOILDB.needToRead_FandT_DB_soil = True 'tell GetTheSoilDBdata() that we have an internal array already setup (XLS_FandTDB()), so don't re-read from EXCEL file'
            If Not GetTheSoilDBdata(MainSteps.PDNS.DB, MainSteps.PD.SOILDB) Then GoTo abort
            ' Reset to False, the same value the workbook route leaves after its reload.
            MainSteps.PD.SOILDB.needToRead_FandT_DB_soil = False

            addUserUniqueSoilsToXLSinternalDatabaseCopy = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueSoilsToXLSinternalDatabaseCopy", ex.Message)
        End Try
abort:
    End Function

End Module
