Partial Public Class MainSteps
    Inherits MainStepsForm



#Region "private functions"
    ''' <summary>
    ''' Maps each project chemical k to the position of the identically named chemical in
    ''' Chem_names, storing it in IndexIntoEXCELchemNames(k), or -1 when the chemical is not in the
    ''' database and not active. For example, project names {A, B, C} against database names {C, A}
    ''' give {1, -1, 0} when B is inactive. Returns True only when every project chemical is
    ''' resolved.
    ''' </summary>
    Private Function buildIndexIntoEXCELchemNames(ByRef ChemNameSizeFromPRJ As Integer, ByRef ChemNameSizeFromEXCEL As Integer, ByRef ChemNamesFromPRJ() As String, ByRef ChemNamesFromEXCEL() As String) As Boolean
        Try
            buildIndexIntoEXCELchemNames = False

            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim chemFromEXCEL As String
            Dim chemFromPRJ As String
            Dim chemMatchFound As Boolean

            Cursor.Current = Cursors.WaitCursor

            ReDim ChemNamesFromPRJ(ChemNameSizeFromPRJ - 1)
            For i = 0 To ChemNameSizeFromPRJ - 1
                ChemNamesFromPRJ(i) = PD.CHEMtbPRJ.ChemicalNamesFromPRJ(i)
            Next

            ReDim ChemNamesFromEXCEL(ChemNameSizeFromEXCEL - 1)
            For i = 0 To ChemNameSizeFromEXCEL - 1
                ChemNamesFromEXCEL(i) = PDNS.CHEM.Chem_names(i)
            Next

            ReDim PD.CHEMtbPRJ.IndexIntoEXCELchemNames(ChemNameSizeFromPRJ - 1)
            For k = 0 To ChemNameSizeFromPRJ - 1   'for each chemical in the project file, try to find the index into the EXCEL chemdata file
                chemFromPRJ = PD.CHEMtbPRJ.ChemicalNamesFromPRJ(k)
                chemMatchFound = False
                For j = 0 To ChemNameSizeFromEXCEL - 1
                    chemFromEXCEL = PDNS.CHEM.Chem_names(j)
                    ' The match is exact and case-sensitive. Exit For keeps the first hit, so a
                    ' name listed twice in the database maps to its earlier position.
                    If chemFromPRJ = chemFromEXCEL Then
                        chemMatchFound = True
                        PD.CHEMtbPRJ.IndexIntoEXCELchemNames(k) = j
                        Exit For
                    End If
                Next
                If chemMatchFound = False Then
                    Dim chemMatchFoundTmpFlag As Boolean = False
                    For j = 0 To PD.CHEMtbPRJ.chemNamesActive.GetUpperBound(0)
                        ' This comparison ignores case, while the database match above is
                        ' case-sensitive. A project name that differs only in case from an active
                        ' name therefore reaches the message below rather than being mapped to -1.
                        If chemFromPRJ.ToUpper = PD.CHEMtbPRJ.chemNamesActive(j).ToUpper Then
                            chemMatchFoundTmpFlag = True
                            Exit For
                        End If
                    Next
                    If chemMatchFoundTmpFlag = False Then
                        ' -1 tells the synchronize functions to drop this chemical's per-chemical
                        ' values when they re-index into database order.
                        PD.CHEMtbPRJ.IndexIntoEXCELchemNames(k) = -1
                    ElseIf chemMatchFoundTmpFlag = True Then
                        Dim message As String                    'should not get to this location.  problem with code in expand names which adds missing names.  if do let it get here, for now, don't let user continue
                        message = "Project file " & PD.CurrentShortFileName & vbLf & " contains the chemical " & chemFromPRJ & " which is not found in the current EXCEL database." & vbLf & vbLf & "There is code that should have already taken care of this by expanding" & vbLf & "   the EXCEL arrays to include the data for this chemical from the project file." & vbLf & vbLf & "RISC5 should not get to this location in function buildIndexIntoEXCELchemNames()." & vbLf & vbLf & "Contact your RISC5 support team."
                        MsgBox(message, MsgBoxStyle.Exclamation)
                        ' Leaves the function returning False. Entries of IndexIntoEXCELchemNames
                        ' after k keep their default of 0, so callers must not use the index when
                        ' this returns False.
                        Exit Function
                    End If
                End If
            Next

            buildIndexIntoEXCELchemNames = True

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "buildIndexIntoEXCELchemNames", ex.Message)
        Finally
            ' Restores the cursor on every exit path, including the early Exit Function and caught
            ' exceptions.
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Requires IndexIntoEXCELchemNames to hold ChemNameSizeFromPRJfile entries. The five
    ''' degradation rows are re-indexed from project chemical order to database chemical order.
    ''' </summary>
    Private Function synchronizeStep3aDegradationRates(ByRef ChemNameSizeFromPRJfile As Integer, ByRef ChemNameSizeFromEXCELfile As Integer)
        Try
            synchronizeStep3aDegradationRates = False

            'must do this first thing since have to reset sizes of chem arrays
            Dim DegradationValueStrFromPRJ(,) As String
            Dim DegradationReferenceStrFromPRJ(,) As String
            Dim DegradationUseDefaultFromPRJ(,) As String
            ReDim DegradationValueStrFromPRJ(4, ChemNameSizeFromPRJfile - 1)
            ReDim DegradationReferenceStrFromPRJ(4, ChemNameSizeFromPRJfile - 1)
            ReDim DegradationUseDefaultFromPRJ(4, ChemNameSizeFromPRJfile - 1)
            For i = 0 To 4
                For j = 0 To ChemNameSizeFromPRJfile - 1       'recast into discretized index into EXCEL database
                    DegradationValueStrFromPRJ(i, j) = PD.DegradationValueStr(i, j)
                    DegradationReferenceStrFromPRJ(i, j) = PD.DegradationReferenceStr(i, j)       'not actually necessary since reference is redundant with db
                    DegradationUseDefaultFromPRJ(i, j) = PD.DegradationUseDefault(i, j)       'not actually necessary since reference is redundant with db
                Next
            Next

            ' ReDim without Preserve clears these arrays, which is why the project values were
            ' copied into the local arrays first.
            ReDim PD.DegradationValueStr(4, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.DegradationReferenceStr(4, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.DegradationUseDefault(4, ChemNameSizeFromEXCELfile - 1)

            For i = 0 To 4
                For j = 0 To ChemNameSizeFromPRJfile - 1       'recast into discretized index into EXCEL database
                    If PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j) <> -1 Then
                        ' Scatters each project column into its database column. With an index of
                        ' {2, -1, 0}, project column 0 goes to database column 2, column 2 goes to
                        ' column 0, and column 1 is discarded. Database chemicals with no project
                        ' column keep the default value of the element type.
                        PD.DegradationValueStr(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DegradationValueStrFromPRJ(i, j)
                        PD.DegradationReferenceStr(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DegradationReferenceStrFromPRJ(i, j)       'not actually necessary since reference is redundant with db
                        ' CInt throws on a non-numeric stored flag. The catch then reports the
                        ' error while the arrays are already resized and only partly filled.
                        PD.DegradationUseDefault(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = CInt(DegradationUseDefaultFromPRJ(i, j))       'not actually necessary since reference is redundant with db
                    End If
                Next
            Next

            synchronizeStep3aDegradationRates = True

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "synchronizeStep3aDegradationRates", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Re-indexes the two-row source concentration arrays, per source type and chemical, from
    ''' project chemical order to database chemical order. Project chemicals mapped to -1 are
    ''' dropped.
    ''' </summary>
    Private Function synchronizeStep3bConcentrations(ByRef ChemNameSizeFromPRJfile As Integer, ByRef ChemNameSizeFromEXCELfile As Integer) As Boolean
        Try
            synchronizeStep3bConcentrations = False

            'must do this first thing since have to reset sizes of chem arrays
            Dim ConcentrationTPH_MWStrFromPRJ(,,) As String
            Dim ConcentrationTPH_BackCalcStrFromPRJ(,) As String
            ' The third dimension is taken from the current array's upper bound, not from the
            ' project count. The copy loop reads columns 0 to ChemNameSizeFromPRJfile - 1, so the
            ' existing array must be at least that wide.
            ReDim ConcentrationTPH_MWStrFromPRJ(1, PD.NumberSourceTypes - 1, PD.Concentrations_Source_TPH_MWStr.GetUpperBound(2))
            ReDim ConcentrationTPH_BackCalcStrFromPRJ(1, PD.Concentrations_Source_TPH_MWStr.GetUpperBound(2))
            For i = 0 To 1
                For j = 0 To PD.NumberSourceTypes - 1
                    For k = 0 To ChemNameSizeFromPRJfile - 1       'recast into discretized index into EXCEL database
                        ConcentrationTPH_MWStrFromPRJ(i, j, k) = PD.Concentrations_Source_TPH_MWStr(i, j, k)
                        ' The back-calculated values have no source-type dimension, so they are
                        ' copied once per (i, k) at the first source type instead of once per
                        ' source type.
                        If j = 0 Then
                            ConcentrationTPH_BackCalcStrFromPRJ(i, k) = PD.Concentrations_Source_TPH_BackCalcStr(i, k)
                        End If
                    Next
                Next
            Next

            ReDim PD.Concentrations_Source_TPH_MWStr(1, PD.NumberSourceTypes - 1, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.Concentrations_Source_TPH_BackCalcStr(1, ChemNameSizeFromEXCELfile - 1)

            For i = 0 To 1
                For j = 0 To PD.NumberSourceTypes - 1
                    For k = 0 To ChemNameSizeFromPRJfile - 1       'recast into discretized index into EXCEL database
                        If PD.CHEMtbPRJ.IndexIntoEXCELchemNames(k) <> -1 Then
                            PD.Concentrations_Source_TPH_MWStr(i, j, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(k)) = ConcentrationTPH_MWStrFromPRJ(i, j, k)
                            If j = 0 Then
                                PD.Concentrations_Source_TPH_BackCalcStr(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(k)) = ConcentrationTPH_BackCalcStrFromPRJ(i, k)
                            End If
                        End If
                    Next
                Next
            Next

            synchronizeStep3bConcentrations = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "synchronizeStep3bConcentrations", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Re-indexes the six rows of DC concentration, default-flag, top and left values from project
    ''' chemical order to database chemical order. The two back-calculated rows are carried over
    ''' only for sources whose DCsourcesInUseCompleted flag is set.
    ''' </summary>
    Private Function synchronizeDCconcentrations(ByRef ChemNameSizeFromPRJfile As Integer, ByRef ChemNameSizeFromEXCELfile As Integer) As Boolean
        Try
            synchronizeDCconcentrations = False

            Dim DCchemConcentrationsStrfromPRJ(,) As String
            Dim DCuseDefaultValuesFlagFromPRJ(,) As String
            Dim DCtopFromPRJ(,) As String
            Dim DCleftFromPRJ(,) As String
            Dim DCchemConcentrations_BackCalcStrFromPRJ(,) As String
            ReDim DCchemConcentrationsStrfromPRJ(5, ChemNameSizeFromPRJfile - 1)
            ReDim DCuseDefaultValuesFlagFromPRJ(5, ChemNameSizeFromPRJfile - 1)
            ReDim DCtopFromPRJ(5, ChemNameSizeFromPRJfile - 1)
            ReDim DCleftFromPRJ(5, ChemNameSizeFromPRJfile - 1)
            ReDim DCchemConcentrations_BackCalcStrFromPRJ(1, ChemNameSizeFromPRJfile - 1)
            For i = 0 To 5
                For j = 0 To ChemNameSizeFromPRJfile - 1       'recast into discretized index into EXCEL database
                    DCchemConcentrationsStrfromPRJ(i, j) = PD.RDC.DCchemConcentrationsStr(i, j)
                    DCuseDefaultValuesFlagFromPRJ(i, j) = PD.RDC.DCuseDefaultValuesFlag(i, j)
                    DCtopFromPRJ(i, j) = PD.RDC.DCtop(i, j)
                    DCleftFromPRJ(i, j) = PD.RDC.DCleft(i, j)
                    If i = 0 Then
                        ' A row whose source is not completed stays Nothing here. After the
                        ' re-index below, that row is empty for every chemical.
                        If PD.DCsourcesInUseCompleted(0) Then DCchemConcentrations_BackCalcStrFromPRJ(0, j) = PD.RDC.DCchemConcentrations_BackCalcStr(0, j)
                        If PD.DCsourcesInUseCompleted(1) Then DCchemConcentrations_BackCalcStrFromPRJ(1, j) = PD.RDC.DCchemConcentrations_BackCalcStr(1, j)
                    End If
                Next
            Next

            ReDim PD.RDC.DCchemConcentrationsStr(5, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.RDC.DCuseDefaultValuesFlag(5, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.RDC.DCtop(5, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.RDC.DCleft(5, ChemNameSizeFromEXCELfile - 1)
            ReDim PD.RDC.DCchemConcentrations_BackCalcStr(1, ChemNameSizeFromEXCELfile - 1)
            For i = 0 To 5
                For j = 0 To ChemNameSizeFromPRJfile - 1       'recast into discretized index into EXCEL database
                    If PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j) <> -1 Then
                        PD.RDC.DCchemConcentrationsStr(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DCchemConcentrationsStrfromPRJ(i, j)
                        PD.RDC.DCuseDefaultValuesFlag(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DCuseDefaultValuesFlagFromPRJ(i, j)
                        PD.RDC.DCtop(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DCtopFromPRJ(i, j)
                        PD.RDC.DCleft(i, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DCleftFromPRJ(i, j)
                        If i = 0 Then
                            If PD.DCsourcesInUseCompleted(0) Then PD.RDC.DCchemConcentrations_BackCalcStr(0, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DCchemConcentrations_BackCalcStrFromPRJ(0, j)
                            If PD.DCsourcesInUseCompleted(1) Then PD.RDC.DCchemConcentrations_BackCalcStr(1, PD.CHEMtbPRJ.IndexIntoEXCELchemNames(j)) = DCchemConcentrations_BackCalcStrFromPRJ(1, j)
                        End If
                    End If
                Next
            Next

            synchronizeDCconcentrations = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "synchronizeDCConcentrations", ex.Message)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Runs the table checks in this order and stops at the first one that returns False. Each
    ''' check returns False only when it raises an exception. The soil table is compared with
    ''' PD.SOILDB, not with a PDNS table.
    ''' </summary>
    Public Function checkForEXCELtbDiscrepancies() As Boolean
        Try
            checkForEXCELtbDiscrepancies = False

            If checkForCHEMtbDiscrepancies(PD.CHEMtbPRJ, PDNS.CHEMtbEXCEL) = False Then Exit Function
            If checkForECOtbDiscrepancies(PD.ECOtbPRJ, PDNS.ECOtbEXCEL) = False Then Exit Function
            ' Index 0 and index 1 select separate receptor tables. Each has its own verification
            ' lists and its own mismatch counter.
            If checkForRecDBMCtbDiscrepancies(0, PD.RecDBMCtbPRJ(0), PDNS.RecDBMCtbEXCEL(0)) = False Then Exit Function
            If checkForRecDBMCtbDiscrepancies(1, PD.RecDBMCtbPRJ(1), PDNS.RecDBMCtbEXCEL(1)) = False Then Exit Function
            If checkForSOILtbDiscrepancies(PD.SOILtbPRJ, PD.SOILDB) = False Then Exit Function
            checkForEXCELtbDiscrepancies = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForEXCELtbDiscrepancies", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' For each active database chemical, finds the project column with the same name and compares
    ''' every cell. A chemical is recorded once, at its first differing cell, so
    ''' numChemDataMismatches counts chemicals, not cells. Database chemicals absent from the
    ''' project table are skipped.
    ''' </summary>
    Private Function checkForCHEMtbDiscrepancies(ByRef refCHEMtbPRJ As LBchemData, ByRef refCHEMtbEXCEL As LBchemData) As Boolean
        Try
            checkForCHEMtbDiscrepancies = False
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim checkMatch As Boolean
            ' The count is reset before the activated test, so an inactive project table reports
            ' zero mismatches. The lists keep whatever they held before.
            PDNS.numChemDataMismatches = 0
            If refCHEMtbPRJ.activated = True Then
                PDNS.CHEMtbVerification.chemMismatchesData = New ArrayList
                PDNS.CHEMtbVerification.chemIndexIntoChemStructure = New ArrayList
                'iterate through each chem in EXCEL table, finding corresponding column in PRJ table.  if find, check the data.  if no find,
                'should have already error handled before this, but for robustness put supporting logic here
                'for each chemical in EXCEL, iterate through chem names in PRJtb to find matching chemical
                For j = 0 To refCHEMtbEXCEL.numChemsActive - 1
                    checkMatch = False
                    'for each chemical in EXCEL table find matching chemical name in PRJ table
                    For l = 0 To refCHEMtbPRJ.numChemsActive - 1
                        ' After Exit For, l holds the matching project position. The panel
                        ' comparison below relies on l, so l must not be reused before then.
                        If refCHEMtbPRJ.chemNamesActive(l) = refCHEMtbEXCEL.chemNamesActive(j) Then
                            checkMatch = True
                            Exit For
                        End If
                    Next
                    'this case is if the chemical from PRJ is not found in NAPL or EXCEL tables
                    If checkMatch = False Then Continue For
                    For k = 0 To refCHEMtbPRJ.numLBrows - 1
                        For m As Integer = 0 To refCHEMtbPRJ.numLBcols - 1
                            ' The project panel is indexed by l and the database panel by j,
                            ' because each table keeps its panels in its own name order.
                            If refCHEMtbPRJ.LBpanels(l).data(k, m) <> refCHEMtbEXCEL.LBpanels(j).data(k, m) Then
                                PDNS.numChemDataMismatches += 1
                                PDNS.CHEMtbVerification.chemMismatchesData.Add(refCHEMtbPRJ.chemNamesActive(l))
                                ' There is no Exit For here, so every position holding this name
                                ' is added. With duplicate names, the index list can hold more
                                ' entries than the name list.
                                For i = 0 To PDNS.CHEM.Chem_names.GetUpperBound(0)
                                    If PDNS.CHEM.Chem_names(i) = refCHEMtbPRJ.chemNamesActive(l) Then PDNS.CHEMtbVerification.chemIndexIntoChemStructure.Add(i)
                                Next
                                ' Skips the remaining cells so that a chemical is counted and
                                ' listed at most once.
                                GoTo NextChem
                            End If
                        Next
                    Next
NextChem:
                Next
            End If

            checkForCHEMtbDiscrepancies = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForCHEMtbDiscrepancies", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Compares ecological receptors that are present in both tables and marked of concern. Only
    ''' the first two columns of each row are compared, and a receptor is recorded at its first
    ''' differing cell.
    ''' </summary>
    Private Function checkForECOtbDiscrepancies(ByRef refECOtbPRJ As LBecoData, ByRef refECOtbEXCEL As LBecoData) As Boolean
        Try
            checkForECOtbDiscrepancies = False
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim m As Integer
            Dim checkMatch As Boolean
            PDNS.numEcoDataMismatches = 0
            If refECOtbPRJ.activated = True Then
                PDNS.ECOtbVerification.ecoMismatchesData = New ArrayList
                PDNS.ECOtbVerification.ecoIndexIntoEcoStructure = New ArrayList
                'iterate through each rec in EXCEL table, finding corresponding column in PRJ table.  if find, check the data.  if no find, should have already error handled before this, but for robustness, put supporting logic here
                'for each ecological receptor in EXCEL table, iterate through ecological receptor names in PRJ table to find matching receptor by name
                Dim RecIndex As Integer = -1
                For l = 0 To refECOtbEXCEL.receptorCountTotal - 1
                    checkMatch = False
                    'for each ecological receptor in EXCEL table find matching receptor name in PRJ table
                    For m = 0 To refECOtbPRJ.receptorCountTotal - 1
                        If refECOtbPRJ.receptorNames(m) = refECOtbEXCEL.receptorNames(l) Then
                            checkMatch = True
                            Exit For
                        End If
                    Next
                    'this case is if the receptor from PRJ is not found in EXCEL data table
                    If checkMatch = False Then Continue For
                    'if the receptor being looked at is not "of concern" (as in screening distance selection) then don't do any verificiation for this receptor
                    If PDNS.ECO_REC.Eco_receptorsInUseOfConcern(m) = False Then Continue For
                    ' RecIndex advances only for compared receptors, and both panels are indexed
                    ' by it rather than by l or m. Panel n is therefore read as the n-th compared
                    ' receptor in each table.
                    RecIndex += 1
                    For k = 0 To refECOtbPRJ.numLBrows - 1
                        For j = 0 To 1
                            If refECOtbPRJ.LBpanels(RecIndex).data(k, j) <> refECOtbEXCEL.LBpanels(RecIndex).data(k, j) Then
                                PDNS.numEcoDataMismatches += 1
                                PDNS.ECOtbVerification.ecoMismatchesData.Add("         " & refECOtbPRJ.receptorNames(m))        'spaces appended just for cosmetic reasons so "Receptor: " in the listbox will line up with "Chemical name:"
                                For i = 0 To PDNS.ECO_REC.Eco_receptorNames.GetUpperBound(0)
                                    If PDNS.ECO_REC.Eco_receptorNames(i) = refECOtbPRJ.receptorNames(m) Then
                                        PDNS.ECOtbVerification.ecoIndexIntoEcoStructure.Add(i)
                                        Exit For
                                    End If
                                Next
                                GoTo NextReceptor
                            End If
                        Next
                    Next
NextReceptor:
                Next
            End If

            checkForECOtbDiscrepancies = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForECOtbDiscrepancies", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' argRDBorRDBMC selects which of the two receptor tables and result slots to use. Project
    ''' panels are indexed by j and database panels by l, each in its own table's order. A receptor
    ''' is recorded once, at its first differing cell.
    ''' </summary>
    Private Function checkForRecDBMCtbDiscrepancies(ByVal argRDBorRDBMC As Integer, ByRef refRecDBMCtbPRJ As LBrecDBMCData, ByRef refRecDBMCtbEXCEL As LBrecDBMCData) As Boolean
        Try
            checkForRecDBMCtbDiscrepancies = False
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim checkMatch As Boolean
            If refRecDBMCtbPRJ.activated = True Then
                PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesData = New ArrayList
                PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCindexIntoRecDBMCStructure = New ArrayList
                'iterate through each rec in EXCEL table, finding corresponding column in PRJ table.  if find
                'check the data.  if no find, should have already error handled before this, but for robustness
                'put supporting logic here
                For l = 0 To refRecDBMCtbEXCEL.numReceptorsInUse - 1
                    checkMatch = False
                    'for each receptor in EXCEL table find matching receptor name in PRJ table
                    For j = 0 To refRecDBMCtbPRJ.numReceptorsInUse - 1
                        If refRecDBMCtbPRJ.receptorNamesInUse(j) = refRecDBMCtbEXCEL.receptorNamesInUse(l) Then
                            checkMatch = True
                            Exit For
                        End If
                    Next
                    'this case is if the receptor from PRJ is not found in EXCEL
                    If checkMatch = False Then
                        Continue For
                    Else
                        For k = 0 To refRecDBMCtbPRJ.numLBrows - 1
                            For i = 0 To 1          'soil and gw state property
                                If refRecDBMCtbPRJ.LBpanels(j).data(k, i) <> refRecDBMCtbEXCEL.LBpanels(l).data(k, i) Then
                                    PDNS.numRecDBMCDataMismatches(argRDBorRDBMC) += 1
                                    PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesData.Add("         " & refRecDBMCtbPRJ.receptorNamesInUse(j))
                                    ' Records the receptor's first position in the variable-name
                                    ' list, so the list holds at most one index per recorded
                                    ' receptor.
                                    For m As Integer = 0 To PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames.GetUpperBound(0)
                                        If PD.RDBMC(argRDBorRDBMC).RecDBandMC_variableNames(m) = refRecDBMCtbPRJ.receptorNamesInUse(j) Then
                                            PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCindexIntoRecDBMCStructure.Add(m)
                                            Exit For
                                        End If
                                    Next
                                    GoTo NextReceptor
                                End If
                            Next
                        Next
                    End If
NextReceptor:
                Next
            End If

            checkForRecDBMCtbDiscrepancies = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForRecDBMCtbDiscrepancies", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Resets the soil mismatch count, and recreates the soil result lists when the project soil
    ''' table is active. Soil names are matched exactly against Soil_Types from the soil database.
    ''' </summary>
    Private Function checkForSOILtbDiscrepancies(ByRef refSOILtbPRJ As LBsoilData, ByRef refSOILDB_EXCEL As FandT_DB_Soil_from_file) As Boolean
        Try
            checkForSOILtbDiscrepancies = False
            Dim i As Integer
            Dim j As Integer
            Dim checkMatch As Boolean
            PDNS.numSOILDataMismatches = 0
            If refSOILtbPRJ.activated = True Then
                PDNS.SOILtbVerification.soilMismatchesData = New ArrayList
                PDNS.SOILtbVerification.soilIndexIntoSoilStructure = New ArrayList
                'for each soil type in EXCEL, iterate through soil names in PRJ table to find the matching soil
                For i = 0 To refSOILDB_EXCEL.Soil_Types.GetUpperBound(0)
                    checkMatch = False
                    For j = 0 To refSOILtbPRJ.numSoilsInUse - 1
                        If refSOILtbPRJ.soilNamesInUse(j) = refSOILDB_EXCEL.Soil_Types(i) Then
                            checkMatch = True
                            Exit For
                        End If
                    Next
                Next
            End If

            checkForSOILtbDiscrepancies = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForSOILtbDiscrepancies", ex.Message)
        End Try
    End Function

    Private Sub Step1Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Step1.Click
        GoToStep1()
    End Sub

End Class
