' Copies group, model, source and route definitions out of spreadsheet maps already held in PDNS
' into the sized, parallel PD arrays used by the Step 3 screens, and checks the chemical arrays
' stored with a loaded project against the current chemical database. Each function follows one
' pattern: it sets its Boolean result to False first, sets it to True only after every step
' succeeds, and reports any exception through GlobalCatchMessage, which leaves the result False.
' GetAllStep3aGroupingsData calls updateDegradationIndex once per map row and shares a running
' count of distinct degradation types with it through a ByRef argument. synchronizeChemicalArrays
' picks the old-style or new-style compatibility check by PD.SynchronizeTheChemAndSoilData. The
' three calculate_ functions read live worksheet cells to find where a contiguous block of data
' ends.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Drawing.Brush
Imports System.Configuration.Install
Imports RISC5.ModuleGlobalVariables
Imports RISC5.ModuleGlobalFuncs
Imports RISC5.GlobalClassModule
Imports RISC5.MainStepsForm

Partial Public Class MainSteps
    Inherits MainStepsForm

    Private Function GetAllStep3aGroupingsData() As Boolean

        ' This is an upper bound, not a count: map rows 5 through 12 give 7, so every per-group
        ' array below holds 8 slots (0..7) and GroupsStep3aTotalNumber becomes 8.
        Dim GroupsInThisEXL As Integer = (Map_Step3a_data_last_row - Map_Step3a_data_first_row)
        ' This matches the model loop below, which runs from the first data column to two before
        ' the last. Columns 4 through 10 give 4 here and a loop over columns 4..8, so there are
        ' five names for slots 0..4.
        Dim ModelsInThisEXL As Integer = (Map_Step3a_data_last_column - Map_Step3a_data_first_column - 2)
        Dim tempColumn As Integer
        Dim Gcount As Integer, Mcount As Integer
        Dim degradationNameCount As Integer
        ' Mcount is the zero-based group slot. It advances in step with Gcount, so map row Gcount
        ' fills slot Gcount minus the first data row.
        Mcount = 0

        Try
            GetAllStep3aGroupingsData = False

            PD.GroupsStep3aTotalNumber = GroupsInThisEXL + 1

            ' This runs before the per-group loop, because that loop reads
            ' PD.FandTgroupFirstRowIndex and PD.FandTgroupLastRowIndex for each group slot.
            getFandTDefnsData()

            ' ReDim without Preserve discards whatever a previous load left in these arrays. All
            ' per-group arrays share the upper bound GroupsInThisEXL, and
            ' GroupCurrentlyRequiredFlag also has a first dimension of 0..6.
            ReDim PD.GroupIndex(GroupsInThisEXL)
            ReDim PDNS.GroupCurrentlyRequiredFlag(6, GroupsInThisEXL)
            ReDim PD.GroupNames(GroupsInThisEXL)
            ReDim PD.GroupRow(GroupsInThisEXL)
            ReDim PD.GroupStep3aTop(GroupsInThisEXL)
            ReDim PD.GroupSoilPRJValid(GroupsInThisEXL)
            ReDim PD.GroupStep3aChecked(GroupsInThisEXL)
            ReDim PD.GroupStep3aButtonsInUse(GroupsInThisEXL)
            ReDim PD.GroupFTDefns(GroupsInThisEXL)
            ReDim PDNS.DegradationRateTitle(GroupsInThisEXL)
            ReDim PDNS.DegradationRateType(GroupsInThisEXL)
            ReDim PDNS.DegradationRateIndexInto_DegradationUseDefault(GroupsInThisEXL)
            ReDim PD.Step3aModelNames(ModelsInThisEXL)

            For tempColumn = Map_Step3a_data_first_column To (Map_Step3a_data_last_column - 2)
                ' The target slot is offset by Map_Step3a_variables_first_column, while the loop
                ' runs over the data columns of the selection-names row.
                PD.Step3aModelNames(tempColumn - Map_Step3a_variables_first_column) = Trim(PDNS.XLS_MapForStep3a(Map_Step3a_step2_selection_names_row, tempColumn))
            Next tempColumn

            ' degradationNameCount is the number of distinct degradation types collected so far.
            ' updateDegradationIndex raises it through ByRef each time it appends a new type.
            degradationNameCount = 0
            For Gcount = Map_Step3a_data_first_row To Map_Step3a_data_last_row
                ' The title comes from two columns past the last variable column and the type from
                ' one column past it. A title of "-" leaves the index at the -1 set just below.
                PDNS.DegradationRateTitle(Mcount) = Trim(PDNS.XLS_MapForStep3a(Gcount, (Map_Step3a_variables_last_column + 2)))
                PDNS.DegradationRateType(Mcount) = Trim(PDNS.XLS_MapForStep3a(Gcount, (Map_Step3a_variables_last_column + 1)))
                PDNS.DegradationRateIndexInto_DegradationUseDefault(Mcount) = -1
                ' A failure here returns False at once, leaving the group arrays only partly
                ' filled.
                If Not (updateDegradationIndex(degradationNameCount, Mcount)) Then Exit Function

                PD.GroupSoilPRJValid(Mcount) = False
                ' This is an inclusive row count: F&T rows 20 through 24 give 5.
                PD.GroupFTDefns(Mcount).GroupDefValuesSize = PD.FandTgroupLastRowIndex(Mcount) - PD.FandTgroupFirstRowIndex(Mcount) + 1
                PD.GroupFTDefns(Mcount).UseDefaultStep3aValuesFlag = True
                PD.GroupFTDefns(Mcount).NeedToRead_FandTDefnsData = True
                PD.GroupNames(Mcount) = PDNS.XLS_MapForStep3a(Gcount, 2)
                ' Every group gets the same current value of NumberOfGroupsCurrentlySelected, not
                ' its own position.
                PD.GroupIndex(Mcount) = PDNS.NumberOfGroupsCurrentlySelected
                ' This records the map row each slot was read from.
                PD.GroupRow(Mcount) = Gcount
                PD.GroupStep3aChecked(Mcount) = False
                PD.GroupStep3aButtonsInUse(Mcount) = False
                Mcount = Mcount + 1
            Next Gcount

            GetAllStep3aGroupingsData = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GetAllStep3aGroupingsData", ex.Message)
        End Try
    End Function 'GetAllStep3aGroupingsData

    ''' <summary>
    ''' Gives the group slot a zero-based index into the list of distinct degradation types,
    ''' appending the type to PDNS.DegradationRateNames when it is new. Rows typed "A", "B", "A" get
    ''' indices 0, 1, 0 and leave the count at 2. A "-" title skips the row and keeps its index at
    ''' -1.
    ''' </summary>
    Private Function updateDegradationIndex(ByRef degradationNameCount As Integer, ByRef indexGroupRow As Integer) As Boolean
        Dim match As Boolean
        Dim indexInto As Integer
        Try
            updateDegradationIndex = False

            ' The test is on the title, but the lookup below matches on the type.
            If PDNS.DegradationRateTitle(indexGroupRow) <> "-" Then

                match = False
                ' Only the first degradationNameCount names are searched. When the count is 0 the
                ' loop does not run, so the first row with a title always appends.
                For indexInto = 0 To degradationNameCount - 1
                    If PDNS.DegradationRateType(indexGroupRow) = PDNS.DegradationRateNames(indexInto) Then
                        match = True
                        Exit For
                    End If
                Next indexInto
                If match Then
                    ' After Exit For, indexInto still holds the position of the matching name.
                    PDNS.DegradationRateIndexInto_DegradationUseDefault(indexGroupRow) = indexInto
                Else
                    ' Preserve grows the list by one while keeping the names already found. The
                    ' new upper bound equals the old count, which becomes the new type's index.
                    ReDim Preserve PDNS.DegradationRateNames(degradationNameCount)
                    PDNS.DegradationRateNames(degradationNameCount) = PDNS.DegradationRateType(indexGroupRow)
                    PDNS.DegradationRateIndexInto_DegradationUseDefault(indexGroupRow) = degradationNameCount
                    degradationNameCount = degradationNameCount + 1
                End If
            End If

            updateDegradationIndex = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "updateDegradationIndex", ex.Message)
        End Try
    End Function 'updateDegradationIndex

    ''' <summary>
    ''' Builds the source list from the Step 3b map, then sizes the per-source and per-chemical
    ''' arrays that depend on it. Each distinct non-"-" source name from the model rows becomes one
    ''' source slot.
    ''' </summary>
    Private Function GetDataFrom_Map_for_Step_3b() As Boolean
        'allocate memory for Concentrations_AccessibleName, Concentrations_Source_TPH_MWStr, and Concentrations_Source_TPH_BackCalcStr
        Dim iTPHModelName2 As String
        Dim iModelTypeName2 As String
        Dim otherSources As Boolean
        Dim srcListIndex As Integer
        Dim src_index As Integer

        Try
            GetDataFrom_Map_for_Step_3b = False

            'get names of the Model Types in use
            PD.NumberModelTypes = 9

            ' There are nine model types because map rows 9 through 17 are read, one per model
            ' type.
            ReDim PD.ModelTypes(9 - 1)
            ReDim PD.ModelTypesIndex(9 - 1)

            'find all unique sources associated with the Models listed
            'and get the Source Names and associated parameter names
            PD.NumberSourceTypes = 0

            ' In each row, column 2 holds the model type, column 3 the source name, column 4 the
            ' rate title and column 5 the TPH-required entry.
            For src_index = 9 To 17
                PD.ModelTypes(src_index - 9) = Trim(PDNS.XLS_MapForStep3b(src_index, 2))

                iModelTypeName2 = Trim(PDNS.XLS_MapForStep3b(src_index, 2))
                iTPHModelName2 = Trim(PDNS.XLS_MapForStep3b(src_index, 3))
                ' otherSources stays True only if the name matches none of the sources listed so
                ' far. A "-" name ends the search on its first pass, but with no sources listed
                ' yet the loop body does not run at all.
                otherSources = True
                For srcListIndex = 0 To PD.NumberSourceTypes - 1
                    If iTPHModelName2 = PD.SourceTypes(srcListIndex) Or iTPHModelName2 = "-" Then
                        otherSources = False
                        Exit For
                    End If
                Next srcListIndex
                ' On a match this is the matching source's slot. With no match the loop ends with
                ' srcListIndex equal to NumberSourceTypes, which is the slot the new source is
                ' about to fill. With sources "X" and "Y" listed, a new "Z" gets 2.
                PD.ModelTypesIndex(src_index - 9) = srcListIndex
                If otherSources Then
                    ' These parallel arrays all grow by one together so that each stays indexed by
                    ' source slot. SourceTop, SourceChecked and SourceTypesInUse are grown here
                    ' but not assigned, so their new slots hold default values.
                    ReDim Preserve PD.SourceDataValid(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceTop(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceChecked(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceModelTypes(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceTypes(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceTypesInUse(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceRateTitles(PD.NumberSourceTypes)
                    ReDim Preserve PD.SourceTPHrequired(PD.NumberSourceTypes)
                    PD.SourceDataValid(PD.NumberSourceTypes) = False
                    PD.SourceModelTypes(PD.NumberSourceTypes) = Trim(PDNS.XLS_MapForStep3b(src_index, 2))
                    PD.SourceTypes(PD.NumberSourceTypes) = iTPHModelName2
                    PD.SourceRateTitles(PD.NumberSourceTypes) = Trim(PDNS.XLS_MapForStep3b(src_index, 4))
                    PD.SourceTPHrequired(PD.NumberSourceTypes) = Trim(PDNS.XLS_MapForStep3b(src_index, 5))
                    PD.NumberSourceTypes = PD.NumberSourceTypes + 1
                End If
            Next src_index

            ' These are allocated only after the source count is final. The first dimension is
            ' 0..1, then comes the source slot (where present), then one entry per chemical in the
            ' current database. Any earlier values are discarded.
            ReDim PD.Concentrations_AccessibleName(2 - 1, PD.NumberSourceTypes - 1, PDNS.CHEM.Chem_totalCount - 1)
            ReDim PD.Concentrations_Source_TPH_MWStr(2 - 1, PD.NumberSourceTypes - 1, PDNS.CHEM.Chem_totalCount - 1)
            ReDim PD.Concentrations_Source_TPH_BackCalcStr(2 - 1, PDNS.CHEM.Chem_totalCount - 1)
            ReDim PD.SourceUseDefaultValuesFlag(PD.NumberSourceTypes - 1, PDNS.CHEM.Chem_totalCount - 1)
            ' The direct-entry default flags are reset to six rows by the chemical count.
            ReDim PD.RDC.DCuseDefaultValuesFlag(6 - 1, PDNS.CHEM.Chem_totalCount - 1)

            ReDim PD.MWinclude(PD.NumberSourceTypes - 1)
            ReDim PD.MWtop(PD.NumberSourceTypes - 1)
            ReDim PD.MWleft(PD.NumberSourceTypes - 1)
            ReDim PD.MolecularWeightStr(PD.NumberSourceTypes - 1)

            ' Every source starts not included, positioned at 0,0, with a molecular weight string
            ' of "85".
            For src_index = 0 To PD.NumberSourceTypes - 1
                PD.MWinclude(src_index) = False
                PD.MWtop(src_index) = 0
                PD.MWleft(src_index) = 0
                PD.MolecularWeightStr(src_index) = "85"
            Next src_index

            GetDataFrom_Map_for_Step_3b = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GetDataFrom_Map_for_Step_3b", ex.Message)
        End Try
    End Function 'GetDataFrom_Map_for_Step_3b

    ''' <summary>
    ''' Collects route descriptions and media from rows 6 through 26 of the route definitions map,
    ''' skipping rows whose column 3 is blank. The kept routes are packed together: with rows 6, 7
    ''' and 9 filled, row 9 lands in slot 2.
    ''' </summary>
    Private Function GetRoutesDefnsNew() As Boolean
        'get the routes definitions from EXL
        Dim cell As String
        Dim iGndWaterRouteCount As Integer
        Dim routesRow As Integer

        Try
            GetRoutesDefnsNew = False

            ' Because the arrays grow only through ReDim Preserve on a kept row, a map with no
            ' routes leaves them as a previous call left them. Fewer routes than before trims them
            ' to the new count.
            iGndWaterRouteCount = 0

            For routesRow = 6 To 26
                cell = Trim(PDNS.XLS_RouteDefns(routesRow, 3))
                If cell <> "" Then
                    ReDim Preserve PD.RoutesDescriptions(iGndWaterRouteCount)
                    ReDim Preserve PD.RoutesAssociatedMedia(iGndWaterRouteCount)
                    ReDim Preserve PD.RoutesAssociatedSources(iGndWaterRouteCount)
                    PD.RoutesDescriptions(iGndWaterRouteCount) = Trim(PDNS.XLS_RouteDefns(routesRow, 3))
                    PD.RoutesAssociatedMedia(iGndWaterRouteCount) = Trim(PDNS.XLS_RouteDefns(routesRow, 4))
                    ' Each route's associated-source count starts at 0.
                    PD.RoutesAssociatedSources(iGndWaterRouteCount) = 0
                    iGndWaterRouteCount = iGndWaterRouteCount + 1
                End If
            Next routesRow

            GetRoutesDefnsNew = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GetRoutesDefnsNew", ex.Message)
        End Try
    End Function 'GetRoutesDefnsNew

    ''' <summary>
    ''' Scans column 2 of the live chemical sheet downward from chemical_data_first_row and returns,
    ''' through the ByRef argument, the last row of the unbroken non-blank block. The first row
    ''' itself is not tested. With a first row of 10, rows 11 to 15 filled and row 16 blank, the
    ''' result is 15.
    ''' </summary>
    Private Function calculate_chemical_data_last_row(ByRef sEXLchem As structEXL, ByRef chemical_data_first_row As Integer,
                                                      ByRef chemical_data_last_row As Integer) As Boolean

        Dim this_chem As String

        Try
            calculate_chemical_data_last_row = False

            chemical_data_last_row = chemical_data_first_row

            ' The scan stops at row 300. A start at or past 300 skips the loop and goes straight
            ' to the warning.
            Do While chemical_data_last_row < 300

                this_chem = sEXLchem.EXLsheet.Cells(chemical_data_last_row + 1, 2).Value

                ' An empty cell reads as Nothing, which Trim turns into "", so it ends the scan
                ' like a blank string.
                If (Trim(this_chem) = "") Then
                    Exit Do
                End If
                chemical_data_last_row = chemical_data_last_row + 1

            Loop

            ' Reaching the cap shows a warning and returns False, with the ByRef result left at
            ' the cap.
            If (chemical_data_last_row >= 300) Then
                MsgBox("Warning: Unable to determine last row of data in spreadsheet.")
                Exit Function
            End If

            calculate_chemical_data_last_row = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "calculate_chemical_data_last_row", ex.Message)
        End Try
    End Function 'calculate_chemical_data_last_row

    ''' <summary>
    ''' Works like the row scan, but walks right along chemical_parameters_row from
    ''' chemical_data_first_col. With a first column of 3, columns 4 to 20 filled and column 21
    ''' blank, the result is 20.
    ''' </summary>
    Private Function calculate_chemical_data_last_col(ByRef sEXLchem As structEXL, ByRef chemical_parameters_row As Integer,
                                                      ByRef chemical_data_first_col As Integer, ByRef chemical_data_last_col As Integer) As Boolean
        '///////////////////////////////////////////////////////////////////////
        'This finds the end point of the chemical data paramter titles on the
        'chemical data row in the chemical database spreadsheet
        '///////////////////////////////////////////////////////////////////////

        Dim this_param As String

        Try
            calculate_chemical_data_last_col = False

            chemical_data_last_col = chemical_data_first_col

            Do While chemical_data_last_col < 300

                this_param = sEXLchem.EXLsheet.Cells(chemical_parameters_row, chemical_data_last_col + 1).Value

                If (Trim(this_param) = "") Then Exit Do
                chemical_data_last_col = chemical_data_last_col + 1

            Loop


            ' Hitting the 300-column cap counts as failure, so the caller receives False.
            If (chemical_data_last_col >= 300) Then
                MsgBox("Warning: Unable to determine last col of data in spreadsheet.")
                Exit Function
            End If

            calculate_chemical_data_last_col = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "calculate_chemical_data_last_col", ex.Message)
        End Try
    End Function 'calculate_chemical_data_last_col

    ''' <summary>
    ''' Uses the same downward scan of column 2 as the chemical data, starting from the first
    ''' footnote row, and applies the same 300-row cap and warning.
    ''' </summary>
    Private Function calculate_footnotes_last_row(ByRef sEXLchem As structEXL, ByRef chemical_footnotes_first_row As Integer,
                                                  ByRef chemical_footnotes_last_row As Integer) As Boolean

        Dim this_footnote As String

        Try
            calculate_footnotes_last_row = False

            chemical_footnotes_last_row = chemical_footnotes_first_row
            Do While chemical_footnotes_last_row < 300

                this_footnote = sEXLchem.EXLsheet.Cells(chemical_footnotes_last_row + 1, 2).Value

                If (Trim(this_footnote) = "") Then Exit Do
                chemical_footnotes_last_row = chemical_footnotes_last_row + 1
            Loop


            If (chemical_footnotes_last_row >= 300) Then
                MsgBox("Warning: Unable to determine last row of footnotes in spreadsheet.")
                Exit Function
            End If

            calculate_footnotes_last_row = True
            Exit Function
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "calculate_footnotes_last_row", ex.Message)
        End Try
    End Function 'calculate_footnotes_last_row

    Private Function GetAllStep2SourcesData() As Boolean
        'This should not be used ever anywhere
        Dim sheetname As String = "Map for Step 3b"

        Dim ModelNames(PD.NumberStep2Models - 1) As String

        Try
            ' The result is never set to True, so any caller receives False after the message box.
            GetAllStep2SourcesData = False

            MsgBox("Function 'GetAllStep2SourcesData()'not needed and should not be called anywhere")

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GetAllStep2SourcesData", ex.Message)
        End Try
    End Function 'GetAllStep2SourcesData

    ''' <summary>
    ''' Only shows an error message naming the given Step2Model, with no change to any project
    ''' state.
    ''' </summary>
    Public Sub updateSourceTypesInUse(ByVal Step2Model As String)

        'OBSOLETE - This should never be called anymore

        Try
            MsgBox("Error finding match for Step2Model definition  '" & Step2Model _
                & "'  in EXCEL spreadsheet sheet 'Map for Step 3b'  " _
                & " in function updateSourceTypesInUse in Module MainSteps" & vbLf & vbLf _
                & "Problem is probably in Step2 definition of model types in use.")

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "updateSourceTypesInUse", ex.Message)
        End Try
    End Sub 'updateSourceTypesInUse

    ''' <summary>
    ''' Returns True only when the chosen compatibility check succeeds. A failed check jumps to
    ''' ReturnToMainCode, past the True assignment, so the result stays False.
    ''' </summary>
    Private Function synchronizeChemicalArrays() As Boolean

        Try
            synchronizeChemicalArrays = False

            'old and new have to be handled differently

            If Not PD.SynchronizeTheChemAndSoilData Then
                'OLD Style PRJ File (called SetDataFrom 'OLD Style PRJ File' )
                'This stuff here is trying to find mismatch between
                'old style PRJ EXCEL spreadsheet
                If Not verifyOldStylePRJandEXCELareCompatible() Then GoTo ReturnToMainCode
            ElseIf PD.SynchronizeTheChemAndSoilData Then
                'NEW Style PRJ File (called SetDataFrom 'NEW Style PRJ File' )
                'This stuff here is trying to find mismatch between
                'new style PRJ EXCEL spreadsheet
                'Where PD.SynchronizeTheChemAndSoilData = True
                If Not verifyNewStylePRJandEXCELareCompatible() Then GoTo ReturnToMainCode
            End If

            ' This is reached only when the chosen check returned True.
            synchronizeChemicalArrays = True

ReturnToMainCode:

            Exit Function
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "synchronizeChemicalArrays", ex.Message)
        End Try
    End Function 'synchronizeChemicalArrays

    ''' <summary>
    ''' For old-style projects, compares the chemical dimension of the stored degradation,
    ''' concentration and direct-entry arrays with the current database's chemical count. It
    ''' rebuilds any mismatched set at the new size, which discards its values, and then marks the
    ''' affected steps incomplete. It returns True even after resetting, so False comes only from an
    ''' exception.
    ''' </summary>
    Private Function verifyOldStylePRJandEXCELareCompatible() As Boolean

        Dim i As Integer, j As Integer, ChemicalNumPARAMETERS As Integer, NumOldChem As Integer, NumNewChem As Integer
        Dim StringValue As String
        Dim oldMediaCount As Integer
        Dim SynchTrouble As Boolean = False

        Try
            verifyOldStylePRJandEXCELareCompatible = False

            'get all Chemical DCparameters/matrix defaults
            'for each model selected
            NumNewChem = PDNS.CHEM.Chem_names.GetUpperBound(0) + 1

            ' The degradation and Step 3b checks run only when noModelNames is above zero.
            If Not PD.noModelNames <= 0 Then
                ' The old chemical count comes from the second dimension of DegradationValueStr.
                ' If the array is Nothing, this call throws and the catch block reports it.
                NumOldChem = PD.DegradationValueStr.GetUpperBound(1) + 1
                If NumOldChem <> -1 AndAlso NumOldChem <> NumNewChem Then
                    If NumOldChem <> NumNewChem Then

                        SynchTrouble = True
                        ChemicalNumPARAMETERS = NumNewChem - 1
                        ' Rebuilt at 5 rows by the new chemical count: an old 120 against a new
                        ' 125 gives 0..4 by 0..124. Every use-default flag is then set to 1.
                        ReDim PD.DegradationUseDefault(4, ChemicalNumPARAMETERS)
                        ReDim PD.DegradationValueStr(4, ChemicalNumPARAMETERS)
                        ReDim PD.DegradationReferenceStr(4, ChemicalNumPARAMETERS)

                        For i = 0 To 4
                            For j = 0 To ChemicalNumPARAMETERS
                                PD.DegradationUseDefault(i, j) = 1   'This is just a flagfor defaults, not true value
                            Next j
                        Next i

                    End If
                End If

                ' For the concentration strings, the chemical count is the third dimension.
                NumOldChem = PD.Concentrations_Source_TPH_MWStr.GetUpperBound(2) + 1
                If NumOldChem <> -1 AndAlso NumOldChem <> NumNewChem Then
                    If NumOldChem <> NumNewChem Then

                        SynchTrouble = True
                        ChemicalNumPARAMETERS = NumNewChem - 1
                        ReDim PD.Concentrations_Source_TPH_MWStr(2 - 1, PD.NumberSourceTypes - 1, ChemicalNumPARAMETERS)
                        ReDim PD.Concentrations_Source_TPH_BackCalcStr(2 - 1, ChemicalNumPARAMETERS)

                    End If
                End If

            End If

            '/IF nModelNames > 0 THEN'////////////////////////////////////////////////////////////////////////////////////////////
            '////'IF nDirectMedia > 0 THEN'///////////////////////////////////////////////////////////////////////////////////////
            If Not PD.nDirectMedia <= 0 Then
                ' The direct-entry arrays are checked only when nDirectMedia is above zero, and
                ' their chemical count is the second dimension.
                NumOldChem = PD.RDC.DCchemConcentrationsStr.GetUpperBound(1) + 1
                If NumOldChem <> -1 AndAlso NumOldChem <> NumNewChem Then
                    If NumOldChem <> NumNewChem Then

                        SynchTrouble = True
                        ChemicalNumPARAMETERS = NumNewChem - 1
                        ReDim PD.RDC.DCchemConcentrationsStr(6 - 1, ChemicalNumPARAMETERS)
                        ReDim PD.RDC.DCuseDefaultValuesFlag(6 - 1, ChemicalNumPARAMETERS)
                        ReDim PD.RDC.DCchemConcentrations_BackCalcStr(2 - 1, ChemicalNumPARAMETERS)
                        ReDim PD.RDC.DCtop(6 - 1, ChemicalNumPARAMETERS)
                        ReDim PD.RDC.DCleft(6 - 1, ChemicalNumPARAMETERS)

                        ' Every one of the six direct-entry rows for every chemical reverts to
                        ' using defaults.
                        For j = 0 To ChemicalNumPARAMETERS
                            For i = 0 To 6 - 1
                                PD.RDC.DCuseDefaultValuesFlag(i, j) = True
                            Next i
                        Next j

                    End If
                End If

            End If
            '/IF nDirectMedia > 0 THEN'////////////////////////////////////////////////////////////////////////////////////////////


            If SynchTrouble Then

                StringValue = "Project file " & PD.CurrentShortFileName _
                    & " is older RISC5 Version 1.03 style project file" & vbLf & vbLf _
                    & "There is a synchronization problem between the older EXCEL Chemical database file" & vbLf _
                    & "  used for user inputs and the current EXCEL Chemical database file" & vbLf _
                    & "  which requires reentry of any of the following data used:" & vbLf _
                    & "  1) Step3a Degradation rate data  (reset to defaults)" & vbLf _
                    & "  2) Step3b Concentration data (reset to 0.0)" & vbLf _
                    & "  3) Step3 Direct Entry concentration data (reset to 0.0)" & vbLf & vbLf _
                    & "Reenter data and save file to eliminate problem"

                ' After the warning, the completion flags for Steps 3, 3DC, the model step, 3a,
                ' 3b, 3d, 5 and back calculation are cleared. Step_3a_complete_Override is set
                ' True.
                MsgBox(StringValue, MsgBoxStyle.Exclamation)
                'set Steps to incomplete
                '7/9/12 SET STEP 3 TO INCOMPLETE IF Step 3aASS CHEMICALS INVALID

                PD.Step_3_complete = False
                PD.Step_3DC_complete = False
                PD.DCsourcesInUseCompleted(0) = False
                PD.DCsourcesInUseCompleted(1) = False
                PD.Step_3Model_complete = False
                PD.Step_3a_complete = False
                PD.Step_3a_complete_Override = True
                ' This clears every group's Step 3a checked flag. It needs GroupStep3aChecked to
                ' be allocated already.
                For oldMediaCount = 0 To PD.GroupStep3aChecked.GetUpperBound(0)
                    PD.GroupStep3aChecked(oldMediaCount) = False
                Next oldMediaCount
                PD.Step_3b_complete = False
                PD.Step_3d_complete = False
                PD.Step_5_complete = False
                PD.BackCalcComplete = False
                PD.ShowBackCalculationDataRequest = False
            End If

            verifyOldStylePRJandEXCELareCompatible = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "verifyOldStylePRJandEXCELareCompatible", ex.Message)
        End Try

    End Function 'verifyOldStylePRJandEXCELareCompatible

    ''' <summary>
    ''' For new-style projects, compares the chemical names saved in the project with those in the
    ''' current database. If they match in count and order, it returns True with no change.
    ''' Otherwise it resynchronizes degradation rates, Step 3b concentrations and direct-entry
    ''' concentrations, then warns the user.
    ''' </summary>
    Private Function verifyNewStylePRJandEXCELareCompatible() As Boolean
        Dim decision As Boolean
        ' Both name arrays are sized to their own chemical counts and passed with those counts to
        ' buildIndexIntoEXCELchemNames. The comparison below reads them element by element.
        Dim netIndexIntoOldChemicals(PD.CHEMtbPRJ.ChemicalNamesFromPRJ.GetUpperBound(0)) As String
        Dim netIndexIntoNewChemicals(PDNS.CHEM.Chem_names.GetUpperBound(0)) As String
        Dim NumOldChem As Integer, NumNewChem As Integer
        Dim i As Integer
        Dim StringValue As String

        Try
            verifyNewStylePRJandEXCELareCompatible = False

            ' The old count comes from the names stored in the project, and the new count from the
            ' current database.
            NumOldChem = PD.CHEMtbPRJ.ChemicalNamesFromPRJ.GetUpperBound(0) + 1
            NumNewChem = PDNS.CHEM.Chem_names.GetUpperBound(0) + 1
            '///////////////////////////////////////////////////////////////////////////////
            'is chem database same size??
            '///////////////////////////////////////////////////////////////////////////////
            If Not buildIndexIntoEXCELchemNames(NumOldChem, NumNewChem, netIndexIntoOldChemicals, netIndexIntoNewChemicals) Then Exit Function

            decision = False
            ' The sync is skipped only when the counts match and every position matches too. For
            ' example, 100 chemicals each with a difference only at position 37 sets decision and
            ' falls through to the sync. Unequal counts skip this comparison entirely.
            If NumOldChem = NumNewChem Then
                'if the sizes are the same we can proceed with check if chemical names are identical
                For i = 0 To NumNewChem - 1
                    If Not netIndexIntoOldChemicals(i) = netIndexIntoNewChemicals(i) Then
                        decision = True
                        Exit For
                    End If
                Next i
                ' Jumping to exitson bypasses both the sync calls and the warning message.
                If decision = False Then GoTo exitson
            End If

            '/IF nModelNames > 0 THEN'///////////////////////////////////////////////////////////////////////////////////////////////
            If Not PD.noModelNames <= 0 Then
                ' Degradation rates are synchronized whenever model names exist. Step 3b
                ' concentrations are synchronized only if Step 3a is complete.
                If (synchronizeStep3aDegradationRates(NumOldChem, NumNewChem) = False) Then Exit Function

                If (PD.Step_3a_complete) Then   'BUT IF step 3a IS NOT COMPLETE, SO "3b SYNCHRONIZATION COMPLETED" IS ALREADY SET AS FALSE
                    If Not (synchronizeStep3bConcentrations(NumOldChem, NumNewChem)) Then Exit Function
                End If

            End If
            '/IF nModelNames > 0 THEN'///////////////////////////////////////////////////////////////////////////////////////////////

            '////'IF nDirectMedia > 0 THEN'///////////////////////////////////////////////////////////////////////////////////////
            If Not PD.nDirectMedia <= 0 Then
                ' Any failed synchronization exits with False and no message.
                If Not synchronizeDCconcentrations(NumOldChem, NumNewChem) Then Exit Function
            End If
            '////'IF nDirectMedia > 0 THEN'///////////////////////////////////////////////////////////////////////////////////////


            StringValue = "There is a mismatch between the EXCEL Chemical database file" & vbLf _
                & "  used for user inputs and the current EXCEL Chemical database file" & vbLf _
                & "  which required resynchronization of any of the following data used:" & vbLf _
                & "  1) Step3a Degradation rate data" & vbLf _
                & "  2) Step3b Concentration data" & vbLf _
                & "  3) Step3 Direct Entry concentration data." & vbLf & vbLf _
                & "Please carefully check your data entries for any of the three sets of data used."

            ' The message appears whenever the names differ, even when neither model names nor
            ' direct media caused any sync call to run.
            MsgBox(StringValue, MsgBoxStyle.Exclamation)

exitson:
            verifyNewStylePRJandEXCELareCompatible = True

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "verifyNewStylePRJandEXCELareCompatible", ex.Message)
        End Try
    End Function 'verifyNewStylePRJandEXCELareCompatible

End Class
