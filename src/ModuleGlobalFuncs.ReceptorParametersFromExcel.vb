' Loads a receptor database sheet from an open Excel worksheet into the shared record PD.RDBMC, at
' the index the caller passes; the sheet is either the single-value layout or the multi-column
' layout. The function first copies the sheet's row and column bounds from PDNS.DB into that
' record. It then makes ordered passes over the used range: it counts packets and data rows, sizes
' the arrays, maps each key column to a packet slot, reads row names and units, reads every
' packet's cell strings, and finally reads the footnotes. A progress form stays open throughout,
' and the Finally block closes it on every exit path.
#Region "Imports"

Imports System
Imports System.Web
Imports System.Math
Imports Microsoft.Office.Interop.Excel

Imports MainSteps
Imports MainSteps.PDNS
Imports MainSteps.TNS

Imports System.ComponentModel

Imports numberTextBox

#End Region ' Imports

Partial Module ModuleGlobalFuncs

#Region "Read/verify From Databases"

    '======================================================================================================================.
    Public Function ReadFromDB_Receptor_DB_Parameters(ByVal argRDBorRDBMC As Integer,
                                                      ByRef sEXLreceptor As structEXL,
                                                      ByVal sheetName As String
                                                      ) As Boolean
        '------------------------------------------------------------------------------------------------------------------.
        ' Assume the sheet has already been selected.
        '------------------------------------------------------------------------------------------------------------------'
        ' This program reads the parameters from the Receptor DB sheet or the Receptor DB MC sheet.
        '   Use single set of variables for the Receptor DB sheet and the Receptor DB MC sheet
        '-------------------------------------------------------------------------------------------------------------------
        Dim ch As String
        Dim cellText As String

        Dim kc As Integer ' key column
        Dim r As Integer ' columns
        Dim rf As Integer ' footnote rows
        Dim rr As Integer ' rows
        Dim n As Integer
        Dim np As Integer ' number of points in database
        Dim kdi As Integer

        ' value category to use when reading existing database informations
        Dim valueColumnCategory As Integer

        ' number of columns in each data packet
        '   key cateory      :  count
        '   Receptor DB      :  2
        '   Receptor DB MC   :  6
        Dim kdelta As Integer
        Dim kmax As Integer
        Dim kn As Integer

        Dim rwx As Integer ' row index
        ' Declared as Object, so every Cells and Value call below is resolved late against the
        ' Excel Range at run time.
        Dim rngx As Object ' range


        Dim pNameInList As Boolean
        Dim result As Boolean

        ' Upper-cased key name that opens a data packet. It is chosen from the sheet name and
        ' compared against each trimmed, upper-cased key cell.
        Dim MustMatchPrimaryKey As String

        ' Counts the secondary key columns seen since the latest primary key column. Each
        ' secondary slot therefore records how many columns it sits to the right of its packet's
        ' value column.
        Dim value_column_offset As Integer

        Dim r_package_variable_name As Integer
        Dim c_package_variable_str As Integer

        ' Progress form that the key-column loop and the data-row loop update. Finally closes it
        ' on normal return, on Exit Function and after exceptions.
        Dim span As SheetReadProgress = New SheetReadProgress
        ' The sheet layout read for this sheet (the file's Imports MainSteps.PDNS cannot import it).
        Dim DB As MainSteps.DBchemEcoData = PDNS.DB

        '=============================================================================================================.
        n = 0
        Try
            ' result becomes True only after the footnote pass. A caught exception returns this
            ' False, and the Exit Function paths return the function's default False.
            result = False

            ' Cells on UsedRange counts rows and columns from the range's top-left cell. All the
            ' layout numbers below therefore match sheet coordinates only when the used range
            ' begins at A1.
            rngx = sEXLreceptor.EXLsheet.UsedRange
            span.Show()
            span.LabelSheetName.Text = "  Loading data from sheet   '" & sheetName & "'"
            span.LabelSheetName.Update()
            span.ProgressBar1.Value = 0

            '------------------------------------------------------------------------------------------------------------------
            ' transfer the sheet reading constants to the method variables
            ' Look for
            '           Title
            '           Premultipliers
            '           Variable flags and names
            '           Data packets

            PD.RDBMC(argRDBorRDBMC).RecDBandMC_title_first_row = DB.Sheet_title_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_title_last_row = DB.Sheet_title_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_title_first_col = DB.Sheet_title_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_title_last_col = DB.Sheet_title_last_col               ' one more than names must appear


            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_label_row = DB.Sheet_parameters_label_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_first_row = DB.Sheet_parameters_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_row = DB.Sheet_parameters_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_first_col = DB.Sheet_parameters_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col = DB.Sheet_parameters_last_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_first_col_Alpha = DB.Sheet_parameters_first_col_Alpha
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_parameters_last_col_Alpha = DB.Sheet_parameters_last_col_Alpha


            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_label_row = DB.Sheet_keys_label_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_row = DB.Sheet_keys_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_row = DB.Sheet_keys_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col = DB.Sheet_keys_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col = DB.Sheet_keys_last_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col_Alpha = DB.Sheet_keys_first_col_Alpha
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col_Alpha = DB.Sheet_keys_last_col_Alpha

            PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_row = DB.Sheet_units_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_last_row = DB.Sheet_units_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_col = DB.Sheet_units_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_last_col = DB.Sheet_units_last_col

            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_label_row = DB.Sheet_data_label_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row = DB.Sheet_data_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row = DB.Sheet_data_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_col = DB.Sheet_data_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col = DB.Sheet_data_last_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_col_Alpha = DB.Sheet_data_first_col_Alpha
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col_Alpha = DB.Sheet_data_last_col_Alpha

            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_label_row = DB.Sheet_footnotes_label_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_row = DB.Sheet_footnotes_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_last_row = DB.Sheet_footnotes_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_col = DB.Sheet_footnotes_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_last_col = DB.Sheet_footnotes_last_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_col_Alpha = DB.Sheet_footnotes_first_col_Alpha
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_last_col_Alpha = DB.Sheet_footnotes_last_col_Alpha


            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_label_row = DB.Sheet_variables_label_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_row = DB.Sheet_variables_first_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_row = DB.Sheet_variables_last_row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_col = DB.Sheet_variables_first_col
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col = DB.Sheet_variables_last_col               ' one more than names must appear

            PD.RDBMC(argRDBorRDBMC).RecDBandMC_title_database = DB.Sheet_title_database

            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_col_Alpha = DB.Sheet_variables_first_col_Alpha
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_last_col_Alpha = DB.Sheet_variables_last_col_Alpha

            ' Reset before counting, so reloading the same index does not add to the previous
            ' count.
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count = 0


            '------------------------------------------------------------------------------------------------------------------
            For kc = PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col To PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col
                ' A packet is counted for each key column whose trimmed cell matches the first
                ' Chem_Eco packet name, ignoring case. The arrays sized from this count are later
                ' indexed by the primary-key counter, so the two counts must agree for the sheet.
                ch = Trim(rngx.Cells(PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_row, kc).Value)
                If (ch.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper) Then
                    ' there is one more data set in the database than key names
                    ' this is due to the Units data being held in the first data column
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count = PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count + 1

                End If
            Next

            '------------------------------------------------------------------------------------------------------------------
            For rr = PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row To PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row
                ' A data row counts only when its units cell is non-blank. Both later row passes
                ' skip the same blank rows, so np in those passes runs from 0 to n-1.
                If (Trim(rngx.Cells(rr, PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_col).Value) <> "") Then n = n + 1
            Next
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataRowsCount = n


            '------------------------------------------------------------------------------------------------------------------

            rwx = n - 1 ' number of rows for receptor characteristic database

            ' Only these two exact sheet names are accepted. Any other name shows a message and
            ' exits before any array is resized, so the function returns False.
            If (sheetName = "Receptor DB") Then

                MustMatchPrimaryKey = RECPT_sheet_dataPacketNames(0).ToUpper
                kdelta = 2
                valueColumnCategory = 0

            ElseIf (sheetName = "Receptor DB MC") Then

                MustMatchPrimaryKey = RECPT_MC_sheet_dataPacketNames(0).ToUpper
                kdelta = 6
                valueColumnCategory = 0

            Else
                MsgBox("Invalid sheetname specification '" & sheetName & _
                       "'  in ModuleGlobalFuncs ReadFromDB_Receptor_DB_Parameters function")
                Exit Function
            End If

            ' The / operator yields a Double that is rounded back to Integer. For example, data
            ' columns 4 through 15 on the MC sheet give (1 + 15 - 4) / 6 - 1 = 1, so kmax is 1 and
            ' there are two column descriptions.
            kmax = (1 + PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col - _
                       PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_col _
                   ) / kdelta - 1
            kn = kmax + 1
            '------------------------------------------------------------------------------------------------------------------

            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_Row_Descriptions(rwx)    ' demographic name descriptors for row
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_Col_Descriptions(kmax)    ' name descriptors for each column (for each demography
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_units(rwx)    ' units for each row
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames(PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count - 1) 'name of variable
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsValueCol(PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count - 1)    '
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_rowNames(PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataRowsCount - 1)

            ' Arrays are indexed by row and packet. Each cell gets its own ArrayList in both
            ' arrays, filled with the same strings, so changing one list leaves the other as it
            ' was read.
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataRowsCount - 1, _
                                                                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count - 1)
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStrOrg(PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataRowsCount - 1, _
                                                                       PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count - 1)
            ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_packets_count - 1)

            ' describes characteristic of each column and row
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_Row_Count = rwx + 1
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_Col_Count = kmax + 1

            '------------------------------------------------------------------------------------------------------------------
            r_package_variable_name = -1
            ' Steps kdelta columns at a time across the variables row, taking one description per
            ' packet width. For example, first column 4, step 6, last column 15 reads columns 4
            ' and 10 into indexes 0 and 1.
            For r = PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_col To _
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_col Step kdelta
                r_package_variable_name = r_package_variable_name + 1

                ch = Trim(rngx.Cells(PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_row, r).Value)
                PD.RDBMC(argRDBorRDBMC).RecDBandMC_Col_Descriptions(r_package_variable_name) = ch
            Next

            '------------------------------------------------------------------------------------------------------------------
            ' get the relative offsets of the key names
            '------------------------------------------------------------------------------------------------------------------
            c_package_variable_str = -1 ' set to -1 to read the first variable string into index 0
            ' Maps each key column to a packet and a slot. A primary key column opens a new
            ' packet, and each following recognised name marks an optional slot in that packet.
            For kc = PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col To PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col
                ' Percentage of key columns done. For example, keys 4..15 at column 10 give
                ' CInt(100 * 6 / 11) = 55.
                span.ProgressBar1.Value = CInt(100 * (kc - PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col) / (PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col - PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col))
                ch = Trim(rngx.Cells(PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_row, kc).value)
                ' The first key column must hold the primary name. Otherwise the counter is still
                ' -1 when a secondary slot is written, and the Catch block reports the resulting
                ' index error.
                If (ch.ToUpper = MustMatchPrimaryKey) Then

                    c_package_variable_str = c_package_variable_str + 1
                    value_column_offset = 0
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str) = New dataPacketFlags
                    ' Both arrays are kdelta long: slot 0 is the packet's value column, and slots
                    ' 1..kdelta-1 are its optional secondary columns.
                    ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).inUseFlag(kdelta - 1)
                    ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).DBcolumnOffsetFromValue(kdelta - 1)
                    For kdi = 1 To (kdelta - 1)
                        PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).inUseFlag(kdi) = False
                        PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).DBcolumnOffsetFromValue(kdi) = 0
                    Next

                    ' valueColumnCategory is 0 for both sheets, so the value slot is always
                    ' flagged in use at offset 0.
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).inUseFlag(valueColumnCategory) = True
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).highestIndex = 0
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).DBcolumnOffsetFromValue(valueColumnCategory) = 0

                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames(c_package_variable_str) = Trim(rngx.Cells(PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_row, kc).Value)

                    ' Stores the absolute sheet column of the packet's value cell.
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsValueCol(c_package_variable_str) = kc

                Else

                    ' OK if ch contains the names of a package set
                    pNameInList = False
                    ' Searches name indexes 1..kdelta-1 only, because index 0 is the primary name
                    ' handled above. The Receptor DB sheet therefore checks just index 1.
                    For kdi = 1 To (kdelta - 1)

                        If (sheetName = "Receptor DB") Then

                            If (ch.ToUpper <> RECPT_sheet_dataPacketNames(kdi).ToUpper) Then Continue For
                            pNameInList = True
                            Exit For

                        ElseIf (sheetName = "Receptor DB MC") Then

                            If (ch.ToUpper = RECPT_MC_sheet_dataPacketNames(kdi).ToUpper) Then
                                ' the key name is valid
                                pNameInList = True
                                Exit For

                            End If

                        End If
                    Next kdi


                    ' An unrecognised key name stops the load after a message, and the function
                    ' returns False. Layout fields and arrays already assigned stay in PD.RDBMC as
                    ' they are.
                    If (Not pNameInList) Then
                        MsgBox("Invalid key name = '" & ch & _
                               "'  in column " & Str(kc) & vbLf & "  in the sheet '" & sheetName & "'")
                        Exit Function
                    End If

                    ' The offset is the column distance, not the slot index. For example, on the
                    ' MC sheet a primary key in column 10 followed by names at indexes 3 and 5 in
                    ' columns 11 and 12 gives offsets 1 and 2, flags 0, 3 and 5 in use, and
                    ' highestIndex 5.
                    value_column_offset = value_column_offset + 1
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).inUseFlag(kdi) = True
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).highestIndex = _
                        Max(kdi, PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).highestIndex)
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsFlags(c_package_variable_str).DBcolumnOffsetFromValue(kdi) = value_column_offset

                End If
            Next kc

            ' First row pass: reads row names from column 2 and units from column 3. These fixed
            ' columns do not come from the layout bounds.
            np = -1
            For rr = PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row To PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row
                ch = Trim(rngx.Cells(rr, PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_col).Value)

                If (ch <> "") Then
                    np = np + 1
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_rowNames(np) = Trim(rngx.Cells(rr, 2).value)
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_units(np) = Trim(rngx.Cells(rr, 3).Value)
                End If
            Next rr

            ' Second row pass: reads units, descriptions and every packet's strings for the same
            ' non-blank rows, so np lines up with the first pass.
            np = -1 ' number of points in database
            For rr = PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row To PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row
                span.ProgressBar1.Value = CInt(100 * (rr - PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row) / (PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_last_row - PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row))

                ch = Trim(rngx.Cells(rr, PD.RDBMC(argRDBorRDBMC).RecDBandMC_units_first_col).Value)

                If (ch <> "") Then
                    np = np + 1
                    ' Replaces the column-3 unit from the first pass with the units-column text.
                    ' The two are the same when that column is 3.
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_units(np) = ch

                    ch = Trim(rngx.Cells(rr, 2).Value)
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_Row_Descriptions(np) = ch

                    '========================
                    c_package_variable_str = -1
                    For kc = PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_col To PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_last_col
                        ch = Trim(rngx.Cells(PD.RDBMC(argRDBorRDBMC).RecDBandMC_keys_first_row, kc).value)
                        If (ch.ToUpper = MustMatchPrimaryKey) Then
                            c_package_variable_str = c_package_variable_str + 1
                            ' Rewrites the same variable names on every data row.
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames(c_package_variable_str) = Trim(rngx.Cells(PD.RDBMC(argRDBorRDBMC).RecDBandMC_variables_first_row, kc).Value)

                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(np, c_package_variable_str) = New ArrayList
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(np, c_package_variable_str).Capacity = kdelta
                            ' The value slot holds the trimmed cell Value.
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(np, c_package_variable_str).Add(Trim(rngx.Cells(rr, kc).value))
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStrOrg(np, c_package_variable_str) = New ArrayList
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStrOrg(np, c_package_variable_str).Capacity = kdelta
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStrOrg(np, c_package_variable_str).Add(Trim(rngx.Cells(rr, kc).value))
                            ' add in empty place holders so the ArrayLists will be the correct capacity
                            ' Declare the arrayLists at maximum length instead of just filling in the unused offsets.
                            '
                            For kdi = 1 To kdelta - 1
                                ' Pads each list to exactly kdelta entries. The ArrayList indexer
                                ' used for secondary slots throws on any index at or past Count,
                                ' and Capacity alone does not allow that index.
                                PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(np, c_package_variable_str).Add("")
                                PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStrOrg(np, c_package_variable_str).Add("")
                            Next


                        Else

                            ' Finds the slot index by name with the same search as the key-mapping
                            ' pass. After Exit For, kdi keeps the matching index for the write
                            ' below.
                            For kdi = 1 To kdelta - 1
                                ' allow for something in only one slot
                                If (sheetName = "Receptor DB") Then

                                    If (ch.ToUpper <> RECPT_sheet_dataPacketNames(kdi).ToUpper) Then Continue For
                                    pNameInList = True
                                    Exit For

                                ElseIf (sheetName = "Receptor DB MC") Then

                                    If (ch.ToUpper = RECPT_MC_sheet_dataPacketNames(kdi).ToUpper) Then
                                        ' the key name is valid
                                        pNameInList = True
                                        Exit For

                                    End If

                                End If
                            Next kdi
                            If (Not pNameInList) Then
                                MsgBox("Invalid key name = " & ch & "  in column " & Str(kc))
                                Exit Function
                            End If

                            ' we are reading a package name
                            cellText = Trim(rngx.Cells(rr, kc).text)
                            ' Secondary slots store the cell's displayed Text, as Excel formats
                            ' it, while the value slot above stores Value.
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStr(np, c_package_variable_str)(kdi) = cellText
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_dataPacketsStrOrg(np, c_package_variable_str)(kdi) = cellText
                        End If
                    Next kc
                End If
            Next rr

            ' Inclusive row count. For example, footnote rows 40..42 give 3, while a last row
            ' above the first gives 0 or less, and the footnote array is then left as it was.
            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotesCount = 1 + PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_last_row - _
                                                                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_row
            ' read possible footnotes from database
            If (PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotesCount <= 0) Then
                ' do nothing
            Else
                ReDim PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes(PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_last_row - _
                                                                   PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_row)
                For rf = 0 To PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotesCount - 1
                    ' Reads only the first footnote column of each footnote row.
                    PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes(rf) = Trim(rngx.Cells(rf + _
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_row, _
                            PD.RDBMC(argRDBorRDBMC).RecDBandMC_footnotes_first_col).Value)
                Next rf
            End If

            ' Restores the default cursor before success is reported.
            Windows.Forms.Cursor.Current = Cursors.Default
            result = True

        Catch ex As Exception
            ' Closes the form and reports the exception message through GlobalCatchMessage.
            ' Finally then runs and closes the form again.
            span.Close()
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_Receptor_DB_Parameters", ex.Message)
        Finally
            span.Close()
        End Try

        ' True only when every pass completed. Otherwise False, with the record possibly partly
        ' filled.
        Return result


    End Function
#End Region ' Read/verify From Databases


End Module
