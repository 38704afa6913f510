' Loads the soil-properties sheet into a DB record. The sheet arrives as a two-dimensional string
' array indexed by row, then column, and the record's bounds fields say where the title, keys,
' data, units and footnotes lie. ReadFromDB_SoilParameters walks the key row twice. The first pass
' builds per-packet flags and column offsets, and the second fills the cell values into arrays
' sized before either pass. A packet is a value column keyed by the first packet name, followed by
' up to three companion columns keyed by the other names. A progress form stays open for the whole
' load.
Option Strict Off
Option Explicit On
Partial Module ModuleGlobalFuncs

#Region "Read from DB (Excel spreadsheet)"
    ''' <summary>
    ''' Returns True only when the whole sheet is read; a multi-row title, an unknown key or any
    ''' exception leaves it False.
    ''' </summary>
    Public Function ReadFromDB_SoilParameters(ByRef WSheet_FT_DB(,) As String, ByRef DB As MainSteps.DBchemEcoData) As Boolean
        ReadFromDB_SoilParameters = False
        Dim frm_progress As New SheetReadProgress
        Try

            Dim i As Integer, packet_index As Integer, pValue As String, key As String, isValid As Boolean
            Dim WorkBookName = "F&T DB"
            Dim offset As Integer, dataColsCount As Integer, packet_number As Integer, currRow As Integer, currCol As Integer
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            frm_progress.Show()
            With DB
                ' The doubled ampersand shows one literal "&" in a WinForms label instead of an
                ' access-key underline.
                frm_progress.LabelSheetName.Text = "  Loading data from sheet 'F&&T DB'"
                frm_progress.LabelSheetName.Update()
                frm_progress.ProgressBar1.Value = 50
                ' The title is read from a single row, so a title spanning several rows aborts the
                ' load with False.
                If .Sheet_title_last_row <> .Sheet_title_first_row Then
                    MsgBox("Title must be contained in one line:  Correct database file 'Soil Properties Database.XLS")
                    Exit Function
                End If
                .Sheet_title_database = ""
                ' Trimmed title cells are joined with no separator.
                For i = .Sheet_title_first_col To .Sheet_title_last_col
                    .Sheet_title_database = .Sheet_title_database & Trim(WSheet_FT_DB(.Sheet_title_first_row, i))
                Next
                ' Despite its name, this holds the number of data rows, e.g. rows 5 to 24 give 20.
                dataColsCount = 1 + .Sheet_data_last_row - .Sheet_data_first_row
                ' Each packet spans four columns. With Option Strict Off the Double quotient is
                ' rounded to Integer, so 12 columns give 3 packets, while 10 columns (2.5) round
                ' to even and give 2.
                packet_number = (1 + .Sheet_data_last_col - .Sheet_data_first_col) / 4
                .Sheet_dataRowsCount = dataColsCount
                .Sheet_data_packets_count = packet_number
                ' Per-packet arrays are sized from the packet count and per-row arrays from the
                ' row count; both key passes index them by packet_index.
                ReDim .Sheet_rowParameterNames(.Sheet_data_packets_count - 1)
                ReDim .Sheet_units(.Sheet_dataRowsCount - 1)
                ReDim .Sheet_variableNames(.Sheet_data_packets_count - 1)
                ReDim .Sheet_rowNames(.Sheet_dataRowsCount - 1)
                ReDim .Sheet_dataPacketsStr(.Sheet_dataRowsCount - 1, .Sheet_data_packets_count - 1)
                ReDim .Sheet_dataPacketsFlags(.Sheet_data_packets_count - 1)
                ReDim .Soil_Sheet_performValidityCheckOfPacketDataCol(.Sheet_data_packets_count - 1)
                ReDim .Soil_Sheet_Types(packet_number - 1)
                ' packet_index starts at -1 so that the first value key moves it to 0.
                packet_index = -1
                ' Get first data packet = packet 0
                For i = .Sheet_keys_first_col To .Sheet_keys_last_col
                    frm_progress.ProgressBar1.Value = 100 * (i - .Sheet_keys_first_col) / (.Sheet_keys_last_col - .Sheet_keys_first_col)

                    key = Trim(WSheet_FT_DB(.Sheet_keys_first_row, i))
                    ' A key equal, ignoring case, to the first packet name opens a new packet in
                    ' this column, and its type is taken from the variables row.
                    If key.ToUpper = SOIL_sheet_dataPacketNames(0).ToUpper Then
                        packet_index = packet_index + 1
                        offset = 0
                        pValue = Trim(WSheet_FT_DB(.Sheet_variables_first_row, i))
                        .Soil_Sheet_Types(packet_index) = pValue
                        .Sheet_dataPacketsFlags(packet_index) = New MainSteps.dataPacketFlags
                        ' Four slots per packet: slot 0 is the value column and slots 1 to 3 are
                        ' the companions, all reset before any companion is seen.
                        ReDim .Sheet_dataPacketsFlags(packet_index).inUseFlag(3), .Sheet_dataPacketsFlags(packet_index).DBcolumnOffsetFromValue(3)
                        ' packet_number is reused as a loop variable here; the packet count was
                        ' already saved in Sheet_data_packets_count.
                        For packet_number = 1 To 3
                            .Sheet_dataPacketsFlags(packet_index).inUseFlag(packet_number) = False
                            .Sheet_dataPacketsFlags(packet_index).DBcolumnOffsetFromValue(packet_number) = 0
                        Next
                        .Sheet_dataPacketsFlags(packet_index).inUseFlag(0) = True
                        .Sheet_dataPacketsFlags(packet_index).highestIndex = 0
                        .Sheet_dataPacketsFlags(packet_index).DBcolumnOffsetFromValue(0) = 0
                        .Sheet_rowParameterNames(packet_index) = Trim(WSheet_FT_DB(.Sheet_parameters_first_row, i))
                        .Sheet_variableNames(packet_index) = Trim(WSheet_FT_DB(.Sheet_variables_first_row, i))
                        .Sheet_dataPacketsFlags(packet_index).dataPacketsValueCol = i
                        .Soil_Sheet_performValidityCheckOfPacketDataCol(packet_index) = True
                    Else
                        isValid = False
                        ' After Exit For, packet_number keeps the index (1 to 3) of the matching
                        ' companion name, which the lines below use.
                        For packet_number = 1 To 3
                            If key.ToUpper = SOIL_sheet_dataPacketNames(packet_number).ToUpper Then
                                isValid = True : Exit For
                            End If
                        Next
                        If isValid = False Then
                            MsgBox("Invalid key name = '" & key & "'  in column " & Str(i) & vbLf & "  in the sheet '" & WorkBookName & "'")
                            Exit Function
                        End If

                        ' offset counts columns since the packet's value column, so for keys
                        ' value, X, Y the companions get offsets 1 and 2 whichever of names 1 to 3
                        ' they are.
                        offset = offset + 1
                        .Sheet_dataPacketsFlags(packet_index).inUseFlag(packet_number) = True
                        ' highestIndex records the largest companion slot used, e.g. 3 if the
                        ' third companion name appears in the packet.
                        .Sheet_dataPacketsFlags(packet_index).highestIndex = Math.Max(packet_number, .Sheet_dataPacketsFlags(packet_index).highestIndex)
                        .Sheet_dataPacketsFlags(packet_index).DBcolumnOffsetFromValue(packet_number) = offset
                    End If
                Next

                For currRow = 0 To .Sheet_dataRowsCount - 1
                    ' Row names come from sheet column 2 and units from column 3; units use their
                    ' own first row but the same row count.
                    .Sheet_rowNames(currRow) = Trim(WSheet_FT_DB(.Sheet_data_first_row + currRow, 2))
                    .Sheet_units(currRow) = Trim(WSheet_FT_DB(.Sheet_units_first_row + currRow, 3))
                Next

                ' The second pass repeats the key walk to copy cell values, now that every key has
                ' been checked.
                packet_index = -1
                ' Get first data packet = packet 0
                For i = .Sheet_keys_first_col To .Sheet_keys_last_col
                    frm_progress.ProgressBar1.Value = 100 * (i - .Sheet_keys_first_col) / (.Sheet_keys_last_col - .Sheet_keys_first_col)

                    key = Trim(WSheet_FT_DB(.Sheet_keys_first_row, i))
                    If key.ToUpper = SOIL_sheet_dataPacketNames(0).ToUpper Then
                        packet_index = packet_index + 1
                        .Sheet_rowParameterNames(packet_index) = Trim(WSheet_FT_DB(.Sheet_parameters_first_row, i))
                        .Sheet_variableNames(packet_index) = Trim(WSheet_FT_DB(.Sheet_variables_first_row, i))

                        For currRow = 0 To .Sheet_dataRowsCount - 1
                            ' currCol actually holds a sheet row index: the data row for currRow.
                            currCol = .Sheet_data_first_row + currRow
                            ' Each cell becomes a four-entry ArrayList, with the value at 0 and
                            ' empty strings for companions 1 to 3, so later companion columns can
                            ' assign by index without growing the list.
                            .Sheet_dataPacketsStr(currRow, packet_index) = New ArrayList
                            .Sheet_dataPacketsStr(currRow, packet_index).Capacity = 4
                            .Sheet_dataPacketsStr(currRow, packet_index).Add(Trim(WSheet_FT_DB(currCol, i)))
                            For packet_number = 1 To 3
                                .Sheet_dataPacketsStr(currRow, packet_index).Add("")
                            Next
                        Next
                    Else
                        For packet_number = 1 To 3
                            If key.ToUpper = SOIL_sheet_dataPacketNames(packet_number).ToUpper Then
                                isValid = True
                                Exit For
                            End If
                        Next
                        If isValid = False Then
                            MsgBox("Invalid key name = " & key & "  in column " & Str(i))
                            Exit Function
                        End If
                        For currRow = 0 To .Sheet_dataRowsCount - 1
                            currCol = .Sheet_data_first_row + currRow
                            pValue = Trim(WSheet_FT_DB(currCol, i))
                            ' Writes the companion cell into the slot matching its key name, in
                            ' the packet opened by the most recent value column.
                            .Sheet_dataPacketsStr(currRow, packet_index)(packet_number) = pValue
                        Next
                    End If
                Next
                ' The footnote count includes both bounds; a last row before the first gives zero
                ' or less and skips the block.
                .Sheet_footnotesCount = 1 + .Sheet_footnotes_last_row - .Sheet_footnotes_first_row
                If .Sheet_footnotesCount > 0 Then
                    ' The upper bound is count minus one, giving exactly count entries, all read
                    ' from the first footnote column.
                    ReDim .Sheet_footnotes(.Sheet_footnotes_last_row - .Sheet_footnotes_first_row)
                    For i = 0 To .Sheet_footnotesCount - 1
                        .Sheet_footnotes(i) = Trim(WSheet_FT_DB(i + .Sheet_footnotes_first_row, .Sheet_footnotes_first_col))
                    Next
                End If
            End With
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            ' Reached only when every step succeeded; the Finally block still runs after Exit
            ' Function.
            ReadFromDB_SoilParameters = True
            Exit Function
        Catch ex As Exception : GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_SoilParameters", ex.Message)
        Finally
            ' Runs on every exit, including the early False returns, so the progress form is
            ' closed whatever the outcome.
            frm_progress.ProgressBar1.Value = 100
            frm_progress.Close()
        End Try
    End Function
#End Region


End Module
