' Works out the layout of chemical-property worksheets that have already been loaded as
' two-dimensional string arrays, then reads chemical names, CAS numbers and the column structure
' of parameter data packets from them. The two DataBounds functions call findParamBound to find
' the "Units" and "Data" headings and store fixed column offsets in module-level globals.
' ReadFromDB_ChemicalNamesOnly fills a CHEMdata record and
' ReadFromDB_InitialChemicalParameters_XLS fills a DBchemEcoData record, each using row and column
' bounds already held in that record. Every function starts at False, returns True only after
' finishing, and routes exceptions to GlobalCatchMessage.
Imports System.Configuration.Install
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Runs two header searches on the sheet. "Units" fixes the units column, and every other
    ''' column is placed at a fixed distance from it. "Data" supplies the first data row, the last
    ''' row and the last column. If either search returns False the function exits with False.
    ''' Globals set from the first search stay assigned even when the second search fails.
    ''' </summary>
    Public Function ReadFromDB_ChemicalSpecific_DataBounds(ByRef WSheetAll(,) As String, fullPath As String, sheetName As String) As Boolean

        Dim tempStr As String
        Dim tempStr2 As String
        Dim tempCol As Integer
        Dim tempFlags As String
        Dim tempRow As Integer
        Dim tempRow2 As Integer
        Dim Substance_title_last_col As Integer

        Dim colForParameterNames As Integer
        Dim firstRowForParameterNames As Integer
        Dim lastRowForParameterNames As Integer
        Dim colForParameterData As Integer
        Dim firstRowForParameterData As Integer
        Dim lastRowForParameterData As Integer

        ' Rows 1 and 20 are passed to both searches as the heading search range, so the headings
        ' must lie in the first twenty rows.
        firstRowForParameterNames = 1
        lastRowForParameterNames = 20

        Try
            ' Defaulting to False means an early Exit Function or a caught exception both report
            ' failure to the caller.
            ReadFromDB_ChemicalSpecific_DataBounds = False


            '''''''''''''''''''''''''''''''''
            'Define data bounds of keywords sheet in file DBfile
            '''''''''''''''''''''''''''''''''
            'descriptions and keywords are in columns immediately left of units
            If (findParamBound(WSheetAll, fullPath, sheetName, 2, "Units", tempStr, firstRowForParameterNames, lastRowForParameterNames,
                               tempRow2, colForParameterNames, tempRow, Substance_title_last_col, tempFlags, tempStr2, False) = False) Then
                Exit Function
            End If

            ' After the first search, colForParameterNames holds the column where "Units" was
            ' matched. It is copied here before the second call reuses and overwrites the same
            ' variable.
            Chemical_Specific_units_col = colForParameterNames
            ' Keywords and descriptions sit directly left of units. For units in column 6,
            ' keywords are in column 4 and descriptions in column 5.
            Chemical_Specific_keywords_col = Chemical_Specific_units_col - 2
            Chemical_Specific_descriptions_col = Chemical_Specific_units_col - 1

            If (findParamBound(WSheetAll, fullPath, sheetName, 2, "Data", tempStr, firstRowForParameterNames, lastRowForParameterNames,
                               tempRow2, colForParameterNames, tempRow, Substance_title_last_col, tempFlags, tempStr2, False) = False) Then
                Exit Function
            End If

            ' Only the row and last-column outputs of the "Data" search are kept. Its column
            ' result is discarded.
            Chemical_Specific_first_row = tempRow2
            Chemical_Specific_last_col = Substance_title_last_col
            Chemical_Specific_last_row = tempRow

            'Defined in parameter key phrase
            Chemical_Specific_min_col = Chemical_Specific_units_col + 1
            ' With units in column 6, min is 7, max 8, tooltip 9, used-in-model 10, used-in-route
            ' 11 and default database 12.
            Chemical_Specific_max_col = Chemical_Specific_units_col + 2
            Chemical_Specific_tooltip_col = Chemical_Specific_units_col + 3
            Chemical_Specific_Used_In_Model_col = Chemical_Specific_units_col + 4
            Chemical_Specific_Used_In_Route_col = Chemical_Specific_units_col + 5
            Chemical_Specific_Default_Database_col = Chemical_Specific_units_col + 6
            ' The offset jumps from +6 to +8, so with units in column 6 this is column 14 and no
            ' global is assigned to column 13.
            Chemical_Specific_Default_Chemical_Parameter_Name_col = Chemical_Specific_units_col + 8

            '''''''''''''''''''''''''''''''''
            'Finished finding data bounds of input requirement sheet
            '''''''''''''''''''''''''''''''''

            ReadFromDB_ChemicalSpecific_DataBounds = True

        Catch ex As Exception
            ' The return value is already False at this point, so a caught exception leaves the
            ' caller with a failure result.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_ChemicalSpecific_DataBounds", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Eco counterpart of the chemical-specific bounds search, using the same two "Units" and
    ''' "Data" searches over rows 1 to 20. It has no keyword column, and its offsets run without a
    ''' gap from +1 to +7. With units in column 4: descriptions 3, min 5, max 6, tooltip 7, food web
    ''' 8, plant uptake 9, sheet name 10, default database 11.
    ''' </summary>
    Public Function ReadFromDB_ChemicalSpecificEco_DataBounds(ByRef WSheetAll(,) As String, fullPath As String, sheetName As String) As Boolean

        Dim tempStr As String
        Dim tempStr2 As String
        Dim tempCol As Integer
        Dim tempFlags As String
        Dim tempRow As Integer
        Dim tempRow2 As Integer
        Dim Substance_title_last_col As Integer

        Dim colForParameterNames As Integer
        Dim firstRowForParameterNames As Integer
        Dim lastRowForParameterNames As Integer
        Dim colForParameterData As Integer
        Dim firstRowForParameterData As Integer
        Dim lastRowForParameterData As Integer

        firstRowForParameterNames = 1
        lastRowForParameterNames = 20

        Try
            ReadFromDB_ChemicalSpecificEco_DataBounds = False


            '''''''''''''''''''''''''''''''''
            'Define data bounds of keywords sheet in file DBfile
            '''''''''''''''''''''''''''''''''
            'descriptions and keywords are in columns immediately left of units
            If (findParamBound(WSheetAll, fullPath, sheetName, 2, "Units", tempStr, firstRowForParameterNames, lastRowForParameterNames,
                               tempRow2, colForParameterNames, tempRow, Substance_title_last_col, tempFlags, tempStr2, False) = False) Then
                Exit Function
            End If

            ' Captured before the second findParamBound call overwrites colForParameterNames.
            Chemical_Specific_Eco_units_col = colForParameterNames
            Chemical_Specific_Eco_descriptions_col = Chemical_Specific_Eco_units_col - 1

            If (findParamBound(WSheetAll, fullPath, sheetName, 2, "Data", tempStr, firstRowForParameterNames, lastRowForParameterNames,
                               tempRow2, colForParameterNames, tempRow, Substance_title_last_col, tempFlags, tempStr2, False) = False) Then
                Exit Function
            End If

            ' Same meaning as in the chemical-specific version: first data row, last row and last
            ' column come from the "Data" search.
            Chemical_Specific_Eco_first_row = tempRow2
            Chemical_Specific_Eco_last_col = Substance_title_last_col
            Chemical_Specific_Eco_last_row = tempRow

            'Defined in parameter key phrase
            Chemical_Specific_Eco_min_col = Chemical_Specific_Eco_units_col + 1
            Chemical_Specific_Eco_max_col = Chemical_Specific_Eco_units_col + 2
            Chemical_Specific_Eco_tooltip_col = Chemical_Specific_Eco_units_col + 3
            Chemical_Specific_Eco_Used_In_Food_Web_col = Chemical_Specific_Eco_units_col + 4
            Chemical_Specific_Eco_Used_In_Plant_Uptake_col = Chemical_Specific_Eco_units_col + 5
            Chemical_Specific_Eco_XLS_Sheet_Name_col = Chemical_Specific_Eco_units_col + 6
            Chemical_Specific_Eco_Default_Database_col = Chemical_Specific_Eco_units_col + 7

            '''''''''''''''''''''''''''''''''
            'Finished finding data bounds of input requirement sheet
            '''''''''''''''''''''''''''''''''

            ReadFromDB_ChemicalSpecificEco_DataBounds = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_ChemicalSpecificEco_DataBounds", ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Builds the chemical name list from the sheet array using bounds already stored in CHEM. It
    ''' joins the title, sizes three arrays to the data row count and fills them row by row. Names
    ''' come from column 2, and CAS numbers from column 3 after StripCAS. Each index entry is the
    ''' row's own position.
    ''' </summary>
    Public Function ReadFromDB_ChemicalNamesOnly(ByRef tXLS_ChemicalDB(,) As String,
                                                 ByRef CHEM As MainSteps.CHEMdata,
                                                 fromEXCELedit As Boolean) As Boolean
        Try
            Dim tempCol As Integer
            Dim tempRow As Integer
            Dim tempRow2 As Integer

            ReadFromDB_ChemicalNamesOnly = False

            ' The title is read from a single row only, so a multi-row title is rejected with a
            ' message and a False result.
            If (CHEM.Chem_title_last_row <> CHEM.Chem_title_first_row) Then
                MsgBox("Title must be contained in one line:  Correct database file 'RISC ChemicalProperties Database.XLS'")
                Exit Function
            End If

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            CHEM.Chem_title_database = ""

            For tempCol = CHEM.Chem_title_first_col To CHEM.Chem_title_last_col
                ' Cell texts are trimmed and joined with no separator. Title cells "RISC" and
                ' "Chem" give "RISCChem".
                CHEM.Chem_title_database = CHEM.Chem_title_database + Trim(tXLS_ChemicalDB(CHEM.Chem_title_first_row, tempCol))
            Next
            ' Inclusive count. Data rows 5 through 104 give 1 + 104 - 5 = 100 entries, indexed 0
            ' to 99.
            CHEM.Chem_dataRowsCount = 1 + CHEM.Chem_data_last_row - CHEM.Chem_data_first_row

            ReDim CHEM.Chem_names(0 To CHEM.Chem_dataRowsCount - 1)
            ReDim CHEM.Chem_CASnumbers(0 To CHEM.Chem_dataRowsCount - 1)
            ReDim CHEM.Chem_indexIntoCHEMtb(0 To CHEM.Chem_dataRowsCount - 1)

            For tempRow = 0 To CHEM.Chem_dataRowsCount - 1
                ' Array position tempRow maps back to sheet row Chem_data_first_row + tempRow.
                tempRow2 = CHEM.Chem_data_first_row + tempRow
                CHEM.Chem_names(tempRow) = Trim(tXLS_ChemicalDB(tempRow2, 2))
                CHEM.Chem_CASnumbers(tempRow) = StripCAS(Trim(tXLS_ChemicalDB(tempRow2, 3)))
                ' Starts as an identity mapping, so entry i points at CHEM table row i.
                CHEM.Chem_indexIntoCHEMtb(tempRow) = tempRow
            Next

            ' Only the non-edit path clears needToRead_Chem_DB_names. Calls made from Excel edit
            ' mode leave the flag as it was, so the names can be read again.
            If (fromEXCELedit = True) Then
                '' This reinitializes CHEM database each time you go to EXCEL edit mode
            Else
                CHEM.needToRead_Chem_DB_names = False
            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default

            ReadFromDB_ChemicalNamesOnly = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_ChemicalNamesOnly", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Reads the title, row names and CAS numbers, then makes two passes over the key row. The
    ''' first pass counts packets. A packet starts at every column whose key matches
    ''' Chem_Eco_sheet_dataPacketNames(0), ignoring case. The second pass records, for each packet,
    ''' which of keys 1 to 5 follow its value column and how far away they are. For example, if the
    ''' keys read K0, K3, K1, K0, where Kn is dataPacketNames(n), there are two packets. Packet 0
    ''' gets inUse(3) with offset 1, inUse(1) with offset 2, and highestIndex 3.
    ''' </summary>
    Public Function ReadFromDB_InitialChemicalParameters_XLS(ByRef tXLS_ChemicalDB(,) As String,
                                                             ByRef DB_XLS As MainSteps.DBchemEcoData) As Boolean
        Try

            Dim tempRow As Integer
            Dim tempRow2 As Integer
            Dim tempCol As Integer
            Dim tempStr As String
            Dim tempBool As Boolean
            Dim tempParamPacketIndex As Integer
            Dim tempParamPacketCount As Integer
            Dim tempColOffset As Integer
            Dim tempInt As Integer = 0

            Dim CASnum_col As Integer
            Dim footnote_col As Integer
            Dim ColsPerParameter As Integer
            ReadFromDB_InitialChemicalParameters_XLS = False

            '''''''''''''''''''''''''''
            'read title of xls CHEMICAL spreadsheet
            '
            If (DB_XLS.Sheet_title_last_row <> DB_XLS.Sheet_title_first_row) Then
                MsgBox("Title must be contained in one line:  Correct database file 'RISC ChemicalProperties Database.XLS'")
                Exit Function
            End If

            DB_XLS.Sheet_title_database = ""
            For tempCol = DB_XLS.Sheet_title_first_col To DB_XLS.Sheet_title_last_col
                DB_XLS.Sheet_title_database = DB_XLS.Sheet_title_database + Trim(tXLS_ChemicalDB(DB_XLS.Sheet_title_first_row, tempCol))
            Next

            '
            'end of read title of xls CHEMICAL spreadsheet
            '''''''''''''''''''''''''''

            '''''''''''''''''''''''''''
            'read data column info from xls CHEMICAL spreadsheet
            '

            DB_XLS.Sheet_dataRowsCount = 1 + DB_XLS.Sheet_data_last_row - DB_XLS.Sheet_data_first_row

            ReDim DB_XLS.Sheet_rowNames(0 To DB_XLS.Sheet_dataRowsCount - 1)
            ReDim DB_XLS.Sheet_CASnumbers(0 To DB_XLS.Sheet_dataRowsCount - 1)

            For tempRow = 0 To DB_XLS.Sheet_dataRowsCount - 1
                tempRow2 = DB_XLS.Sheet_data_first_row + tempRow
                DB_XLS.Sheet_rowNames(tempRow) = Trim(tXLS_ChemicalDB(tempRow2, 2))
                DB_XLS.Sheet_CASnumbers(tempRow) = StripCAS(Trim(tXLS_ChemicalDB(tempRow2, 3)))
            Next

            '
            'end of read data column info from xls CHEMICAL spreadsheet
            '''''''''''''''''''''''''''

            DB_XLS.Sheet_data_packets_count = 0

            For tempCol = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                tempStr = Trim(tXLS_ChemicalDB(DB_XLS.Sheet_keys_first_row, tempCol))
                ' The count found here sizes every per-packet array below, and the second pass
                ' must find the same number of packets.
                If (tempStr.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper) Then
                    DB_XLS.Sheet_data_packets_count = DB_XLS.Sheet_data_packets_count + 1
                End If
            Next
            ' Per-packet arrays run from 0 to packet count minus 1. Per-chemical arrays run from 0
            ' to row count minus 1 and are only sized in this function, not filled.
            ReDim DB_XLS.Sheet_rowParameterNames(0 To DB_XLS.Sheet_data_packets_count - 1)

            ReDim DB_XLS.Chem_Sheet_parameterDegrRateHigh(0 To DB_XLS.Sheet_dataRowsCount - 1)
            ReDim DB_XLS.Chem_Sheet_parameterMCL(0 To DB_XLS.Sheet_dataRowsCount - 1)

            ReDim DB_XLS.Sheet_units(0 To DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_variableNames(0 To DB_XLS.Sheet_data_packets_count - 1)

            ' One string cell per chemical row and packet. It is allocated empty here for later
            ' filling.
            ReDim DB_XLS.Sheet_dataPacketsStr(0 To DB_XLS.Sheet_dataRowsCount - 1, 0 To DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_dataPacketsFlags(0 To DB_XLS.Sheet_data_packets_count - 1)

            ReDim DB_XLS.Chem_Sheet_performValidityCheckOfPacketDataCol(0 To DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Chem_Sheet_DegradationRateLowDefault(0 To DB_XLS.Sheet_dataRowsCount - 1)
            ReDim DB_XLS.Chem_Sheet_DegradationRateLowDefaultSelected(0 To DB_XLS.Sheet_dataRowsCount - 1)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''
            tempParamPacketCount = -1

            For tempCol = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                tempStr = Trim(tXLS_ChemicalDB(DB_XLS.Sheet_keys_first_row, tempCol))
                If (tempStr.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper) Then
                    'identify start of new data packet
                    tempParamPacketCount = tempParamPacketCount + 1

                    tempColOffset = 0
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount) = New MainSteps.dataPacketFlags
                    ' Slot 0 stands for the value column itself. Slots 1 to 5 match key names 1 to
                    ' 5.
                    ReDim DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).inUseFlag(0 To 5)
                    ReDim DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).DBcolumnOffsetFromValue(0 To 5)
                    'initialize flags
                    For tempParamPacketIndex = 1 To 5
                        DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).inUseFlag(tempParamPacketIndex) = False
                        DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).DBcolumnOffsetFromValue(tempParamPacketIndex) = 0
                    Next

                    ' Every packet always has its value column in use, at offset 0 from itself.
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).inUseFlag(0) = True

                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).highestIndex = 0
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).DBcolumnOffsetFromValue(0) = 0

                    ' Parameter name, units and variable name all come from the value column, each
                    ' on its own header row.
                    DB_XLS.Sheet_rowParameterNames(tempParamPacketCount) = Trim(tXLS_ChemicalDB(DB_XLS.Sheet_parameters_first_row, tempCol))
                    DB_XLS.Sheet_units(tempParamPacketCount) = Trim(tXLS_ChemicalDB(DB_XLS.Sheet_units_first_row, tempCol))
                    DB_XLS.Sheet_variableNames(tempParamPacketCount) = Trim(tXLS_ChemicalDB(DB_XLS.Sheet_variables_first_row, tempCol))
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).dataPacketsValueCol = tempCol


                    DB_XLS.Chem_Sheet_performValidityCheckOfPacketDataCol(tempParamPacketCount) = True
                    ' Packets whose variable name is one of these seven identifiers, compared
                    ' trimmed and case-insensitively, are marked to skip the data validity check.
                    ' All others keep True.
                    If ((Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("CAS")) Or
                    (Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("EPACLASS")) Or
                    (Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("BVA")) Or
                    (Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("SFO")) Or
                    (Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("SFI")) Or
                    (Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("RFDO")) Or
                    (Trim(DB_XLS.Sheet_variableNames(tempParamPacketCount)).ToUpper = ("RFDI"))) Then
                        DB_XLS.Chem_Sheet_performValidityCheckOfPacketDataCol(tempParamPacketCount) = False
                    End If


                Else
                    'find index on type of data packet name
                    tempBool = False
                    ' Only names 1 to 5 are searched here, because name 0 was handled by the If
                    ' branch above.
                    For tempParamPacketIndex = 1 To 5
                        If (tempStr.ToUpper = Chem_Eco_sheet_dataPacketNames(tempParamPacketIndex).ToUpper) Then
                            tempBool = True
                            Exit For
                        End If
                    Next
                    If (tempBool = False) Then
                        ' An unrecognised key stops the read with a message and a False result,
                        ' leaving earlier packets partly filled.
                        MsgBox("Invalid key name = " + tempStr + "  in column " + Str(tempCol))
                        Exit Function
                    End If
                    ' The offset counts columns since the packet's value column, whatever the key
                    ' is. If a key repeats within one packet, the later offset replaces the
                    ' earlier one.
                    tempColOffset = tempColOffset + 1
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).inUseFlag(tempParamPacketIndex) = True
                    ' highestIndex keeps the largest key index seen in the packet, not the number
                    ' of keys present.
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).highestIndex = _
                        System.Math.Max(tempParamPacketIndex, DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).highestIndex)
                    DB_XLS.Sheet_dataPacketsFlags(tempParamPacketCount).DBcolumnOffsetFromValue(tempParamPacketIndex) = tempColOffset

                End If
            Next

            'initialize the chemical specific footnotes for the CHEM DB
            DB_XLS.Sheet_footnotesCount = 1 + DB_XLS.Sheet_footnotes_last_row - DB_XLS.Sheet_footnotes_first_row

            ' Footnotes are stored only when the last footnote row is at or below the first. The
            ' upper bound last - first equals count - 1, so both loops agree on size.
            If DB_XLS.Sheet_footnotesCount > 0 Then
                ReDim DB_XLS.Sheet_footnotes(0 To DB_XLS.Sheet_footnotes_last_row - DB_XLS.Sheet_footnotes_first_row)
                For tempRow = 0 To DB_XLS.Sheet_footnotesCount - 1
                    ' Footnote text is taken from a single column, Sheet_footnotes_first_col, one
                    ' entry per row.
                    DB_XLS.Sheet_footnotes(tempRow) = Trim(tXLS_ChemicalDB(tempRow + DB_XLS.Sheet_footnotes_first_row, DB_XLS.Sheet_footnotes_first_col))
                Next
            End If

            tempInt = 1
            System.Windows.Forms.Cursor.Current = Cursors.Default

            ReadFromDB_InitialChemicalParameters_XLS = True

        Catch ex As Exception
            ' Any exception, including out-of-range indexes from bad bounds, ends here with the
            ' result still False.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_InitialChemicalParameters_XLS", ex.Message)
        End Try

    End Function


End Module
