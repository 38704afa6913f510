' Parses an ecological receptor sheet, already loaded as a two-dimensional string array, into
' data-packet structures. ReadFromDB_EcoParametersForEXCELedit fills the sheet-level DBchemEcoData
' record. ReadFromDB_EcoParameters copies that record's layout bounds into an ECOdata record and
' parses the same cells again, keeping an extra untouched copy of every value. Both walk the key
' row twice: the first pass sizes the arrays and records which secondary slots follow each primary
' value column, and the second pass stores the trimmed strings. ReadFromDB_EcoParameters takes
' Sheet_dataRowsCount as stored in DB_XLS, so it should run after the edit variant has processed
' the same DB_XLS. Either returns False after showing a message box for a bad layout or key, or
' after reporting an exception through GlobalCatchMessage.
Imports System.IO
Imports System.Security.Cryptography
Imports System
Imports System.Windows.Forms
Imports System.Math
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports RISC5.MainSteps
Imports System.Text.RegularExpressions
Partial Module ModuleGlobalFuncs


    ''' <summary>
    ''' Returns True only when the whole sheet was parsed; a multi-row title, an unrecognised key or
    ''' any exception leaves it False. The row and column bounds in DB_XLS must already be set; this
    ''' function only reads them and rebuilds the Sheet_ arrays from tWSheetEco.
    ''' </summary>
    Function ReadFromDB_EcoParametersForEXCELedit(ByRef tWSheetEco(,) As String, ByRef DB_XLS As DBchemEcoData, ByVal sheetName As String, ByVal checkForReferencesFlag As Boolean) As Boolean
        '
        Dim sText As String
        Dim sKey As String
        Dim colOffset As Integer
        Dim iCol As Integer
        Dim iRow As Integer
        Dim useEcoRefsFlag As Boolean
        Dim iPacket As Integer
        Dim iKey As Integer
        Dim iDataRow As Integer
        Dim iSheetRow As Integer

        Try
            ' Set first so that every early exit, through GoTo ending or through the Catch,
            ' reports failure.
            ReadFromDB_EcoParametersForEXCELedit = False
            ' The title is read from a single row, so a layout spanning several rows is rejected
            ' before anything is resized.
            If DB_XLS.Sheet_title_last_row <> DB_XLS.Sheet_title_first_row Then
                MsgBox("Title must be contained in one line:  " &
                            "Correct database file '" & project_fullPath_Eco_Receptor_database & "'")
                GoTo ending
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            '
            DB_XLS.Sheet_title_database = ""
            ' Title cells are trimmed and joined with no separator; for example, cells 'Eco ' and
            ' ' DB' give 'EcoDB'.
            For iCol = DB_XLS.Sheet_title_first_col To DB_XLS.Sheet_title_last_col
                DB_XLS.Sheet_title_database = DB_XLS.Sheet_title_database & Trim(tWSheetEco(DB_XLS.Sheet_title_first_row, iCol))
            Next
            '
            '  Construct the object arrays.  First, count number of 'ReceptorData' packets
            DB_XLS.Sheet_data_packets_count = 0
            ' Counting first lets every per-packet array be dimensioned once; only a key equal to
            ' slot 0 of Chem_Eco_sheet_dataPacketNames, compared case-insensitively, starts a
            ' packet.
            For iKey = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                sKey = Trim(tWSheetEco(DB_XLS.Sheet_keys_first_row, iKey))
                If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    DB_XLS.Sheet_data_packets_count += 1
                End If
            Next

            ' Inclusive row count; for example, data rows 10 to 14 give 5. A count of 0 makes the
            ' ReDims below use upper bound -1, which creates empty arrays.
            DB_XLS.Sheet_dataRowsCount = (1 + DB_XLS.Sheet_data_last_row - DB_XLS.Sheet_data_first_row)

            ReDim DB_XLS.Sheet_rowParameterNames(DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_units(DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_variableNames(DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_rowNames(DB_XLS.Sheet_dataRowsCount - 1)
            ' ReDim without Preserve discards earlier contents; each cell here later holds one
            ' ArrayList of six strings for one data row and one packet.
            ReDim DB_XLS.Sheet_dataPacketsStr(DB_XLS.Sheet_dataRowsCount - 1, DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_dataPacketsFlags(DB_XLS.Sheet_data_packets_count - 1)

            ReDim DB_XLS.Eco_Sheet_performValidityCheckOfPacketDataCol(DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Eco_Sheet_editorIndex(DB_XLS.Sheet_dataRowsCount - 1)
            ReDim DB_XLS.Eco_Sheet_inUse(DB_XLS.Sheet_dataRowsCount - 1)

            ReDim DB_XLS.Sheet_selectedChemEco_mapIndexIntoChemEcoData(DB_XLS.Sheet_dataRowsCount - 1)

            '
            iPacket = -1
            ' First pass builds each packet's flags. A primary key opens a packet, and each
            ' following key that matches names 1 to 5 is attached to it. For example, keys
            ' names(0), names(2), names(1), names(0) in columns 5 to 8 give packet 0 with slots 2
            ' and 1 at offsets 1 and 2 and highestIndex 2, and packet 1 with slot 0 only.
            For iKey = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                sKey = Trim(tWSheetEco(DB_XLS.Sheet_keys_first_row, iKey))
                If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    iPacket += 1
                    colOffset = 0
                    DB_XLS.Sheet_dataPacketsFlags(iPacket) = New dataPacketFlags
                    ' Index 0 stands for the value column itself and indexes 1 to 5 for the
                    ' secondary slots, so both arrays get upper bound 5.
                    ReDim DB_XLS.Sheet_dataPacketsFlags(iPacket).inUseFlag(5)
                    ReDim DB_XLS.Sheet_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(5)
                    For iRow = 1 To 5
                        DB_XLS.Sheet_dataPacketsFlags(iPacket).inUseFlag(iRow) = False
                        DB_XLS.Sheet_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(iRow) = 0
                    Next iRow
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).inUseFlag(0) = True
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).highestIndex = 0
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(0) = 0
                    DB_XLS.Sheet_rowParameterNames(iPacket) = Trim(tWSheetEco(DB_XLS.Sheet_parameters_first_row, iKey))
                    DB_XLS.Sheet_units(iPacket) = Trim(tWSheetEco(DB_XLS.Sheet_units_first_row, iKey))
                    DB_XLS.Sheet_variableNames(iPacket) = Trim(tWSheetEco(DB_XLS.Sheet_variables_first_row, iKey))

                    ' A slot's sheet column is this value column plus its DBcolumnOffsetFromValue,
                    ' because offsets count consecutive key columns after the value.
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).dataPacketsValueCol = iKey
                    DB_XLS.Eco_Sheet_performValidityCheckOfPacketDataCol(iPacket) = True
                    ' Packets whose variable name is one of these four descriptive fields,
                    ' compared case-insensitively, are excluded from the packet-data validity
                    ' check.
                    If Trim(DB_XLS.Sheet_variableNames(iPacket)).ToUpper = "Genus_Species".ToUpper Or
                                Trim(DB_XLS.Sheet_variableNames(iPacket)).ToUpper = "Food_web_type".ToUpper Or
                                Trim(DB_XLS.Sheet_variableNames(iPacket)).ToUpper = "Eco_receptor_group".ToUpper Or
                                Trim(DB_XLS.Sheet_variableNames(iPacket)).ToUpper = "Toxicity_type".ToUpper Then
                        DB_XLS.Eco_Sheet_performValidityCheckOfPacketDataCol(iPacket) = False
                    End If
                Else
                    ' A non-primary key must match one of names 1 to 5; iSheetRow stops on the
                    ' matching slot number and is used below as a slot index, not as a row.
                    useEcoRefsFlag = False
                    For iSheetRow = 1 To 5
                        If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(iSheetRow).ToUpper Then
                            useEcoRefsFlag = True
                            Exit For
                        End If
                    Next iSheetRow
                    ' Any other key aborts the whole read and the function returns False.
                    If Not useEcoRefsFlag Then
                        MsgBox("Invalid key name = '" & sKey & "'  in column " & Str(iKey) & vbLf &
                               "  in the sheet '" & sheetName & "'")
                        GoTo ending
                    End If
                    ' The first secondary column after a value column gets offset 1. The key row
                    ' must begin with a primary key: while iPacket is still -1, the indexing below
                    ' throws and control goes to the Catch.
                    colOffset += 1
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).inUseFlag(iSheetRow) = True
                    ' If one slot appears twice in a packet, the later column's offset wins;
                    ' highestIndex keeps the largest slot number seen so far.
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).highestIndex = Math.Max(iSheetRow, DB_XLS.Sheet_dataPacketsFlags(iPacket).highestIndex)
                    DB_XLS.Sheet_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(iSheetRow) = colOffset
                End If
            Next iKey

            ' Row names always come from sheet column 2 of each data row, whatever the data column
            ' bounds are. Both index maps start as the identity, so row i maps to row i.
            For iDataRow = 0 To DB_XLS.Sheet_dataRowsCount - 1 Step 1
                DB_XLS.Sheet_rowNames(iDataRow) = Trim(tWSheetEco(DB_XLS.Sheet_data_first_row + iDataRow, 2))
                DB_XLS.Eco_Sheet_inUse(iDataRow) = False
                DB_XLS.Eco_Sheet_editorIndex(iDataRow) = iDataRow
                DB_XLS.Sheet_selectedChemEco_mapIndexIntoChemEcoData(iDataRow) = iDataRow
            Next iDataRow
            ' Second pass fills the strings. iPacket advances over the same primary keys in the
            ' same order as in the first pass, so packet numbers match the flags built above.
            iPacket = -1
            For iKey = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                sKey = Trim(tWSheetEco(DB_XLS.Sheet_keys_first_row, iKey))
                If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    iPacket += 1
                    ' Same cells as in the first pass, so these values are unchanged.
                    DB_XLS.Sheet_rowParameterNames(iPacket) = Trim(tWSheetEco(DB_XLS.Sheet_parameters_first_row, iKey))
                    DB_XLS.Sheet_units(iPacket) = Trim(tWSheetEco(DB_XLS.Sheet_units_first_row, iKey))
                    DB_XLS.Sheet_variableNames(iPacket) = Trim(tWSheetEco(DB_XLS.Sheet_variables_first_row, iKey))
                    For iDataRow = 0 To DB_XLS.Sheet_dataRowsCount - 1 Step 1
                        iSheetRow = DB_XLS.Sheet_data_first_row + iDataRow
                        DB_XLS.Sheet_dataPacketsStr(iDataRow, iPacket) = New ArrayList
                        ' Change to hold unknown with multiple values  +[iCol]
                        DB_XLS.Sheet_dataPacketsStr(iDataRow, iPacket).Capacity = 6
                        DB_XLS.Sheet_dataPacketsStr(iDataRow, iPacket).Add(Trim(tWSheetEco(iSheetRow, iKey)))
                        For iCol = 1 To 5 ' 5
                            DB_XLS.Sheet_dataPacketsStr(iDataRow, iPacket).Add("")
                        Next iCol
                    Next iDataRow
                Else
                    ' The first pass has already rejected every unknown key, so this loop always
                    ' exits on a match, leaving iCol as the slot number.
                    For iCol = 1 To 5
                        If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(iCol).ToUpper Then
                            useEcoRefsFlag = True
                            Exit For
                        End If
                    Next iCol
                    If Not useEcoRefsFlag Then
                        MsgBox("Invalid key name = " & sKey & "  in column " & Str(iKey))
                        GoTo ending
                    End If
                    ' Each row's text goes into that slot of the most recent packet; slots with no
                    ' column keep their empty string.
                    For iDataRow = 0 To DB_XLS.Sheet_dataRowsCount - 1
                        iSheetRow = DB_XLS.Sheet_data_first_row + iDataRow
                        sText = Trim(tWSheetEco(iSheetRow, iKey))
                        ' Change to hold unknown with multiple values  [iCol]
                        DB_XLS.Sheet_dataPacketsStr(iDataRow, iPacket).Item(iCol) = sText
                    Next iDataRow
                End If
            Next iKey
            ' Inclusive count; a last row before the first row gives 0 or less, and
            ' Sheet_footnotes is then left as it was.
            DB_XLS.Sheet_footnotesCount = (1 + DB_XLS.Sheet_footnotes_last_row - DB_XLS.Sheet_footnotes_first_row)
            If DB_XLS.Sheet_footnotesCount > 0 Then
                ' Upper bound last minus first gives exactly Sheet_footnotesCount entries.
                ReDim DB_XLS.Sheet_footnotes(DB_XLS.Sheet_footnotes_last_row - DB_XLS.Sheet_footnotes_first_row)
                For iRow = 0 To DB_XLS.Sheet_footnotesCount - 1
                    ' Only the first footnote column is read for each row.
                    DB_XLS.Sheet_footnotes(iRow) = Trim(tWSheetEco(DB_XLS.Sheet_footnotes_first_row + iRow, DB_XLS.Sheet_footnotes_first_col))
                Next iRow

            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default
            ReadFromDB_EcoParametersForEXCELedit = True
        Catch ex As Exception
            ' Any exception, including an index outside tWSheetEco, is reported here and the
            ' result stays False.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_EcoParameters", ex.Message)
        End Try
ending:

    End Function


    ''' <summary>
    ''' Builds the ECOdata record from the same sheet array. It copies DB_XLS's layout bounds and
    ''' counts into ECO, then repeats the edit variant's parsing into ECO's arrays, plus the
    ''' parallel Eco_dataPacketsStrOrg copy. Returns True only on full success.
    ''' </summary>
    Function ReadFromDB_EcoParameters(ByRef tWSheetEco(,) As String, ByRef DB_XLS As DBchemEcoData,
                                      ByRef ECO As ECOdata, ByVal sheetName As String,
                                      ByVal checkForReferencesFlag As Boolean) As Boolean
        '
        Dim sText As String
        Dim sKey As String
        Dim colOffset As Integer
        Dim iCol As Integer
        Dim iRow As Integer
        Dim useEcoRefsFlag As Boolean
        Dim iPacket As Integer
        Dim iKey As Integer
        Dim iDataRow As Integer
        Dim iSheetRow As Integer

        Try
            ReadFromDB_EcoParameters = False
            ' The copied title is replaced further down by rebuilding it from the sheet cells.
            ECO.Eco_title_database = DB_XLS.Sheet_title_database
            ECO.Eco_title_first_row = DB_XLS.Sheet_title_first_row
            ECO.Eco_title_last_row = DB_XLS.Sheet_title_last_row
            ECO.Eco_title_first_col = DB_XLS.Sheet_title_first_col

            ECO.Eco_parameters_label_row = DB_XLS.Sheet_parameters_label_row
            ECO.Eco_parameters_first_row = DB_XLS.Sheet_parameters_first_row
            ECO.Eco_parameters_last_row = DB_XLS.Sheet_parameters_last_row
            ECO.Eco_parameters_first_col = DB_XLS.Sheet_parameters_first_col
            ECO.Eco_parameters_last_col = DB_XLS.Sheet_parameters_last_col
            ECO.Eco_parameters_first_col_Alpha = DB_XLS.Sheet_parameters_first_col_Alpha
            ECO.Eco_parameters_last_col_Alpha = DB_XLS.Sheet_parameters_last_col_Alpha

            ECO.Eco_keys_label_row = DB_XLS.Sheet_keys_label_row
            ECO.Eco_keys_first_row = DB_XLS.Sheet_keys_first_row
            ECO.Eco_keys_last_row = DB_XLS.Sheet_keys_last_row
            ECO.Eco_keys_first_col = DB_XLS.Sheet_keys_first_col
            ECO.Eco_keys_last_col = DB_XLS.Sheet_keys_last_col
            ECO.Eco_keys_first_col_Alpha = DB_XLS.Sheet_keys_first_col_Alpha
            ECO.Eco_keys_last_col_Alpha = DB_XLS.Sheet_keys_last_col_Alpha

            ECO.Eco_units_first_row = DB_XLS.Sheet_units_first_row
            ECO.Eco_units_last_row = DB_XLS.Sheet_units_last_row
            ECO.Eco_units_first_col = DB_XLS.Sheet_units_first_col
            ECO.Eco_units_last_col = DB_XLS.Sheet_units_last_col

            ECO.Eco_data_label_row = DB_XLS.Sheet_data_label_row
            ECO.Eco_data_first_row = DB_XLS.Sheet_data_first_row
            ECO.Eco_data_last_row = DB_XLS.Sheet_data_last_row
            ECO.Eco_data_first_col = DB_XLS.Sheet_data_first_col
            ECO.Eco_data_last_col = DB_XLS.Sheet_data_last_col
            ECO.Eco_data_first_col_Alpha = DB_XLS.Sheet_data_first_col_Alpha
            ECO.Eco_data_last_col_Alpha = DB_XLS.Sheet_data_last_col_Alpha

            ECO.Eco_footnotes_label_row = DB_XLS.Sheet_footnotes_label_row
            ECO.Eco_footnotes_first_row = DB_XLS.Sheet_footnotes_first_row
            ECO.Eco_footnotes_last_row = DB_XLS.Sheet_footnotes_last_row
            ECO.Eco_footnotes_first_col = DB_XLS.Sheet_footnotes_first_col
            ECO.Eco_footnotes_last_col = DB_XLS.Sheet_footnotes_last_col
            ECO.Eco_footnotes_first_col_Alpha = DB_XLS.Sheet_footnotes_first_col_Alpha
            ECO.Eco_footnotes_last_col_Alpha = DB_XLS.Sheet_footnotes_last_col_Alpha

            ECO.Eco_variables_label_row = DB_XLS.Sheet_variables_label_row
            ECO.Eco_variables_first_row = DB_XLS.Sheet_variables_first_row
            ECO.Eco_variables_last_row = DB_XLS.Sheet_variables_last_row
            ECO.Eco_variables_first_col = DB_XLS.Sheet_variables_first_col
            ECO.Eco_variables_last_col = DB_XLS.Sheet_variables_last_col
            ECO.Eco_variables_first_col_Alpha = DB_XLS.Sheet_variables_first_col_Alpha
            ECO.Eco_variables_last_col_Alpha = DB_XLS.Sheet_variables_last_col_Alpha
            ' Inclusive data-row count; for example, rows 10 to 14 give 5 receptors.
            ECO.Eco_receptorCount = (1 + DB_XLS.Sheet_data_last_row - DB_XLS.Sheet_data_first_row)
            ' Taken as stored in DB_XLS, so it matches this layout only if that count was computed
            ' for the same bounds. The footnote count copied next is recomputed from ECO's bounds
            ' at the end.
            ECO.Eco_parametersTotalCount = DB_XLS.Sheet_dataRowsCount
            ECO.Eco_footnotesCount = DB_XLS.Sheet_footnotesCount

            ' This check uses the bounds just copied into ECO.
            If ECO.Eco_title_last_row <> ECO.Eco_title_first_row Then
                MsgBox("Title must be contained in one line:  " &
                            "Correct database file '" & project_fullPath_Eco_Receptor_database & "'")
                GoTo ending
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            '
            ECO.Eco_title_database = ""
            For iCol = ECO.Eco_title_first_col To ECO.Eco_title_last_col
                ECO.Eco_title_database = ECO.Eco_title_database & Trim(tWSheetEco(ECO.Eco_title_first_row, iCol))
            Next
            '
            '  Construct the object arrays.  First, count number of 'ReceptorData' packets
            ECO.Eco_data_packets_count = 0
            For iKey = ECO.Eco_keys_first_col To ECO.Eco_keys_last_col
                sKey = Trim(tWSheetEco(ECO.Eco_keys_first_row, iKey))
                If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    ECO.Eco_data_packets_count += 1
                End If
            Next

            ' ReDim without Preserve discards whatever ECO held before.
            ' Eco_indexInto_REC_MT_AT_TOXtb, Eco_inUse and Eco_receptorsInUseOfConcern are sized
            ' here but not filled, so they keep their element type's default values.
            ReDim ECO.Eco_parameterNames(ECO.Eco_data_packets_count - 1)
            ReDim ECO.Eco_units(ECO.Eco_data_packets_count - 1)
            ReDim ECO.Eco_variableNames(ECO.Eco_data_packets_count - 1)
            ReDim ECO.Eco_receptorNames(ECO.Eco_receptorCount - 1)
            ReDim ECO.Eco_indexInto_REC_MT_AT_TOXtb(ECO.Eco_receptorCount - 1)
            ReDim ECO.Eco_dataPacketsStr(ECO.Eco_receptorCount - 1, ECO.Eco_data_packets_count - 1)
            ReDim ECO.Eco_dataPacketsStrOrg(ECO.Eco_receptorCount - 1, ECO.Eco_data_packets_count - 1)
            ReDim ECO.Eco_dataPacketsFlags(ECO.Eco_data_packets_count - 1)

            ReDim ECO.Eco_data_performValidityCheckOfPacketDataCol(ECO.Eco_data_packets_count - 1)
            ReDim ECO.Eco_editorIndex(ECO.Eco_receptorCount - 1)
            ReDim ECO.Eco_inUse(ECO.Eco_receptorCount - 1)
            ReDim ECO.Eco_receptorsInUseOfConcern(ECO.Eco_receptorCount - 1)

            ' Same first pass as in the edit variant: primary keys open packets, and keys that
            ' match names 1 to 5 set that packet's slot flags, highestIndex and column offsets.
            iPacket = -1
            For iKey = ECO.Eco_keys_first_col To ECO.Eco_keys_last_col
                sKey = Trim(tWSheetEco(ECO.Eco_keys_first_row, iKey))
                If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then

                    iPacket += 1
                    colOffset = 0
                    ECO.Eco_dataPacketsFlags(iPacket) = New dataPacketFlags
                    ReDim ECO.Eco_dataPacketsFlags(iPacket).inUseFlag(5)
                    ReDim ECO.Eco_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(5)
                    For iRow = 1 To 5
                        ECO.Eco_dataPacketsFlags(iPacket).inUseFlag(iRow) = False
                        ECO.Eco_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(iRow) = 0
                    Next iRow
                    ECO.Eco_dataPacketsFlags(iPacket).inUseFlag(0) = True
                    ECO.Eco_dataPacketsFlags(iPacket).highestIndex = 0
                    ECO.Eco_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(0) = 0
                    ECO.Eco_units(iPacket) = Trim(tWSheetEco(ECO.Eco_units_first_row, iKey))
                    ECO.Eco_variableNames(iPacket) = Trim(tWSheetEco(ECO.Eco_variables_first_row, iKey))
                    ' not needed but leave to match DB file
                    ECO.Eco_dataPacketsFlags(iPacket).dataPacketsValueCol = iKey
                    ECO.Eco_parameterNames(iPacket) = Trim(tWSheetEco(ECO.Eco_parameters_first_row, iKey))
                    ECO.Eco_data_performValidityCheckOfPacketDataCol(iPacket) = True
                    If Trim(ECO.Eco_variableNames(iPacket)).ToUpper = "Genus_Species".ToUpper Or
                                Trim(ECO.Eco_variableNames(iPacket)).ToUpper = "Food_web_type".ToUpper Or
                                Trim(ECO.Eco_variableNames(iPacket)).ToUpper = "Eco_receptor_group".ToUpper Or
                                Trim(ECO.Eco_variableNames(iPacket)).ToUpper = "Toxicity_type".ToUpper Then
                        ECO.Eco_data_performValidityCheckOfPacketDataCol(iPacket) = False
                    End If
                Else
                    useEcoRefsFlag = False
                    For iSheetRow = 1 To 5
                        If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(iSheetRow).ToUpper Then
                            useEcoRefsFlag = True
                            Exit For
                        End If
                    Next iSheetRow
                    If Not useEcoRefsFlag Then
                        MsgBox("Invalid key name = '" & sKey & "'  in column " & Str(iKey) & vbLf &
                               "  in the sheet '" & sheetName & "'")
                        GoTo ending
                    End If
                    colOffset += 1
                    ECO.Eco_dataPacketsFlags(iPacket).inUseFlag(iSheetRow) = True
                    ECO.Eco_dataPacketsFlags(iPacket).highestIndex = Math.Max(iSheetRow, ECO.Eco_dataPacketsFlags(iPacket).highestIndex)
                    ECO.Eco_dataPacketsFlags(iPacket).DBcolumnOffsetFromValue(iSheetRow) = colOffset
                End If
            Next iKey

            '  code repeated for the next two constructs
            For iDataRow = 0 To ECO.Eco_receptorCount - 1 Step 1
                ' Receptor names come from sheet column 2; only the editor index is initialised
                ' here, to the identity.
                ECO.Eco_receptorNames(iDataRow) = Trim(tWSheetEco(ECO.Eco_data_first_row + iDataRow, 2))
                ECO.Eco_editorIndex(iDataRow) = iDataRow
            Next iDataRow

            iPacket = -1
            For iKey = ECO.Eco_keys_first_col To ECO.Eco_keys_last_col
                sKey = Trim(tWSheetEco(ECO.Eco_keys_first_row, iKey))
                If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    iPacket += 1
                    For iDataRow = 0 To ECO.Eco_receptorCount - 1 Step 1
                        iSheetRow = ECO.Eco_data_first_row + iDataRow
                        ' Two separate ArrayList objects per cell hold the same six strings, so
                        ' later edits to Eco_dataPacketsStr leave Eco_dataPacketsStrOrg as it was
                        ' read from the sheet.
                        ECO.Eco_dataPacketsStr(iDataRow, iPacket) = New ArrayList
                        ECO.Eco_dataPacketsStrOrg(iDataRow, iPacket) = New ArrayList
                        ' Change to hold unknown with multiple values  +[iCol]
                        ECO.Eco_dataPacketsStr(iDataRow, iPacket).Capacity = 6
                        ECO.Eco_dataPacketsStr(iDataRow, iPacket).Add(Trim(tWSheetEco(iSheetRow, iKey)))
                        ECO.Eco_dataPacketsStrOrg(iDataRow, iPacket).Capacity = 6
                        ECO.Eco_dataPacketsStrOrg(iDataRow, iPacket).Add(Trim(tWSheetEco(iSheetRow, iKey)))
                        For iCol = 1 To 5 ' 5
                            ECO.Eco_dataPacketsStr(iDataRow, iPacket).Add("")
                            ECO.Eco_dataPacketsStrOrg(iDataRow, iPacket).Add("")
                        Next iCol
                    Next iDataRow
                Else
                    ' Every unknown key was already rejected in the first pass, so iCol always
                    ' ends on the matching slot number.
                    For iCol = 1 To 5
                        If sKey.ToUpper = Chem_Eco_sheet_dataPacketNames(iCol).ToUpper Then
                            useEcoRefsFlag = True
                            Exit For
                        End If
                    Next iCol
                    If Not useEcoRefsFlag Then
                        MsgBox("Invalid key name = " & sKey & "  in column " & Str(iKey))
                        GoTo ending
                    End If
                    For iDataRow = 0 To ECO.Eco_receptorCount - 1
                        iSheetRow = ECO.Eco_data_first_row + iDataRow
                        sText = Trim(tWSheetEco(iSheetRow, iKey))
                        ' Change to hold unknown with multiple values  [iCol]
                        ECO.Eco_dataPacketsStr(iDataRow, iPacket).Item(iCol) = sText
                        ' Both lists get the same text, so the original copy starts identical to
                        ' the working data.
                        ECO.Eco_dataPacketsStrOrg(iDataRow, iPacket).Item(iCol) = sText
                    Next iDataRow
                End If
            Next iKey
            ' Recomputed from ECO's own footnote rows, replacing the value copied from DB_XLS.
            ECO.Eco_footnotesCount = (1 + ECO.Eco_footnotes_last_row - ECO.Eco_footnotes_first_row)
            If ECO.Eco_footnotesCount > 0 Then
                ' Upper bound last minus first gives exactly Eco_footnotesCount entries, each read
                ' from the first footnote column.
                ReDim ECO.Eco_footnotes(ECO.Eco_footnotes_last_row - ECO.Eco_footnotes_first_row)
                For iRow = 0 To ECO.Eco_footnotesCount - 1
                    ECO.Eco_footnotes(iRow) = Trim(tWSheetEco(ECO.Eco_footnotes_first_row + iRow, ECO.Eco_footnotes_first_col))
                Next iRow
            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default
            ReadFromDB_EcoParameters = True
        Catch ex As Exception
            ' The exception is reported here and the result stays False.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_EcoParameters", ex.Message)
        End Try
ending:

    End Function


End Module
