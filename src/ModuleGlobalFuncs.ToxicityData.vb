' Builds, for each in-use chemical, the toxicity entries the rest of the program reads: mammalian
' and avian lists of five values, and plant-uptake lists of three values per uptake index. Each
' function walks Chem_inUse in order and looks up the chemical in the matching ECO data block
' (ECO_MT, ECO_AT or ECO_TOX) by comparing StripCAS of both identifiers. It then writes two
' parallel lists: a working list and an Org copy marked for the report. When reading from a file
' and the matching panel flag on PD is False, the working list comes from the saved panels on
' PD.ECOtbPRJ, while the Org copy is still rebuilt from the ECO data. Chemicals with no ECO row
' get their CAS number followed by "ND" entries, and each function returns True only if it reaches
' its end without an exception.
Imports Microsoft.Office.Interop


Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Fills Chem_mammalianToxicity and Chem_mammalianToxicityOrg for every in-use chemical;
    ''' readingFromFileFlag selects whether the working list may be restored from the saved
    ''' mammalian panels instead of the ECO_MT rows.
    ''' </summary>
    Public Function CreateMammalianToxicityData(ByVal readingFromFileFlag As Boolean) As Boolean

        'Purpose: Assembles all data for both organic and inorganic Mammalian toxicity coming in from the database or spreadsheet

        Try
            ' Set first so that an exception caught below leaves the result False; it becomes True
            ' only at the end of the Try.
            CreateMammalianToxicityData = False

            Dim found As Boolean
            Dim tempIndex As Integer
            ' Both arrays are reallocated on each call, one slot per chemical, so entries from a
            ' previous call are discarded and slots of chemicals not in use stay Nothing.
            ReDim PDNS.CHEM.Chem_mammalianToxicity(PDNS.CHEM.Chem_totalCount - 1)
            ReDim PDNS.CHEM.Chem_mammalianToxicityOrg(PDNS.CHEM.Chem_totalCount - 1)

            ' Counts in-use chemicals only, because the saved panels hold one entry per in-use
            ' chemical; with Chem_inUse = True, False, True, chemicals 0 and 2 read panels 0 and
            ' 1.
            Dim arrayIndex As Integer = -1

            For ChemIndex As Integer = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(ChemIndex) = True Then
                    arrayIndex += 1
                    ' Restores the working list from the saved panel: cell (0,0) first, then the
                    ' two cells of rows 1 and 2, giving the same five-item layout as the ECO path
                    ' below.
                    If readingFromFileFlag = True And PD.needToCreateLBmammalianToxicityPanels = False Then
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex) = New ArrayList
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Capacity = 5
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBmammalianToxicityPanels(arrayIndex).data(0, 0))
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBmammalianToxicityPanels(arrayIndex).data(1, 0))
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBmammalianToxicityPanels(arrayIndex).data(1, 1))
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBmammalianToxicityPanels(arrayIndex).data(2, 0))
                        PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBmammalianToxicityPanels(arrayIndex).data(2, 1))
                    End If
                    ' Reset for each chemical so a match found for the previous chemical cannot
                    ' carry over.
                    found = False

                    ' tempIndex turns the spreadsheet row into a zero-based row of
                    ' Eco_dataPacketsStr; with first row 5 and a match at row 7 it is 2. If the
                    ' first row exceeds the last row the loop does not run and the chemical is
                    ' treated as not found.
                    For ECOIndex As Integer = PDNS.ECO_MT.Eco_data_first_row To PDNS.ECO_MT.Eco_data_last_row
                        tempIndex = ECOIndex - PDNS.ECO_MT.Eco_data_first_row
                        ' Identifiers are compared after StripCAS on both sides, and the first
                        ' matching row wins, so later duplicate rows for the same chemical are
                        ' ignored.
                        If StripCAS(CStr(PDNS.CHEM.Chem_dataPacketsStr(ChemIndex, 0)(0))) = StripCAS(CStr(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 0)(0))) Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found = True Then
                        ' This test is the exact opposite of the one above, so the working list is
                        ' filled by just one of the two paths: from the saved panel or from the
                        ' ECO row.
                        If Not (readingFromFileFlag) Or PD.needToCreateLBmammalianToxicityPanels = True Then
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex) = New ArrayList
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Capacity = 5
                            ' Item 0 is the row's identifier, then two items each from columns 1
                            ' and 2 of the matched row.
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 0)(0))
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 1)(0))
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 1)(1))
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 2)(0))
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 2)(1))
                        End If

                        'for report
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex) = New ArrayList
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Capacity = 5
                        ' The report copy is built from the ECO row whatever readingFromFileFlag
                        ' is, so it can differ from a working list restored from a file.
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 0)(0))
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 1)(0))
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 1)(1))
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 2)(0))
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add(PDNS.ECO_MT.Eco_dataPacketsStr(tempIndex, 2)(1))
                    ElseIf found = False Then
                        If Not (readingFromFileFlag) Or PD.needToCreateLBmammalianToxicityPanels = True Then
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex) = New ArrayList
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Capacity = 5
                            ' The placeholder keeps the five-item layout: the chemical's CAS
                            ' number from Chem_CASnumbers, then "ND" in each of the four value
                            ' slots.
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add(PDNS.CHEM.Chem_CASnumbers(ChemIndex))
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add("ND")
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add("ND")
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add("ND")
                            PDNS.CHEM.Chem_mammalianToxicity(ChemIndex).Add("ND")
                        End If

                        ' for report
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex) = New ArrayList
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Capacity = 5
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add(PDNS.CHEM.Chem_CASnumbers(ChemIndex))
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add("ND")
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add("ND")
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add("ND")
                        PDNS.CHEM.Chem_mammalianToxicityOrg(ChemIndex).Add("ND")
                    End If
                End If
            Next

            ' Reached only if every in-use chemical was processed without an exception.
            CreateMammalianToxicityData = True
        Catch ex As Exception
            ' An exception stops the loop, so entries for later chemicals stay unfilled; the
            ' message goes to GlobalCatchMessage and the function returns False.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "CreateMammalianToxicityData", ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Same procedure as CreateMammalianToxicityData, applied to the avian data block ECO_AT, the
    ''' avian panels and Chem_avianToxicity with its Org copy.
    ''' </summary>
    Public Function CreateAvianToxicityData(ByVal readingFromFileFlag As Boolean) As Boolean

        'Purpose: Assembles all data for both organic and inorganic Avian toxicity coming in from the spreadsheet


        Try

            CreateAvianToxicityData = False

            Dim found As Boolean
            Dim tempIndex As Integer
            ' Reallocated on each call as in the mammalian function; chemicals not in use keep
            ' Nothing in both arrays.
            ReDim PDNS.CHEM.Chem_avianToxicity(PDNS.CHEM.Chem_totalCount - 1)
            ReDim PDNS.CHEM.Chem_avianToxicityOrg(PDNS.CHEM.Chem_totalCount - 1)

            Dim arrayIndex As Integer = -1
            For ChemIndex As Integer = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(ChemIndex) = True Then
                    arrayIndex += 1
                    ' arrayIndex advances only for in-use chemicals, keeping it aligned with
                    ' LBavianToxicityPanels, which is read here only when loading a file without
                    ' rebuilding the panels.
                    If readingFromFileFlag = True And PD.needToCreateLBavianToxicityPanels = False Then
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex) = New ArrayList
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex).Capacity = 5
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBavianToxicityPanels(arrayIndex).data(0, 0))
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBavianToxicityPanels(arrayIndex).data(1, 0))
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBavianToxicityPanels(arrayIndex).data(1, 1))
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBavianToxicityPanels(arrayIndex).data(2, 0))
                        PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PD.ECOtbPRJ.LBavianToxicityPanels(arrayIndex).data(2, 1))
                    End If
                    found = False
                    ' Searches the ECO_AT rows; tempIndex is the zero-based row within
                    ' Eco_dataPacketsStr, and the search stops at the first row whose stripped
                    ' identifier equals the chemical's.
                    For ECOIndex As Integer = PDNS.ECO_AT.Eco_data_first_row To PDNS.ECO_AT.Eco_data_last_row
                        tempIndex = ECOIndex - PDNS.ECO_AT.Eco_data_first_row
                        If StripCAS(CStr(PDNS.CHEM.Chem_dataPacketsStr(ChemIndex, 0)(0))) = StripCAS(CStr(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 0)(0))) Then
                            found = True
                            Exit For
                        End If
                    Next

                    If found = True Then
                        ' Complement of the panel test above, so the working list is never built
                        ' twice for one chemical.
                        If Not (readingFromFileFlag) Or PD.needToCreateLBavianToxicityPanels = True Then
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex) = New ArrayList
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Capacity = 5
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 0)(0))
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 1)(0))
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 1)(1))
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 2)(0))
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 2)(1))
                        End If

                        ' for report
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex) = New ArrayList
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Capacity = 5
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 0)(0))
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 1)(0))
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 1)(1))
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 2)(0))
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add(PDNS.ECO_AT.Eco_dataPacketsStr(tempIndex, 2)(1))
                    ElseIf found = False Then
                        ' No match: the CAS number followed by four "ND" entries, in the working
                        ' list unless it was restored from a panel, and always in the report copy.
                        If Not (readingFromFileFlag) Or PD.needToCreateLBavianToxicityPanels = True Then
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex) = New ArrayList
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Capacity = 5
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add(PDNS.CHEM.Chem_CASnumbers(ChemIndex))
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add("ND")
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add("ND")
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add("ND")
                            PDNS.CHEM.Chem_avianToxicity(ChemIndex).Add("ND")
                        End If
                        ' for report
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex) = New ArrayList
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Capacity = 5
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add(PDNS.CHEM.Chem_CASnumbers(ChemIndex))
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add("ND")
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add("ND")
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add("ND")
                        PDNS.CHEM.Chem_avianToxicityOrg(ChemIndex).Add("ND")
                    End If

                End If
            Next

            ' Set only after the loop over all chemicals completes.
            CreateAvianToxicityData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "CreateAvianToxicityData", ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Builds uptake entries for a single uptake index, the column indexUptake of
    ''' Chem_uptakeToxicity and Chem_uptakeToxicityOrg, from ECO_TOX(indexUptake); each call fills
    ''' only that column.
    ''' </summary>
    Public Function CreateUptakeToxicityData(ByVal indexUptake As Integer, ByVal readingFromFileFlag As Boolean) As Boolean

        'Purpose: Assembles all data for both organic and inorganic Plant Uptake coming in from the database, spreadsheet or is being created by hand on the PDS
        Try
            CreateUptakeToxicityData = False
            Dim found As Boolean
            Dim tempIndex As Integer
            ' The uptake value pair is taken from column 2 of the ECO rows; column 1 is not read
            ' here.
            Dim minColumn As Integer = 2
            Dim arrayIndex As Integer = -1

            ' Nothing is reallocated here: both two-dimensional arrays must already have a row for
            ' each chemical and a column for indexUptake, and entries of chemicals not in use keep
            ' their earlier contents.
            For ChemIndex As Integer = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(ChemIndex) = True Then
                    arrayIndex += 1
                    ' Restores three items from the saved uptake panel for this in-use chemical
                    ' and uptake index: cell (0,0) and the two cells of row 1.
                    If readingFromFileFlag = True And PD.needToCreateLBUptakesToxicityPanels = False Then
                        PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake) = New ArrayList
                        PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Capacity = 3
                        PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PD.ECOtbPRJ.LBuptakesToxicityPanels(arrayIndex, indexUptake).data(0, 0))
                        PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PD.ECOtbPRJ.LBuptakesToxicityPanels(arrayIndex, indexUptake).data(1, 0))
                        PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PD.ECOtbPRJ.LBuptakesToxicityPanels(arrayIndex, indexUptake).data(1, 1))
                    End If
                    found = False

                    ' Same first-match search on stripped identifiers, over the ECO_TOX block for
                    ' this uptake index.
                    For ECOIndex As Integer = PDNS.ECO_TOX(indexUptake).Eco_data_first_row To PDNS.ECO_TOX(indexUptake).Eco_data_last_row
                        tempIndex = ECOIndex - PDNS.ECO_TOX(indexUptake).Eco_data_first_row
                        If StripCAS(CStr(PDNS.CHEM.Chem_dataPacketsStr(ChemIndex, 0)(0))) = StripCAS(CStr(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0)(0))) Then
                            found = True
                            Exit For
                        End If
                    Next


                    If found = True Then
                        If Not (readingFromFileFlag) Or PD.needToCreateLBUptakesToxicityPanels = True Then
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake) = New ArrayList
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Capacity = 3
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0)(0))
                            ' With minColumn = 2 these read items 0 and 1 of column 2, so the list
                            ' holds the identifier plus one value pair, matching its capacity of
                            ' 3.
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0 + minColumn)(0))
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0 + minColumn)(1))
                        End If

                        'for the report
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake) = New ArrayList
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Capacity = 3
                        ' The report copy is always rebuilt from the matched ECO row, even when
                        ' the working list came from a saved panel.
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Add(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0)(0))
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Add(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0 + minColumn)(0))
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Add(PDNS.ECO_TOX(indexUptake).Eco_dataPacketsStr(tempIndex, 0 + minColumn)(1))
                    ElseIf found = False Then
                        ' When reading from a file without rebuilding the panels, the working
                        ' entry keeps whatever was assigned above.
                        If Not (readingFromFileFlag) Or PD.needToCreateLBUptakesToxicityPanels = True Then
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake) = New ArrayList
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Capacity = 3
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add(PDNS.CHEM.Chem_CASnumbers(ChemIndex))
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add("ND")
                            PDNS.CHEM.Chem_uptakeToxicity(ChemIndex, indexUptake).Add("ND")
                        End If

                        ' for the report
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake) = New ArrayList
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Capacity = 3
                        ' Placeholder for the report: the CAS number and two "ND" entries, keeping
                        ' the three-item layout.
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Add(PDNS.CHEM.Chem_CASnumbers(ChemIndex))
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Add("ND")
                        PDNS.CHEM.Chem_uptakeToxicityOrg(ChemIndex, indexUptake).Add("ND")
                    End If
                End If
            Next
            ' Reached only after every in-use chemical has entries for this uptake index.
            CreateUptakeToxicityData = True
        Catch ex As Exception
            ' After GlobalCatchMessage reports the exception the result stays False, and chemicals
            ' after the failing one keep their earlier uptake entries.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "CreateUptakeToxicityData", ex.Message)
        End Try

    End Function

End Module
