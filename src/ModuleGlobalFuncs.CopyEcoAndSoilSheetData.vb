' Copies a parsed worksheet's layout and contents from a DBchemEcoData source into two destination
' shapes, ECOdata and FandT_DB_Soil_from_file, then pulls one soil parameter's per-soil-type
' values from the global soil copy into a project definition entry. The first two functions follow
' the same steps: copy the row and column bounds field by field, size the destination arrays from
' the source counts, then copy each data packet into a working ArrayList and a second ArrayList
' that keeps the loaded values. The third function reads PD.SOILDB in the shape
' copySheetDataFrom_DBtoSoil builds (row names, units, soil types and four-string packets), so
' that global must already be filled that way. Each function returns False until its final step
' and reports any exception through GlobalCatchMessage instead of rethrowing it.
Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Builds the ECO copy of a sheet, with six strings per packet. Layout fields, footnotes, units
    ''' and names come from the DB argument, but packet flags, validity switches and packet strings
    ''' are read from the global PDNS.DB.
    ''' </summary>
    Function copySheetDataFrom_DBtoECO(ByRef DB As DBchemEcoData, ByRef ECO As ECOdata, _
                                       ByVal checkForReferencesFlag As Boolean, ByVal chemFirst As Boolean) As Boolean

        Try

            ' Stays False if any step throws, so callers can tell a partial copy from a complete
            ' one.
            copySheetDataFrom_DBtoECO = False

            ECO.Eco_title_database = DB.Sheet_title_database

            ECO.Eco_title_first_row = DB.Sheet_title_first_row
            ECO.Eco_title_last_row = DB.Sheet_title_last_row
            ECO.Eco_title_first_col = DB.Sheet_title_first_col

            ECO.Eco_parameters_label_row = DB.Sheet_parameters_label_row
            ECO.Eco_parameters_first_row = DB.Sheet_parameters_first_row
            ECO.Eco_parameters_last_row = DB.Sheet_parameters_last_row
            ECO.Eco_parameters_first_col = DB.Sheet_parameters_first_col
            ECO.Eco_parameters_last_col = DB.Sheet_parameters_last_col
            ECO.Eco_parameters_first_col_Alpha = DB.Sheet_parameters_first_col_Alpha
            ECO.Eco_parameters_last_col_Alpha = DB.Sheet_parameters_last_col_Alpha

            ECO.Eco_keys_label_row = DB.Sheet_keys_label_row
            ECO.Eco_keys_first_row = DB.Sheet_keys_first_row
            ECO.Eco_keys_last_row = DB.Sheet_keys_last_row
            ECO.Eco_keys_first_col = DB.Sheet_keys_first_col
            ECO.Eco_keys_last_col = DB.Sheet_keys_last_col
            ECO.Eco_keys_first_col_Alpha = DB.Sheet_keys_first_col_Alpha
            ECO.Eco_keys_last_col_Alpha = DB.Sheet_keys_last_col_Alpha

            ECO.Eco_units_first_row = DB.Sheet_units_first_row
            ECO.Eco_units_last_row = DB.Sheet_units_last_row
            ECO.Eco_units_first_col = DB.Sheet_units_first_col
            ECO.Eco_units_last_col = DB.Sheet_units_last_col

            ECO.Eco_data_label_row = DB.Sheet_data_label_row
            ECO.Eco_data_first_row = DB.Sheet_data_first_row
            ECO.Eco_data_last_row = DB.Sheet_data_last_row
            ECO.Eco_data_first_col = DB.Sheet_data_first_col
            ECO.Eco_data_last_col = DB.Sheet_data_last_col
            ECO.Eco_data_first_col_Alpha = DB.Sheet_data_first_col_Alpha
            ECO.Eco_data_last_col_Alpha = DB.Sheet_data_last_col_Alpha

            ECO.Eco_footnotes_label_row = DB.Sheet_footnotes_label_row
            ECO.Eco_footnotes_first_row = DB.Sheet_footnotes_first_row
            ECO.Eco_footnotes_last_row = DB.Sheet_footnotes_last_row
            ECO.Eco_footnotes_first_col = DB.Sheet_footnotes_first_col
            ECO.Eco_footnotes_last_col = DB.Sheet_footnotes_last_col
            ECO.Eco_footnotes_first_col_Alpha = DB.Sheet_footnotes_first_col_Alpha
            ECO.Eco_footnotes_last_col_Alpha = DB.Sheet_footnotes_last_col_Alpha

            ECO.Eco_variables_label_row = DB.Sheet_variables_label_row
            ECO.Eco_variables_first_row = DB.Sheet_variables_first_row
            ECO.Eco_variables_last_row = DB.Sheet_variables_last_row
            ECO.Eco_variables_first_col = DB.Sheet_variables_first_col
            ECO.Eco_variables_last_col = DB.Sheet_variables_last_col
            ECO.Eco_variables_first_col_Alpha = DB.Sheet_variables_first_col_Alpha
            ECO.Eco_variables_last_col_Alpha = DB.Sheet_variables_last_col_Alpha

            ' Counts the data rows inclusively, so first row 10 and last row 14 give 5 receptors.
            ECO.Eco_receptorCount = 1 + DB.Sheet_data_last_row - DB.Sheet_data_first_row
            ECO.Eco_parametersTotalCount = DB.Sheet_dataRowsCount
            ECO.Eco_footnotesCount = DB.Sheet_footnotesCount

            Dim i, t, r As Integer

            ' A footnote count of zero gives an upper bound of -1, which makes an empty array and
            ' skips the loop.
            Dim numberFootnotes As Integer = ECO.Eco_footnotesCount - 1
            ReDim ECO.Eco_footnotes(numberFootnotes)
            For t = 0 To numberFootnotes
                ECO.Eco_footnotes(t) = DB.Sheet_footnotes(t)
            Next

            ECO.Eco_data_packets_count = DB.Sheet_data_packets_count

            ' loL is the last row index and loC the last packet index, so every array below is
            ' zero-based and sized by count minus one.
            Dim loL As Integer = DB.Sheet_dataRowsCount - 1
            Dim loC As Integer = DB.Sheet_data_packets_count - 1

            ReDim ECO.Eco_units(loC)
            ReDim ECO.Eco_variableNames(loC)
            ReDim ECO.Eco_parameterNames(loC)

            ReDim ECO.Eco_receptorNames(loL)
            ' This array and Eco_receptorsInUseOfConcern are only sized here, so their elements
            ' keep default values after this function.
            ReDim ECO.Eco_indexInto_REC_MT_AT_TOXtb(loL)

            ' The working and original grids must have identical dimensions because both are
            ' filled from the same source cells in the loop below.
            ReDim ECO.Eco_dataPacketsStr(loL, loC)
            ReDim ECO.Eco_dataPacketsStrOrg(loL, loC)
            ReDim ECO.Eco_dataPacketsFlags(loC)
            ReDim ECO.Eco_data_performValidityCheckOfPacketDataCol(loC)

            ReDim ECO.Eco_editorIndex(loL)
            ReDim ECO.Eco_inUse(loL)
            ReDim ECO.Eco_receptorsInUseOfConcern(loL)

            ' Per-packet data is copied once per packet column, before the row loop, because
            ' units, names and flags do not vary by row.
            For t = 0 To loC

                ECO.Eco_units(t) = DB.Sheet_units(t)
                ECO.Eco_variableNames(t) = DB.Sheet_variableNames(t)
                ECO.Eco_parameterNames(t) = DB.Sheet_rowParameterNames(t)
                ECO.Eco_data_performValidityCheckOfPacketDataCol(t) = _
                           PDNS.DB.Eco_Sheet_performValidityCheckOfPacketDataCol(t)

                ' Each packet gets a new flags object with its own arrays, so later changes to the
                ' ECO flags leave PDNS.DB unchanged.
                ECO.Eco_dataPacketsFlags(t) = New dataPacketFlags
                ' ECO packets hold six entries (0 to 5), and the flag arrays match that width; a
                ' source packet with fewer entries throws inside the loop and the function returns
                ' False.
                ReDim ECO.Eco_dataPacketsFlags(t).inUseFlag(5)
                ReDim ECO.Eco_dataPacketsFlags(t).DBcolumnOffsetFromValue(5)
                For i = 0 To 5
                    ECO.Eco_dataPacketsFlags(t).inUseFlag(i) = PDNS.DB.Sheet_dataPacketsFlags(t).inUseFlag(i)
                    ECO.Eco_dataPacketsFlags(t).DBcolumnOffsetFromValue(i) = _
                               PDNS.DB.Sheet_dataPacketsFlags(t).DBcolumnOffsetFromValue(i)
                Next i
                ECO.Eco_dataPacketsFlags(t).highestIndex = PDNS.DB.Sheet_dataPacketsFlags(t).highestIndex

            Next t

            ' Row-level fields are indexed by r, while packet strings need both r and the packet
            ' column t.
            For r = 0 To loL

                ECO.Eco_receptorNames(r) = DB.Sheet_rowNames(r)
                ECO.Eco_editorIndex(r) = DB.Eco_Sheet_editorIndex(r)
                ECO.Eco_inUse(r) = DB.Eco_Sheet_inUse(r)

                For t = 0 To loC

                    ' Two separate lists are created per cell, so edits to Eco_dataPacketsStr do
                    ' not alter Eco_dataPacketsStrOrg.
                    ECO.Eco_dataPacketsStr(r, t) = New ArrayList
                    ECO.Eco_dataPacketsStrOrg(r, t) = New ArrayList

                    For i = 0 To 5
                        ' Capacity is set while the list still has fewer than six items, so it
                        ' never drops below Count.
                        ECO.Eco_dataPacketsStr(r, t).Capacity = 6
                        ECO.Eco_dataPacketsStr(r, t).Add(PDNS.DB.Sheet_dataPacketsStr(r, t)(i))

                        ECO.Eco_dataPacketsStrOrg(r, t).Capacity = 6
                        ECO.Eco_dataPacketsStrOrg(r, t).Add(PDNS.DB.Sheet_dataPacketsStr(r, t)(i))
                    Next i

                Next t

            Next r

            ' Reached only when every copy above has completed.
            copySheetDataFrom_DBtoECO = True

        Catch ex As Exception

            ' The error is reported and swallowed, so the caller sees only the False result.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copySheetDataFrom_DBtoECO", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Builds the soil copy of a sheet from the DB argument, with four strings per packet. Unlike
    ''' the ECO copy, units and row names are indexed by data row here, and packet strings come from
    ''' the argument rather than a global.
    ''' </summary>
    Function copySheetDataFrom_DBtoSoil(ByRef DB As DBchemEcoData, ByRef SoilDB As FandT_DB_Soil_from_file) As Boolean

        Try

            copySheetDataFrom_DBtoSoil = False

            SoilDB.Soil_FootnotesCount = DB.Sheet_footnotesCount

            SoilDB.Soil_title_database = DB.Sheet_title_database
            ' The header label column is fixed at 2 rather than copied from the source.
            SoilDB.Soil_header_label_col = 2

            SoilDB.Soil_title_first_row = DB.Sheet_title_first_row
            SoilDB.Soil_title_last_row = DB.Sheet_title_last_row
            SoilDB.Soil_title_first_col = DB.Sheet_title_first_col
            ' The title's last column is copied here, which the ECO copy does not do.
            SoilDB.Soil_title_last_col = DB.Sheet_title_last_col

            SoilDB.Soil_parameters_label_row = DB.Sheet_parameters_label_row
            SoilDB.Soil_parameters_first_row = DB.Sheet_parameters_first_row
            SoilDB.Soil_parameters_last_row = DB.Sheet_parameters_last_row
            SoilDB.Soil_parameters_first_col = DB.Sheet_parameters_first_col
            SoilDB.Soil_parameters_last_col = DB.Sheet_parameters_last_col
            SoilDB.Soil_parameters_first_col_Alpha = DB.Sheet_parameters_first_col_Alpha
            SoilDB.Soil_parameters_last_col_Alpha = DB.Sheet_parameters_last_col_Alpha

            SoilDB.Soil_keys_label_row = DB.Sheet_keys_label_row
            SoilDB.Soil_keys_first_row = DB.Sheet_keys_first_row
            SoilDB.Soil_keys_last_row = DB.Sheet_keys_last_row
            SoilDB.Soil_keys_first_col = DB.Sheet_keys_first_col
            SoilDB.Soil_keys_last_col = DB.Sheet_keys_last_col
            SoilDB.Soil_keys_first_col_Alpha = DB.Sheet_keys_first_col_Alpha
            SoilDB.Soil_keys_last_col_Alpha = DB.Sheet_keys_last_col_Alpha

            SoilDB.Soil_units_first_row = DB.Sheet_units_first_row
            SoilDB.Soil_units_last_row = DB.Sheet_units_last_row
            SoilDB.Soil_units_first_col = DB.Sheet_units_first_col
            SoilDB.Soil_units_last_col = DB.Sheet_units_last_col

            SoilDB.Soil_data_label_row = DB.Sheet_data_label_row
            SoilDB.Soil_data_first_row = DB.Sheet_data_first_row
            SoilDB.Soil_data_last_row = DB.Sheet_data_last_row
            SoilDB.Soil_data_first_col = DB.Sheet_data_first_col
            SoilDB.Soil_data_last_col = DB.Sheet_data_last_col
            SoilDB.Soil_data_first_col_Alpha = DB.Sheet_data_first_col_Alpha
            SoilDB.Soil_data_last_col_Alpha = DB.Sheet_data_last_col_Alpha

            SoilDB.Soil_footnotes_label_row = DB.Sheet_footnotes_label_row
            SoilDB.Soil_footnotes_first_row = DB.Sheet_footnotes_first_row
            SoilDB.Soil_footnotes_last_row = DB.Sheet_footnotes_last_row
            SoilDB.Soil_footnotes_first_col = DB.Sheet_footnotes_first_col
            SoilDB.Soil_footnotes_last_col = DB.Sheet_footnotes_last_col
            SoilDB.Soil_footnotes_first_col_Alpha = DB.Sheet_footnotes_first_col_Alpha
            SoilDB.Soil_footnotes_last_col_Alpha = DB.Sheet_footnotes_last_col_Alpha

            SoilDB.Soil_variables_label_row = DB.Sheet_variables_label_row
            SoilDB.Soil_variables_first_row = DB.Sheet_variables_first_row
            SoilDB.Soil_variables_last_row = DB.Sheet_variables_last_row
            SoilDB.Soil_variables_first_col = DB.Sheet_variables_first_col
            SoilDB.Soil_variables_last_col = DB.Sheet_variables_last_col
            SoilDB.Soil_variables_first_col_Alpha = DB.Sheet_variables_first_col_Alpha
            SoilDB.Soil_variables_last_col_Alpha = DB.Sheet_variables_last_col_Alpha

            SoilDB.Soil_title_database = DB.Sheet_title_database

            Dim t, numberFootnotes, loL, r, d As Integer

            ' With no footnotes the array becomes empty and the loop does nothing.
            numberFootnotes = DB.Sheet_footnotesCount - 1
            ReDim SoilDB.Soil_Footnotes(numberFootnotes)

            For t = 0 To numberFootnotes

                SoilDB.Soil_Footnotes(t) = DB.Sheet_footnotes(t)

            Next

            SoilDB.Soil_data_packets_count = DB.Sheet_data_packets_count

            ' loL is the last data row index; the packet-indexed arrays use
            ' Soil_data_packets_count - 1 instead.
            loL = DB.Sheet_dataRowsCount - 1
            ReDim SoilDB.Soil_units(loL)
            ReDim SoilDB.Soil_rowNames(loL)
            ' Soil types, flags and validity switches are one per packet column, not per row.
            ReDim SoilDB.Soil_Types(SoilDB.Soil_data_packets_count - 1)
            ReDim SoilDB.Soil_dataPacketsStr(loL, SoilDB.Soil_data_packets_count - 1)
            ReDim SoilDB.Soil_dataPacketsStrOrg(loL, SoilDB.Soil_data_packets_count - 1)
            ReDim SoilDB.Soil_dataPacketsFlags(SoilDB.Soil_data_packets_count - 1)
            ReDim SoilDB.Soil_data_performValidityCheckOfPacketDataCol(SoilDB.Soil_data_packets_count - 1)

            Dim s As Integer

            For r = 0 To loL

                SoilDB.Soil_rowNames(r) = DB.Sheet_rowNames(r)
                SoilDB.Soil_units(r) = DB.Sheet_units(r)

                For d = 0 To SoilDB.Soil_data_packets_count - 1

                    ' Per-packet fields are filled only on the first row pass, so each is set
                    ' once. If there are no data rows, these arrays stay at their declared size
                    ' with empty elements.
                    If r = 0 Then

                        SoilDB.Soil_Types(d) = DB.Soil_Sheet_Types(d)
                        SoilDB.Soil_data_performValidityCheckOfPacketDataCol(d) = _
                                DB.Soil_Sheet_performValidityCheckOfPacketDataCol(d)

                        SoilDB.Soil_dataPacketsFlags(d) = New dataPacketFlags
                        ' Soil packets use four flag slots (0 to 3), matching the four strings
                        ' copied per cell below.
                        ReDim SoilDB.Soil_dataPacketsFlags(d).inUseFlag(3)
                        ReDim SoilDB.Soil_dataPacketsFlags(d).DBcolumnOffsetFromValue(3)
                        For s = 0 To 3
                            SoilDB.Soil_dataPacketsFlags(d).inUseFlag(s) = DB.Sheet_dataPacketsFlags(d).inUseFlag(s)
                            SoilDB.Soil_dataPacketsFlags(d).DBcolumnOffsetFromValue(s) = _
                                   DB.Sheet_dataPacketsFlags(d).DBcolumnOffsetFromValue(s)
                        Next s
                        SoilDB.Soil_dataPacketsFlags(d).highestIndex = DB.Sheet_dataPacketsFlags(d).highestIndex

                    End If

                    ' A separate working list and original list per cell let edits to the working
                    ' copy leave the loaded values intact.
                    SoilDB.Soil_dataPacketsStr(r, d) = New ArrayList

                    SoilDB.Soil_dataPacketsStr(r, d).Capacity = 4

                    SoilDB.Soil_dataPacketsStrOrg(r, d) = New ArrayList

                    SoilDB.Soil_dataPacketsStrOrg(r, d).Capacity = 4

                    ' Copies entries 0 to 3 of each source packet; the project copy reads them as
                    ' value, minimum, maximum and reference.
                    For s = 0 To 3
                        SoilDB.Soil_dataPacketsStr(r, d).Add(DB.Sheet_dataPacketsStr(r, d)(s))
                        SoilDB.Soil_dataPacketsStrOrg(r, d).Add(DB.Sheet_dataPacketsStr(r, d)(s))
                    Next s

                Next d

            Next r

            ' True only after every row and packet has been copied.
            copySheetDataFrom_DBtoSoil = True

        Catch ex As Exception

            GlobalCatchMessage("", "ModuleGlobalFuncs", "copySheetDataFrom_DBtoSoil", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Fills tFTDefns.SoilPRJ(paramIndex) with one soil parameter's value, range and reference for
    ''' each soil type. It also copies the layout from PD.SOILDB into PD.SbPRJ. The parameter is
    ''' chosen by matching the group's DatabaseColumnLabel against the soil row names. It returns
    ''' False after showing a message if the label is missing or a value is not numeric.
    ''' </summary>
    Function copySheetDataFrom_SoiltoPRJ(ByVal indexGroup As Integer, ByRef tFTDefns As SFTDefns, ByVal paramIndex As Integer, _
                                         ByVal VariableName As String) As _
                                         Boolean

        Try

            copySheetDataFrom_SoiltoPRJ = False

            Dim parameterName As String
            Dim SoilTypeCount, indexInto_X_Names_ND, rowIndex, tIndex, tVal, numberSoilDataRows, s20 As Integer

            Dim labelFound As Boolean

            PD.SbPRJ.Soil_FootnotesCount = PD.SOILDB.Soil_FootnotesCount

            ' PD.SbPRJ.Soil_Footnotes is not resized here, so it must already hold at least
            ' Soil_FootnotesCount elements; otherwise the index error is caught below and the
            ' function returns False.
            For tVal = 0 To PD.SbPRJ.Soil_FootnotesCount - 1
                PD.SbPRJ.Soil_Footnotes(tVal) = PD.SOILDB.Soil_Footnotes(tVal)
            Next tVal

            PD.SbPRJ.Soil_title_database = PD.SOILDB.Soil_title_database
            PD.SbPRJ.soil_header_label_col = PD.SOILDB.Soil_header_label_col

            PD.SbPRJ.Soil_title_first_row = PD.SOILDB.Soil_title_first_row
            PD.SbPRJ.Soil_title_last_row = PD.SOILDB.Soil_title_last_row
            PD.SbPRJ.Soil_title_first_col = PD.SOILDB.Soil_title_first_col
            PD.SbPRJ.Soil_title_last_col = PD.SOILDB.Soil_title_last_col

            PD.SbPRJ.Soil_parameters_first_row = PD.SOILDB.Soil_parameters_first_row
            PD.SbPRJ.Soil_parameters_last_row = PD.SOILDB.Soil_parameters_last_row
            PD.SbPRJ.Soil_parameters_first_col = PD.SOILDB.Soil_parameters_first_col
            PD.SbPRJ.Soil_parameters_last_col = PD.SOILDB.Soil_parameters_last_col

            PD.SbPRJ.Soil_units_first_row = PD.SOILDB.Soil_units_first_row
            PD.SbPRJ.Soil_units_last_row = PD.SOILDB.Soil_units_last_row
            PD.SbPRJ.Soil_units_first_col = PD.SOILDB.Soil_units_first_col
            PD.SbPRJ.Soil_units_last_col = PD.SOILDB.Soil_units_last_col

            PD.SbPRJ.Soil_data_label_row = PD.SOILDB.Soil_data_label_row
            PD.SbPRJ.Soil_data_first_row = PD.SOILDB.Soil_data_first_row
            PD.SbPRJ.Soil_data_last_row = PD.SOILDB.Soil_data_last_row
            PD.SbPRJ.Soil_data_first_col = PD.SOILDB.Soil_data_first_col
            PD.SbPRJ.Soil_data_last_col = PD.SOILDB.Soil_data_last_col
            PD.SbPRJ.Soil_data_first_col_Alpha = PD.SOILDB.Soil_data_first_col_Alpha
            PD.SbPRJ.Soil_data_last_col_Alpha = PD.SOILDB.Soil_data_last_col_Alpha

            PD.SbPRJ.Soil_footnotes_label_row = PD.SOILDB.Soil_footnotes_label_row
            PD.SbPRJ.Soil_footnotes_first_row = PD.SOILDB.Soil_footnotes_first_row
            PD.SbPRJ.Soil_footnotes_last_row = PD.SOILDB.Soil_footnotes_last_row
            PD.SbPRJ.Soil_footnotes_first_col = PD.SOILDB.Soil_footnotes_first_col
            PD.SbPRJ.Soil_footnotes_last_col = PD.SOILDB.Soil_footnotes_last_col
            PD.SbPRJ.Soil_footnotes_first_col_Alpha = PD.SOILDB.Soil_footnotes_first_col_Alpha
            PD.SbPRJ.Soil_footnotes_last_col_Alpha = PD.SOILDB.Soil_footnotes_last_col_Alpha

            PD.SbPRJ.Soil_variables_label_row = PD.SOILDB.Soil_variables_label_row
            PD.SbPRJ.Soil_variables_first_row = PD.SOILDB.Soil_variables_first_row
            PD.SbPRJ.Soil_variables_last_row = PD.SOILDB.Soil_variables_last_row
            PD.SbPRJ.Soil_variables_first_col = PD.SOILDB.Soil_variables_first_col
            PD.SbPRJ.Soil_variables_last_col = PD.SOILDB.Soil_variables_last_col
            PD.SbPRJ.Soil_variables_first_col_Alpha = PD.SOILDB.Soil_variables_first_col_Alpha
            PD.SbPRJ.Soil_variables_last_col_Alpha = PD.SOILDB.Soil_variables_last_col_Alpha

            PD.SbPRJ.Soil_title_database = PD.SOILDB.Soil_title_database

            ' The caller's parameter index also selects the SoilPRJ slot being filled.
            tIndex = paramIndex

            tFTDefns.SoilPRJ(tIndex).SoilParamTypesCol = PD.SOILDB.Soil_parameters_first_col
            tFTDefns.SoilPRJ(tIndex).Soil_UnitsCol = PD.SOILDB.Soil_units_first_col
            numberSoilDataRows = 1 + PD.SOILDB.Soil_data_last_row - PD.SOILDB.Soil_data_first_row

            ' A label of NO_DEFAULT skips the search, and indexInto_X_Names_ND keeps its declared
            ' value of zero, so the type loop below reads the first soil row.
            If PD.GroupFTDefns(indexGroup).DatabaseColumnLabel(paramIndex) <> "NO_DEFAULT" Then ' use a representative value of the soil data

                labelFound = False
                ' Starts at -1 so the first increment gives index 0. This keeps a zero-based
                ' row-name index alongside the sheet row number in rowIndex.
                indexInto_X_Names_ND = -1

                ' With first data row 5 and the label on the third row, rowIndex is 7 when found,
                ' and the name index is 2.
                For rowIndex = PD.SOILDB.Soil_data_first_row To PD.SOILDB.Soil_data_last_row ' find label in soil data

                    indexInto_X_Names_ND = indexInto_X_Names_ND + 1
                    parameterName = PD.SOILDB.Soil_rowNames(indexInto_X_Names_ND)

                    If parameterName = PD.GroupFTDefns(indexGroup).DatabaseColumnLabel(paramIndex) Then

                        ' Stores the sheet row number, not the zero-based index used for the soil
                        ' arrays.
                        tFTDefns.SoilPRJ(tIndex).Soil_ValuesRow = rowIndex

                        parameterName = PD.SOILDB.Soil_units(indexInto_X_Names_ND)
                        tFTDefns.SoilPRJ(tIndex).Soil_Units = parameterName

                        labelFound = True

                        Exit For

                    End If

                Next rowIndex

                ' A missing label stops the function with a False result and leaves tFTDefns only
                ' partly filled.
                If Not labelFound Then

                    MsgBox("Unable to find label '" & PD.GroupFTDefns(indexGroup).DatabaseColumnLabel(paramIndex) & _
                           "' in sheet 'F&T DB'" & vbLf & "Unable to continue")
                    Exit Function

                End If

            End If

            ' Each soil type spans four sheet columns. Columns 3 to 18 give 16 / 4 = 4 types. The
            ' division yields a Double that is rounded when assigned to an Integer, so the span
            ' should be a multiple of four.
            SoilTypeCount = (1 + PD.SbPRJ.Soil_data_last_col - PD.SbPRJ.Soil_data_first_col) / 4

            tFTDefns.SoilPRJ(tIndex).Soil_TypesCount = SoilTypeCount

            ReDim tFTDefns.SoilPRJ(tIndex).Soil_Types(SoilTypeCount - 1)
            ReDim tFTDefns.SoilPRJ(tIndex).Soil_MinSoilRangeStr(SoilTypeCount - 1)
            ReDim tFTDefns.SoilPRJ(tIndex).Soil_MaxSoilRangeStr(SoilTypeCount - 1)
            ReDim tFTDefns.SoilPRJ(tIndex).Soil_ReferenceStr(SoilTypeCount - 1)
            ReDim tFTDefns.SoilPRJ(tIndex).Soil_ValuesStr(SoilTypeCount - 1)

            ' tVal counts soil types from zero while s20 walks the sheet columns in steps of four;
            ' the two advance together.
            tVal = -1

            For s20 = PD.SOILDB.Soil_data_first_col To PD.SOILDB.Soil_data_last_col Step 4

                tVal = tVal + 1
                parameterName = PD.SOILDB.Soil_Types(tVal)
                tFTDefns.SoilPRJ(tIndex).Soil_Types(tVal) = parameterName
                ' The parameter name is the same on every pass, since the row index does not
                ' change inside this loop.
                parameterName = PD.SOILDB.Soil_rowNames(indexInto_X_Names_ND)
                tFTDefns.SoilPRJ(tIndex).Soil_parameterName = parameterName

                ' Entry 0 of the packet is the value, 1 the minimum, 2 the maximum and 3 the
                ' reference.
                parameterName = PD.SOILDB.Soil_dataPacketsStr(indexInto_X_Names_ND, tVal)(0)

                tFTDefns.SoilPRJ(tIndex).Soil_ValuesStr(tVal) = parameterName
                ' Each string is stored before it is checked, so a failure leaves the bad value in
                ' SoilPRJ and returns False without checking the remaining soil types.
                If Not myIsNumeric(parameterName) Then MsgBox("Nonnumeric default value '" & _
                                    parameterName & "' in project data" & vbLf & "Unable to continue") : Exit Function

                parameterName = PD.SOILDB.Soil_dataPacketsStr(indexInto_X_Names_ND, tVal)(1)
                tFTDefns.SoilPRJ(tIndex).Soil_MinSoilRangeStr(tVal) = parameterName
                If Not myIsNumeric(parameterName) Then MsgBox("Nonnumeric min value '" & _
                                        parameterName & "' in project data" & vbLf & "Unable to continue") : Exit Function

                parameterName = PD.SOILDB.Soil_dataPacketsStr(indexInto_X_Names_ND, tVal)(2)
                tFTDefns.SoilPRJ(tIndex).Soil_MaxSoilRangeStr(tVal) = parameterName
                If Not myIsNumeric(parameterName) Then MsgBox("Nonnumeric max value '" & _
                                      parameterName & "' in project data" & vbLf & "Unable to continue") : Exit Function

                ' The reference entry is stored without a numeric check, because it may hold text.
                parameterName = PD.SOILDB.Soil_dataPacketsStr(indexInto_X_Names_ND, tVal)(3)
                tFTDefns.SoilPRJ(tIndex).Soil_ReferenceStr(tVal) = parameterName

            Next s20

            ' True only when the label was found (or skipped) and every value, minimum and maximum
            ' passed the numeric check.
            copySheetDataFrom_SoiltoPRJ = True

        Catch ex As Exception

            GlobalCatchMessage("", "ModuleGlobalFuncs", "copySheetDataFrom_SoiltoPRJ", ex.Message)

        End Try

    End Function

End Module
