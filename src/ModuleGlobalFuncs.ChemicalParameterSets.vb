Imports Microsoft.Office
Imports Microsoft.Office.Interop.Excel
Imports System.Console
Imports System.Math
Imports System.IO
Imports System.Diagnostics.EventLog
Imports System.Configuration.Install
Imports System.Windows.Forms

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Copies the sheet layout bounds from DB into CHEM and then builds the chemical-level
    ''' structure. That structure holds the title, the names and CAS numbers of the data rows, one
    ''' packet per packet-start key column with its parameter name, units, variable name and slot
    ''' flags, the footnotes, and the index of the log Kow packet. Each failure shows a message or
    ''' goes through GlobalCatchMessage and returns False, and True is returned only after every
    ''' step succeeds. The per-chemical readers below rely on the packet order fixed here.
    ''' </summary>
    Public Function ReadFromDB_InitialChemicalParameters_PRJ(ByRef tXLS_ChemicalDB(,) As String, ByRef CHEM As CHEMdata, ByRef DB As DBchemEcoData) As Boolean
        ReadFromDB_InitialChemicalParameters_PRJ = False

        Dim tstring, Degrade_lo_StrVal As String
        Dim worked, tFootnotes, rowCountExceeded As Boolean
        Dim r, c, i, j, n, row, col, colAttr As Integer
        Dim chemNum, varn, Degrade_lo_Value As Integer
        Dim packetNum, packetColsCount As Integer
        Dim rowS, rowD As Integer

        Dim currentStep As Integer = 0

        Try
            ReadFromDB_InitialChemicalParameters_PRJ = False
            CHEM.Chem_title_database = DB.Sheet_title_database
            CHEM.Chem_title_first_row = DB.Sheet_title_first_row
            CHEM.Chem_title_last_row = DB.Sheet_title_last_row
            CHEM.Chem_title_first_col = DB.Sheet_title_first_col
            CHEM.Chem_title_last_col = DB.Sheet_title_last_col

            CHEM.Chem_parameters_label_row = DB.Sheet_parameters_label_row
            CHEM.Chem_parameters_first_row = DB.Sheet_parameters_first_row
            CHEM.Chem_parameters_last_row = DB.Sheet_parameters_last_row
            CHEM.Chem_parameters_first_col = DB.Sheet_parameters_first_col
            CHEM.Chem_parameters_last_col = DB.Sheet_parameters_last_col
            CHEM.Chem_parameters_first_col_Alpha = DB.Sheet_parameters_first_col_Alpha
            CHEM.Chem_parameters_last_col_Alpha = DB.Sheet_parameters_last_col_Alpha

            CHEM.Chem_keys_label_row = DB.Sheet_keys_label_row
            CHEM.Chem_keys_first_row = DB.Sheet_keys_first_row
            CHEM.Chem_keys_last_row = DB.Sheet_keys_last_row
            CHEM.Chem_keys_first_col = DB.Sheet_keys_first_col
            CHEM.Chem_keys_last_col = DB.Sheet_keys_last_col
            CHEM.Chem_keys_first_col_Alpha = DB.Sheet_keys_first_col_Alpha
            CHEM.Chem_keys_last_col_Alpha = DB.Sheet_keys_last_col_Alpha

            CHEM.Chem_units_first_row = DB.Sheet_units_first_row
            CHEM.Chem_units_last_row = DB.Sheet_units_last_row
            CHEM.Chem_units_first_col = DB.Sheet_units_first_col
            CHEM.Chem_units_last_col = DB.Sheet_units_last_col

            CHEM.Chem_data_label_row = DB.Sheet_data_label_row
            CHEM.Chem_data_first_row = DB.Sheet_data_first_row
            CHEM.Chem_data_last_row = DB.Sheet_data_last_row
            CHEM.Chem_data_first_col = DB.Sheet_data_first_col
            CHEM.Chem_data_last_col = DB.Sheet_data_last_col
            CHEM.Chem_data_first_col_Alpha = DB.Sheet_data_first_col_Alpha
            CHEM.Chem_data_last_col_Alpha = DB.Sheet_data_last_col_Alpha

            CHEM.Chem_footnotes_label_row = DB.Sheet_footnotes_label_row
            CHEM.Chem_footnotes_first_row = DB.Sheet_footnotes_first_row
            CHEM.Chem_footnotes_last_row = DB.Sheet_footnotes_last_row
            CHEM.Chem_footnotes_first_col = DB.Sheet_footnotes_first_col
            CHEM.Chem_footnotes_last_col = DB.Sheet_footnotes_last_col
            CHEM.Chem_footnotes_first_col_Alpha = DB.Sheet_footnotes_first_col_Alpha
            CHEM.Chem_footnotes_last_col_Alpha = DB.Sheet_footnotes_last_col_Alpha

            CHEM.Chem_variables_label_row = DB.Sheet_variables_label_row
            CHEM.Chem_variables_first_row = DB.Sheet_variables_first_row
            CHEM.Chem_variables_last_row = DB.Sheet_variables_last_row
            CHEM.Chem_variables_first_col = DB.Sheet_variables_first_col
            CHEM.Chem_variables_last_col = DB.Sheet_variables_last_col
            CHEM.Chem_variables_first_col_Alpha = DB.Sheet_variables_first_col_Alpha
            CHEM.Chem_variables_last_col_Alpha = DB.Sheet_variables_last_col_Alpha

            ' Row bounds are inclusive, so data rows 8 to 107 give a count of 1 + 107 - 8 = 100.
            CHEM.Chem_totalCount = 1 + DB.Sheet_data_last_row - DB.Sheet_data_first_row
            CHEM.Chem_totalCount = 1 + DB.Sheet_data_last_row - DB.Sheet_data_first_row
            CHEM.Chem_footnotesCount = DB.Sheet_footnotesCount

            ' The title is read from a single row, so a title spanning several rows stops the read
            ' here before any arrays are resized.
            If CHEM.Chem_title_last_row <> CHEM.Chem_title_first_row Then
                MsgBox("Title must be contained in one line:  Correct database file 'RISC ChemicalProperties Database.XLS'")
                Exit Function
            End If
            CHEM.Chem_title_database = ""
            ' The trimmed title cells are joined with no separator, so cells "RISC" and "Data"
            ' give "RISCData", and blank cells add nothing.
            For c = CHEM.Chem_title_first_col To CHEM.Chem_title_last_col
                CHEM.Chem_title_database = CHEM.Chem_title_database & Trim(tXLS_ChemicalDB(CHEM.Chem_title_first_row, c))
            Next c

            'read identity information - names, CAS numbers,

            CHEM.Chem_dataRowsCount = 1 + CHEM.Chem_data_last_row - CHEM.Chem_data_first_row

            ' All three arrays hold one entry per data row, indexed 0 to Chem_dataRowsCount - 1,
            ' so index r corresponds to sheet row Chem_data_first_row + r.
            ReDim CHEM.Chem_names(CHEM.Chem_dataRowsCount - 1)
            ReDim CHEM.Chem_CASnumbers(CHEM.Chem_dataRowsCount - 1)
            ReDim CHEM.Chem_indexIntoCHEMtb(CHEM.Chem_dataRowsCount - 1)

            ' Names and CAS numbers come from fixed columns 2 and 3, whatever the data column
            ' bounds say.
            For r = 0 To CHEM.Chem_dataRowsCount - 1        'in case chem tab has other junk at bottom.  Just read what we want
                row = CHEM.Chem_data_first_row + r
                CHEM.Chem_names(r) = Trim(tXLS_ChemicalDB(row, 2))      'column for NAME
                CHEM.Chem_CASnumbers(r) = StripCAS(Trim(tXLS_ChemicalDB(row, 3)))   'column for CAS number
                ' Each entry simply holds its own position r, so the table starts in sheet order.
                CHEM.Chem_indexIntoCHEMtb(r) = r            'May be used as key into database!
            Next r

            ' Count  number of 'data' in this packet
            CHEM.Chem_data_packets_count = 0
            ' This first pass only counts packet-start columns, so that the packet arrays below
            ' can be sized before the second pass fills them. Both passes must scan the same key
            ' row and columns, or the packet indexes would not line up.
            For c = CHEM.Chem_keys_first_col To CHEM.Chem_keys_last_col
                tstring = Trim(tXLS_ChemicalDB(CHEM.Chem_keys_first_row, c))
                If tstring.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    CHEM.Chem_data_packets_count += 1
                End If

            Next c

            ' Per-packet arrays are sized by the packet count, while the MCL and degradation
            ' arrays are sized by the number of chemical rows.
            ReDim CHEM.Chem_parameterNames(CHEM.Chem_data_packets_count - 1)
            ReDim CHEM.Chem_parameterMCL(CHEM.Chem_dataRowsCount - 1)

            ReDim CHEM.Chem_units(CHEM.Chem_data_packets_count - 1)
            ReDim CHEM.Chem_variableNames(CHEM.Chem_data_packets_count - 1)
            ' The second dimension runs to Chem_data_packets_count, which is one more entry than
            ' there are packets. Each cell is filled later with an ArrayList by
            ' ReadFromDB_OneSetChemicalParametersPRJ.
            ReDim CHEM.Chem_dataPacketsStr(0 To CHEM.Chem_dataRowsCount - 1, 0 To CHEM.Chem_data_packets_count)
            ReDim CHEM.Chem_dataPacketsStrOrg(0 To CHEM.Chem_dataRowsCount - 1, 0 To CHEM.Chem_data_packets_count)
            ReDim CHEM.Chem_dataPacketsFlags(CHEM.Chem_data_packets_count - 1)
            ReDim CHEM.Chem_data_performValidityCheckOfPacketDataCol(0 To CHEM.Chem_data_packets_count - 1)

            ReDim CHEM.Chem_DegradationRateLowDefault(CHEM.Chem_dataRowsCount - 1)
            ReDim CHEM.Chem_DegradationRateLowDefaultSelected(CHEM.Chem_dataRowsCount - 1)
            ReDim CHEM.Chem_parameterDegrRateHigh(CHEM.Chem_dataRowsCount - 1)

            ReDim CHEM.Chem_parameterMCL(CHEM.Chem_dataRowsCount - 1)

            ' Starting at -1 means the first packet-start column makes packetNum 0. A slot key
            ' that appears before any packet start would index packet -1, throw, and end in the
            ' Catch.
            packetNum = -1
            For c = CHEM.Chem_keys_first_col To CHEM.Chem_keys_last_col
                tstring = Trim(tXLS_ChemicalDB(CHEM.Chem_keys_first_row, c))

                ' A packet is the start column plus the slot-key columns after it up to the next
                ' start column. For example, a start at column 10 followed by keys matching slot
                ' names 2 and 4 gives inUseFlag(2) and inUseFlag(4) True, offsets 1 and 2, and
                ' highestIndex 4.
                If tstring.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    'Start of a packet. At least one, possibly more data lists in a packet.

                    'check for packet key= "Value" and set inUseFlag = TRUE.
                    packetNum += 1
                    ' The slot-column counter restarts for every packet because offsets are
                    ' measured from that packet's start column.
                    packetColsCount = 0
                    ' The flags structure is cleared, then both six-entry arrays are recreated, so
                    ' nothing carries over from an earlier packet or an earlier load.
                    CHEM.Chem_dataPacketsFlags(packetNum) = Nothing
                    ReDim CHEM.Chem_dataPacketsFlags(packetNum).inUseFlag(5)
                    ReDim CHEM.Chem_dataPacketsFlags(packetNum).DBcolumnOffsetFromValue(5)
                    For n = 1 To 5
                        CHEM.Chem_dataPacketsFlags(packetNum).inUseFlag(n) = False
                        CHEM.Chem_dataPacketsFlags(packetNum).DBcolumnOffsetFromValue(n) = 0
                    Next n

                    ' Slot 0 is the start column itself, so it is always in use at offset 0.
                    CHEM.Chem_dataPacketsFlags(packetNum).inUseFlag(0) = True
                    CHEM.Chem_dataPacketsFlags(packetNum).highestIndex = 0
                    CHEM.Chem_dataPacketsFlags(packetNum).DBcolumnOffsetFromValue(0) = 0

                    'Save Chem_parameterNames from Chem database.
                    CHEM.Chem_parameterNames(packetNum) = Trim(tXLS_ChemicalDB( _
                    CHEM.Chem_parameters_first_row, c))

                    'Save Units from Chem database.
                    CHEM.Chem_units(packetNum) = Trim(tXLS_ChemicalDB( _
                        CHEM.Chem_units_first_row, c))

                    'Save Reference name
                    CHEM.Chem_variableNames(packetNum) = Trim(tXLS_ChemicalDB( _
                        CHEM.Chem_variables_first_row, c))

                    'Save column (c) of dataPackets for this packet if 'Value' key found.
                    CHEM.Chem_dataPacketsFlags(packetNum).dataPacketsValueCol = c

                    ' The check is on by default and is turned off only for the listed variable
                    ' names. For those packets the per-chemical read accepts any text without a
                    ' message.
                    CHEM.Chem_data_performValidityCheckOfPacketDataCol(packetNum) = True
                    If Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "CAS" Or Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "EPACLASS" _
                    Or Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "BVA" Or Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "SFO" _
                    Or Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "SFI" Or Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "RFDO" _
                    Or Trim(CHEM.Chem_variableNames(packetNum)).ToUpper = "RFDI" Then

                        CHEM.Chem_data_performValidityCheckOfPacketDataCol(packetNum) = False

                    End If
                Else
                    'Not on a start of packet.

                    worked = False
                    ' If a match is found, the loop exits with n set to the matching slot index 1
                    ' to 5, and that index is used for the flag and the offset below.
                    For n = 1 To 5
                        If tstring.ToUpper = Chem_Eco_sheet_dataPacketNames(n).ToUpper Then
                            worked = True
                            Exit For
                        End If
                    Next

                    ' Any key in the key row that is neither a packet start nor one of the five
                    ' slot names stops the whole load.
                    If Not worked Then
                        MsgBox("Invalid key name = " & tstring & "  in column " & Str(c))
                        Exit Function
                    End If

                    ' This is the distance from the packet's start column. For example, the second
                    ' slot column after the start gets offset 2.
                    packetColsCount += 1

                    CHEM.Chem_dataPacketsFlags(packetNum).inUseFlag(n) = True

                    ' highestIndex tracks the largest slot number seen, not the number of slot
                    ' columns.
                    CHEM.Chem_dataPacketsFlags(packetNum).highestIndex = _
                        Max(n, CHEM.Chem_dataPacketsFlags(packetNum).highestIndex)

                    CHEM.Chem_dataPacketsFlags(packetNum).DBcolumnOffsetFromValue(n) = _
                        packetColsCount
                End If
            Next c

            'read footnotes - out of sequence for variable decending order

            CHEM.Chem_footnotesCount = 1 + CHEM.Chem_footnotes_last_row - _
                CHEM.Chem_footnotes_first_row
            ' Footnotes are read only from the first footnote column. Rows 50 to 52 give a count
            ' of 3 and an array bounded 0 to 2, while a last row before the first row leaves the
            ' array untouched.
            If CHEM.Chem_footnotesCount > 0 Then
                ReDim CHEM.Chem_footnotes(CHEM.Chem_footnotes_last_row - _
                    CHEM.Chem_footnotes_first_row)
                For r = 0 To CHEM.Chem_footnotesCount - 1
                    CHEM.Chem_footnotes(r) = Trim(tXLS_ChemicalDB(r + _
                        CHEM.Chem_footnotes_first_row, CHEM.Chem_footnotes_first_col))
                Next r
            End If

            currentStep = 1


            'Finally, save info on packet variable/data names which hold extra info or are logKOW

            'find var: log Kow 
            tFootnotes = False
            ' Only the first seven characters are compared, ignoring case, so a parameter name
            ' such as "Log KOW (unitless)" matches. The first match wins, and its packet index is
            ' stored in Chem_logKowPacketCol.
            For varn = 0 To CHEM.Chem_data_packets_count - 1
                If Mid(PDNS.CHEM.Chem_parameterNames(varn), 1, 7).ToUpper = "log Kow".ToUpper Then
                    CHEM.Chem_logKowPacketCol = varn
                    tFootnotes = True
                    Exit For
                End If
            Next varn
            ' Without a log Kow packet the function returns False even though every other part has
            ' been read.
            If Not tFootnotes Then
                MsgBox("Error: Unable to find 'log KOW' parameter column in Chemical database file" & vbLf & "Unable to continue")
                Exit Function
            End If

            ' This is reached only after the title check, the key validation and the log Kow
            ' search have all passed.
            ReadFromDB_InitialChemicalParameters_PRJ = True
        Catch ex As Exception
            ' Exceptions, including out-of-range sheet indexes, are reported here and the function
            ' keeps its False result.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_InitialChemicalParameters_PR", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills PDNS.CHEM.Chem_dataPacketsStr for one chemical, where indexChemicals is 0-based and
    ''' maps to sheet row Chem_data_first_row + indexChemicals. The packet arrays and
    ''' Chem_variableNames must already be sized and filled in the same packet order, as
    ''' ReadFromDB_InitialChemicalParameters_PRJ builds them. The function also records the MCL and
    ''' degradation values, snapshots the packets into Chem_dataPacketsStrOrg, and marks the
    ''' chemical as in use.
    ''' </summary>
    Public Function ReadFromDB_OneSetChemicalParametersPRJ(ByRef tXLS_ChemicalDB(,) As String, ByVal indexChemicals As Integer) As Boolean
        'assembles a single chemical into the vector of values for all parameters
        ReadFromDB_OneSetChemicalParametersPRJ = False

        Dim tkey, tstring, keyname As String
        Dim worked, GoodChemNum As Boolean
        Dim c, i, n As Integer
        Dim packetNum, packetColNum As Integer
        Dim row, name As String
        Dim DegrRateLow, strVal As String
        Dim realCol, realRow As Integer
        Dim currentStep As Integer = 0
        Try
            ReadFromDB_OneSetChemicalParametersPRJ = False
            currentStep = 2
            packetNum = -1
            For c = PDNS.CHEM.Chem_keys_first_col To PDNS.CHEM.Chem_keys_last_col
                tkey = Trim(tXLS_ChemicalDB(PDNS.CHEM.Chem_keys_first_row, c))

                ' Here the packet start is recognised by the literal key "VALUE" rather than by
                ' the name table, so packets are numbered by the same left-to-right count of start
                ' columns as in the initial read.
                If tkey.ToUpper = "VALUE" Then
                    '
                    'key equals 'value' for this file and the start of new packet
                    packetNum += 1
                    ' For example, a first data row of 8 and indexChemicals 3 read sheet row 11.
                    realRow = PDNS.CHEM.Chem_data_first_row + indexChemicals
                    currentStep = 3

                    PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum) = Nothing
                    PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum) = New ArrayList
                    ' Each packet list gets exactly six entries: the value at index 0 and empty
                    ' slots 1 to 5. This lets slot columns later assign by index n without adding
                    ' entries.
                    PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum).Capacity = 6

                    PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum).Add(Trim(tXLS_ChemicalDB(realRow, c))) 'First 'value' column

                    'Initialize packet to 'value'
                    For i = 1 To 5
                        PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum).Add("")
                    Next i
                    ' The variable name saved for this packet number decides whether the value is
                    ' also stored as MCL, high degradation rate or low degradation rate.
                    keyname = Trim(PDNS.CHEM.Chem_variableNames(packetNum).ToUpper)
                    tstring = Trim(PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(0))

                    '
                    'Save MCL value if found
                    currentStep = 4
                    If keyname = "MCL" Then
                        currentStep = 5
                        ' The sentinel text "1.0E+32" is stored as a string, for a missing MCL
                        ' only. The stored array entry stays text.
                        If tstring = "NA" Or tstring = "ND" Or tstring = "" Then
                            strVal = "1.0E+32"
                        Else
                            strVal = PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(0)
                        End If
                        PDNS.CHEM.Chem_parameterMCL(indexChemicals) = strVal
                        '
                        'Save DegradationRate_hi if found
                        '
                    ElseIf keyname = "DEGRADE_HI" Then
                        currentStep = 6
                        ' A missing high degradation rate uses the same "1.0E+32" sentinel as MCL.
                        If tstring = "NA" Or tstring = "ND" Or tstring = "" Then
                            PDNS.CHEM.Chem_parameterDegrRateHigh(indexChemicals) = "1.0E+32"
                        Else
                            PDNS.CHEM.Chem_parameterDegrRateHigh(indexChemicals) = PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(0)
                        End If
                        '
                        'Save DegradationRate_lo if found
                        '
                    ElseIf keyname = "DEGRADE_LO" Then
                        currentStep = 7
                        ' This packet index is stored globally. It is the same for every chemical
                        ' because packet numbering depends only on the key row.
                        DEGRADE_LO_PACKET_NUMBER = packetNum    'Pointer into the array of packets for the Degrad Rate Low Packet number
                        'Degradation rate low can have many sources and inputs.

                        '                        Chem_DegradationRateLowDefault(x) records the value the Degradation rate low packet
                        '                        held when read in from the database.
                        '                        Chem_DegradationRateLowDefaultSelected() will be set to the default Degradation rate low as currently selected.
                        '                        Subsequent inputs to Degradation rate low will change it's Array of values and that
                        '                        location.   
                        '                        When a new chemical is selected, the Chem_DegradationRateLowDefaultSelected()
                        '                        values are read as the Default values, set, and assigned to the Array of values and loc.

                        If tstring = "NA" Or tstring = "ND" Or tstring = "" Then
                            ' Unlike MCL and the high rate, a missing low degradation rate
                            ' defaults to "0".
                            PDNS.CHEM.Chem_DegradationRateLowDefault(indexChemicals) = "0"
                        Else
                            PDNS.CHEM.Chem_DegradationRateLowDefault(indexChemicals) = PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(0)
                        End If
                        'Set the Degradation Rate Low default value as this selected chemical DegradationLo default value
                        PDNS.CHEM.Chem_DegradationRateLowDefaultSelected(indexChemicals) = PDNS.CHEM.Chem_DegradationRateLowDefault(indexChemicals)
                    End If
                    '
                    'Normal packets must have a valid 'key' name in one of slots 1-5 in the packet, if not it is an ERROR
                Else
                    ' The slot name table is searched again so that n holds the slot index used as
                    ' the list position in the assignments below.
                    currentStep = 8
                    For n = 1 To 5
                        currentStep = 9
                        If tkey.ToUpper = Chem_Eco_sheet_dataPacketNames(n).ToUpper Then
                            worked = True
                            Exit For
                        End If
                    Next
                    ' An unknown key aborts this chemical with a message and leaves its packets
                    ' partly filled.
                    If Not worked Then
                        MsgBox("Invalid key name = " & tkey & "  in column " & Str(c))
                        Exit Function
                    End If

                    ' The row is recomputed here because a slot column is reached without passing
                    ' through a packet-start branch in the same iteration.
                    realRow = PDNS.CHEM.Chem_data_first_row + indexChemicals
                    tstring = Trim(tXLS_ChemicalDB(realRow, c))
                    ' A blank cell leaves the slot as the empty string set when the packet was
                    ' created.
                    If tstring = "" Then
                        currentStep = 10
                        PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(n) = ""
                    Else
                        '
                        'Normal packets have numbers and strings they have not been checked from the original input range
                        '
                        If tkey.ToUpper <> "REFERENCE" Then
                            '
                            'THIS OPERATION IS READING A NUMBER FROM THE  DATABASE WITHOUT CHECKING THE RANGE
                            'THIS IS A BAD PRACTICE, BUT WILL LEAVE IT IN FOR RISC 5 for CONSISTENCY OF RESULTS TO RISC 4
                            '
                            If Not myIsNumeric(tstring) And tstring.ToUpper <> "NA" And _
                                tstring.ToUpper <> "ND" And tstring <> "-" Then
                                ' The parameter name for the message is taken from the parameters
                                ' row, one column to the left of the slot column.
                                name = Trim(tXLS_ChemicalDB(PDNS.CHEM.Chem_parameters_first_row, c - 1))
                                ' The message appears only for packets whose check was left on in
                                ' the initial read. Either way, the trimmed text itself is stored
                                ' in slot n below.
                                If PDNS.CHEM.Chem_data_performValidityCheckOfPacketDataCol(packetNum) Then
                                    currentStep = 11
                                    MsgBox("The Chemical " & Trim(tXLS_ChemicalDB(realRow, 2)) & " has invalid data for the reference data for " & _
                                        name & " in the database." & vbLf & vbLf & _
                                        "The value read is " & tstring & vbLf & vbLf & _
                                        "The value must be numeric, blank, ND, NA, or -" & vbLf & vbLf & "Value of 0 will be used.")
                                End If
                            End If
                        End If
                        currentStep = 12
                        PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(n) = tstring
                    End If
                End If
            Next c
            '
            ' Save all values now as 'Original' to allow further modifications by user
            '
            For packetNum = 0 To PDNS.CHEM.Chem_data_packets_count - 1

                ' The snapshot is a new list holding the same six strings. Because strings are
                ' immutable, later replacements in Chem_dataPacketsStr do not change these
                ' originals.
                PDNS.CHEM.Chem_dataPacketsStrOrg(indexChemicals, packetNum) = Nothing
                PDNS.CHEM.Chem_dataPacketsStrOrg(indexChemicals, packetNum) = New ArrayList
                PDNS.CHEM.Chem_dataPacketsStrOrg(indexChemicals, packetNum).Capacity = 6

                ' Exactly six entries are copied, which matches the six that every packet list
                ' receives above.
                For packetColNum = 0 To 5 'MAX cols in a packet_data
                    PDNS.CHEM.Chem_dataPacketsStrOrg(indexChemicals, packetNum).Add(PDNS.CHEM.Chem_dataPacketsStr(indexChemicals, packetNum)(packetColNum))
                Next packetColNum
            Next packetNum

            ' The chemical is flagged only after all of its packets and the snapshot are complete.
            PDNS.CHEM.Chem_inUse(indexChemicals) = True
            ReadFromDB_OneSetChemicalParametersPRJ = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_OneSetChemicalParametersPRJ", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Reads one chemical into DB_XLS.Sheet_dataPacketsStr using DB_XLS's own sheet bounds, with
    ''' the same packet and slot layout as the PRJ reader. Unlike that reader, it does no MCL or
    ''' degradation handling, no validity messages, no original-value snapshot and no in-use flag.
    ''' The DB_XLS packet array must already be sized for this row and packet count.
    ''' </summary>
    Public Function ReadFromDB_OneSetChemicalParametersXLS(ByRef tXLS_ChemicalDB(,) As String, ByRef DB_XLS As DBchemEcoData, ByVal indexChemicals As Integer) As Boolean
        'assembles a single chemical into the vector of values for all parameters
        ReadFromDB_OneSetChemicalParametersXLS = False

        Dim tkey, tstring As String
        Dim worked, GoodChemNum As Boolean
        Dim c, i, n As Integer
        Dim packetNum, packetColNum As Integer
        Dim row, name As String
        Dim realCol, realRow As Integer

        Dim currentStep As Integer = 0
        Try
            ReadFromDB_OneSetChemicalParametersXLS = False

            currentStep = 2
            packetNum = -1
            For c = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                tkey = Trim(tXLS_ChemicalDB(DB_XLS.Sheet_keys_first_row, c))

                ' Packet starts are found by the literal "VALUE" key, so packet numbers follow the
                ' order of start columns in this sheet.
                If tkey.ToUpper = "VALUE" Then
                    '
                    'key equals 'value' for this file and the start of new packet
                    packetNum += 1
                    realRow = DB_XLS.Sheet_data_first_row + indexChemicals
                    currentStep = 3
                    'create a string to read the data into for this chemical in this packet
                    DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum) = Nothing
                    DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum) = New ArrayList
                    ' The value plus five empty slots make six entries, so slot n can be set by
                    ' index later.
                    DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum).Capacity = 6

                    DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum).Add(Trim(tXLS_ChemicalDB(realRow, c))) 'First 'value' column

                    For i = 1 To 5
                        DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum).Add("")
                    Next i 'INITIALIZE TO '' SO CAN COMPARE WITH ""


                    '
                    'Normal packets must have a valid 'key' name in one of slots 1-5 in the packet, if not it is an ERROR
                Else
                    currentStep = 8
                    ' The loop leaves n at the matched slot index 1 to 5, which selects the list
                    ' entry written below.
                    For n = 1 To 5
                        currentStep = 9
                        If tkey.ToUpper = Chem_Eco_sheet_dataPacketNames(n).ToUpper Then
                            worked = True
                            Exit For
                        End If
                    Next
                    ' An unknown key stops this chemical's read with a message, and the result
                    ' stays False.
                    If Not worked Then
                        MsgBox("Invalid key name = " & tkey & "  in column " & Str(c))
                        Exit Function
                    End If

                    ' Sheet row = Sheet_data_first_row + indexChemicals, so for example first row
                    ' 5 and index 0 read row 5.
                    realRow = DB_XLS.Sheet_data_first_row + indexChemicals
                    tstring = Trim(tXLS_ChemicalDB(realRow, c))
                    ' Blank cells store "" and other cells store their trimmed text, so no numeric
                    ' check is made here.
                    If tstring = "" Then

                        currentStep = 10
                        DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum)(n) = ""

                    Else
                        currentStep = 12
                        DB_XLS.Sheet_dataPacketsStr(indexChemicals, packetNum)(n) = tstring

                    End If
                End If
            Next c

            ' True means every key column was recognised and every slot cell was copied for this
            ' chemical.
            ReadFromDB_OneSetChemicalParametersXLS = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_OneSetChemicalParametersXLS", ex.Message)
        End Try
    End Function

End Module
