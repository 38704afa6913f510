' Resizes the string buffers that mirror sheet data so that a duplicated element can be added, and
' builds index maps from selected chemicals or elements to their positions in the underlying data.
' It also builds the Excel-format chemical panels from project data. The buffer routines rely on
' the caller to have grown the row count or packet bound before the call, and they rebuild the
' ByRef arrays in place. The two top-level create functions call the per-dataset builders in a
' fixed order and stop at the first one that returns False. Most functions here preset False, set
' True only at the end, and pass caught exceptions to GlobalCatchMessage.
Imports Microsoft
Imports System
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Module ModuleGlobalFuncs
#Region "General Use Functions"
    ''' <summary>
    ''' Buffer layout is (row, packet, valRef). With the flag set, the whole buffer is rebuilt from
    ''' DB_XLS.Sheet_dataPacketsStr. Without it, one row is inserted: old row indexSourceOriginalRow
    ''' is copied to indexCreatedElementRow and later rows shift down one. For example, with
    ''' Sheet_dataRowsCount now 4, old rows A,B,C, source 1 and created 2, the result is A,B,B,C.
    ''' indexSourceOriginalRow is an index into the old layout, not the new one.
    ''' </summary>
    Public Function ReDim_CurrentTBdataForChemAndEco(ByRef REDIM_CurrentTBdataFlagArg As Boolean, _
                                                     ByRef DB_XLS As DBchemEcoData, _
                                                     ByRef CurrentTBdata(,,) As String, _
                                                     ByVal data_packets_bound As Integer, _
                                                     ByVal valRef_bound As Integer, _
                                                     ByRef indexSourceOriginalRow As Integer, _
                                                     ByRef indexCreatedElementRow As Integer) As Boolean
        Dim row As Integer
        Dim col As Integer
        Dim zz As Integer
        Dim tmpArr(,,) As String
        ' Presetting False means every exit through the Catch block reports failure to the caller.
        ReDim_CurrentTBdataForChemAndEco = False
        Try
            If REDIM_CurrentTBdataFlagArg Then
                'Array does not retain itp prior contents
                ReDim CurrentTBdata(DB_XLS.Sheet_dataRowsCount - 1, data_packets_bound, valRef_bound)
                ' Each cell takes entries 0..valRef_bound of the packet's inner array, so an inner
                ' array shorter than valRef_bound+1 throws and the function returns False.
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound
                        For zz = 0 To valRef_bound
                            CurrentTBdata(row, col, zz) = DB_XLS.Sheet_dataPacketsStr(row, col)(zz)
                        Next zz
                    Next col
                Next row
            Else
                'Array must retain existing values before REDIM
                ReDim tmpArr(DB_XLS.Sheet_dataRowsCount - 2, data_packets_bound, valRef_bound)
                ' The copy stops at Sheet_dataRowsCount-2 because the existing buffer is expected
                ' to hold one row fewer than the count. The caller must have raised the count
                ' already; if the buffer is smaller still, this read throws.
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 2
                    For col = 0 To data_packets_bound
                        For zz = 0 To valRef_bound
                            tmpArr(row, col, zz) = CurrentTBdata(row, col, zz)
                        Next zz
                    Next col
                Next row
                'Recover the data and add on additional LAST row
                ReDim CurrentTBdata(DB_XLS.Sheet_dataRowsCount - 1, data_packets_bound, valRef_bound)
                ' Each new row falls into exactly one of three cases compared with
                ' indexCreatedElementRow: copied unchanged, filled with the duplicated row, or
                ' taken from one row earlier in the old buffer. The created index must lie in
                ' 0..Sheet_dataRowsCount-1, or the last old row is never copied back.
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    If row < indexCreatedElementRow Then 'Rows preceeding the inserted row are simply copued back in
                        For col = 0 To data_packets_bound
                            For zz = 0 To valRef_bound
                                CurrentTBdata(row, col, zz) = tmpArr(row, col, zz)
                            Next zz
                        Next col
                    ElseIf row = indexCreatedElementRow Then
                        For col = 0 To data_packets_bound
                            For zz = 0 To valRef_bound
                                ' The source is read from tmpArr, the old layout, so the source
                                ' index needs no adjustment even when it lies after the insertion
                                ' point.
                                CurrentTBdata(indexCreatedElementRow, col, zz) = tmpArr(indexSourceOriginalRow, col, zz)
                            Next zz
                        Next col
                    ElseIf row > indexCreatedElementRow Then
                        For col = 0 To data_packets_bound
                            For zz = 0 To valRef_bound
                                ' The row-1 offset undoes the one-row shift. In the A,B,B,C
                                ' example, new row 3 reads old row 2 (C).
                                CurrentTBdata(row, col, zz) = tmpArr(row - 1, col, zz)
                            Next zz
                        Next col
                    End If
                Next row
            End If
            ReDim_CurrentTBdataForChemAndEco = True
        Catch ex As Exception
            ' By this point CurrentTBdata may already have been re-dimensioned and partly filled,
            ' so the caller's buffer is not guaranteed to be unchanged after a False return.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReDim_CurrentTBdataForChemAndEco", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Grows the first dimension of a 2D sheet array by one and inserts a row at
    ''' indexCreatedElementRow+data_first_row. The offset converts a data-row index into a sheet
    ''' row, leaving the rows above the data in place. For example, data_first_row 3 and
    ''' indexCreatedElementRow 2 give sheet row 5: old rows 0-4 stay, row 5 is new, and old rows 5
    ''' onward move down one.
    ''' </summary>
    Public Function ReDim_XLS_SheetDBaddOneRow(ByRef XLS_DB(,) As String, _
                                               ByVal elementName As String, _
                                               ByRef indexCreatedElementRow As Integer, _
                                               ByVal data_first_row As Integer) As Boolean
        ' Inserts a new row into the DBb data copy and onto the end of the original DB data
        Dim col As Integer
        Dim row As Integer
        ReDim_XLS_SheetDBaddOneRow = False
        Try
            Dim origDBarr(,) As String = XLS_DB
            Dim dim1_upper As Integer = XLS_DB.GetUpperBound(0)
            Dim dim2_upper As Integer = XLS_DB.GetUpperBound(1)
            ' The temporary copy has exactly the old bounds, so every later read of tmpDBarr must
            ' stay within the old row range.
            Dim tmpDBarr(dim1_upper, dim2_upper) As String
            Dim rowToSet As Integer = indexCreatedElementRow + data_first_row
            For row = 0 To dim1_upper
                For col = 0 To dim2_upper
                    tmpDBarr(row, col) = XLS_DB(row, col)
                Next col
            Next row
            ' Only the row dimension grows; the column count stays the same.
            dim1_upper = dim1_upper + 1
            ReDim XLS_DB(dim1_upper, dim2_upper)
            ' If rowToSet equals the new upper bound, the row is appended at the end. If it is
            ' larger, the copy branch reads past the old bounds, throws, and the function returns
            ' False.
            For row = 0 To dim1_upper
                If row < rowToSet Then  ' Rows preceeding the inserted row are simply copied back in
                    For col = 0 To dim2_upper
                        XLS_DB(row, col) = tmpDBarr(row, col)
                    Next col
                ElseIf row = rowToSet Then
                    ' Only columns 2 onward get elementName; columns 0 and 1 of the new row stay
                    ' Nothing after the ReDim.
                    For col = 2 To dim2_upper
                        XLS_DB(row, col) = elementName
                    Next col
                ElseIf row > rowToSet Then
                    For col = 0 To dim2_upper
                        XLS_DB(row, col) = tmpDBarr(row - 1, col)
                    Next col
                End If
            Next row
            origDBarr = Nothing
            ReDim_XLS_SheetDBaddOneRow = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReDim_XLS_SheetDBaddOneRow", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' The buffer here is transposed to (packet, row, valRef), one packet per sheet column group.
    ''' With the flag set, it is rebuilt from Sheet_dataPacketsStr. Without it, data_packets_bound
    ''' must already be one higher than the existing buffer's top packet. The new top packet is
    ''' always appended as a copy of an existing one, never inserted in the middle.
    ''' </summary>
    Public Function ReDim_CurrentTBdataForDBandMC(ByRef REDIM_CurrentTBdataFlagArg As Boolean, _
                                                  ByRef DB_XLS As DBchemEcoData, _
                                                  ByRef CurrentTBdata(,,) As String, _
                                                  ByVal data_packets_bound As Integer, _
                                                  ByVal valRef_bound As Integer, _
                                                  ByRef indexSourceOriginalCol As Integer, _
                                                  ByRef indexCreatedElementCol As Integer) As Boolean
        Dim row As Integer
        Dim col As Integer
        Dim zz As Integer
        Dim ErowCurrentindex As Integer
        Dim tmpArr(,,) As String
        ReDim_CurrentTBdataForDBandMC = False
        Try
            If REDIM_CurrentTBdataFlagArg Then
                'Array does not retain itp prior contents
                ReDim CurrentTBdata(data_packets_bound, DB_XLS.Sheet_dataRowsCount - 1, valRef_bound)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound
                        For zz = 0 To valRef_bound
                            CurrentTBdata(col, row, zz) = DB_XLS.Sheet_dataPacketsStr(row, col)(zz)
                        Next zz
                    Next col
                Next row
            Else
                'Array must retain existing values before REDIM
                ReDim tmpArr(data_packets_bound - 1, DB_XLS.Sheet_dataRowsCount - 1, valRef_bound)
                ' The existing buffer is read up to packet data_packets_bound-1 only, matching its
                ' size before the caller raised the bound. Row count is unchanged in this path.
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound - 1
                        For zz = 0 To valRef_bound
                            tmpArr(col, row, zz) = CurrentTBdata(col, row, zz)
                        Next zz
                    Next col
                Next row
                'Recover the data and add on additional LAST row
                ReDim CurrentTBdata(data_packets_bound, DB_XLS.Sheet_dataRowsCount - 1, valRef_bound)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound - 1
                        For zz = 0 To valRef_bound
                            CurrentTBdata(col, row, zz) = tmpArr(col, row, zz)
                        Next zz
                    Next col
                Next row
                'Add on LAST row with original EPICorK infro since actual ErowCurrentindex not yet known
                col = data_packets_bound
                ' Converts a sheet column into a packet index, since each packet spans
                ' valRef_bound+1 columns. For example, first data column 2, valRef_bound 1 and
                ' source column 6 give (6-2)/2 = 2. CType rounds the Double result to nearest
                ' even, so column 7 gives 2.5 -> 2 and column 9 gives 3.5 -> 4.
                ErowCurrentindex = CType((indexSourceOriginalCol - DB_XLS.Sheet_data_first_col) / (valRef_bound + 1), Integer)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For zz = 0 To valRef_bound
                        ' The copy reads from tmpArr, so ErowCurrentindex must be within
                        ' 0..data_packets_bound-1, or the read throws and False is returned.
                        CurrentTBdata(col, row, zz) = tmpArr(ErowCurrentindex, row, zz)
                    Next zz
                Next row
            End If
            ReDim_CurrentTBdataForDBandMC = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReDim_CurrentTBdataForDBandMC", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as ReDim_CurrentTBdataForDBandMC on the same (packet, row, valRef)
    ''' layout. It rebuilds from Sheet_dataPacketsStr, or preserves the old packets and appends a
    ''' copy of the packet found from indexSourceOriginalCol.
    ''' </summary>
    Public Function ReDim_CurrentTBdataForSoil(ByRef REDIM_CurrentTBdataFlagArg As Boolean, _
                                               ByRef DB_XLS As DBchemEcoData, _
                                               ByRef CurrentTBdata(,,) As String, _
                                               ByVal data_packets_bound As Integer, _
                                               ByVal valRef_bound As Integer, _
                                               ByRef indexSourceOriginalCol As Integer, _
                                               ByRef indexCreatedElementCol As Integer) As Boolean
        Dim row As Integer
        Dim col As Integer
        Dim zz As Integer
        Dim ErowCurrentindex As Integer
        Dim tmpArr(,,) As String
        ReDim_CurrentTBdataForSoil = False
        Try
            If REDIM_CurrentTBdataFlagArg Then
                'Array does not retain itp prior contents
                ReDim CurrentTBdata(data_packets_bound, DB_XLS.Sheet_dataRowsCount - 1, valRef_bound)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound
                        For zz = 0 To valRef_bound
                            CurrentTBdata(col, row, zz) = DB_XLS.Sheet_dataPacketsStr(row, col)(zz)
                        Next zz
                    Next col
                Next row
            Else
                'Array must retain existing values before REDIM
                ReDim tmpArr(data_packets_bound - 1, DB_XLS.Sheet_dataRowsCount - 1, valRef_bound)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound - 1
                        For zz = 0 To valRef_bound
                            tmpArr(col, row, zz) = CurrentTBdata(col, row, zz)
                        Next zz
                    Next col
                Next row
                'Recover the data and add on additional LAST row
                ReDim CurrentTBdata(data_packets_bound, DB_XLS.Sheet_dataRowsCount - 1, valRef_bound)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For col = 0 To data_packets_bound - 1
                        For zz = 0 To valRef_bound
                            CurrentTBdata(col, row, zz) = tmpArr(col, row, zz)
                        Next zz
                    Next col
                Next row
                'Add on LAST row with original EPICorK infro since actual ErowCurrentindex not yet known
                col = data_packets_bound
                ' Same column-to-packet conversion as in the receptor version. Each packet covers
                ' valRef_bound+1 sheet columns starting at Sheet_data_first_col, and the Double
                ' quotient is rounded by CType.
                ErowCurrentindex = CType((indexSourceOriginalCol - DB_XLS.Sheet_data_first_col) / (valRef_bound + 1), Integer)
                For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                    For zz = 0 To valRef_bound
                        CurrentTBdata(col, row, zz) = tmpArr(ErowCurrentindex, row, zz)
                    Next zz
                Next row
            End If
            ReDim_CurrentTBdataForSoil = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReDim_CurrentTBdataForSoil", ex.Message)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Builds the selected-to-data map in the order of the Chem_inUse flags. For example, flags
    ''' F,T,F,T give the map [1,3]. The map is sized from Chem_selectedActiveCount. More set flags
    ''' than that count overrun the array and return False. Fewer leave trailing entries at 0.
    ''' </summary>
    Public Function updateSelectedChemicalsMapIntoChemicalData() As Boolean
        Dim row As Integer
        Dim index As Integer
        updateSelectedChemicalsMapIntoChemicalData = False
        Try
            PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData = New Integer(PDNS.CHEM.Chem_selectedActiveCount - 1) {}
            ' Starting at -1 lets the pre-increment place the first in-use chemical at slot 0.
            index = -1
            For row = 0 To PDNS.CHEM.Chem_totalCount - 1
                If (PDNS.CHEM.Chem_inUse(row)) Then
                    index = index + 1
                    PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(index) = row
                End If
            Next row
            updateSelectedChemicalsMapIntoChemicalData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "updateSelectedChemicalsMapIntoChemicalData", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Maps every sheet row to itself, so every row counts as selected. The map length always
    ''' equals Sheet_dataRowsCount.
    ''' </summary>
    Public Function updateSelectedChemicalsMapIntoChemicalDataXLS(ByRef DB_XLS As DBchemEcoData) As Boolean
        Dim row As Integer
        updateSelectedChemicalsMapIntoChemicalDataXLS = False
        Try
            DB_XLS.Sheet_selectedChemEco_mapIndexIntoChemEcoData = New Integer(DB_XLS.Sheet_dataRowsCount - 1) {}
            For row = 0 To DB_XLS.Sheet_dataRowsCount - 1
                DB_XLS.Sheet_selectedChemEco_mapIndexIntoChemEcoData(row) = row
            Next row
            updateSelectedChemicalsMapIntoChemicalDataXLS = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "updateSelectedChemicalsMapIntoChemicalDataXLS", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' This overload orders the map by the list view rows rather than by data order, and recounts
    ''' Chem_selectedActiveCount from scratch. Each item name is matched by linear search against
    ''' Chem_names, and the first equal name wins, so duplicate names always resolve to the lower
    ''' index.
    ''' </summary>
    Public Function updateSelectedChemicalsMapIntoChemicalData(ByRef lvSelectedChemicals As Windows.Forms.ListView) As Boolean
        Dim row As Integer
        Dim i As Integer
        Dim itmName As String
        Dim chemFound As Boolean
        updateSelectedChemicalsMapIntoChemicalData = False
        Try
            PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData = New Integer(lvSelectedChemicals.Items.Count - 1) {}
            ' The count is reset here and raised once per match. After a failed lookup, it holds
            ' the number of items matched before the missing one.
            PDNS.CHEM.Chem_selectedActiveCount = 0
            For row = 0 To lvSelectedChemicals.Items.Count - 1
                chemFound = False
                itmName = lvSelectedChemicals.Items(row).Text
                For i = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If itmName = PDNS.CHEM.Chem_names(i) Then
                        PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(row) = i
                        PDNS.CHEM.Chem_selectedActiveCount = PDNS.CHEM.Chem_selectedActiveCount + 1
                        chemFound = True
                        Exit For
                    End If
                Next i
                ' On a missing name, the function shows a message box and returns False. The map
                ' keeps the entries already filled, and later slots stay 0.
                If Not chemFound Then
                    MsgBox("Error trying to find match for chemical " & itmName & " in process updateSelectedChemicalsMapIntoChemicaData() in ModuleGlobalFuncs()")
                    Exit Function
                End If
            Next row
            updateSelectedChemicalsMapIntoChemicalData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "updateSelectedChemicalsMapIntoChemicalDataJ", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Works the same way against DB.Sheet_rowNames, limited to Sheet_dataRowsCount rows. It does
    ''' not change any active count. A list item with no matching row name shows a message and
    ''' returns False with the map partly filled.
    ''' </summary>
    Public Function updateSelectedChemicalsMapIntoDBdata(ByRef lvSelectedChemicals As Windows.Forms.ListView, ByRef DB As DBchemEcoData) As Boolean
        ' Sets up the mapping of selected elements, chemicals, or species , into the DBxls array
        Dim row As Integer
        Dim index As Integer
        Dim itmName As String
        Dim chemFound As Boolean
        updateSelectedChemicalsMapIntoDBdata = False
        Try
            DB.Sheet_selectedChemEco_mapIndexIntoChemEcoData = New Integer(lvSelectedChemicals.Items.Count - 1) {}
            For row = 0 To lvSelectedChemicals.Items.Count - 1
                chemFound = False
                itmName = lvSelectedChemicals.Items(row).Text
                For index = 0 To DB.Sheet_dataRowsCount - 1
                    If itmName = DB.Sheet_rowNames(index) Then
                        DB.Sheet_selectedChemEco_mapIndexIntoChemEcoData(row) = index
                        chemFound = True
                        Exit For
                    End If
                Next index
                If Not chemFound Then
                    MsgBox("Error trying to find match for element " & itmName & " in process updateSelectedChemicalsMapIntoDBdata() in ModuleGlobalFuncs()")
                    Exit Function
                End If
            Next row
            updateSelectedChemicalsMapIntoDBdata = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "updateSelectedChemicalsMapIntoDBdata", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Matches list view names against the passed CHEM's Chem_names, limited to Chem_dataRowsCount
    ''' entries. The map is written into the ByRef CHEM argument, not into PDNS.CHEM. On a missing
    ''' name, it behaves the same as the other lookup functions.
    ''' </summary>
    Public Function updateSelectedChemicalsMapIntoChemWinDiffData(ByRef lvSelectedChemicals As Windows.Forms.ListView, ByRef CHEM As CHEMdata) As Boolean
        Dim row As Integer
        Dim index As Integer
        Dim itmName As String
        Dim chemFound As Boolean
        updateSelectedChemicalsMapIntoChemWinDiffData = False
        Try
            CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData = New Integer(lvSelectedChemicals.Items.Count - 1) {}
            For row = 0 To lvSelectedChemicals.Items.Count - 1
                chemFound = False
                itmName = lvSelectedChemicals.Items(row).Text
                For index = 0 To CHEM.Chem_dataRowsCount - 1
                    If itmName = CHEM.Chem_names(index) Then
                        CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(row) = index
                        chemFound = True
                        Exit For
                    End If
                Next index
                If Not chemFound Then
                    MsgBox("Error trying to find match for element " & itmName & " in process updateSelectedChemicalsMapIntoDBdata() in ModuleGlobalFuncs()")
                    Exit Function
                End If
            Next row
            updateSelectedChemicalsMapIntoChemWinDiffData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "updateSelectedChemicalsMapIntoCheminDiffData", ex.Message)
            Exit Function
        End Try
    End Function
#End Region
#Region "Dictionary<> and EXCEL Sheet Population Functions"
    ''' <summary>
    ''' Runs the per-dataset builders in a fixed order: chemical, ecological only when
    ''' PD.Step2Choice is "Ecological", soil, then the two receptor sets at indices 0 and 1. The
    ''' first builder that returns False ends the run with False. There is no Try here, so
    ''' exceptions from the builders reach the caller.
    ''' </summary>
    Public Function createEXCELdataPacketStructurePairsFromPRJfile(ByRef exitNOW As Boolean) As Boolean
        createEXCELdataPacketStructurePairsFromPRJfile = False
        'create EXCEL/CHEM data packets from PRJ file
        If Not createEXCEL_CHEMdataPacketStructurePairsFromCHEMtbPRJfile() Then
            Exit Function
        End If
        'create EXCEL/ECO data packets from PRJ file
        If PD.Step2Choice = "Ecological" Then
            ' exitNOW is passed on only to the ecological builder; this function never reads or
            ' sets it itself.
            If Not createEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile(exitNOW) Then Exit Function
        End If
        'create EXCEL/SOIL data packets from PRJ file
        If Not createEXCEL_SOILdataPacketStructurePairsFromPRJfile() Then
            Exit Function
        End If
        If Not createEXCEL_ReceptorDBdataPacketStructurePairsFromRDBMCtbPRJfile(0, "Receptor DB", PDNS.XLS_ReceptorDB) Then
            Exit Function
        End If
        If Not createEXCEL_ReceptorDBdataPacketStructurePairsFromRDBMCtbPRJfile(1, "Receptor DB MC", PDNS.XLS_ReceptorDBMC) Then
            Exit Function
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds the Excel-format structures from project data in the same dataset order as the
    ''' function above. Each builder is passed False, so the chemical builder reads
    ''' Chem_dataPacketsStrOrg rather than Chem_dataPacketsStr.
    ''' </summary>
    Public Function createEXCELtbStructuresFrom_dataPacketsStrOrg() As Boolean
        Try
            createEXCELtbStructuresFrom_dataPacketsStrOrg = False
            'Locally create, not store, excel structures from PRJ structures
            If Not create_CHEMtbPRJandEXCEL_fromCHEMstructure(PDNS.CHEM, PDNS.CHEMtbEXCEL, False) Then
                Exit Function
            End If
            If Not create_ECOtbPRJandEXCEL_fromECOstructure(PDNS.ECO_REC, PDNS.ECOtbEXCEL, False, False) Then
                Exit Function
            End If
            If Not create_SOILtbPRJandEXCEL_fromSoilStructure(PD.SOILDB, PD.SOILtbPRJ, False, False) Then
                Exit Function
            End If
            ' The receptor builder runs twice, once for each PD.RDBMC entry, filling the matching
            ' PDNS.RecDBMCtbEXCEL slot.
            If Not create_ReceptorDBandMCtbPRJandEXCEL_fromRDBMCstructure(PD.RDBMC(0), PDNS.RecDBMCtbEXCEL(0), False) Then
                Exit Function
            End If
            If Not create_ReceptorDBandMCtbPRJandEXCEL_fromRDBMCstructure(PD.RDBMC(1), PDNS.RecDBMCtbEXCEL(1), False) Then
                Exit Function
            End If
            Return True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "createEXCELtbStructuresFrom_dataPacketsStrOrg", ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Fills refCHEMtb with one panel per in-use chemical. Each panel has one row per data packet
    ''' and two columns: the value, and either the reference or "NOREF". For example, Chem_inUse
    ''' T,F,T gives panels 0 and 1 from chemicals 0 and 2, and PDNS.indextbIntoChem [0,2]. The
    ''' function returns True even when no chemical is active; activated then stays False and the
    ''' arrays keep their previous contents.
    ''' </summary>
    Public Function create_CHEMtbPRJandEXCEL_fromCHEMstructure(ByRef CHEM As CHEMdata, ByRef refCHEMtb As LBchemData, ByVal use_dataPacketsStrFlag As Boolean) As Boolean
        Dim index As Integer
        Dim i As Integer
        Dim z As Integer
        create_CHEMtbPRJandEXCEL_fromCHEMstructure = False
        Try
            'Save CHEM database copy into PDNS .CHEMtbEXCL structure
            'Chemicals selected copy of chemtb but with Excel dictionary format for each record.
            'This structure will be used to perform calculations and store results into the salted Excel document via the Dictionary.
            refCHEMtb.activated = False
            ' Array sizes come from Chem_selectedActiveCount, while the loop below counts
            ' Chem_inUse flags. More set flags than the count overrun the arrays and return False.
            If CHEM.Chem_selectedActiveCount > 0 Then
                refCHEMtb.numChemsActive = CHEM.Chem_selectedActiveCount
                refCHEMtb.numLBrows = CHEM.Chem_data_packets_count
                refCHEMtb.numLBcols = 2 'GCdictionary Item proerty is serialized string of value & ReferenceSheet
                ReDim refCHEMtb.chemNamesActive(refCHEMtb.numChemsActive - 1)
                ReDim refCHEMtb.CASnumbersActive(refCHEMtb.numChemsActive - 1)
                ReDim refCHEMtb.Chem_inUse_UseDefaultsActive(refCHEMtb.numChemsActive - 1) ' MOD 10/29/2012
                ' indextbIntoChem is a single PDNS array. It is overwritten on each call whichever
                ' CHEM is passed, so it only matches the last chemical set processed.
                ReDim PDNS.indextbIntoChem(refCHEMtb.numChemsActive - 1)
                ReDim refCHEMtb.paramDesc(refCHEMtb.numLBrows - 1)
                ReDim refCHEMtb.LBpanels(refCHEMtb.numChemsActive - 1)
                For z = 0 To refCHEMtb.numLBrows - 1
                    refCHEMtb.paramDesc(z) = CHEM.Chem_parameterNames(z)
                Next z
                index = -1
                ' The loop runs over Chem_names' upper bound, so Chem_inUse and the other
                ' per-chemical arrays must be at least as long as Chem_names.
                For i = 0 To CHEM.Chem_names.GetUpperBound(0)
                    If CHEM.Chem_inUse(i) Then
                        index = index + 1
                        refCHEMtb.chemNamesActive(index) = CHEM.Chem_names(i)
                        refCHEMtb.CASnumbersActive(index) = CHEM.Chem_CASnumbers(i)
                        refCHEMtb.Chem_inUse_UseDefaultsActive(index) = CHEM.Chem_inUse_UseDefaults(i)
                        PDNS.indextbIntoChem(index) = i   ' SaveMediaOrProject() and .chem may not all be contiguous '' 11/9/2012
                        ReDim refCHEMtb.LBpanels(index).data(refCHEMtb.numLBrows - 1, refCHEMtb.numLBcols - 1)
                        If use_dataPacketsStrFlag Then
                            For z = 0 To refCHEMtb.numLBrows - 1
                                refCHEMtb.LBpanels(index).data(z, 0) = CHEM.Chem_dataPacketsStr(i, z)(0)
                                ' highestIndex is checked per packet row, not per chemical. A
                                ' packet whose flag is 0 or less gets "NOREF" for every chemical,
                                ' and its inner array is never read at index 1.
                                If CHEM.Chem_dataPacketsFlags(z).highestIndex > 0 Then
                                    refCHEMtb.LBpanels(index).data(z, 1) = CHEM.Chem_dataPacketsStr(i, z)(1)
                                Else
                                    refCHEMtb.LBpanels(index).data(z, 1) = "NOREF"
                                End If
                            Next z
                        ElseIf (Not use_dataPacketsStrFlag) Then
                            For z = 0 To refCHEMtb.numLBrows - 1
                                refCHEMtb.LBpanels(index).data(z, 0) = CHEM.Chem_dataPacketsStrOrg(i, z)(0)
                                If CHEM.Chem_dataPacketsFlags(z).highestIndex > 0 Then
                                    refCHEMtb.LBpanels(index).data(z, 1) = CHEM.Chem_dataPacketsStrOrg(i, z)(1)
                                Else
                                    refCHEMtb.LBpanels(index).data(z, 1) = "NOREF"
                                End If
                            Next z
                        End If
                    End If
                Next i
                refCHEMtb.activated = True 'used in OK button in btnRawDataInput to create a file.prj
            End If
            Return True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "create_CHEMtbPRJandEXCEL_fromCHEMstructur", ex.Message)
            Exit Function
        End Try
    End Function
#End Region
End Module
