' Reads fate-and-transport definitions and chemical-specific eco data from worksheet arrays
' already held in memory, and builds the shared PD and PDNS project structures from them.
' buildECO_CS runs a fixed chain: it reads the sheet, organizes the data, then builds the 'Other
' Toxicity' packets. getFandTDefnsData scans the F&T definitions sheet for variable names and
' per-group index ranges. getFandTDefnsSingleGroupData uses those ranges to size a group's arrays,
' then fills them through GetTheFTDefnsSoilData, which loads the soil database once through
' GetTheSoilDBdata. updateGroupFTDefns loads a group on demand and marks which of its variables
' are currently used. Every function returns a Boolean and reports problems with a message box or
' GlobalCatchMessage instead of throwing.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic

Partial Module ModuleGlobalFuncs

    ' ---------------------------------------------------------------
    ' CreateOtherToxicityData
    ' ---------------------------------------------------------------
    Function CreateOtherToxicityData(ByVal readingFromFileFlag As Boolean) As Boolean
        Dim cc As Integer
        Dim param_found As Boolean
        Dim i, j, k As Integer
        ' Starts at -1 so that the first qualifying row raises it to 0, making pkts the zero-based
        ' packet column for each matched row.
        Dim pkts As Integer = -1

        CreateOtherToxicityData = False

        Try
            ' Plain ReDim discards any earlier packets and leaves one empty column, so the arrays
            ' exist even when no row qualifies.
            ReDim PDNS.CHEM.Chem_otherToxicity(PDNS.CHEM.Chem_totalCount - 1, 0)
            ReDim PDNS.CHEM.Chem_otherToxicityOrg(PDNS.CHEM.Chem_totalCount - 1, 0)
            ' Index 0 of ECO_CS is never examined; rows are taken from 1 up to Count - 1.
            For j = 1 To PDNS.ECO_CS.Count - 1
                ' A row qualifies only if it belongs to the 'Chemical DB' sheet and is flagged
                ' either for the food web (when Step2Choice is not "Human") or for plant uptake
                ' (when that model is used); And/Or here evaluate every operand, with no
                ' short-circuiting.
                If PDNS.ECO_CS.XLSsheetName(j).ToUpper = "CHEMICAL DB" AndAlso _
                    ((Not (PD.Step2Choice = "Human") And _
                    Trim(PDNS.ECO_CS.Used_In_Food_Web(j)).ToUpper = "YES") Or _
                    (PD.PlantUptakeModelUsed And Trim(PDNS.ECO_CS.Used_In_Plant_Uptake(j)).ToUpper = "YES")) Then
                    param_found = False
                    ' When a match is found, cc is left at the matching parameter index and is
                    ' reused below to pick the data packet column from Chem_dataPacketsStr.
                    For cc = 0 To PDNS.CHEM.Chem_parameterNames.GetUpperBound(0) - 1
                        If PDNS.CHEM.Chem_parameterNames(cc).ToUpper = PDNS.ECO_CS.Descriptions(j).ToUpper Then
                            param_found = True
                            Exit For
                        End If
                    Next
                    ' One unmatched description aborts the whole build and leaves the function
                    ' returning False, with packets already added for earlier rows still in place.
                    If Not param_found Then
                        MsgBox("Unable to find chemical parameter " & PDNS.ECO_CS.Descriptions(j) & " in sheet 'Chemical DB'")
                        Exit Function
                    End If
                    pkts += 1
                    ' ReDim Preserve can only grow the last dimension, which is why the packet
                    ' index is the second subscript; each qualifying row adds one column for every
                    ' chemical.
                    ReDim Preserve PDNS.CHEM.Chem_otherToxicity(PDNS.CHEM.Chem_totalCount - 1, pkts)
                    ReDim Preserve PDNS.CHEM.Chem_otherToxicityOrg(PDNS.CHEM.Chem_totalCount - 1, pkts)
                    ' When loading a saved project whose panels already exist, the two values come
                    ' from the panel data; in every other case they come from the chemical
                    ' database packets.
                    If readingFromFileFlag And Not PD.needToCreateLBotherToxicityPanels Then
                        ' k counts only in-use chemicals, so panel row k lines up with the k-th
                        ' chemical in use; for example, if chemicals 0 and 2 are in use, they read
                        ' panel rows 0 and 1.
                        k = -1
                        For i = 0 To PDNS.CHEM.Chem_totalCount - 1
                            If PDNS.CHEM.Chem_inUse(i) Then
                                k += 1
                                PDNS.CHEM.Chem_otherToxicity(i, pkts) = New ArrayList
                                ' Each list always holds five items in this order: CAS number,
                                ' parameter description, units, and the two packet values.
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Capacity = 5
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.CHEM.Chem_CASnumbers(i))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.ECO_CS.Descriptions(j))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.ECO_CS.Units(j))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PD.ECOtbPRJ.LBothersToxicityPanels(k, pkts).data(1, 0))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PD.ECOtbPRJ.LBothersToxicityPanels(k, pkts).data(1, 1))
                            End If
                        Next i
                    ElseIf Not readingFromFileFlag Or PD.needToCreateLBotherToxicityPanels Then
                        For i = 0 To PDNS.CHEM.Chem_totalCount - 1
                            If PDNS.CHEM.Chem_inUse(i) Then
                                PDNS.CHEM.Chem_otherToxicity(i, pkts) = New ArrayList
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Capacity = 5
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.CHEM.Chem_CASnumbers(i))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.ECO_CS.Descriptions(j))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.ECO_CS.Units(j))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.CHEM.Chem_dataPacketsStr(i, cc)(0))
                                PDNS.CHEM.Chem_otherToxicity(i, pkts).Add(PDNS.CHEM.Chem_dataPacketsStr(i, cc)(1))
                            End If
                        Next i
                    End If
                    ' The Org copy is always filled from the database packets, whatever the source
                    ' of Chem_otherToxicity, so the database values stay available next to values
                    ' that may come from the panels.
                    For i = 0 To PDNS.CHEM.Chem_totalCount - 1
                        If PDNS.CHEM.Chem_inUse(i) Then
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts) = New ArrayList
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts).Capacity = 5
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts).Add(PDNS.CHEM.Chem_CASnumbers(i))
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts).Add(PDNS.ECO_CS.Descriptions(j))
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts).Add(PDNS.ECO_CS.Units(j))
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts).Add(PDNS.CHEM.Chem_dataPacketsStr(i, cc)(0))
                            PDNS.CHEM.Chem_otherToxicityOrg(i, pkts).Add(PDNS.CHEM.Chem_dataPacketsStr(i, cc)(1))
                        End If
                    Next i
                End If
            Next j
            ' Reached only if every qualifying row matched a chemical parameter; an exception goes
            ' to GlobalCatchMessage and leaves the result False.
            CreateOtherToxicityData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "CreateOtherToxicityData", ex.Message)
        End Try
    End Function

    ' ---------------------------------------------------------------
    ' buildECO_CS
    ' ---------------------------------------------------------------
    Public Function buildECO_CS(ByVal readingFromFileFlag As Boolean) As Boolean

        buildECO_CS = False
        Try

            ' While the flag is clear, the function returns success without rereading, so repeated
            ' calls do nothing until something sets the flag again.
            If Not PDNS.ECO_CS.needToRead_ChemicalSpecific Then
                Return True
            End If
            Dim fullPath As String = project_fullPath_Eco_Receptor_Calculations
            Dim sheetName As String = "Chemical specific eco"
            ' The steps must run in this order: the sheet is read into
            ' PDNS.XLS_ChemicalSpecificEco first, and CreateOtherToxicityData, which reads
            ' PDNS.ECO_CS and PDNS.CHEM, runs last.
            If Not (ReadFromDB_ChemicalSpecificEco_DataBounds(PDNS.XLS_ChemicalSpecificEco, fullPath, sheetName)) Then
                MsgBox("Fatal error processing sheet '" & sheetName & "':  Unable to continue")
                Exit Function
            End If

            ' Now organize the Chemical Specific Eco  data into data structures for use later
            If Not (getChemicalSpecificEcoData()) Then
                Exit Function
            End If

            If Not (buildChemicalSpecificEcoData()) Then
                Exit Function
            End If

            ' A failure here only produces a message; the function still clears the flag and
            ' returns True.
            If Not (CreateOtherToxicityData(readingFromFileFlag)) Then
                MsgBox("Error creating 'Other Toxicity' data structure")
            End If

            ' Clearing the flag makes later calls skip the reread described above.
            PDNS.ECO_CS.needToRead_ChemicalSpecific = False
            PDNS.ECO_CS.needToRead_ChemicalSpecific = False


            buildECO_CS = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "buildECO_CS", ex.Message)
        End Try
    End Function
    ' --------------------------------------------------------------------------------------------
    ' getFandTDefnsData()  Read from XLS_FandTdefns and place in PD.*
    '
    ' --------------------------------------------------------------------------------------------
    Function getFandTDefnsData() As Boolean
        Dim rowCellValue As String
        Dim i As Integer
        Dim groupIndex As Integer = -1
        Try
            getFandTDefnsData = False
            ' The arrays are first sized to the sheet's last row as an upper bound and trimmed to
            ' the real count after the scan.
            Dim lastRow As Integer = FT_Defns_last_row
            ReDim PD.ValidVariableNames(lastRow)
            ReDim PD.FandTdescriptions(lastRow)
            ReDim PD.FandTunits(lastRow)
            ' One first-index and one last-index slot per Step 3a group; these ranges feed
            ' getFandTDefnsSingleGroupData.
            ReDim PD.FandTgroupFirstRowIndex(PD.GroupsStep3aTotalNumber - 1)
            ReDim PD.FandTgroupLastRowIndex(PD.GroupsStep3aTotalNumber - 1)
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            PD.ValidVariableNamesCount = 0 ' Counter for the total number of static, variable names for all groups
            Dim jj As Integer = 0 ' Very top part of sheet is the main menu
            ' jj is incremented before use, so rows 1 through lastRow are read and row 0 never is.
            While jj + 1 <= lastRow
                jj += 1
                rowCellValue = Trim(PDNS.XLS_FandTdefns(jj, FT_Defns_variable_name_col))
                ' The header row switches group counting on; blank rows before it are ignored
                ' because groupIndex is still -1.
                If rowCellValue.ToUpper = "VARIABLENAME" Then ' If found the start of the F&T defns
                    groupIndex = 0
                ElseIf rowCellValue = "" Then
                    If groupIndex >= 0 Then
                        groupIndex += 1
                        PD.FandTgroupFirstRowIndex(groupIndex - 1) = PD.ValidVariableNamesCount
                    End If
                ElseIf rowCellValue <> "" And rowCellValue.ToUpper <> "VARIABLENAME" And jj > 7 Then
                    ' This marker row ends the scan, and no rows below it are read.
                    If rowCellValue = "For each chemical" Then
                        Exit While
                    End If
                    PD.ValidVariableNames(PD.ValidVariableNamesCount) = rowCellValue
                    rowCellValue = Trim(PDNS.XLS_FandTdefns(jj, FT_Defns_descriptions_col)) ' Description column
                    PD.FandTdescriptions(PD.ValidVariableNamesCount) = rowCellValue
                    rowCellValue = Trim(PDNS.XLS_FandTdefns(jj, FT_Defns_units_col)) ' Units column
                    PD.FandTunits(PD.ValidVariableNamesCount) = rowCellValue
                    ' Overwritten for every variable row, so it ends up holding the index of the
                    ' group's last variable.
                    PD.FandTgroupLastRowIndex(groupIndex - 1) = PD.ValidVariableNamesCount
                    PD.ValidVariableNamesCount += 1
                End If
            End While
            ' Trims all three arrays to the names actually found, leaving empty arrays when none
            ' were found.
            ReDim Preserve PD.ValidVariableNames(PD.ValidVariableNamesCount - 1)
            ReDim Preserve PD.FandTdescriptions(PD.ValidVariableNamesCount - 1)
            ReDim Preserve PD.FandTunits(PD.ValidVariableNamesCount - 1)

            getFandTDefnsData = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "getFandTDefnsData", ex.Message)
        Finally
            ' Runs whether or not an exception occurred, so the wait cursor is always reset.
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ' -----------------------------------------------------------------------------------------------
    ' getFandTDefnsSingleGroupData(indexGroup)  Single Aquifer F&T defns data values
    '
    ' -----------------------------------------------------------------------------------------------
    Function getFandTDefnsSingleGroupData(ByVal indexGroup As Integer) As Boolean
        Try
            getFandTDefnsSingleGroupData = False

            ' size is used as an upper bound, so each array holds last - first + 1 entries; for
            ' example, first 3 and last 5 give size 2 and three slots. getFandTDefnsData must have
            ' filled these indices first.
            Dim size As Integer = PD.FandTgroupLastRowIndex(indexGroup) - PD.FandTgroupFirstRowIndex(indexGroup)
            ReDim PD.GroupFTDefns(indexGroup).SFTDefnsDescriptions(size)
            ReDim PD.GroupFTDefns(indexGroup).SFTDefnsDescriptionsUsedEver(size)
            ReDim PD.GroupFTDefns(indexGroup).Units(size)
            ReDim PD.GroupFTDefns(indexGroup).SoilPRJ(size)
            ReDim PD.GroupFTDefns(indexGroup).MinValues(size)
            ReDim PD.GroupFTDefns(indexGroup).MaxValues(size)
            ReDim PD.GroupFTDefns(indexGroup).InputValues(size)
            ' These arrays have a first dimension of 0 to 2 next to the per-variable dimension.
            ReDim PD.GroupFTDefns(indexGroup).AccessibleNamesNtb(2, size)
            ReDim PD.GroupFTDefns(indexGroup).AccessibleNamesLbl(size)
            ReDim PD.GroupFTDefns(indexGroup).AccessibleNamesRangeLbl(size)
            ReDim PD.GroupFTDefns(indexGroup).VariableName(size)
            ReDim PD.GroupFTDefns(indexGroup).SoilTypeValuesStr(2, size)
            ReDim PD.GroupFTDefns(indexGroup).ComboBoxTextStr(size)
            ReDim PD.GroupFTDefns(indexGroup).GroupValues(size)
            ReDim PD.GroupFTDefns(indexGroup).ToolTipText(size)
            ReDim PD.GroupFTDefns(indexGroup).CalculatedFlag(size)
            ReDim PD.GroupFTDefns(indexGroup).DatabaseColumnLabel(size)
            ReDim PD.GroupFTDefns(indexGroup).InitialDefaultStr(size)

            ' Get existing F&T defn data and user specified data from Soil database and place it in SoilProject data file)
            If Not GetTheFTDefnsSoilData(indexGroup) Then
                Exit Function
            End If

            ' The flag is cleared only on success, so updateGroupFTDefns will try to load the
            ' group again after a failure.
            PD.GroupFTDefns(indexGroup).NeedToRead_FandTDefnsData = False

            getFandTDefnsSingleGroupData = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "getFandTDefnsSingleGroupData", ex.Message)
        End Try

    End Function

    ' --------------------------------------------------------------------------------------------
    ' GetTheFTDefnsSoilData() - Get F&T defns data from 'Soil data' part of the Soil Database (Soil Properties Database.xls)
    '   and place in the appropriate column in the 'F&T defns' part of the Soil project data file (i.e., Aquifer i)
    ' --------------------------------------------------------------------------------------------
    Private Function GetTheFTDefnsSoilData(ByVal indexGroup As Integer) As Boolean
        Dim SheetId As String = "F&T Defns"

        GetTheFTDefnsSoilData = False
        Dim group As String
        Dim groupNameFound As Boolean = False
        Dim groupNameStartRow As Integer
        Dim rowCellValue As String
        Dim i As Integer
        Dim groupSize As Integer

        Try
            group = PD.GroupNames(indexGroup)
            ' The soil database is loaded once and shared by all groups; the flag is cleared only
            ' after a successful load.
            If PD.SOILDB.needToRead_FandT_DB_soil Then

                ' Get the data on the PARAMETERS column and the UnitsData column in the Soil Database (Soil Properties Database.xls)
                If Not (GetTheSoilDBdata(PDNS.DB, PD.SOILDB)) Then
                    Exit Function
                End If

                PD.SOILDB.needToRead_FandT_DB_soil = False
            End If

            With PD.GroupFTDefns(indexGroup)

                .lastRow = FT_Defns_last_row

                ' The group's title row is the first row from FT_Defns_first_row whose description
                ' equals the group name, compared case-insensitively.
                For i = FT_Defns_first_row To .lastRow
                    rowCellValue = PDNS.XLS_FandTdefns(i, FT_Defns_descriptions_col)
                    If rowCellValue.ToUpper = group.ToUpper Then
                        groupNameStartRow = i
                        groupNameFound = True
                        Exit For
                    End If
                Next i

                If Not groupNameFound Then
                    MsgBox("Unable to find group name '" & group & "'" & vbLf & "Unable to continue")
                    Exit Function
                End If
                groupSize = 0
                ' The group's variables are the consecutive rows after the title row, up to the
                ' first row with a blank units cell.
                For i = groupNameStartRow + 1 To .lastRow
                    If Trim(PDNS.XLS_FandTdefns(i, FT_Defns_units_col)) = "" Then
                        Exit For
                    End If
                    groupSize += 1
                Next i
                If groupSize = 0 Then
                    MsgBox("Unable to determine size of group name '" & group & "'" & vbLf & "Unable to continue")
                    Exit Function
                End If
                .GroupDefValuesSize = groupSize
                .AquiferTitle = group
                Dim ii As Integer = 0
                ' Sheet row i and array slot ii advance together, so slot 0 holds the first row
                ' after the title.
                For i = groupNameStartRow + 1 To groupNameStartRow + groupSize ' Must point to corresponding row # to the current descriptions
                    rowCellValue = Trim(PDNS.XLS_FandTdefns(i, FT_Defns_variable_name_col))
                    .VariableName(ii) = rowCellValue

                    .SFTDefnsDescriptions(ii) = PDNS.XLS_FandTdefns(i, FT_Defns_descriptions_col)
                    .Units(ii) = PDNS.XLS_FandTdefns(i, FT_Defns_units_col)

                    rowCellValue = PDNS.XLS_FandTdefns(i, FT_Defns_min_col)
                    ' A minimum of ">0" becomes 10^-32, a tiny positive lower bound; a blank cell
                    ' or any other non-numeric text aborts with a message that gives the row and
                    ' column.
                    If Not myIsNumeric(rowCellValue) Then
                        If rowCellValue = ">0" Then
                            .MinValues(ii) = 10 ^ -32
                        ElseIf rowCellValue = "" Then
                            MsgBox("Illegal data in sheet '" & SheetId & "'" & vbLf & _
                                "Variable description = " & .SFTDefnsDescriptions(ii) & vbLf & _
                                "Min specification at row " & Str$(i) & ", col " & Str$(FT_Defns_min_col) & vbLf & _
                                "Cell value = BLANK" & vbLf & vbLf & _
                                "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                            Exit Function
                        Else
                            MsgBox("Illegal data in sheet '" & SheetId & "'" & vbLf & _
                                "Variable description = " & .SFTDefnsDescriptions(ii) & vbLf & _
                                "Min specification at row " & Str$(i) & ", col " & Str$(FT_Defns_min_col) & vbLf & _
                                "Cell value = '" & rowCellValue & "'" & vbLf & vbLf & _
                                "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                            Exit Function
                        End If
                    Else
                        .MinValues(ii) = Val(rowCellValue)
                    End If
                    rowCellValue = PDNS.XLS_FandTdefns(i, FT_Defns_max_col)

                    If Not myIsNumeric(rowCellValue) Then
                        ' A maximum of "LN" becomes 10^32; blank or other non-numeric text aborts,
                        ' just as with the minimum.
                        If rowCellValue = "LN" Then
                            .MaxValues(ii) = 10 ^ 32
                        ElseIf rowCellValue = "" Then
                            MsgBox("Illegal data in sheet '" & SheetId & "'" & vbLf & _
                                "Variable description = " & .SFTDefnsDescriptions(ii) & vbLf & _
                                "Max specification at row " & Str$(i) & ", col " & Str$(FT_Defns_max_col) & vbLf & _
                                "Cell value = 'BLANK'" & vbLf & vbLf & _
                                "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                            Exit Function
                        Else
                            MsgBox("Illegal data in sheet '" & SheetId & "'" & vbLf & _
                                "Variable description = " & .SFTDefnsDescriptions(ii) & vbLf & _
                                "Max specification at row " & Str$(i) & ", col " & Str$(FT_Defns_max_col) & vbLf & _
                                "Cell value = '" & rowCellValue & "'" & vbLf & vbLf & _
                                "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                            Exit Function
                        End If
                    Else
                        .MaxValues(ii) = Val(rowCellValue)
                    End If

                    .ToolTipText(ii) = PDNS.XLS_FandTdefns(i, FT_Defns_tooltip_col)
                    .CalculatedFlag(ii) = PDNS.XLS_FandTdefns(i, FT_Defns_calculated_col)
                    .DatabaseColumnLabel(ii) = Trim(PDNS.XLS_FandTdefns(i, FT_Defns_database_label_col))
                    .InitialDefaultStr(ii) = Trim(PDNS.XLS_FandTdefns(i, FT_Defns_initial_default_col))
                    ' For group index 11, no values are copied from the soil database, and the
                    ' database label stays as read, even if it is blank.
                    If indexGroup <> 11 Then

                        ' Move the data from the Soil properties database values to the F&T Defns values
                        If .DatabaseColumnLabel(ii) = "" Then
                            ' A blank label is replaced by the "NO_DEFAULT" marker, and no
                            ' database value is copied for that variable.
                            .DatabaseColumnLabel(ii) = "NO_DEFAULT"
                        Else
                            ' Hands over the whole group structure and the slot index so the copy
                            ' can fill the values for variable ii.
                            If Not copySheetDataFrom_SoiltoPRJ(indexGroup, PD.GroupFTDefns(indexGroup), ii, .VariableName(ii)) Then
                                MsgBox("Problem moving data from Soil Properties Database.XLS to Soil Project data" & vbLf & vbLf & _
                                    "Unable to continue.")
                                Exit Function
                            End If
                        End If

                    End If
                    ii += 1
                Next i

            End With


            ' Reached only after every row in the group passed the min/max checks and, where
            ' needed, the database copy.
            GetTheFTDefnsSoilData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "GetTheFTDefnsSoilData", ex.Message)
        End Try

    End Function
    ' -----------------------------------------------------------------------------------------------
    ' updateGroupFTDefns()  Update SFTDefnsDescriptionsUsedNow()
    '
    ' -----------------------------------------------------------------------------------------------
    Function updateGroupFTDefns(ByVal UpperBound As Integer, ByVal CurrentUnpackedCell() As String, ByVal indexGroup As Integer) As Boolean
        Try
            updateGroupFTDefns = False
            Dim found As Boolean, msg As String

            With PD.GroupFTDefns(indexGroup)
                ' The group's definitions are loaded on first use, so callers do not need to call
                ' getFandTDefnsSingleGroupData themselves.
                If .NeedToRead_FandTDefnsData Then
                    If Not getFandTDefnsSingleGroupData(indexGroup) Then
                        Exit Function
                    End If
                End If

                ' Plain ReDim resets every flag to False, so after each call only names in the
                ' current list are marked as used.
                ReDim .SFTDefnsDescriptionsUsedNow(.VariableName.GetUpperBound(0))

                ' UpperBound is the inclusive last index of CurrentUnpackedCell, so the caller
                ' passes GetUpperBound rather than a count.
                For ii As Integer = 0 To UpperBound
                    found = False
                    For i As Integer = 0 To PD.GroupFTDefns(indexGroup).VariableName.GetUpperBound(0)
                        ' Names are matched case-insensitively, and only the first matching
                        ' variable is marked.
                        If PD.GroupFTDefns(indexGroup).VariableName(i).ToUpper = CurrentUnpackedCell(ii).ToUpper Then
                            PD.GroupFTDefns(indexGroup).SFTDefnsDescriptionsUsedNow(i) = True
                            found = True
                            Exit For
                        End If
                    Next i
                    ' Any unmatched name stops the update and returns False, while flags already
                    ' set for earlier names stay set.
                    If Not found Then
                        msg = "Error in function updateGroupFTDefns() in module ModuleGlobalFuncs" & vbLf & vbLf & _
                        "Mismatched names" & vbLf & _
                        "Unable to find match for " & CurrentUnpackedCell(ii) & " in list of valid parameters" & vbLf & _
                        " in Group = " & PD.GroupFTDefns(indexGroup).AquiferTitle
                        MsgBox(msg)
                        GlobalBreakPoint()
                        Exit Function
                    End If
                Next ii
            End With

            updateGroupFTDefns = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "updateGroupFTDefns", ex.Message)
        End Try

    End Function

    ' ---------------------------------------------------------------
    ' GetTheSoilDBdata
    ' ---------------------------------------------------------------
    Function GetTheSoilDBdata(ByRef DB As DBchemEcoData, ByRef SOILDB As FandT_DB_Soil_from_file) As Boolean
        Dim sheetname As String = "F&T DB"

        GetTheSoilDBdata = False

        Try

            ' The three steps run in order: read the 'F&T DB' sheet bounds of the soil properties
            ' database into PDNS.XLS_FandTDB, extract the soil parameters into DB, then copy them
            ' into SOILDB; the first failure returns False.
            If Not (ReadFromDB_AllDataBounds(PDNS.XLS_FandTDB, DB, project_fullPath_Soil_properties_database, sheetname, True)) Then
                Exit Function
            End If

            If Not (ReadFromDB_SoilParameters(PDNS.XLS_FandTDB, DB)) Then
                Exit Function
            End If

            If Not copySheetDataFrom_DBtoSoil(DB, SOILDB) Then
                Exit Function
            End If

            GetTheSoilDBdata = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "GetTheSoilDBdata", ex.Message)
        End Try

    End Function

End Module
