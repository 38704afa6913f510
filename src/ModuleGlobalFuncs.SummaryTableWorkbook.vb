Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Builds the summary table workbook of the items shown in the list (chemicals, receptors or
    ''' soils) with their parameters, units, values and references, saves it as
    ''' RISC5userDirPath\FOR_temp\&lt;summary name&gt;.XLS and shows it in Excel.
    ''' parentProcess picks the data: Step1_Main the project chemical data (Step 1 has no editor
    ''' buffers, so CurrentChemBufferData is Nothing), Step1_Edit, Step3 and Step4 the editor's
    ''' chemical and degradation buffers (chemical, 0 = value 1 = reference, packet), with the
    ''' chemical-specific rows the editor shows for Step 3 or 4; DatabaseChemEco CurrentTBdata as
    ''' (row of DB_XLS_ChemEco, packet, value/reference); DatabaseDet, DatabaseMC and DatabaseSoil
    ''' CurrentTBdata as (receptor or soil, parameter row, slot).
    ''' Layout: title on row 1; the item columns first (the list's columns), then one column per
    ''' parameter and slot: parameter names on row 3, units on row 4, slot names (Value,
    ''' Reference, ...) on row 5, and one row per item from row 6.
    ''' </summary>
    Public Sub CreateEXCELfileStep1_3c_4c_DB(ByVal LVselections As ListView,
                                             ByVal parentProcess As String,
                                             ByRef CurrentChemBufferData(,,) As String,
                                             ByRef CurrentDegrBufferData(,,) As String,
                                             ByRef DB_XLS_ChemEco As DBchemEcoData,
                                             ByRef DB_XLS_Soil As DBchemEcoData,
                                             ByRef DB_XLS_DetMC As DBchemEcoData,
                                             ByRef CurrentTBdata(,,) As String,
                                             ByVal editor As CombinedEditor,
                                             ByVal sheetName As String)
        Dim sEXL As structEXL
        Dim summaryName, summaryFilePath, valueStr As String
        Dim itemHeaders() As String
        Dim slotNames() As String = {"Value", "Reference"}
        Dim paramIndex As New ArrayList, paramNames As New ArrayList, paramUnits As New ArrayList
        Dim itemCells As New ArrayList              ' the item columns of each table row (String())
        Dim itemIndex As New ArrayList              ' each row's index into its data
        Dim DB As DBchemEcoData
        Dim isChemPRJ As Boolean = (parentProcess = "Step1_Main" Or parentProcess = "Step1_Edit" Or parentProcess = "Step3" Or parentProcess = "Step4")
        Dim chemBound, i, k, s, col As Integer

        Try
            If isChemPRJ Or parentProcess = "DatabaseChemEco" Then
                ' the rows of the list, in the order shown, with its columns (name, CAS number)
                ReDim itemHeaders(LVselections.Columns.Count - 1)
                For i = 0 To LVselections.Columns.Count - 1
                    itemHeaders(i) = LVselections.Columns(i).Text
                Next
                For Each item As ListViewItem In LVselections.Items
                    Dim cells(LVselections.Columns.Count - 1) As String
                    For i = 0 To Math.Min(item.SubItems.Count, cells.Length) - 1
                        cells(i) = item.SubItems(i).Text
                    Next
                    itemCells.Add(cells)
                    If isChemPRJ Then
                        itemIndex.Add(Array.IndexOf(PDNS.CHEM.Chem_names, item.Text))
                    Else
                        ' the list is sorted by name, CurrentTBdata follows the sheet rows
                        itemIndex.Add(Array.FindIndex(DB_XLS_ChemEco.Sheet_rowNames, Function(n) n.ToUpper = item.Text.ToUpper))
                    End If
                Next
            End If

            If isChemPRJ Then
                summaryName = "Chemical summary"
                chemBound = PDNS.CHEM.Chem_variableNames.GetUpperBound(0)
                If parentProcess = "Step3" Or parentProcess = "Step4" Then
                    ' the chemical-specific rows the editor shows for the step
                    For k = 0 To Chemical_Specific_last_row - Chemical_Specific_first_row
                        If (parentProcess = "Step3" AndAlso PDNS.CS.Parameters_inUseStep3(k)) Or (parentProcess = "Step4" AndAlso PDNS.CS.Parameters_inUseStep4(k)) Then
                            paramIndex.Add(k) : paramNames.Add(PDNS.CS.Descriptions(k)) : paramUnits.Add(PDNS.CS.Units(k))
                        End If
                    Next
                Else
                    For k = 0 To PDNS.CHEM.Chem_data_packets_count - 1
                        paramIndex.Add(k) : paramNames.Add(PDNS.CHEM.Chem_parameterNames(k)) : paramUnits.Add(PDNS.CHEM.Chem_units(k))
                    Next
                End If
            ElseIf parentProcess = "DatabaseChemEco" Then
                summaryName = sheetName & " summary"
                For k = 0 To CurrentTBdata.GetUpperBound(1)
                    paramIndex.Add(k) : paramNames.Add(DB_XLS_ChemEco.Sheet_rowParameterNames(k)) : paramUnits.Add(DB_XLS_ChemEco.Sheet_units(k))
                Next
            Else
                ' DatabaseDet, DatabaseMC, DatabaseSoil: every receptor or soil of the sheet
                If parentProcess = "DatabaseSoil" Then
                    DB = DB_XLS_Soil
                    summaryName = "Soil DB summary"
                    itemHeaders = New String() {"Soil type"}
                    slotNames = New String() {"Default", "Minimum", "Maximum", "Source"}
                Else
                    DB = DB_XLS_DetMC
                    itemHeaders = New String() {"Receptor"}
                    If parentProcess = "DatabaseMC" Then
                        summaryName = "Receptor DB MC summary"
                        slotNames = New String() {"Distribution", "Mean", "Standard deviation", "Minimum", "Maximum", "Reference"}
                    Else
                        summaryName = "Receptor DB summary"
                    End If
                End If
                For i = 0 To CurrentTBdata.GetUpperBound(0)
                    itemCells.Add(New String() {DB.Sheet_variableNames(i)})
                    itemIndex.Add(i)
                Next
                For k = 0 To CurrentTBdata.GetUpperBound(1)
                    paramIndex.Add(k) : paramNames.Add(DB.Sheet_rowNames(k)) : paramUnits.Add(DB.Sheet_units(k))
                Next
            End If

            If Not bindEXL(sEXL) Then Exit Sub
            sEXL.EXLwkbs = sEXL.EXLapp.Workbooks
            sEXL.EXLwkb = sEXL.EXLwkbs.Add
            sEXL.EXLsheet = sEXL.EXLwkb.Worksheets(1)
            ' sheet names are at most 31 characters
            sEXL.EXLsheet.Name = Mid(summaryName, 1, 31)

            With sEXL.EXLsheet
                .Cells(1, 1).Value = summaryName & ":  " & PD.ProjectDesc
                For i = 0 To itemHeaders.Length - 1
                    .Cells(5, i + 1).Value = itemHeaders(i)
                Next
                col = itemHeaders.Length + 1
                For k = 0 To paramIndex.Count - 1
                    .Cells(3, col).Value = paramNames(k)
                    .Cells(4, col).Value = paramUnits(k)
                    For s = 0 To slotNames.Length - 1
                        .Cells(5, col + s).Value = slotNames(s)
                    Next
                    col = col + slotNames.Length
                Next

                For i = 0 To itemCells.Count - 1
                    For col = 0 To itemCells(i).Length - 1
                        .Cells(6 + i, col + 1).Value = itemCells(i)(col)
                    Next
                    col = itemHeaders.Length + 1
                    For k = 0 To paramIndex.Count - 1
                        For s = 0 To slotNames.Length - 1
                            If Not isChemPRJ Then
                                valueStr = CurrentTBdata(itemIndex(i), paramIndex(k), s)
                            ElseIf paramIndex(k) > chemBound Then
                                ' degradation rows follow the chemical parameters, as in the editor
                                valueStr = CurrentDegrBufferData(itemIndex(i), s, paramIndex(k) - chemBound - 1)
                            ElseIf CurrentChemBufferData Is Nothing Then
                                valueStr = CStr(PDNS.CHEM.Chem_dataPacketsStr(itemIndex(i), paramIndex(k))(s))
                            Else
                                valueStr = CurrentChemBufferData(itemIndex(i), s, paramIndex(k))
                            End If
                            .Cells(6 + i, col + s).Value = valueStr
                        Next
                        col = col + slotNames.Length
                    Next
                Next
            End With

            summaryFilePath = RISC5userDirPath & "\FOR_temp\" & summaryName & ".XLS"
            sEXL.EXLapp.DisplayAlerts = False
            sEXL.EXLsheet.SaveAs(summaryFilePath)
            sEXL.EXLapp.DisplayAlerts = True
            ' Excel is left open with the table shown.
            sEXL.EXLapp.Visible = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "CreateEXCELfileStep1_3c_4c_DB", ex.Message)
        End Try
    End Sub

End Module
