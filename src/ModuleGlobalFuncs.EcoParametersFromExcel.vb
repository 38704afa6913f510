' Loads an ecological-receptor parameter sheet from an open Excel worksheet into the shared
' PDNS.DB arrays, using the title, key, data and footnote bounds already stored in PDNS.DB. The
' single function walks the key row twice. The first pass counts the packets and sizes the arrays,
' and for each packet records which subsidiary key names follow its value column and at what
' offset. The second pass fills, for every data row and packet, an ArrayList of cell strings
' indexed by key-name position. A progress form is shown while reading and closed on every exit
' path.
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Web
Imports System.Xml.Serialization
Imports System.IO
Imports System.Data.OleDb
Imports System.Threading.Thread

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Returns True only when the title, both key passes, the row names and the footnotes have all
    ''' been read; any invalid layout or key ends with a message and False.
    ''' </summary>
    Public Function ReadFromDB_EcoParameters(ByRef tEXLeco As MainSteps.structEXL, ByVal sheetName As String, ByVal checkForReferencesFlag As Boolean) As Boolean
        Dim WorksheetFound As Boolean
        Dim T As Integer, dataPacketStr As String, value As String
        Dim i As Integer, j As Integer, L As Integer, m As Integer, k As Integer, col As Integer, row As Integer, DBrow As Integer

        Dim SheetReadProgress1 As New SheetReadProgress
        Try

            ReadFromDB_EcoParameters = False
            SheetReadProgress1.Show()
            SheetReadProgress1.LabelSheetName.Text = "  Loading data from sheet   " & "'" & sheetName & "'"

            SheetReadProgress1.LabelSheetName.Update()
            SheetReadProgress1.ProgressBar1.Value = 0


            ' The title is read from a single row, so a multi-row title range is rejected before
            ' any array is touched.
            If PDNS.DB.Sheet_title_last_row <> PDNS.DB.Sheet_title_first_row Then
                MsgBox("Title must be contained in one line:  Correct database file '" & project_fullPath_Eco_Receptor_database & "'")

                Exit Try
            End If
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            PDNS.DB.Sheet_title_database = ""
            ' Title cells across the column range are trimmed and joined with no separator.
            For j = PDNS.DB.Sheet_title_first_col To PDNS.DB.Sheet_title_last_col
                PDNS.DB.Sheet_title_database = PDNS.DB.Sheet_title_database & Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_title_first_row, j).Value)
            Next j
            '-----------------------------------------------------------------------
            ' CONFIRM the database structure and count the number of data packet columns:
            '------------------------------------------------------------------------

            PDNS.DB.Sheet_data_packets_count = 0


            ' Only columns whose key equals name 0 (compared case-insensitively) start a packet,
            ' so this count sizes every per-packet array below.
            For col = PDNS.DB.Sheet_keys_first_col To PDNS.DB.Sheet_keys_last_col
                dataPacketStr = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_keys_first_row, col).Value)
                If dataPacketStr.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then PDNS.DB.Sheet_data_packets_count = PDNS.DB.Sheet_data_packets_count + 1
            Next col
            ' Inclusive row range: first row 10 and last row 14 give 5 data rows.
            PDNS.DB.Sheet_dataRowsCount = 1 + PDNS.DB.Sheet_data_last_row - PDNS.DB.Sheet_data_first_row

            ReDim PDNS.DB.Sheet_rowParameterNames(0 To PDNS.DB.Sheet_data_packets_count - 1)
            ReDim PDNS.DB.Sheet_units(0 To PDNS.DB.Sheet_data_packets_count - 1)
            ReDim PDNS.DB.Sheet_variableNames(0 To PDNS.DB.Sheet_data_packets_count - 1)
            ReDim PDNS.DB.Sheet_rowNames(0 To PDNS.DB.Sheet_dataRowsCount - 1)
            ReDim PDNS.DB.Sheet_dataPacketsStr(0 To PDNS.DB.Sheet_dataRowsCount - 1, 0 To PDNS.DB.Sheet_data_packets_count - 1)
            ReDim PDNS.DB.Sheet_dataPacketsFlags(0 To PDNS.DB.Sheet_data_packets_count - 1)

            ReDim PDNS.DB.Eco_Sheet_performValidityCheckOfPacketDataCol(0 To PDNS.DB.Sheet_data_packets_count - 1)
            ReDim PDNS.DB.Eco_Sheet_editorIndex(0 To PDNS.DB.Sheet_dataRowsCount - 1)
            ReDim PDNS.DB.Eco_Sheet_inUse(0 To PDNS.DB.Sheet_dataRowsCount - 1)
            ReDim PDNS.DB.Sheet_selectedChemEco_mapIndexIntoChemEcoData(0 To PDNS.DB.Sheet_dataRowsCount - 1)
            ' j indexes the current packet and starts at -1 so the first name-0 column makes it 0;
            ' the sheet's key range must therefore begin with a value column.
            j = -1
            For col = PDNS.DB.Sheet_keys_first_col To PDNS.DB.Sheet_keys_last_col
                ' Percent of the key columns passed: first 3, last 13, col 8 gives 100*5/10 = 50;
                ' Max(1, ...) keeps a single-column range from dividing by zero.
                SheetReadProgress1.ProgressBar1.Value = CInt(100 * (col - PDNS.DB.Sheet_keys_first_col) / Max(1, PDNS.DB.Sheet_keys_last_col - PDNS.DB.Sheet_keys_first_col))
                dataPacketStr = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_keys_first_row, col).value)
                ' Store information for first dataPacketName:
                If dataPacketStr.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    j = j + 1
                    ' m counts the subsidiary columns seen after this value column and becomes
                    ' their offset from it.
                    m = 0
                    'Packet # 0:
                    PDNS.DB.Sheet_dataPacketsFlags(j) = New MainSteps.dataPacketFlags
                    ReDim PDNS.DB.Sheet_dataPacketsFlags(j).inUseFlag(0 To dataPacketArrayLastIndex)
                    ReDim PDNS.DB.Sheet_dataPacketsFlags(j).DBcolumnOffsetFromValue(0 To dataPacketArrayLastIndex)
                    For L = 1 To dataPacketArrayLastIndex
                        PDNS.DB.Sheet_dataPacketsFlags(j).inUseFlag(L) = False
                        PDNS.DB.Sheet_dataPacketsFlags(j).DBcolumnOffsetFromValue(L) = 0
                    Next L
                    ' Index 0 is the value column itself, always in use with offset 0; the other
                    ' slots stay False and 0 until a matching key column follows.
                    PDNS.DB.Sheet_dataPacketsFlags(j).inUseFlag(0) = True

                    PDNS.DB.Sheet_dataPacketsFlags(j).highestIndex = 0
                    PDNS.DB.Sheet_dataPacketsFlags(j).DBcolumnOffsetFromValue(0) = 0
                    PDNS.DB.Sheet_rowParameterNames(j) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_parameters_first_row, col).Value)
                    PDNS.DB.Sheet_units(j) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_units_first_row, col).Value)
                    PDNS.DB.Sheet_variableNames(j) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_variables_first_row, col).Value)
                    ' Stores the sheet column of this packet's value so later code can locate
                    ' subsidiary columns through DBcolumnOffsetFromValue.
                    PDNS.DB.Sheet_dataPacketsFlags(j).dataPacketsValueCol = col

                    PDNS.DB.Eco_Sheet_performValidityCheckOfPacketDataCol(j) = True
                    ' Packets with these four variable names are marked to skip the packet data
                    ' validity check; all others are checked.
                    If Trim(PDNS.DB.Sheet_variableNames(j)).ToUpper = "Genus_Species".ToUpper Or
                        Trim(PDNS.DB.Sheet_variableNames(j)).ToUpper = "Food_web_type".ToUpper Or
                        Trim(PDNS.DB.Sheet_variableNames(j)).ToUpper = "Eco_receptor_group".ToUpper Or
                        Trim(PDNS.DB.Sheet_variableNames(j)).ToUpper = "Toxicity_type".ToUpper Then
                        PDNS.DB.Eco_Sheet_performValidityCheckOfPacketDataCol(j) = False
                    End If
                Else


                    WorksheetFound = False
                    ' Any key that is not name 0 must match one of names
                    ' 1..dataPacketArrayLastIndex; L is left at the matching index.
                    For L = 1 To dataPacketArrayLastIndex
                        If dataPacketStr.ToUpper = Chem_Eco_sheet_dataPacketNames(L).ToUpper Then
                            WorksheetFound = True
                            Exit For
                        End If
                    Next L
                    ' An unknown key ends the read through Exit Try, so the Finally block closes
                    ' the form and the function returns False.
                    If WorksheetFound = False Then
                        MsgBox("Invalid key name = '" & dataPacketStr & "'" & "  in column " & Str(col) & vbLf & "  in the sheet '" & sheetName & "'")
                        Exit Try
                    End If

                    'Packet # 1:
                    m = m + 1
                    ' Example: value column A, then a key matching name 2 in B and name 1 in C
                    ' gives offset(2)=1 and offset(1)=2, with highestIndex ending at 2.
                    PDNS.DB.Sheet_dataPacketsFlags(j).inUseFlag(L) = True
                    PDNS.DB.Sheet_dataPacketsFlags(j).highestIndex = Max(L, PDNS.DB.Sheet_dataPacketsFlags(j).highestIndex)
                    PDNS.DB.Sheet_dataPacketsFlags(j).DBcolumnOffsetFromValue(L) = m
                End If
            Next col

            'Read all data
            '-------------

            For T = 0 To PDNS.DB.Sheet_dataRowsCount - 1
                ' Row names always come from worksheet column 2, whatever the key column range is.
                PDNS.DB.Sheet_rowNames(T) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_data_first_row + T, 2).value)
                PDNS.DB.Eco_Sheet_inUse(T) = False
                ' Editor and map indexes start as the identity mapping, so row T refers to data
                ' row T until other code reorders them.
                PDNS.DB.Eco_Sheet_editorIndex(T) = T
                PDNS.DB.Sheet_selectedChemEco_mapIndexIntoChemEcoData(T) = T
            Next T

            '-------------------------

            j = -1

            For col = PDNS.DB.Sheet_keys_first_col To PDNS.DB.Sheet_keys_last_col
                SheetReadProgress1.ProgressBar1.Value = CInt(100 * (col - PDNS.DB.Sheet_keys_first_col) / Max(1, PDNS.DB.Sheet_keys_last_col - PDNS.DB.Sheet_keys_first_col))
                dataPacketStr = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_keys_first_row, col).value)

                If dataPacketStr.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then

                    j = j + 1

                    'Read name1, units1, variable name for [0,j]:
                    '--------------------------------------------

                    PDNS.DB.Sheet_rowParameterNames(j) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_parameters_first_row, col).Value)

                    PDNS.DB.Sheet_units(j) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_units_first_row, col).Value)
                    PDNS.DB.Sheet_variableNames(j) = Trim(tEXLeco.EXLsheet.Cells(PDNS.DB.Sheet_variables_first_row, col).Value)

                    For DBrow = 0 To PDNS.DB.Sheet_dataRowsCount - 1
                        row = PDNS.DB.Sheet_data_first_row + DBrow
                        ' Each row/packet cell gets its own ArrayList holding
                        ' dataPacketArrayLastIndex+1 strings: the value at index 0, then empty
                        ' strings so that any index L can be assigned directly below.
                        PDNS.DB.Sheet_dataPacketsStr(DBrow, j) = New ArrayList
                        PDNS.DB.Sheet_dataPacketsStr(DBrow, j).Capacity = dataPacketArrayLastIndex + 1
                        PDNS.DB.Sheet_dataPacketsStr(DBrow, j).Add(Trim(tEXLeco.EXLsheet.Cells(row, col).value))
                        For k = 1 To dataPacketArrayLastIndex
                            PDNS.DB.Sheet_dataPacketsStr(DBrow, j).Add("")
                        Next k
                    Next DBrow
                Else
                    ' Finds the name index L again so the subsidiary value lands in the slot
                    ' matching its key name.
                    For L = 1 To dataPacketArrayLastIndex
                        If dataPacketStr.ToUpper = Chem_Eco_sheet_dataPacketNames(L).ToUpper Then
                            WorksheetFound = True
                            Exit For
                        End If
                    Next L
                    If WorksheetFound = False Then
                        MsgBox("Invalid key name = " & dataPacketStr & "  in column " & Str(col))
                        Exit Try
                    End If

                    For DBrow = 0 To PDNS.DB.Sheet_dataRowsCount - 1
                        row = PDNS.DB.Sheet_data_first_row + DBrow
                        ' Subsidiary cells are read through Text (the displayed text), while value
                        ' cells above use Value.
                        value = Trim(tEXLeco.EXLsheet.Cells(row, col).text)
                        ' Writes into the ArrayList created for the packet j opened by the most
                        ' recent value column.
                        PDNS.DB.Sheet_dataPacketsStr(DBrow, j)(L) = value
                    Next DBrow
                End If
            Next col
            '-------------------------
            'Read footnotes:
            '----------------
            PDNS.DB.Sheet_footnotesCount = 1 + PDNS.DB.Sheet_footnotes_last_row - PDNS.DB.Sheet_footnotes_first_row
            ' Same inclusive count as the data rows; footnotes are read only when the last row is
            ' not above the first.
            If PDNS.DB.Sheet_footnotesCount > 0 Then

                ReDim PDNS.DB.Sheet_footnotes(0 To PDNS.DB.Sheet_footnotes_last_row - PDNS.DB.Sheet_footnotes_first_row)
                For DBrow = 0 To PDNS.DB.Sheet_footnotesCount - 1
                    ' Footnotes come from a single column, one string per row.
                    PDNS.DB.Sheet_footnotes(DBrow) = Trim(tEXLeco.EXLsheet.Cells(DBrow + PDNS.DB.Sheet_footnotes_first_row, PDNS.DB.Sheet_footnotes_first_col).Value)
                Next DBrow
            End If
            Windows.Forms.Cursor.Current = Cursors.Default
            ' Set only after every section has completed; earlier exits leave the False assigned
            ' at the start.
            ReadFromDB_EcoParameters = True

        Catch ex As Exception

            ' Any exception is reported through GlobalCatchMessage with the module and function
            ' names, and the function returns False.
            SheetReadProgress1.Close()
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_EcoParameters", ex.Message)
        Finally
            ' Runs on success, on Exit Try and after the Catch, so the progress form is closed on
            ' every path.
            SheetReadProgress1.Close()
        End Try
    End Function

End Module
