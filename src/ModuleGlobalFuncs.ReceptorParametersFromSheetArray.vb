' Fills the receptor database record PD.RDBMC at the given index from a sheet that has already
' been loaded into a two-dimensional string array indexed by (row, column). The layout bounds are
' copied from PDNS.DB first, and every later read uses them. A first scan of the key row builds
' one flags entry per data packet. A packet opens at each column whose key matches the packet
' name, and the companion columns after it are recorded by name index and by distance from that
' value column. A second pass over the data rows stores, for each row and packet, a list of incr
' strings plus a parallel original copy, and the footnotes are read last.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO.Directory
Imports System.IO.File
Imports Microsoft.Office.Interop
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Math


Partial Module ModuleGlobalFuncs
    ''' <summary>
    ''' Returns True only when the whole sheet has been read. The array must cover every row and
    ''' column named by the PDNS.DB bounds, and sheetName must be exactly "Receptor DB" or "Receptor
    ''' DB MC". An unknown sheet name or an unknown key shows a message and returns False.
    ''' </summary>
    Public Function ReadFromDB_Receptor_DB_Parameters(ByVal argRDBorRDBMC As Integer, ByRef WSheetReceptor(,) As String, ByVal sheetName As String) As Boolean
        ' passed either ModuleGlobalVariables.RECEPTOR_DB  or ModuleGlobalVariables.RECEPTOR_DB_MC  to argRDBorRDBMC 
        Dim keyName As String
        Dim c1 As String
        Dim K1 As Integer
        Dim L1 As Integer
        Dim M1 As Integer
        Dim M5 As Integer
        Dim N5 As Integer = 0
        Dim kColOffset As Integer
        Dim i4 As Integer
        Dim Found As Boolean
        Dim j4 As Integer
        Dim k4 As Integer
        Dim L4 As Integer
        Dim dataPacketkey As String
        Dim incr As Integer
        Dim i0 As Integer
        Dim achar As String

        Try
            ' Set first so that every early Exit Function and the Catch path return False.
            ReadFromDB_Receptor_DB_Parameters = False

            With PD
                With .RDBMC(argRDBorRDBMC)

                    ' The bounds are copied into the record before any read, because all the loops
                    ' below index the array through these copied fields.
                    .RecDBandMC_title_first_row = PDNS.DB.Sheet_title_first_row
                    .RecDBandMC_title_last_row = PDNS.DB.Sheet_title_last_row
                    .RecDBandMC_title_first_col = PDNS.DB.Sheet_title_first_col
                    .RecDBandMC_title_last_col = PDNS.DB.Sheet_title_last_col

                    .RecDBandMC_parameters_label_row = PDNS.DB.Sheet_parameters_label_row
                    .RecDBandMC_parameters_first_row = PDNS.DB.Sheet_parameters_first_row
                    .RecDBandMC_parameters_last_row = PDNS.DB.Sheet_parameters_last_row
                    .RecDBandMC_parameters_first_col = PDNS.DB.Sheet_parameters_first_col
                    .RecDBandMC_parameters_last_col = PDNS.DB.Sheet_parameters_last_col
                    .RecDBandMC_parameters_first_col_Alpha = PDNS.DB.Sheet_parameters_first_col_Alpha
                    .RecDBandMC_parameters_last_col_Alpha = PDNS.DB.Sheet_parameters_last_col_Alpha

                    .RecDBandMC_keys_label_row = PDNS.DB.Sheet_keys_label_row
                    .RecDBandMC_keys_first_row = PDNS.DB.Sheet_keys_first_row
                    .RecDBandMC_keys_last_row = PDNS.DB.Sheet_keys_last_row
                    .RecDBandMC_keys_first_col = PDNS.DB.Sheet_keys_first_col
                    .RecDBandMC_keys_last_col = PDNS.DB.Sheet_keys_last_col
                    .RecDBandMC_keys_first_col_Alpha = PDNS.DB.Sheet_keys_first_col_Alpha
                    .RecDBandMC_keys_last_col_Alpha = PDNS.DB.Sheet_keys_last_col_Alpha

                    .RecDBandMC_units_first_row = PDNS.DB.Sheet_units_first_row
                    .RecDBandMC_units_last_row = PDNS.DB.Sheet_units_last_row
                    .RecDBandMC_units_first_col = PDNS.DB.Sheet_units_first_col
                    .RecDBandMC_units_last_col = PDNS.DB.Sheet_units_last_col

                    .RecDBandMC_data_label_row = PDNS.DB.Sheet_data_label_row
                    .RecDBandMC_data_first_row = PDNS.DB.Sheet_data_first_row
                    .RecDBandMC_data_last_row = PDNS.DB.Sheet_data_last_row
                    .RecDBandMC_data_first_col = PDNS.DB.Sheet_data_first_col
                    .RecDBandMC_data_last_col = PDNS.DB.Sheet_data_last_col
                    .RecDBandMC_data_first_col_Alpha = PDNS.DB.Sheet_data_first_col_Alpha
                    .RecDBandMC_data_last_col_Alpha = PDNS.DB.Sheet_data_last_col_Alpha

                    .RecDBandMC_footnotes_label_row = PDNS.DB.Sheet_footnotes_label_row
                    .RecDBandMC_footnotes_first_row = PDNS.DB.Sheet_footnotes_first_row
                    .RecDBandMC_footnotes_last_row = PDNS.DB.Sheet_footnotes_last_row
                    .RecDBandMC_footnotes_first_col = PDNS.DB.Sheet_footnotes_first_col
                    .RecDBandMC_footnotes_last_col = PDNS.DB.Sheet_footnotes_last_col
                    .RecDBandMC_footnotes_first_col_Alpha = PDNS.DB.Sheet_footnotes_first_col_Alpha
                    .RecDBandMC_footnotes_last_col_Alpha = PDNS.DB.Sheet_footnotes_last_col_Alpha

                    .RecDBandMC_variables_label_row = PDNS.DB.Sheet_variables_label_row
                    .RecDBandMC_variables_first_row = PDNS.DB.Sheet_variables_first_row
                    .RecDBandMC_variables_last_row = PDNS.DB.Sheet_variables_last_row
                    .RecDBandMC_variables_first_col = PDNS.DB.Sheet_variables_first_col
                    .RecDBandMC_variables_last_col = PDNS.DB.Sheet_variables_last_col

                    .RecDBandMC_title_database = PDNS.DB.Sheet_title_database

                    .RecDBandMC_variables_first_col_Alpha = PDNS.DB.Sheet_variables_first_col_Alpha
                    .RecDBandMC_variables_last_col_Alpha = PDNS.DB.Sheet_variables_last_col_Alpha
                    ' Reset so that reading into a record that is already filled does not add to
                    ' its old count.
                    .RecDBandMC_data_packets_count = 0

                    ' Packets are counted here by matching Chem_Eco_sheet_dataPacketNames(0),
                    ' while the packet loops below index by matches to dataPacketkey. Both names
                    ' must select the same key columns, or the packet arrays are indexed out of
                    ' range and the error lands in the Catch.
                    For i0 = .RecDBandMC_keys_first_col To .RecDBandMC_keys_last_col
                        achar = Trim(WSheetReceptor(.RecDBandMC_keys_first_row, i0))
                        If achar.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                            .RecDBandMC_data_packets_count += 1
                        End If
                    Next
                    ' A data row counts only when its unit cell is non-blank. Both later row
                    ' passes skip the same blank rows, so their M1 indices stay in step with this
                    ' count.
                    For i0 = .RecDBandMC_data_first_row To .RecDBandMC_data_last_row
                        If Trim(WSheetReceptor(i0, PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_col)) <> "" Then
                            N5 += 1
                        End If
                    Next

                    .RecDBandMC_dataRowsCount = N5

                    ' K1 is the last index of the per-row arrays. With zero data rows it is -1,
                    ' and ReDim then gives empty arrays.
                    K1 = N5 - 1

                    ' incr is the width of one packet in columns: the value column plus incr-1
                    ' companion columns. The companions' names are looked up at indexes 1 to
                    ' incr-1 of the matching name array.
                    If sheetName = "Receptor DB" Then
                        dataPacketkey = RECPT_sheet_dataPacketNames(0).ToUpper
                        incr = 2    ' Increment column by '2' for each data packet 
                        kColOffset = 0 ' column with actual value
                    ElseIf sheetName = "Receptor DB MC" Then
                        dataPacketkey = RECPT_MC_sheet_dataPacketNames(0).ToUpper
                        incr = 6    ' Increment column by '6' for each data packet 
                        kColOffset = 0
                    Else

                        MsgBox("Invalid sheetname specification '" & sheetName & "'  in ModuleGlobalFuncs ReadFromDB_Receptor_DB_Parameters function")
                        Exit Function

                    End If
                    ' Worked example: with data columns 4 to 13 and incr 2, (1+13-4)/2-1 = 4,
                    ' giving five column descriptions. When the width is not a multiple of incr,
                    ' CInt rounds the quotient, with halves going to the even number.
                    M5 = CInt((1 + .RecDBandMC_data_last_col - .RecDBandMC_data_first_col) / incr - 1)

                    L1 = M5 + 1


                    ' ReDim without Preserve discards any earlier contents. Per-row arrays are
                    ' sized by K1 and per-packet arrays by the packet count.
                    ReDim .RecDBandMC_Row_Descriptions(K1)
                    ReDim .RecDBandMC_Col_Descriptions(M5)
                    ReDim .RecDBandMC_units(K1)
                    ReDim .RecDBandMC_variableNames(.RecDBandMC_data_packets_count - 1)
                    ReDim .RecDBandMC_dataPacketsValueCol(.RecDBandMC_data_packets_count - 1)
                    ReDim .RecDBandMC_rowNames(.RecDBandMC_dataRowsCount - 1)
                    ReDim .RecDBandMC_dataPacketsStr(.RecDBandMC_dataRowsCount - 1, .RecDBandMC_data_packets_count - 1)
                    ReDim .RecDBandMC_dataPacketsStrOrg(.RecDBandMC_dataRowsCount - 1, .RecDBandMC_data_packets_count - 1)
                    ReDim .RecDBandMC_dataPacketsFlags(.RecDBandMC_data_packets_count - 1)
                    .RecDBandMC_Row_Count = K1 + 1
                    .RecDBandMC_Col_Count = M5 + 1

                    k4 = -1
                    ' One header is read every incr columns, starting at variables_first_col, so
                    ' each description is expected at the start of its packet block.
                    For j4 = .RecDBandMC_variables_first_col To .RecDBandMC_data_last_col Step incr
                        k4 += 1
                        keyName = Trim(WSheetReceptor(.RecDBandMC_variables_first_row, j4))
                        .RecDBandMC_Col_Descriptions(k4) = keyName
                    Next
                    j4 = -1
                    ' First scan of the key row: it builds the per-packet flags and checks every
                    ' key before any data is stored.
                    For k4 = .RecDBandMC_keys_first_col To .RecDBandMC_keys_last_col
                        keyName = Trim(WSheetReceptor(.RecDBandMC_keys_first_row, k4))
                        If keyName.ToUpper = dataPacketkey Then
                            j4 += 1
                            ' The offset restarts at each value column, so companion offsets count
                            ' the columns after their own value column.
                            kColOffset = 0
                            .RecDBandMC_dataPacketsFlags(j4) = New MainSteps.dataPacketFlags
                            ReDim .RecDBandMC_dataPacketsFlags(j4).inUseFlag(incr - 1)
                            ReDim .RecDBandMC_dataPacketsFlags(j4).DBcolumnOffsetFromValue(incr - 1)
                            ' This starts at 1 because slot 0, the value column itself, is marked
                            ' in use just below.
                            For L4 = 1 To incr - 1
                                .RecDBandMC_dataPacketsFlags(j4).inUseFlag(L4) = False
                                .RecDBandMC_dataPacketsFlags(j4).DBcolumnOffsetFromValue(L4) = 0
                            Next
                            .RecDBandMC_dataPacketsFlags(j4).inUseFlag(kColOffset) = True
                            .RecDBandMC_dataPacketsFlags(j4).highestIndex = kColOffset
                            .RecDBandMC_dataPacketsFlags(j4).DBcolumnOffsetFromValue(kColOffset) = 0
                            .RecDBandMC_variableNames(j4) = Trim(WSheetReceptor(.RecDBandMC_variables_first_row, k4))
                            .RecDBandMC_dataPacketsValueCol(j4) = k4

                        Else
                            ' The first key column must be a packet value column. A companion
                            ' column before it leaves j4 at -1, and the flags indexing throws into
                            ' the Catch.
                            Found = False
                            For L4 = 1 To incr - 1
                                If sheetName = "Receptor DB" Then
                                    If keyName.ToUpper = RECPT_sheet_dataPacketNames(L4).ToUpper Then
                                        ' use only those columns as defined by enum for the particular data base being read
                                        Found = True
                                        Exit For
                                    End If
                                ElseIf sheetName = "Receptor DB MC" Then
                                    If keyName.ToUpper = RECPT_MC_sheet_dataPacketNames(L4).ToUpper Then
                                        ' use only those columns as defined by enum for the particular data base being read
                                        Found = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If Not Found Then
                                MsgBox("Invalid key name = '" & keyName & "'  in column " & Str(k4) & vbLf & "  in the sheet '" & sheetName & "'")
                                Exit Function
                            End If
                            ' Worked example with incr 6: value column 20, then column 21 matching
                            ' name index 3 and column 22 matching index 1. This gives
                            ' DBcolumnOffsetFromValue(3)=1 and (1)=2, inUseFlag 0, 1 and 3 True,
                            ' and highestIndex 3.
                            kColOffset += 1
                            .RecDBandMC_dataPacketsFlags(j4).inUseFlag(L4) = True

                            .RecDBandMC_dataPacketsFlags(j4).highestIndex = Math.Max(L4, .RecDBandMC_dataPacketsFlags(j4).highestIndex)
                            .RecDBandMC_dataPacketsFlags(j4).DBcolumnOffsetFromValue(L4) = kColOffset
                        End If
                    Next
                    ' First row pass. rowNames and units come from fixed columns 2 and 3, not from
                    ' the layout bounds.
                    M1 = -1
                    For i4 = .RecDBandMC_data_first_row To .RecDBandMC_data_last_row
                        keyName = Trim(WSheetReceptor(i4, .RecDBandMC_units_first_col))
                        If keyName <> "" Then
                            M1 += 1
                            .RecDBandMC_rowNames(M1) = Trim(WSheetReceptor(i4, 2))
                            .RecDBandMC_units(M1) = Trim(WSheetReceptor(i4, 3))
                        End If
                    Next

                    ' .RecDBandMC_dataPacketsStr array for the variables

                    ' For each variable define the associated list of variable data values
                    M1 = -1
                    ' Second row pass. It overwrites units with the cell in units_first_col, so
                    ' the final units come from that column, and Row_Descriptions come from column
                    ' 2.
                    For i4 = .RecDBandMC_data_first_row To .RecDBandMC_data_last_row
                        keyName = Trim(WSheetReceptor(i4, .RecDBandMC_units_first_col))
                        If keyName <> "" Then
                            M1 += 1
                            .RecDBandMC_units(M1) = keyName
                            keyName = Trim(WSheetReceptor(i4, 2))
                            .RecDBandMC_Row_Descriptions(M1) = keyName

                            ' j4 restarts for each row, so packet indexes follow the same order as
                            ' in the first key scan.
                            j4 = -1
                            For k4 = .RecDBandMC_keys_first_col To .RecDBandMC_keys_last_col
                                keyName = Trim(WSheetReceptor(.RecDBandMC_keys_first_row, k4))
                                If keyName.ToUpper = dataPacketkey Then
                                    j4 = j4 + 1
                                    .RecDBandMC_variableNames(j4) = Trim(WSheetReceptor(.RecDBandMC_variables_first_row, k4))

                                    ' Each list holds exactly incr entries: the value at slot 0
                                    ' and "" placeholders after it. Companion cells then fill
                                    ' slots by name index rather than by column position, and
                                    ' slots for names absent from the sheet stay "".
                                    .RecDBandMC_dataPacketsStr(M1, j4) = New ArrayList
                                    .RecDBandMC_dataPacketsStr(M1, j4).Capacity = incr
                                    .RecDBandMC_dataPacketsStr(M1, j4).Add(Trim(WSheetReceptor(i4, k4)))

                                    ' A separate ArrayList holding the same strings, so later
                                    ' edits to the dataPacketsStr list leave this copy as it was
                                    ' read.
                                    .RecDBandMC_dataPacketsStrOrg(M1, j4) = New ArrayList
                                    .RecDBandMC_dataPacketsStrOrg(M1, j4).Capacity = incr
                                    .RecDBandMC_dataPacketsStrOrg(M1, j4).Add(Trim(WSheetReceptor(i4, k4)))

                                    For L4 = 1 To incr - 1
                                        .RecDBandMC_dataPacketsStr(M1, j4).Add("")
                                        .RecDBandMC_dataPacketsStrOrg(M1, j4).Add("")

                                    Next
                                Else
                                    ' Found is not reset in this pass. Every key was already
                                    ' checked in the first scan, so this lookup only serves to set
                                    ' L4.
                                    For L4 = 1 To incr - 1
                                        If sheetName = "Receptor DB" Then
                                            If keyName.ToUpper = RECPT_sheet_dataPacketNames(L4).ToUpper Then
                                                ' use only those columns as defined by enum for the particular data base being read
                                                Found = True
                                                Exit For
                                            End If
                                        ElseIf sheetName = "Receptor DB MC" Then
                                            If keyName.ToUpper = RECPT_MC_sheet_dataPacketNames(L4).ToUpper Then
                                                ' use only those columns as defined by enum for the particular data base being read
                                                Found = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If Not Found Then
                                        MsgBox("Invalid key name = " & keyName & "  in column " & Str(k4))
                                        Exit Function
                                    End If
                                    c1 = Trim(WSheetReceptor(i4, k4))
                                    ' L4 is the name index found above, so the cell goes to the
                                    ' slot reserved for that companion name.
                                    .RecDBandMC_dataPacketsStr(M1, j4)(L4) = c1
                                    .RecDBandMC_dataPacketsStrOrg(M1, j4)(L4) = c1

                                End If
                            Next
                        End If

                    Next

                    ' Worked example: footnote rows 40 to 42 give a count of 3. When the last row
                    ' is above the first, the count is zero or less and the footnotes array is
                    ' left unchanged.
                    .RecDBandMC_footnotesCount = 1 + .RecDBandMC_footnotes_last_row - .RecDBandMC_footnotes_first_row
                    If .RecDBandMC_footnotesCount > 0 Then
                        ReDim .RecDBandMC_footnotes(.RecDBandMC_footnotes_last_row - .RecDBandMC_footnotes_first_row)
                        ' L1 is reused here as the footnote index; its earlier value is no longer
                        ' needed.
                        For L1 = 0 To .RecDBandMC_footnotesCount - 1
                            .RecDBandMC_footnotes(L1) = Trim(WSheetReceptor(L1 + .RecDBandMC_footnotes_first_row, .RecDBandMC_footnotes_first_col))
                        Next
                    End If


                End With
            End With


            ' The cursor is reset to the default only on the success path.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ReadFromDB_Receptor_DB_Parameters = True
        Catch ex As Exception
            ' The error text is passed to GlobalCatchMessage, and the result stays False from the
            ' first assignment.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_Receptor_DB_Parameters", ex.Message)
            Exit Function
        End Try
    End Function
End Module
