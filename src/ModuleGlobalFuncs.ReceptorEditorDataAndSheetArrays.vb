#Region "Imports"

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.IO.StringReader
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.Convert
Imports System.Math
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports numberTextBox
#End Region

Partial Module ModuleGlobalFuncs
    Public Function ReadFromDB_Receptor_DB_Parameters(ByRef DB_XLS As DBchemEcoData, _
                                                      ByRef WSheetReceptor(,) As String, ByVal sheetName As String) As Boolean


        Dim displayString As String
        Dim T As String
        Dim j As Integer       'column index in displayArray
        Dim i As Integer           'counting index
        Dim needEcotoxData As Boolean
        Dim tempStr As String

        Dim N As Integer      'counting index
        Dim dataCol As Integer

        Dim rowNameCount As Integer
        Dim rowCount As Integer
        Dim packetColName As String

        Dim startKeyO As Integer        'offset from startKey column index - zero based
        Dim variableCol As Integer
        Dim packetIndex As Integer     'packet index
        Dim sheetIndex As Integer      'index in defined sheets - 1 for Xs0 and 2 for Xsx
        Dim packetParamOCV As Integer      'packet parameter offset, column value

        ReadFromDB_Receptor_DB_Parameters = False

        Try


            DB_XLS.Sheet_data_packets_count = 0             '# data name columns in the sheet
            For dataCol = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col
                tempStr = Trim(WSheetReceptor(DB_XLS.Sheet_keys_first_row, dataCol))
                If tempStr.ToUpper = Chem_Eco_sheet_dataPacketNames(0).ToUpper Then
                    DB_XLS.Sheet_data_packets_count += 1
                End If
            Next


            '# chemicals
            rowCount = 0
            ' Only rows with text in the units column count as data rows. Every later row loop
            ' applies the same non-blank test, so row indices line up with Sheet_dataRowsCount.
            For N = DB_XLS.Sheet_data_first_row To DB_XLS.Sheet_data_last_row    ' row number stated in the excel file
                tempStr = Trim(WSheetReceptor(N, DB_XLS.Sheet_units_first_col))     '--rowName column is left variable blank
                If tempStr <> "" Then
                    rowCount += 1
                End If
            Next
            ' key total count  is equal to row count for special keys
            DB_XLS.Sheet_dataRowsCount = rowCount
            ' Zero-based upper bound. With no data rows it is -1, and the arrays sized from it are
            ' empty.
            rowNameCount = rowCount - 1   ' 1 for 0 based
            '  parameter packet string name is the same for both 

            If sheetName = "Receptor DB" Then
                packetColName = RECPT_sheet_dataPacketNames(0).ToUpper
                ' Columns per packet: one value column plus packetParamOCV-1 companion columns,
                ' which is 2 for "Receptor DB" and 6 for "Receptor DB MC".
                packetParamOCV = 2
                sheetIndex = 0
                'variableRowsCount = count of Screening_C0 + count of Screening and Benchmarck packets
            ElseIf sheetName = "Receptor DB MC" Then
                packetColName = RECPT_MC_sheet_dataPacketNames(0).ToUpper
                packetParamOCV = 6
                sheetIndex = 0
            Else
                MsgBox("Invalid sheetname specification '" & sheetName & "'  in ModuleGlobalFuncs ReadFromDB_Receptor_DB_Parameters function")
                Exit Function
            End If


            'Loop over all key names as defined in the variable packet (column)

            'number of different Environmental compartment dependent variables
            packetIndex = (1 + DB_XLS.Sheet_data_last_col - DB_XLS.Sheet_data_first_col) / packetParamOCV - 1

            'number of references to 0.0 stress level including BM and FST may be less than # variable packet names
            'except for sheets1..n-1 

            'after above call, this sheetKey line should be redirected to the beginning array
            'all selected sheets have the same number of keywords?

            'count of Sheet keywords may not be equal to the total count of environmental compartment 
            'dependent variables (PD line variables)

            ' assume for now that keywords (packets) does not change with subsequent sheets

            rowCount = packetIndex + 1    'convert to 1 base count - see redefinition of Sheet_dataRowsCount later

            'uses module wide variable counts
            ' dim and initialize various arrays
            ReDim DB_XLS.Sheet_rowNames(rowNameCount)          '1 D array
            ReDim DB_XLS.Sheet_rowParameterNames(packetIndex)  '1 D array
            ReDim DB_XLS.Sheet_units(rowNameCount)             '1 D array  - only 1st unit of a new chemName is defined
            'need to redimension the parameter arrays
            'renumbering eliminates the need for using name indexing 

            ReDim DB_XLS.Sheet_variableNames(DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_rowNames(DB_XLS.Sheet_dataRowsCount - 1)
            'redefine these arrays so that sheets are not merged
            ReDim DB_XLS.Sheet_dataPacketsStr(DB_XLS.Sheet_dataRowsCount - 1, DB_XLS.Sheet_data_packets_count - 1)
            ReDim DB_XLS.Sheet_dataPacketsFlags(DB_XLS.Sheet_data_packets_count - 1)
            ' These counts are overwritten only after the arrays are sized. Sheet_dataPacketsStr
            ' and Sheet_dataPacketsFlags still use the key-row count from the first loop, while
            ' Sheet_data_packets_count now comes from the data width. Both counts must agree, or a
            ' later index goes out of range and the function returns False.
            DB_XLS.Sheet_dataRowsCount = rowNameCount + 1
            DB_XLS.Sheet_data_packets_count = packetIndex + 1

            'load only the values from the first reference soil
            'for a given variable name, only one record is used (DB_XLS.data.packets(0)
            'could have different key cations in same sheet

            'load up the parameter names array
            variableCol = -1
            ' Reads one variable name every packetParamOCV columns. The span must not hold more
            ' packets than the array sized at 111 allows.
            For j = DB_XLS.Sheet_variables_first_col To DB_XLS.Sheet_data_last_col Step packetParamOCV
                variableCol += 1
                'get values from the first column - 0 defined from packetParamOCV
                tempStr = Trim(WSheetReceptor(DB_XLS.Sheet_variables_first_row, j))
                DB_XLS.Sheet_rowParameterNames(variableCol) = tempStr
            Next


            'repeat for all keys in the Xs0 sheet
            ' test each column name against the master key names
            ' if it is in this group then set its flag and index

            ' for rows corresponding to each parameter, get displayed strings
            ' associated with their respective keys
            packetIndex = -1
            ' Each column whose key matches packetColName opens a new packet. Any other key column
            ' must name a companion from index 1 up to packetParamOCV-1, and it belongs to the
            ' most recent packet. A companion column before the first packet column indexes packet
            ' -1, which throws and is caught.
            For j = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col

                tempStr = Trim(WSheetReceptor(DB_XLS.Sheet_keys_first_row, j))
                If tempStr.ToUpper = packetColName Then
                    packetIndex += 1
                    startKeyO = 0
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex) = New dataPacketFlags
                    'initiate parameter column offsets from a key values
                    ReDim DB_XLS.Sheet_dataPacketsFlags(packetIndex).inUseFlag(packetParamOCV - 1)
                    ReDim DB_XLS.Sheet_dataPacketsFlags(packetIndex).DBcolumnOffsetFromValue(packetParamOCV - 1)
                    ' Index 0 is skipped here because sheetIndex is 0 and the lines below set slot
                    ' 0 for the packet column itself.
                    For i = 1 To packetParamOCV - 1
                        DB_XLS.Sheet_dataPacketsFlags(packetIndex).inUseFlag(i) = False
                        DB_XLS.Sheet_dataPacketsFlags(packetIndex).DBcolumnOffsetFromValue(i) = 0
                    Next i

                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).inUseFlag(sheetIndex) = True
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).highestIndex = 0
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).DBcolumnOffsetFromValue(sheetIndex) = 0
                    DB_XLS.Sheet_variableNames(packetIndex) = Trim(WSheetReceptor(DB_XLS.Sheet_variables_first_row, j))
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).dataPacketsValueCol = j
                    'do we ever use this property?
                Else
                    ' if not "soil" then test to see if the column key is another legal key name
                    needEcotoxData = False
                    ' When a match is found, i is left holding the matched name's index, and the
                    ' flag and offset below are stored under that index.
                    For i = 1 To packetParamOCV - 1
                        If sheetName = "Receptor DB" Then
                            If tempStr.ToUpper = RECPT_sheet_dataPacketNames(i).ToUpper Then
                                needEcotoxData = True
                                Exit For
                            End If
                        ElseIf sheetName = "Receptor DB MC" Then
                            If tempStr.ToUpper = RECPT_MC_sheet_dataPacketNames(i).ToUpper Then
                                needEcotoxData = True
                                Exit For
                            End If
                        End If
                    Next i

                    If Not needEcotoxData Then
                        ' Str puts a leading space before a non-negative number, so the column
                        ' shows as " 5".
                        MsgBox("Invalid key name = '" & tempStr & "'  in column " & Str(j) & vbLf & _
                                "  in the sheet '" & sheetName & "'")
                        Exit Function
                    End If
                    ' Offsets count the companion columns in the order they follow the packet
                    ' column: the first is 1, the next 2. startKeyO is reset to 0 at each new
                    ' packet column.
                    startKeyO += 1         'already equals 0 for the soil case - causes ecoto column offset not to count soil
                    'a requirement for any new keys to be added following SGC and ecotox
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).inUseFlag(i) = True
                    ' highestIndex keeps the largest companion index seen for this packet.
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).highestIndex = Math.Max(i, DB_XLS.Sheet_dataPacketsFlags(packetIndex).highestIndex)
                    DB_XLS.Sheet_dataPacketsFlags(packetIndex).DBcolumnOffsetFromValue(i) = startKeyO

                End If
            Next j

            'Step thru all the Conc units row names ignoring sample Duration since they are numeric   

            rowCount = -1
            For N = DB_XLS.Sheet_data_first_row To DB_XLS.Sheet_data_last_row

                displayString = Trim(WSheetReceptor(N, DB_XLS.Sheet_units_first_col))
                If displayString <> "" Then
                    rowCount += 1
                    'Countries - chemical names
                    DB_XLS.Sheet_rowNames(rowCount) = Trim(WSheetReceptor(N, 2))

                    DB_XLS.Sheet_units(rowCount) = Trim(WSheetReceptor(N, 3))
                    'conc unit

                End If

            Next


            '  sheet key addresses were obtained earlier
            rowCount = -1
            ' This pass writes Sheet_units and Sheet_rowNames again, so Sheet_units finally holds
            ' the units-column text, and column 2 holds the row name.
            For N = DB_XLS.Sheet_data_first_row To DB_XLS.Sheet_data_last_row

                displayString = Trim(WSheetReceptor(N, DB_XLS.Sheet_units_first_col))
                If displayString <> "" Then
                    rowCount += 1
                    DB_XLS.Sheet_units(rowCount) = displayString
                    displayString = Trim(WSheetReceptor(N, 2))
                    DB_XLS.Sheet_rowNames(rowCount) = displayString

                    packetIndex = -1
                    For j = DB_XLS.Sheet_keys_first_col To DB_XLS.Sheet_keys_last_col

                        displayString = Trim(WSheetReceptor(DB_XLS.Sheet_keys_first_row, j))
                        If displayString.ToUpper = packetColName Then
                            'display these only for the first data packet
                            packetIndex += 1
                            'wrong way to do this - no need for column offsets since
                            'those values are only needed when fetching values for 'soil'
                            'field notations

                            'key and values  == variable and value    '
                            ' offset is zero for key fields, only key value load is done
                            'startKey is sheet column of 'key'
                            DB_XLS.Sheet_variableNames(packetIndex) = Trim(WSheetReceptor(DB_XLS.Sheet_variables_first_row, j))

                            'soil variable names are only the 1st level values in the DB sheet packet 0 listing

                            DB_XLS.Sheet_dataPacketsStr(rowCount, packetIndex) = New ArrayList
                            ' Each list ends with exactly packetParamOCV entries: the value at
                            ' slot 0, then one slot per companion, filled with "" until a
                            ' companion column writes it.
                            DB_XLS.Sheet_dataPacketsStr(rowCount, packetIndex).Capacity = packetParamOCV
                            DB_XLS.Sheet_dataPacketsStr(rowCount, packetIndex).Add(Trim(WSheetReceptor(N, j)))
                            ' the first 'key' value in this packet is the same as concentration value
                            'it must also be the same as the soil name

                            For i = 1 To packetParamOCV - 1 'put in an empty string for the covariates  
                                DB_XLS.Sheet_dataPacketsStr(rowCount, packetIndex).Add("")
                            Next
                            ' put this name in an array for access later when flags are set
                            ' for the key categories.  The order of the arrays (sheet names & dataName array)
                            ' must always be the same.
                        Else
                            ' if not "soil" then test to see if the column key is another legal key name
                            For i = 1 To packetParamOCV - 1
                                If sheetName = "Receptor DB" Then
                                    If displayString.ToUpper = RECPT_sheet_dataPacketNames(i).ToUpper Then
                                        needEcotoxData = True
                                        Exit For
                                    End If
                                ElseIf sheetName = "Receptor DB MC" Then
                                    If displayString.ToUpper = RECPT_MC_sheet_dataPacketNames(i).ToUpper Then
                                        needEcotoxData = True
                                        Exit For
                                    End If
                                End If

                            Next i

                            If Not needEcotoxData Then
                                MsgBox("Invalid key name = " & displayString & "  in column " & Str(j))
                                Exit Function
                            End If

                            T = Trim(WSheetReceptor(N, j))

                            ' A companion value goes into the list slot numbered by its name's
                            ' index in the packet-name table, not by its column position. So
                            ' companion columns may appear in any order after the packet column.
                            DB_XLS.Sheet_dataPacketsStr(rowCount, packetIndex)(i) = T

                        End If

                    Next j
                End If
            Next N
 
            '*******************************************************************************************************
            'Load the sheet reference notes
            'List any footnotes after the keys
            DB_XLS.Sheet_footnotesCount = (1 + DB_XLS.Sheet_footnotes_last_row - DB_XLS.Sheet_footnotes_first_row)
            ' When the footnote area is absent, its last row is before its first row, so the count
            ' is 0 or less and Sheet_footnotes is left unchanged. For example, rows 40..45 give 6
            ' footnotes.
            If DB_XLS.Sheet_footnotesCount > 0 Then
                ReDim DB_XLS.Sheet_footnotes(DB_XLS.Sheet_footnotes_last_row - DB_XLS.Sheet_footnotes_first_row)
                For N = 0 To DB_XLS.Sheet_footnotesCount - 1   'size of footnotes
                    DB_XLS.Sheet_footnotes(N) = Trim(WSheetReceptor(N + DB_XLS.Sheet_footnotes_first_row, DB_XLS.Sheet_footnotes_first_col)) 'insert Fortran column index
                Next N
            End If
            Cursor.Current = Cursors.Default

            ReadFromDB_Receptor_DB_Parameters = True

        Catch e1 As Exception
            ' Any exception shows a message and leaves the result False, as set at 48.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_Receptor_DB_Parameters", e1.Message)
        End Try
    End Function

    Public Function LoadChemical_DBdata(ByRef XLS_chem(,) As String, ByRef CHEM As CHEMdata) As Boolean

        Dim i As Integer
        Dim activeChemical As Boolean

        Dim j As Integer

        Try
            LoadChemical_DBdata = False

            ' Chem_dataRowsCount is read only after this call succeeds.
            If getChemDataBoundsPRJ() = False Then
                MsgBox("Error Problem reading chemical data bounds in 'getChemDataBoundsPRJ())'")
                Exit Function
            End If

            i = CHEM.Chem_dataRowsCount - 1

            ' These arrays are sized from Chem_dataRowsCount, but the loop below runs to the upper
            ' bound of Chem_names. The two counts must match.
            ReDim CHEM.Chem_inUse(i)     ' these arrays will need to
            ReDim CHEM.Chem_inUse_UseDefaults(i)   'only be changed when the project file or menu file changes

            CHEM.Chem_selectedActiveCount = 0
            For i = 0 To CHEM.Chem_names.GetUpperBound(0)
                activeChemical = False
                For j = 0 To PD.CHEMtbPRJ.numChemsActive - 1
                    ' The match is an exact, case-sensitive name compare. The first match wins,
                    ' and j then indexes the parallel UseDefaults array.
                    If PD.CHEMtbPRJ.chemNamesActive(j) = CHEM.Chem_names(i) Then
                        activeChemical = True
                        Exit For
                    End If
                Next j
                If activeChemical Then
                    CHEM.Chem_inUse(i) = True
                    CHEM.Chem_inUse_UseDefaults(i) = PD.CHEMtbPRJ.Chem_inUse_UseDefaultsActive(j)
                    CHEM.Chem_selectedActiveCount += 1
                Else
                    CHEM.Chem_inUse(i) = False
                    ' Inactive chemicals default to using default values.
                    CHEM.Chem_inUse_UseDefaults(i) = True
                End If
            Next i
            ' at this point CHEM.Chem_selectedActiveCount = PD.CHEMtb.numChemsActive , HOWEVER
            ' because of project modifications PD.CHEMtb.numChemsActive 
            ' may not == count of active chems.  So no check comparison of ACTIVE COUNTS is done
            CHEM.Chem_needToSetInUseFlags = False

            For i = 0 To CHEM.Chem_dataRowsCount - 1
                If CHEM.Chem_inUse(i) Then
                    'fill in needed info such as name-associated conc unit and Cas# strings
                    If Not ReadFromDB_OneSetChemicalParametersPRJ(PDNS.XLS_ChemicalDB, i) Then
                        ' Stops at the first chemical that fails to load and returns False,
                        ' leaving needToRead_Chem_DB unchanged, so a later call reads again.
                        Exit Function
                    End If
                End If
            Next i

            'not needed - Chem_dataRowsCount already == NumberActiveCount from ReadFromDB())
            CHEM.Chem_selectedActiveCount = PD.CHEMtbPRJ.numChemsActive
            CHEM.Chem_totalCount = CHEM.Chem_names.GetUpperBound(0) + 1      'Global to file - DB ChemName count matches Sheet-0 count for all sheets
            LoadChemical_DBdata = True

            'clear flag back to false 
            CHEM.needToRead_Chem_DB = False

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "LoadChemical_DBdata", ex.Message)
        End Try

    End Function

    Public Function GetXLS_objArray(ByRef tEXL As structEXL, ByVal fullPath As String, ByVal sheetName As String, _
                                    ByRef myArray(,) As String) As Boolean

        Dim displayString As String
        Dim criteriaKey As String
        Dim tempDimRow As Integer
        Dim tempDimCol As Integer
        Dim colLeft As Integer
        Dim colRight As Integer
        Dim rowTop As Integer
        Dim rowBottom As Integer
        Dim errColMsg As String
        Dim fleeFlag As Boolean
        Dim myVariantArray(,) As Object
        Dim r, c As Integer

        ' defines in rows/col the location of the units (minimum location)
        Dim unitsRowDefault As Integer = 1    'row number of the lower left corner of the benchmark constants box
        Dim unitsColDefault As Integer = 20    'column number of the lower left corner of the benchmark constants box

        Try
            GetXLS_objArray = False

            fleeFlag = findParamBound(tEXL, fullPath, sheetName, 2, "Data", _
                    displayString, unitsRowDefault, unitsColDefault, _
                     rowTop, colLeft, rowBottom, colRight, _
                     criteriaKey, errColMsg, False)

            If Not fleeFlag Then
                Exit Function
            End If

            'done with tasks for the UnitsBound - REDO the tempDimCol and tempDimRow values
            'bounds are found once for the footnotes box for the first sheet and for all
            tempDimRow = rowBottom
            tempDimCol = colRight

            fleeFlag = findParamBound(tEXL, fullPath, sheetName, 2, "Footnotes", _
                      displayString, unitsRowDefault, unitsColDefault, _
                      rowTop, colLeft, rowBottom, colRight, _
                      criteriaKey, errColMsg, False)

            If fleeFlag = False Then Exit Function

            ' A rowBottom of -1 means no footnote box was found. Then only the data extent sets
            ' the rows, and footnotes never widen the columns.
            If rowBottom <> -1 Then
                If rowBottom > tempDimRow Then tempDimRow = rowBottom

            End If

            ' redefine tempDimRow to make a sheet Excel object array 
            ReDim myVariantArray(tempDimRow, tempDimCol)
            ' Range.Value on a multi-cell range returns a 1-based two-dimensional array, which
            ' replaces the array from the ReDim above.
            myVariantArray = tEXL.EXLsheet.Range(tEXL.EXLsheet.Cells(1, 1), tEXL.EXLsheet.Cells(tempDimRow, tempDimCol)).Value
            'REDEFINE  of worksheet info for a sheet
            ReDim myArray(tempDimRow, tempDimCol)

            ' myArray is 0-based, so row 0 and column 0 stay unset, and every other index equals
            ' the Excel row and column number. CStr formats numeric cells using the current
            ' culture.
            For r = 1 To tempDimRow
                For c = 1 To tempDimCol
                    myArray(r, c) = CStr(myVariantArray(r, c))
                Next c
            Next r

            GetXLS_objArray = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "GetXLS_objArray", ex.Message)
        End Try

    End Function

    Public Function GetXLS_objArray(ByRef tSheet As Object, ByVal fullPath As String, ByVal sheetName As String, _
                                 ByRef myArray(,) As String, ByVal rowMax As Integer, ByVal colMax As Integer) As Boolean

        ' redefine Xrange object using a passed sheet instead of file/sheet names

        Dim XRange As Object ' Excel.Range
        Dim r, c As Integer
        Dim myVariantArray(,) As Object

        Dim rowMaxDefault As Integer = 1    'row number of the lower left corner of the benchmark constants box
        Dim colMaxDefault As Integer = 20    'column number of the lower left corner of the benchmark constants box


        Try
            GetXLS_objArray = False

            ReDim myVariantArray(rowMax, colMax)

            'Define the range over which the 'last cell is determined' IE last cell with a value
            ' this will define the max number of rows and max number of columns


            XRange = tSheet.Range(tSheet.Cells(1, 1), tSheet.Cells(rowMax, colMax))

            'Fill the object array from the file 
            myVariantArray = XRange.Value

            ReDim myArray(rowMax, colMax)

            For r = 1 To rowMax
                For c = 1 To colMax
                    myArray(r, c) = CStr(myVariantArray(r, c))
                Next c
            Next r

            GetXLS_objArray = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "GetXLS_objArray", ex.Message)
        End Try

    End Function
    Public Function GetXLScriterior_objArray(ByRef tEXL As structEXL, ByVal fullPath As String, ByVal sheetName As String, _
                            ByRef myArray(,) As String, ByRef CD As SWQsedSoilCriteriaData, ByVal menuType As String) As Boolean

        Dim displayString As String
        Dim criteriaKey As String
        Dim tempDimRow As Integer
        Dim tempDimCol As Integer
        Dim unknownColMax As Integer
        Dim colLeft As Integer
        Dim colRight As Integer
        Dim rowTop As Integer
        Dim rowBottom As Integer
        Dim errColMsg As String
        Dim rowCount As Integer
        Dim colCount As Integer
        Dim fleeFlag As Boolean
        Dim myVariantArray(,) As Object
        Dim r, c As Integer
        Const unitsRowInsertCountryOffset As Integer = -4
        Const unitsRowInsertAgencyOffset As Integer = -3
        Const unitsRowInsertTypeOffset As Integer = -2
        Const unitsRowInsertOtherOffset As Integer = -1

        ' defines in rows/col the location of the units (minimum location)
        Dim unitsRowDefault As Integer = 1    'row number of the lower left corner of the benchmark constants box
        Dim unitsColDefault As Integer = 20    'column number of the lower left corner of the benchmark constants box

        Try

            GetXLScriterior_objArray = False

            ' find Units box
            fleeFlag = findParamBound(tEXL, fullPath, sheetName, 2, "Units", _
                displayString, unitsRowDefault, unitsColDefault, _
                 rowTop, colLeft, rowBottom, colRight, _
                 criteriaKey, errColMsg, False)

            If Not fleeFlag Then
                Exit Function
            End If

            'define units bounds to resize the overall parameters box for unknown row/col max and constants bounds later
            ' the left most colun in DB is the chemical name

            'repeat here - move to unit bounds call
            CD.criteriaKeyCount = colRight - colLeft + 1

            CD.unitsRow = rowTop
            CD.unitsColLeft = colLeft
            CD.unitsColRight = colRight

            ' The header rows sit directly above the units row. With units in row 10, country is
            ' row 6, agency row 7, type row 8 and other row 9. The units row must therefore be at
            ' least 5, or the reads below fall outside the sheet rows.
            CD.countryRow = CD.unitsRow + unitsRowInsertCountryOffset
            CD.agencyRow = CD.unitsRow + unitsRowInsertAgencyOffset
            CD.typeRow = CD.unitsRow + unitsRowInsertTypeOffset
            CD.otherRow = CD.unitsRow + unitsRowInsertOtherOffset

            'done with tasks for the UnitsBound - REDO the tempDimCol and tempDimRow values
            'bounds are found once for the footnotes box for the first sheet and for all
            tempDimRow = rowBottom
            ' This width is replaced by the data box's right column at 563, so the sheet array
            ' spans the data columns.
            tempDimCol = colRight

            '***** FIND DATA BOUNDS ****
            '  set return criteria bound values of the Data symbol is not found !!!!!

            fleeFlag = findParamBound(tEXL, fullPath, sheetName, 2, "Data", _
                     displayString, unitsRowDefault, unitsColDefault, _
                      rowTop, colLeft, rowBottom, colRight, _
                      criteriaKey, errColMsg, False)
            If fleeFlag = False Then
                Exit Function
            End If

            CD.dataRowTop = rowTop
            CD.dataRowBottom = rowBottom
            CD.dataColLeft = CD.unitsColLeft
            CD.dataColRight = CD.unitsColRight

            'done with tasks for the UnitsBound - REDO the unknownRowMax and unknownColMax values
            'bounds are found once for the vars box for the first sheet and for all
            tempDimRow = rowBottom
            tempDimCol = colRight

            'by convention - all chemical names reside in the sheet's first column
            CD.chemNameCount = CD.dataRowBottom - CD.dataRowTop + 1

            '******** FIND FOOTNOTES BOUNDS ***********************************
            'This may not be needed with the new format

            fleeFlag = findParamBound(tEXL, fullPath, sheetName, 2, "Footnotes", _
                      displayString, unitsRowDefault, unitsColDefault, _
                      rowTop, colLeft, rowBottom, colRight, _
                      criteriaKey, errColMsg, False)
            If fleeFlag = False Then Exit Function

            If rowBottom <> -1 Then
                If rowBottom > tempDimRow Then tempDimRow = rowBottom
            End If

            '********* FIND VARIABLES BOUNDS - ****************************************
            '  You do not know the # variable columns you are going to find 
            ' The column index and names are fairly consistent
            ' A card that column thru until the last column

            '*************************************************************************
            ' make an excel array of all sheet values 
            ReDim myVariantArray(tempDimRow, tempDimCol)

            'new method converting the entire sheet to an array
            myVariantArray = tEXL.EXLsheet.Range(tEXL.EXLsheet.Cells(1, 1), tEXL.EXLsheet.Cells(tempDimRow, tempDimCol)).Value

            'convert to string array - DIM the array in the calling routine then REDEFINE it here
            ReDim myArray(tempDimRow, tempDimCol)

            For r = 1 To tempDimRow
                For c = 1 To tempDimCol
                    myArray(r, c) = CStr(myVariantArray(r, c))
                Next c
            Next r

            'Could go here for the wily variable column search
            '**********************************************************************************
            ' for the first sheet and all following sheet for this criterion file
            '    find the bounds of the variable array 

            fleeFlag = findParamBound(tEXL, fullPath, sheetName, 2, "Variables", _
                    displayString, unitsRowDefault, unitsColDefault, _
                    unknownColMax, colLeft, rowBottom, colRight, _
                    criteriaKey, errColMsg, False)

            ' myArray is ByRef and already filled at this point, so the caller sees the sheet
            ' values even when this returns False.
            If fleeFlag = False Then Exit Function

            ' the var row number in the string or array object
            CD.criteriaKey = New String(CD.criteriaKeyCount - 1) {}
            CD.country = New String(CD.criteriaKeyCount - 1) {}
            CD.agency = New String(CD.criteriaKeyCount - 1) {}
            CD.type = New String(CD.criteriaKeyCount - 1) {}
            CD.other = New String(CD.criteriaKeyCount - 1) {}
            CD.units = New String(CD.criteriaKeyCount - 1) {}
            rowCount = 0
            For colCount = CD.unitsColLeft To CD.unitsColRight
                ' Keys are sequence numbers made with Str, so they carry a leading space, for
                ' example " 0", " 1".
                CD.criteriaKey(rowCount) = Str(rowCount)     'key vars are labeled for now in sequence from the leftmost column
                CD.country(rowCount) = myArray(CD.unitsRow + unitsRowInsertCountryOffset, colCount)
                CD.agency(rowCount) = myArray(CD.unitsRow + unitsRowInsertAgencyOffset, colCount)
                CD.type(rowCount) = myArray(CD.unitsRow + unitsRowInsertTypeOffset, colCount)
                CD.other(rowCount) = myArray(CD.unitsRow + unitsRowInsertOtherOffset, colCount)
                CD.units(rowCount) = myArray(CD.unitsRow, colCount)
                rowCount += 1
            Next

            CD.chemName = New String(CD.chemNameCount - 1) {}      'when look up is done, this sheet's chem names will be implanted 
            CD.CAS = New String(CD.chemNameCount - 1) {}        'when look up is done, this sheet's chem CASS will be implanted 
            rowCount = 0
            For r = CD.dataRowTop To CD.dataRowBottom
                ' Chemical names are read from column 2 and CAS numbers from column 3, so the
                ' sheet array must be at least 3 columns wide.
                CD.chemName(rowCount) = myArray(r, 2)   'chemical name
                CD.CAS(rowCount) = myArray(r, 3)  'chemical CASS          'Chem Name not acted on for sheet(ii>0)
                rowCount += 1
            Next

            GetXLScriterior_objArray = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "GetXLScriterior_objArray", ex.Message)
        End Try

    End Function


End Module
