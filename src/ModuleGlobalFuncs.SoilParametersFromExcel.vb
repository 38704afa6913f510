' Loads the soil parameter table from an open Excel worksheet into a MainSteps.DBchemEcoData
' record, using row and column bounds that must already be set in that record. The sheet is laid
' out as packets of columns: a column whose key matches SOIL_sheet_dataPacketNames(0) holds the
' values and starts a packet, and up to three following columns keyed with names 1 to 3 attach to
' it. A first pass over the key row sizes and flags each packet, and a second pass fills the cell
' strings. Row names, units and footnotes are read as well, while a progress form shows how far
' the read has got.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
Imports System.IO
Imports Microsoft.Win32

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Returns True only when every step finishes; an early exit or a caught exception leaves the
    ''' result False.
    ''' </summary>
    Function ReadFromDB_SoilParameters(ByRef sEXL_FT_DB As MainSteps.structEXL, ByRef DB As MainSteps.DBchemEcoData) As Boolean

        Dim i As Integer
        Dim ns As Integer
        Dim c As String
        Dim c_key As String
        Dim irow, icol, ip As Integer
        Dim cond As Boolean
        Dim AllFtUsedRange As Object
        Dim irowToReadDBcellTextFrom As Integer
        Dim worksheetNameFT_DB As String

        ' Used only in the invalid-key message of the first pass.
        worksheetNameFT_DB = "F&T DB"

        Dim progressForm As SheetReadProgress
        progressForm = New SheetReadProgress
        Try

            ' Set before any check so that each Exit Function below returns False.
            ReadFromDB_SoilParameters = False

            ' All cell reads go through this range. Because the indices come from the DB bounds,
            ' those bounds must be valid within the UsedRange.
            AllFtUsedRange = sEXL_FT_DB.EXLsheet.UsedRange
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'Show progress Form

            progressForm.Show()
            ' A Label treats a single & as a mnemonic prefix, so it is doubled to display "F&T
            ' DB".
            progressForm.LabelSheetName.Text = "  Loading data from sheet 'F&&T DB'"
            progressForm.LabelSheetName.Update()
            progressForm.ProgressBar1.Value = 50

            '-------------------------------------------------------------------------------------------------
            '------------------------------  Check Database Contents  ----------------------------------------
            '-------------------------------------------------------------------------------------------------

            'FT DB title name
            If DB.Sheet_title_last_row <> DB.Sheet_title_first_row Then
                MsgBox("Title must be contained in one line:  Correct database file 'Soil Properties Database.XLS")
                Exit Function
            Else
                ' Joins the trimmed title cells with no separator, so any blanks between cells are
                ' lost.
                DB.Sheet_title_database = ""
                For icol = DB.Sheet_title_first_col To DB.Sheet_title_last_col
                    DB.Sheet_title_database = DB.Sheet_title_database & Trim(AllFtUsedRange.Cells(DB.Sheet_title_first_row, icol).Value)
                Next icol
            End If

            'Determine # of data lines in FT DB
            ns = 1 + DB.Sheet_data_last_row - DB.Sheet_data_first_row
            'Determine # of data packages per line in FT DB 
            ip = (1 + DB.Sheet_data_last_col - DB.Sheet_data_first_col) / 4
            ' With data columns 4 to 23, ip = 20 / 4 = 5 packets. Assigning the Double quotient to
            ' an Integer rounds it, so a width that is not a multiple of four is rounded (half to
            ' even, e.g. 5.5 to 6).
            DB.Sheet_dataRowsCount = ns
            DB.Sheet_data_packets_count = ip

            'MAIN VARIABLES DIMENSIONS

            ReDim DB.Sheet_rowParameterNames(DB.Sheet_data_packets_count - 1)
            ReDim DB.Sheet_units(DB.Sheet_dataRowsCount - 1)
            ReDim DB.Sheet_variableNames(DB.Sheet_data_packets_count - 1)
            ReDim DB.Sheet_rowNames(DB.Sheet_dataRowsCount - 1)
            ' One slot per data row and packet; the second pass fills each slot with a four-entry
            ' ArrayList.
            ReDim DB.Sheet_dataPacketsStr(DB.Sheet_dataRowsCount - 1, DB.Sheet_data_packets_count - 1)
            ReDim DB.Sheet_dataPacketsFlags(DB.Sheet_data_packets_count - 1)
            ReDim DB.Soil_Sheet_performValidityCheckOfPacketDataCol(DB.Sheet_data_packets_count - 1)
            ReDim DB.Soil_Sheet_Types(ip - 1)

            ' ns is the index of the current packet and starts at -1, so the first value column
            ' makes it 0.
            ns = -1
            For i = DB.Sheet_keys_first_col To DB.Sheet_keys_last_col

                'Update ProgressBar Value
                progressForm.ProgressBar1.Value = CInt(100 * (i - DB.Sheet_keys_first_col) / (DB.Sheet_keys_last_col - DB.Sheet_keys_first_col))

                ' Progress is the fraction of key columns passed; for columns 4 to 23 at column 13
                ' it is CInt(100 * 9 / 19) = 47.
                c_key = Trim(AllFtUsedRange.Cells(DB.Sheet_keys_first_row, i).value)
                If (c_key.ToUpper() = SOIL_sheet_dataPacketNames(0).ToUpper()) Then
                    ns = ns + 1
                    irow = 0
                    '' retrieve data info

                    '----------------- SET VARS 
                    c_key = Trim(AllFtUsedRange.Cells(DB.Sheet_variables_first_row, i).Value)
                    DB.Soil_Sheet_Types(ns) = c_key

                    DB.Sheet_dataPacketsFlags(ns) = New MainSteps.dataPacketFlags
                    ' Slot 0 is the value column itself, so it is always in use with offset 0;
                    ' slots 1 to 3 stay off until a matching column follows.
                    ReDim DB.Sheet_dataPacketsFlags(ns).inUseFlag(3)
                    ReDim DB.Sheet_dataPacketsFlags(ns).DBcolumnOffsetFromValue(3)
                    For ip = 1 To 3
                        DB.Sheet_dataPacketsFlags(ns).inUseFlag(ip) = False
                        DB.Sheet_dataPacketsFlags(ns).DBcolumnOffsetFromValue(ip) = 0
                    Next ip

                    DB.Sheet_dataPacketsFlags(ns).inUseFlag(0) = True
                    DB.Sheet_dataPacketsFlags(ns).highestIndex = 0
                    DB.Sheet_dataPacketsFlags(ns).DBcolumnOffsetFromValue(0) = 0
                    DB.Sheet_rowParameterNames(ns) = Trim(AllFtUsedRange.Cells(DB.Sheet_parameters_first_row, i).Value)
                    DB.Sheet_variableNames(ns) = Trim(AllFtUsedRange.Cells(DB.Sheet_variables_first_row, i).Value)
                    DB.Sheet_dataPacketsFlags(ns).dataPacketsValueCol = i
                    DB.Soil_Sheet_performValidityCheckOfPacketDataCol(ns) = True
                Else
                    cond = False
                    ' After Exit For, ip holds the index of the matched name, which the Else
                    ' branch below uses as the slot number.
                    For ip = 1 To 3
                        If (c_key.ToUpper() = SOIL_sheet_dataPacketNames(ip).ToUpper()) Then
                            cond = True
                            Exit For
                        End If
                    Next ip
                    If Not cond Then
                        MsgBox("Invalid key name = '" & c_key & "'" & "  in column " & Str$(i) & vbLf & "  in the sheet '" & worksheetNameFT_DB & "'")
                        Exit Function
                    Else
                        ' irow counts the columns since the value column. For a value column
                        ' followed by keys named 2 then 1, slot 2 gets offset 1, slot 1 gets
                        ' offset 2, and highestIndex becomes 2.
                        irow = irow + 1
                        DB.Sheet_dataPacketsFlags(ns).inUseFlag(ip) = True
                        DB.Sheet_dataPacketsFlags(ns).highestIndex = System.Math.Max(ip, DB.Sheet_dataPacketsFlags(ns).highestIndex)
                        DB.Sheet_dataPacketsFlags(ns).DBcolumnOffsetFromValue(ip) = irow
                    End If
                End If
            Next i

            '------- Loop in rows to read data

            For irow = 0 To DB.Sheet_dataRowsCount - 1
                ' Row labels are always taken from column 2. Units come from column 3, counted
                ' from Sheet_units_first_row rather than from the data start row.
                DB.Sheet_rowNames(irow) = Trim(AllFtUsedRange.Cells(DB.Sheet_data_first_row + irow, 2).value)
                DB.Sheet_units(irow) = Trim(AllFtUsedRange.Cells(DB.Sheet_units_first_row + irow, 3).Value)
            Next irow

            ' The second pass walks the same columns in the same order, so ns again lines up with
            ' the packets numbered in the first pass.
            ns = -1
            For i = DB.Sheet_keys_first_col To DB.Sheet_keys_last_col
                'Update ProgressBar Value
                progressForm.ProgressBar1.Value = CInt(100 * (i - DB.Sheet_keys_first_col) / (DB.Sheet_keys_last_col - DB.Sheet_keys_first_col))

                c_key = Trim(AllFtUsedRange.Cells(DB.Sheet_keys_first_row, i).value)
                If (c_key.ToUpper() = SOIL_sheet_dataPacketNames(0).ToUpper()) Then
                    ns = ns + 1
                    '' retrieve data info
                    DB.Sheet_rowParameterNames(ns) = Trim(AllFtUsedRange.Cells(DB.Sheet_parameters_first_row, i).Value)
                    DB.Sheet_variableNames(ns) = Trim(AllFtUsedRange.Cells(DB.Sheet_variables_first_row, i).Value)
                    For irow = 0 To DB.Sheet_dataRowsCount - 1
                        irowToReadDBcellTextFrom = DB.Sheet_data_first_row + irow
                        ' Every entry is created with all four positions, value first and three
                        ' empty strings, so a packet's unused slots read as "" rather than being
                        ' absent.
                        DB.Sheet_dataPacketsStr(irow, ns) = New ArrayList
                        DB.Sheet_dataPacketsStr(irow, ns).Capacity = 4
                        ' The value cell is read through .Value, whereas the auxiliary columns
                        ' below use .Text, the formatted string Excel displays.
                        DB.Sheet_dataPacketsStr(irow, ns).Add(Trim(AllFtUsedRange.Cells(irowToReadDBcellTextFrom, i).value))
                        For ip = 1 To 3
                            DB.Sheet_dataPacketsStr(irow, ns).Add("")
                        Next ip
                    Next irow
                Else
                    ' Leaves ip at the slot matched in the first pass for this column, so the
                    ' strings below overwrite that position in each row's list.
                    For ip = 1 To 3
                        If (c_key.ToUpper() = SOIL_sheet_dataPacketNames(ip).ToUpper()) Then
                            cond = True
                            Exit For
                        End If
                    Next ip
                    If Not cond Then
                        MsgBox("Invalid key name = " & c_key & "  in column " & Str$(i))
                        Exit Function
                    Else
                        For irow = 0 To DB.Sheet_dataRowsCount - 1
                            irowToReadDBcellTextFrom = DB.Sheet_data_first_row + irow
                            c = Trim(AllFtUsedRange.Cells(irowToReadDBcellTextFrom, i).text)
                            DB.Sheet_dataPacketsStr(irow, ns)(ip) = c
                        Next irow
                    End If
                End If
            Next i

            'update vars

            DB.Sheet_footnotesCount = 1 + DB.Sheet_footnotes_last_row - DB.Sheet_footnotes_first_row

            ' A footnote range whose last row is above its first row yields a count of zero or
            ' less, and in that case the footnote array is left as it was.
            If DB.Sheet_footnotesCount > 0 Then
                ReDim DB.Sheet_footnotes(DB.Sheet_footnotes_last_row - DB.Sheet_footnotes_first_row)
                For i = 0 To DB.Sheet_footnotesCount - 1
                    DB.Sheet_footnotes(i) = Trim(AllFtUsedRange.Cells(i + DB.Sheet_footnotes_first_row, DB.Sheet_footnotes_first_col).Value)
                Next
            End If

            ' Restores the cursor only on the success path.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            '-------------------------------------------------------------------------------------------------
            '-------------------  END OF READ DATA FROM FATE AND TRANSPORT DATABASE --------------------------
            '-------------------------------------------------------------------------------------------------

            ReadFromDB_SoilParameters = True

        Catch ex As Exception

            ' Exceptions are reported through the shared handler and not rethrown, so callers see
            ' only the False result.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_SoilParameters", ex.Message)

        Finally

            ' Finally runs after the early Exit Function paths too, so the progress form is closed
            ' on every outcome.
            progressForm.ProgressBar1.Value = 100
            progressForm.Close()

        End Try

    End Function


End Module
