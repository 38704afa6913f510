' Moves ecological receptor and toxicity data between the global tables in PDNS and the project
' panel structure (LBecoData) in both directions. create_ECOtbPRJandEXCEL_fromECOstructure copies
' receptor names, flags and data packets into one 2-D panel per receptor of concern. When toxicity
' data is already read, it also builds mammalian, avian, uptake and other toxicity panels for each
' in-use chemical. rebuild_MT_AT_TOXindexIntoArrays matches each in-use chemical by name to its
' row in the mammalian, avian and uptake tables, storing -1 when there is no match, and both
' directions depend on that map. The createEXCEL functions run the reverse path: they reload the
' Excel-backed tables, then write panel columns 0 and 1 back into packet items 0 and 1, the main
' receptors first and the toxicity tables second. All shared state lives in the PD and PDNS
' globals.
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Printing
Imports System.Windows

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Module ModuleGlobalFuncs


    ''' <summary>
    ''' Fills refECOtb in place from ECO. use_dataPacketsStrFlag picks current strings
    ''' (Eco_dataPacketsStr) or original strings (Eco_dataPacketsStrOrg) for the main panels, and
    ''' toxicity panels are built only when it is True. fromSaveFileCall also copies every
    ''' receptor's packets into a 3-D array. Returns True on success, and False after a rounding
    ''' failure or an exception.
    ''' </summary>
    Public Function create_ECOtbPRJandEXCEL_fromECOstructure(ByRef ECO As ECOdata, ByRef refECOtb As LBecoData, _
                ByVal use_dataPacketsStrFlag As Boolean, ByVal fromSaveFileCall As Boolean) As Boolean
        Dim receptorNum As Integer, refLBstructureIndex As Integer
        Dim otherToxicityIndex As Integer
        Dim newDescStr As String
        Dim indexParams As Integer, indexReceptors As Integer, indexReceptorsOfConcern As Integer, indexPacket As Integer
        Dim indexUptakes As Integer
        Dim mammalianIndex As Integer, avianIndex As Integer
        Try
            ' Defaults to False so that both the GoTo ExitNOW path and the Catch path report
            ' failure.
            create_ECOtbPRJandEXCEL_fromECOstructure = False
            ' Cleared first and set True only after every main panel is filled, so a build that
            ' stops partway stays marked inactive.
            refECOtb.activated = False
            ' With no receptors none of the panel arrays are resized, and control goes straight to
            ' the save-file block.
            If (ECO.Eco_receptorCount > 0) Then
                refECOtb.receptorCountOfConcern = ECO.Eco_receptorCountOfConcern
                ' The total comes from the upper bound of the names array, so every per-receptor
                ' array below matches it; an upper bound of 11 gives 12 receptors.
                refECOtb.receptorCountTotal = ECO.Eco_receptorNames.GetUpperBound(0) + 1
                ' One panel row per data packet (parameter).
                refECOtb.numLBrows = ECO.Eco_data_packets_count
                ' Six columns, one per packet item; the save-file block sizes its last dimension
                ' to the same 6.
                refECOtb.numLBcols = 6
                'Dynamically size all of the members of Panels structure
                ReDim refECOtb.paramDesc(refECOtb.numLBrows - 1)
                ReDim refECOtb.receptorsInUseOfConcern(refECOtb.receptorCountTotal - 1)
                ReDim refECOtb.receptorsInUse(refECOtb.receptorCountTotal - 1)
                ReDim refECOtb.receptorNames(refECOtb.receptorCountTotal - 1)
                ' Panels exist only for receptors of concern and are indexed by a compacted
                ' counter, not by receptor index. With concern flags F,T,F,T,T for receptors 0..4,
                ' panels 0,1,2 hold receptors 1,3,4.
                ReDim refECOtb.LBpanels(refECOtb.receptorCountOfConcern - 1)
                'Populate each array element for each Parameter of concern returned
                For indexParams = 0 To refECOtb.numLBrows - 1
                    refECOtb.paramDesc(indexParams) = ECO.Eco_parameterNames(indexParams)
                Next indexParams
                'Populate each array element for each receptor returned

                indexReceptorsOfConcern = -1
                ' indexReceptorsOfConcern starts at -1 so the first receptor of concern lands in
                ' panel 0; the restore code advances its own counter in the same way to find these
                ' panels again.
                For indexReceptors = 0 To refECOtb.receptorCountTotal - 1
                    refECOtb.receptorsInUseOfConcern(indexReceptors) = ECO.Eco_receptorsInUseOfConcern(indexReceptors)
                    refECOtb.receptorsInUse(indexReceptors) = ECO.Eco_inUse(indexReceptors)
                    refECOtb.receptorNames(indexReceptors) = ECO.Eco_receptorNames(indexReceptors)
                    If (refECOtb.receptorsInUseOfConcern(indexReceptors) = True) Then
                        ' Advances only for receptors of concern, which keeps the panel array
                        ' dense.
                        indexReceptorsOfConcern = indexReceptorsOfConcern + 1
                        'BUILD 1 ARRAY of DATA, THEN CHOOSE WHICH MEMBER TO USE FOR THE DATA PACKET ITSELF, BASED ON BooleanFLAG
                        ReDim refECOtb.LBpanels(indexReceptorsOfConcern).data(refECOtb.numLBrows - 1, refECOtb.numLBcols - 1)
                        ' True copies the current packet strings; the ElseIf branch copies the
                        ' original strings in the same way.
                        If (use_dataPacketsStrFlag = True) Then
                            For indexParams = 0 To refECOtb.numLBrows - 1
                                ' Column 1 starts as the NOREF placeholder and is overwritten only
                                ' if packet 1 is flagged in use; other unused columns stay unset.
                                refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, 1) = "NOREF"
                                ' Each parameter has its own highestIndex, and only packets whose
                                ' inUseFlag is True are copied, each into the column matching its
                                ' packet index.
                                For indexPacket = 0 To ECO.Eco_dataPacketsFlags(indexParams).highestIndex
                                    If (ECO.Eco_dataPacketsFlags(indexParams).inUseFlag(indexPacket) = True) Then
                                        refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, indexPacket) = _
                                                CStr(ECO.Eco_dataPacketsStr(indexReceptors, indexParams).Item(indexPacket))
                                        ' Only column 0 is rounded, to 5 through
                                        ' myRoundingRoutine; if rounding fails the function exits
                                        ' with False and activated still False.
                                        If indexPacket = 0 Then
                                            If (Not myRoundingRoutine(refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, indexPacket), newDescStr, 5)) Then
                                                GoTo ExitNOW
                                            End If
                                            refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, indexPacket) = _
                                                CStr(newDescStr)
                                        End If
                                    End If
                                Next indexPacket
                            Next indexParams
                        ElseIf (use_dataPacketsStrFlag = False) Then
                            ' Same fill as above, but reads the original strings held in
                            ' Eco_dataPacketsStrOrg.
                            For indexParams = 0 To refECOtb.numLBrows - 1
                                refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, 1) = "NOREF"
                                For indexPacket = 0 To ECO.Eco_dataPacketsFlags(indexParams).highestIndex
                                    If (ECO.Eco_dataPacketsFlags(indexParams).inUseFlag(indexPacket) = True) Then
                                        refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, indexPacket) = _
                                            CStr(ECO.Eco_dataPacketsStrOrg(indexReceptors, indexParams).Item(indexPacket))
                                        ' Column 0 is rounded the same way here, and a failure
                                        ' also exits with False.
                                        If indexPacket = 0 Then
                                            If (Not myRoundingRoutine(refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, indexPacket), newDescStr, 5)) Then
                                                GoTo ExitNOW
                                            End If
                                            refECOtb.LBpanels(indexReceptorsOfConcern).data(indexParams, indexPacket) = _
                                                CStr(newDescStr)
                                        End If
                                    End If
                                Next indexPacket
                            Next indexParams
                        End If
                    End If
                Next indexReceptors
                ' Reached only after every receptor's panel has been filled without a rounding
                ' failure.
                refECOtb.activated = True

                ' Toxicity panels are built only from current strings; with the flag False,
                ' toxicityActivated keeps whatever value it had before.
                If (use_dataPacketsStrFlag = True) Then
                    'Flag controls if toxicity panels are built to refECOtb
                    refECOtb.toxicityActivated = False
                    ' Toxicity panels are built only once mammalian toxicity no longer needs
                    ' reading; otherwise toxicityActivated stays False and the toxicity restore is
                    ' skipped later.
                    If (PDNS.ECO_MT.needToRead_Mammalian_Toxicity = False) Then
                        'Have set up find the index into REC_CHEM and a corresponding index into both toxicity tables
                        If (Not rebuild_MT_AT_TOXindexIntoArrays()) Then GoTo ExitNOW
                        'Need to define the number of CHEM's to use to both toxicity tables
                        'and each of the panels that will be used in it.
                        'Recall for the toxicity panels for MT and AT as 2 parameters along horizontal
                        refECOtb.num_MT_AT_ToxicityLBrows = 3
                        ' MT/AT panels have 3 rows; row 0 holds one value and rows 1 and 2 hold
                        ' two each, which uses 5 source values per chemical.
                        refECOtb.num_Uptakes_ToxicityLBrows = 2       'Along Horizontal = acidic / basic
                        refECOtb.num_Others_ToxicityLBrows = 2        'Along Horizontal = acidic / basic
                        ' Two columns for every toxicity panel kind.
                        refECOtb.numToxicityLBcols = 2  'Only 2 entries displayed on tb, other is to sum 2 values.

                        'Dynamically size all of the members of Panels structure
                        ReDim refECOtb.LBmammalianToxicityPanels(PD.CHEMtbPRJ.numChemsActive - 1)
                        ' Both 1-D panel arrays get one entry per active chemical, indexed the
                        ' same way as the compacted chemical counter below.
                        ReDim refECOtb.LBavianToxicityPanels(PD.CHEMtbPRJ.numChemsActive - 1)
                        ' Each pass reallocates the whole 2-D array, and the last pass leaves
                        ' ePTECO as the upper bound of the second dimension, so every uptake index
                        ' has a slot.
                        For refLBstructureIndex = eSMU To ePTECO
                            ReDim refECOtb.LBuptakesToxicityPanels(PD.CHEMtbPRJ.numChemsActive - 1, refLBstructureIndex)
                        Next refLBstructureIndex
                        ' Stored in PD so that other code can reuse the count of other-toxicity
                        ' properties without reading the bound again.
                        PD.Step4bEcoOtherPropertiesBound = PDNS.CHEM.Chem_otherToxicity.GetUpperBound(1)
                        For otherToxicityIndex = 0 To PD.Step4bEcoOtherPropertiesBound
                            ' As with the uptake panels, the last pass sets the second dimension
                            ' to the full other-toxicity bound.
                            ReDim refECOtb.LBothersToxicityPanels(PD.CHEMtbPRJ.numChemsActive - 1, otherToxicityIndex)
                        Next

                        ' The counter restarts at -1 so that chemical panels are compacted from 0,
                        ' in the same order rebuild_MT_AT_TOXindexIntoArrays uses.
                        indexReceptorsOfConcern = -1
                        ' Every chemical is scanned, but only in-use ones get panels, so the
                        ' number in use must not exceed PD.CHEMtbPRJ.numChemsActive.
                        For indexReceptors = 0 To PDNS.CHEM.Chem_names.GetUpperBound(0)
                            If (PDNS.CHEM.Chem_inUse(indexReceptors) = True) Then
                                indexReceptorsOfConcern = indexReceptorsOfConcern + 1
                                'BUILD 1 ARRAY of DATA foreach member of each struc, THEN CHOOSE WHICH MEMBER TO USE FOR THE DATA PACKET ITSELF, BASED ON BooleanFLAG
                                'Size Arrays for Mammalian, Avian, Toxicities
                                ReDim refECOtb.LBmammalianToxicityPanels(indexReceptorsOfConcern).data(refECOtb.num_MT_AT_ToxicityLBrows - 1, refECOtb.numToxicityLBcols - 1)
                                ReDim refECOtb.LBavianToxicityPanels(indexReceptorsOfConcern).data(refECOtb.num_MT_AT_ToxicityLBrows - 1, refECOtb.numToxicityLBcols - 1)
                                'Size Arrays for Uptakes
                                For refLBstructureIndex = eSMU To ePTECO
                                    ' Each uptake panel for this chemical is 2 rows by 2 columns.
                                    ReDim refECOtb.LBuptakesToxicityPanels(indexReceptorsOfConcern, refLBstructureIndex).data(refECOtb.num_Uptakes_ToxicityLBrows - 1, refECOtb.numToxicityLBcols - 1)
                                Next refLBstructureIndex
                                'Size Arrays for other items related to toxicities
                                For otherToxicityIndex = 0 To PD.Step4bEcoOtherPropertiesBound
                                    ' Each other-toxicity panel for this chemical is also 2 by 2.
                                    ReDim refECOtb.LBothersToxicityPanels(indexReceptorsOfConcern, otherToxicityIndex).data(refECOtb.num_Others_ToxicityLBrows - 1, refECOtb.numToxicityLBcols - 1)
                                Next

                                'Fill the toxicity panels from the chemical toxicity data
                                mammalianIndex = 0
                                ' These counters walk the flat toxicity list of one chemical and
                                ' restart at 0 for each chemical.
                                avianIndex = 0
                                If (use_dataPacketsStrFlag = True) Then
                                    ' With mammalian values v0..v4, the panel becomes row 0 = (v0,
                                    ' NOREF), row 1 = (v1, v2) and row 2 = (v3, v4); the avian
                                    ' panel follows the same pattern.
                                    For indexParams = 0 To refECOtb.num_MT_AT_ToxicityLBrows - 1
                                        refECOtb.LBmammalianToxicityPanels(indexReceptorsOfConcern).data(indexParams, 0) = _
                                            CStr(PDNS.CHEM.Chem_mammalianToxicity(indexReceptors)(mammalianIndex))
                                        mammalianIndex = mammalianIndex + 1
                                        If indexParams > 0 Then
                                            refECOtb.LBmammalianToxicityPanels(indexReceptorsOfConcern).data(indexParams, 1) = _
                                                CStr(PDNS.CHEM.Chem_mammalianToxicity(indexReceptors)(mammalianIndex))
                                            mammalianIndex = mammalianIndex + 1
                                        Else
                                            refECOtb.LBmammalianToxicityPanels(indexReceptorsOfConcern).data(indexParams, 1) = _
                                                "NOREF"
                                        End If
                                        ' The avian counter runs separately from the mammalian one
                                        ' but consumes values in the same order.
                                        refECOtb.LBavianToxicityPanels(indexReceptorsOfConcern).data(indexParams, 0) = _
                                            CStr(PDNS.CHEM.Chem_avianToxicity(indexReceptors)(avianIndex))
                                        avianIndex = avianIndex + 1
                                        If indexParams > 0 Then
                                            refECOtb.LBavianToxicityPanels(indexReceptorsOfConcern).data(indexParams, 1) = _
                                                CStr(PDNS.CHEM.Chem_avianToxicity(indexReceptors)(avianIndex))
                                            avianIndex = avianIndex + 1
                                        Else
                                            refECOtb.LBavianToxicityPanels(indexReceptorsOfConcern).data(indexParams, 1) = _
                                                "NOREF"
                                        End If
                                    Next indexParams
                                    'Uptake Toxicity
                                    For indexUptakes = eSMU To ePTECO
                                        ' Row 0 = (item 0, NOREF) and row 1 = (item 1, item 2) of
                                        ' each uptake entry.
                                        For indexParams = 0 To refECOtb.num_Uptakes_ToxicityLBrows - 1
                                            If (indexParams > 0) Then
                                                refECOtb.LBuptakesToxicityPanels(indexReceptorsOfConcern, indexUptakes).data(indexParams, 0) = _
                                                    CStr(PDNS.CHEM.Chem_uptakeToxicity(indexReceptors, indexUptakes)(1))
                                                refECOtb.LBuptakesToxicityPanels(indexReceptorsOfConcern, indexUptakes).data(indexParams, 1) = _
                                                    CStr(PDNS.CHEM.Chem_uptakeToxicity(indexReceptors, indexUptakes)(2))
                                            Else
                                                refECOtb.LBuptakesToxicityPanels(indexReceptorsOfConcern, indexUptakes).data(indexParams, 0) = _
                                                    CStr(PDNS.CHEM.Chem_uptakeToxicity(indexReceptors, indexUptakes)(0))
                                                refECOtb.LBuptakesToxicityPanels(indexReceptorsOfConcern, indexUptakes).data(indexParams, 1) = _
                                                    "NOREF"
                                            End If
                                        Next indexParams
                                    Next indexUptakes

                                    'Other Toxicity
                                    For otherToxicityIndex = 0 To PD.Step4bEcoOtherPropertiesBound
                                        ' Row 0 = (item 0, NOREF) and row 1 = (item 3, item 4);
                                        ' items 1 and 2 of other toxicity are not shown in these
                                        ' panels.
                                        For indexParams = 0 To refECOtb.num_Others_ToxicityLBrows - 1
                                            If (indexParams > 0) Then
                                                refECOtb.LBothersToxicityPanels(indexReceptorsOfConcern, otherToxicityIndex).data(indexParams, 0) = _
                                                    CStr(PDNS.CHEM.Chem_otherToxicity(indexReceptors, otherToxicityIndex)(3))
                                                refECOtb.LBothersToxicityPanels(indexReceptorsOfConcern, otherToxicityIndex).data(indexParams, 1) = _
                                                    CStr(PDNS.CHEM.Chem_otherToxicity(indexReceptors, otherToxicityIndex)(4))
                                            Else
                                                refECOtb.LBothersToxicityPanels(indexReceptorsOfConcern, otherToxicityIndex).data(indexParams, 0) = _
                                                    CStr(PDNS.CHEM.Chem_otherToxicity(indexReceptors, otherToxicityIndex)(0))
                                                refECOtb.LBothersToxicityPanels(indexReceptorsOfConcern, otherToxicityIndex).data(indexParams, 1) = _
                                                    "NOREF"
                                            End If
                                        Next indexParams
                                    Next otherToxicityIndex

                                ElseIf (use_dataPacketsStrFlag = False) Then
                                    MsgBox("Need to fix code here in function create_ECOtbPRJandEXCEL_fromECOstructure() in 'ModuleGlobalFuncs'")
                                End If
                                ' These need-to-create flags are cleared once panels exist, and
                                ' they are set again on each chemical pass.
                                PD.needToCreateLBmammalianToxicityPanels = False
                                PD.needToCreateLBavianToxicityPanels = False
                                PD.needToCreateLBUptakesToxicityPanels = False
                            End If
                        Next indexReceptors
                        ' Set only after every in-use chemical has its full set of panels.
                        refECOtb.toxicityActivated = True
                    End If
                Else

                End If
            End If
            ' Runs whether or not receptors were present, and copies the current strings no matter
            ' what use_dataPacketsStrFlag says.
            If fromSaveFileCall = True Then
                ' Dimensions are [receptor, parameter, packet], with the parameter count taken
                ' from ECO_REC and 6 packet slots per parameter.
                ReDim refECOtb.Eco_dataPacketsStr(refECOtb.receptorCountTotal - 1, PDNS.ECO_REC.Eco_data_packets_count - 1, 6 - 1)
                For receptorNum = 0 To refECOtb.receptorCountTotal - 1
                    For indexParams = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                        ' Copies every receptor, not only the receptors of concern, and ignores
                        ' the inUse flags, up to each parameter's highestIndex.
                        For indexPacket = 0 To ECO.Eco_dataPacketsFlags(indexParams).highestIndex
                            refECOtb.Eco_dataPacketsStr(receptorNum, indexParams, indexPacket) = _
                                CStr(ECO.Eco_dataPacketsStr(receptorNum, indexParams).Item(indexPacket))
                        Next indexPacket
                    Next indexParams
                Next receptorNum

                ' Marks the per-receptor copy as present for the save path.
                refECOtb.UniqueReceptorsDataExists = True

            End If
            create_ECOtbPRJandEXCEL_fromECOstructure = True
        Catch ex As Exception
            ' The exception is reported through GlobalCatchMessage, and the result stays False.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "create_ECOtbPRJandEXCEL_fromECOStructure", ex.Message)
        End Try

' Every early exit lands here with the result still False.
ExitNOW:
    End Function

    ''' <summary>
    ''' For each in-use chemical, in compacted order, stores its matching row in the mammalian,
    ''' avian and five uptake tables, or -1 when its name is not found. Returns False only on
    ''' exception.
    ''' </summary>
    Public Function rebuild_MT_AT_TOXindexIntoArrays() As Boolean
        Dim receptorNum As Integer, contaminantNum As Integer, misNum As Integer, toxNum As Integer
        Try
            rebuild_MT_AT_TOXindexIntoArrays = False
            ' Every map is sized by Chem_selectedActiveCount, so the number of in-use chemicals
            ' must not exceed it.
            ReDim PDNS.ECO_MT.Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PDNS.ECO_AT.Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PDNS.ECO_TOX(eSMU).Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PDNS.ECO_TOX(eWORM).Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PDNS.ECO_TOX(eBENTHIC).Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PDNS.ECO_TOX(eFISH).Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PDNS.ECO_TOX(ePTECO).Eco_indexInto_REC_MT_AT_TOXtb(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ' Starts at -1 so the first in-use chemical maps at index 0, matching the panel
            ' compaction.
            contaminantNum = -1
            For receptorNum = 0 To PDNS.CHEM.Chem_names.GetUpperBound(0)
                If (PDNS.CHEM.Chem_inUse(receptorNum) = True) Then
                    contaminantNum = contaminantNum + 1
                    'No fields in MT table for SMU thru PECO and mesoplankton so dont set those items - no sense in doing it
                    PDNS.ECO_MT.Eco_indexInto_REC_MT_AT_TOXtb(contaminantNum) = -1
                    ' Linear name search with no early exit, so if a name appears twice the later
                    ' row wins.
                    For misNum = 0 To PDNS.ECO_MT.Eco_receptorNames.GetUpperBound(0)
                        If (PDNS.CHEM.Chem_names(receptorNum) = PDNS.ECO_MT.Eco_receptorNames(misNum)) Then
                            PDNS.ECO_MT.Eco_indexInto_REC_MT_AT_TOXtb(contaminantNum) = misNum
                        End If
                    Next misNum
                    ' The same -1 default and name search are repeated for the avian table.
                    PDNS.ECO_AT.Eco_indexInto_REC_MT_AT_TOXtb(contaminantNum) = -1
                    For misNum = 0 To PDNS.ECO_AT.Eco_receptorNames.GetUpperBound(0)
                        If (PDNS.CHEM.Chem_names(receptorNum) = PDNS.ECO_AT.Eco_receptorNames(misNum)) Then
                            PDNS.ECO_AT.Eco_indexInto_REC_MT_AT_TOXtb(contaminantNum) = misNum
                        End If
                    Next misNum
                    ' Searches ECO_TOX entries 0 through 4, each starting from its own -1 default.
                    For toxNum = 0 To 4
                        PDNS.ECO_TOX(toxNum).Eco_indexInto_REC_MT_AT_TOXtb(contaminantNum) = -1
                        For misNum = 0 To PDNS.ECO_TOX(toxNum).Eco_receptorNames.GetUpperBound(0)
                            If (PDNS.CHEM.Chem_names(receptorNum) = PDNS.ECO_TOX(toxNum).Eco_receptorNames(misNum)) Then
                                PDNS.ECO_TOX(toxNum).Eco_indexInto_REC_MT_AT_TOXtb(contaminantNum) = misNum
                            End If
                        Next misNum
                    Next toxNum
                End If
                'A contaminant could be in the MT and AT tables, but not be in all of the other tables.
                'In that case it is flagged red in the Uptake and Other tables.
            Next receptorNum
            ' Reached only when every map is complete.
            rebuild_MT_AT_TOXindexIntoArrays = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "rebuild_MT_AT_TOXindexIntoArrays", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Restores the main receptor data first and the toxicity data second. Returns True only if
    ''' both succeed, and the toxicity step is skipped when the main step fails. exitNOW is passed
    ''' through so the caller can see a stop request.
    ''' </summary>
    Public Function createEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile(ByRef exitNOW As Boolean) As Boolean
        Dim createMainStrucAndEXCEL As Boolean = False

        ' A failure here, including a stop raised by the unique-eco check, skips the toxicity
        ' half.
        If (Not createMainEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile(exitNOW)) Then GoTo ExitNOW
        'First half is complete, create second half if necessary
        If (Not createToxicityEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile()) Then GoTo ExitNOW

        createMainStrucAndEXCEL = True

ExitNOW:
        ' Returns False unless both halves succeeded.
        createEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile = createMainStrucAndEXCEL
    End Function
    ''' <summary>
    ''' Reloads the receptor database, then matches each project receptor to a global receptor by
    ''' name. It records the mapping, copies the concern flag, and writes panel columns 0 and 1 into
    ''' packet items 0 and 1 for each receptor of concern. Walking in project order with a counter
    ''' that starts at -1 reproduces the panel compaction done at creation.
    ''' </summary>
    Public Function createMainEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile(ByRef exitNOW As Boolean) As Boolean
        Dim indexParams As Integer, prjIndexReceptorsFound As Integer
        Dim ecoIndexReceptors As Integer
        Dim receptorsOfConcernIndex As Integer
        Try
            createMainEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile = False
            If (PD.ECOtbPRJ.receptorCountTotal > 0) Then
                ' A load failure only shows a message, and the restore goes on with whatever
                ' ECO_REC holds.
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_Eco_ReceptorDB, PDNS.ECO_REC, "None")) Then
                    MsgBox("Error loading Ecological receptors data into internal EXCEL database structure")
                End If
                'Setup and verification that EXCEL and VB Type Unique Ecos are in sync
                If (Not checkForNoUserUniqueEcosInPRJfile(exitNOW)) Then GoTo ExitNOW
                'MUST be done for later program logic after this setup fn has been left, or Eco_receptorCountOfConcern will not be defined.
                '   JUST recall it from the new LBtb to Database structure, same as EXCEL and Vb Type Tables. Keep it that way.
                PDNS.ECO_REC.Eco_receptorCountOfConcern = 0

                ' This counter re-walks the panels in the order they were created.
                receptorsOfConcernIndex = -1
                'For loop to find index into Project variable mapping into A Global variable
                'Loop through the Project Related ECOtbPRJ, 
                '   then loop through Global Unique Eco Data tables to verify this unique Eco
                For prjIndexReceptorsFound = 0 To PD.ECOtbPRJ.receptorCountTotal - 1
                    For ecoIndexReceptors = 0 To PDNS.ECO_REC.Eco_receptorNames.GetUpperBound(0)
                        ' A project receptor whose name is not found in ECO_REC is skipped and
                        ' does not advance the panel counter.
                        If (PD.ECOtbPRJ.receptorNames(prjIndexReceptorsFound) = PDNS.ECO_REC.Eco_receptorNames(ecoIndexReceptors)) Then
                            'Set index into Global main array to the index from the loop that found it.
                            PDNS.ECO_REC.Eco_indexInto_REC_MT_AT_TOXtb(ecoIndexReceptors) = prjIndexReceptorsFound
                            'Note below we dont test for inUseFlag = false ONLY when inUseOfConcernflag = true
                            PDNS.ECO_REC.Eco_receptorsInUseOfConcern(ecoIndexReceptors) = PD.ECOtbPRJ.receptorsInUseOfConcern(prjIndexReceptorsFound)
                            ' Only receptors flagged of concern own a panel, so only they advance
                            ' the counter and get packet data.
                            If (PDNS.ECO_REC.Eco_receptorsInUseOfConcern(ecoIndexReceptors) = True) Then
                                receptorsOfConcernIndex = receptorsOfConcernIndex + 1
                                ' Only items 0 and 1 are restored; the other packet items keep the
                                ' values just loaded from Excel.
                                For indexParams = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                                    PDNS.ECO_REC.Eco_dataPacketsStr(ecoIndexReceptors, indexParams).Item(0) = PD.ECOtbPRJ.LBpanels(receptorsOfConcernIndex).data(indexParams, 0)
                                    PDNS.ECO_REC.Eco_dataPacketsStr(ecoIndexReceptors, indexParams).Item(1) = PD.ECOtbPRJ.LBpanels(receptorsOfConcernIndex).data(indexParams, 1)
                                Next
                            End If
                        End If
                    Next ecoIndexReceptors
                Next prjIndexReceptorsFound
                ' Converts the last panel index to a count, so -1 becomes 0 and 2 becomes 3.
                PDNS.ECO_REC.Eco_receptorCountOfConcern = receptorsOfConcernIndex + 1
            End If
            ' Also returns True when the project has no receptors.
            createMainEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "createMainEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile", ex.Message)
        End Try
ExitNOW:

    End Function
    ''' <summary>
    ''' Reloads the mammalian, avian and five uptake tables, rebuilds the chemical row map, and
    ''' writes toxicity panel columns 0 and 1 back into packet items 0 and 1. It then regenerates
    ''' the chemical toxicity arrays and finishes with buildECO_CS. Returns True when toxicity is
    ''' inactive.
    ''' </summary>
    Public Function createToxicityEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile() As Boolean
        Dim indexReceptors As Integer, indexParams As Integer, indexUptakes As Integer
        Dim indexMTechemProject As Integer
        Dim indexATechemProject As Integer
        Dim indexTOXechemProject As Integer
        Try
            createToxicityEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile = False
            ' When toxicity panels were never built, the whole restore is skipped and the result
            ' is True.
            If (PD.ECOtbPRJ.toxicityActivated = True) Then
                'Here we check the Eco tbPRJ, not the chem tbPRJ for the flag.
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_MammalianToxicity, PDNS.ECO_MT, "MammalAvian")) Then
                    ' As with every load below, a failure only shows a message and processing
                    ' continues.
                    MsgBox("Error loading Mammalian Ecological receptors data into internal EXCEL database structure")
                End If
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_AvianToxicity, PDNS.ECO_AT, "MammalAvian")) Then
                    MsgBox("Error loading Avian Ecological receptors data into internal EXCEL database structure")
                End If
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_SmallMammalUptake, PDNS.ECO_TOX(eSMU), "Uptake")) Then
                    MsgBox("Error loading " & Toxicity_Uptakes(eSMU) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_WormUptake, PDNS.ECO_TOX(eWORM), "Uptake")) Then
                    MsgBox("Error loading " & Toxicity_Uptakes(eWORM) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_BenthicUptake, PDNS.ECO_TOX(eBENTHIC), "Uptake")) Then
                    MsgBox("Error loading " & Toxicity_Uptakes(eBENTHIC) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_FishUptake, PDNS.ECO_TOX(eFISH), "Uptake")) Then
                    MsgBox("Error loading " & Toxicity_Uptakes(eFISH) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If (Not LoadEcoReceptor_DBdata(PDNS.XLS_PlantUptakeEco, PDNS.ECO_TOX(ePTECO), "Uptake")) Then
                    MsgBox("Error loading " & Toxicity_Uptakes(ePTECO) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                ' Rebuilt after the reloads so that the row indexes refer to the freshly loaded
                ' tables.
                If (Not rebuild_MT_AT_TOXindexIntoArrays()) Then GoTo ExitNOW
                'Loop through the whole set of Mamm, Avian, Uptake toxicity values for Eco "RECEPTORS"
                For indexReceptors = 0 To PD.CHEMtbPRJ.numChemsActive - 1
                    ' A value of -1 means this chemical has no row in the table, and its data is
                    ' skipped.
                    indexMTechemProject = PDNS.ECO_MT.Eco_indexInto_REC_MT_AT_TOXtb(indexReceptors)
                    indexATechemProject = PDNS.ECO_AT.Eco_indexInto_REC_MT_AT_TOXtb(indexReceptors)
                    For indexParams = 0 To PD.ECOtbPRJ.num_MT_AT_ToxicityLBrows - 1
                        'The contaminant may exist in one table, but not in all the tables.
                        If (indexMTechemProject <> -1) Then
                            ' Writes panel row indexParams back into packet items 0 and 1 of the
                            ' matched table row.
                            PDNS.ECO_MT.Eco_dataPacketsStr(indexMTechemProject, indexParams).Item(0) = PD.ECOtbPRJ.LBmammalianToxicityPanels(indexReceptors).data(indexParams, 0)
                            PDNS.ECO_MT.Eco_dataPacketsStr(indexMTechemProject, indexParams).Item(1) = PD.ECOtbPRJ.LBmammalianToxicityPanels(indexReceptors).data(indexParams, 1)
                        End If
                        If (indexATechemProject <> -1) Then
                            PDNS.ECO_AT.Eco_dataPacketsStr(indexATechemProject, indexParams).Item(0) = PD.ECOtbPRJ.LBavianToxicityPanels(indexReceptors).data(indexParams, 0)
                            PDNS.ECO_AT.Eco_dataPacketsStr(indexATechemProject, indexParams).Item(1) = PD.ECOtbPRJ.LBavianToxicityPanels(indexReceptors).data(indexParams, 1)
                        End If
                    Next indexParams
                    For indexParams = 0 To PD.ECOtbPRJ.num_Uptakes_ToxicityLBrows - 1
                        'The contaminant may exist in one table, but not in all the tables.
                        For indexUptakes = eSMU To ePTECO
                            ' Each uptake table has its own map, so a chemical can be written to
                            ' some uptake tables and skipped in others.
                            indexTOXechemProject = PDNS.ECO_TOX(indexUptakes).Eco_indexInto_REC_MT_AT_TOXtb(indexReceptors)
                            If (indexTOXechemProject <> -1) Then
                                PDNS.ECO_TOX(indexUptakes).Eco_dataPacketsStr(indexTOXechemProject, indexParams).Item(0) = PD.ECOtbPRJ.LBuptakesToxicityPanels(indexReceptors, indexUptakes).data(indexParams, 0)
                                PDNS.ECO_TOX(indexUptakes).Eco_dataPacketsStr(indexTOXechemProject, indexParams).Item(1) = PD.ECOtbPRJ.LBuptakesToxicityPanels(indexReceptors, indexUptakes).data(indexParams, 1)
                            End If
                        Next indexUptakes
                    Next indexParams

                Next indexReceptors
                'Rebuild the Chems toxicity table data from the Ecos tables and Eco Tbs data must already be loaded in PDNS
                'Mammalian
                If (Not CreateMammalianToxicityData(True)) Then
                    ' A failure here only shows a message, and processing continues.
                    MsgBox("Error creating Mammalian Toxicity data structure")
                End If
                'Avian
                If (Not CreateAvianToxicityData(True)) Then
                    MsgBox("Error creating Avian Toxicity data structure")
                End If
                'Size project variables uptake toxicities
                ReDim PDNS.CHEM.Chem_uptakeToxicity(PDNS.CHEM.Chem_dataRowsCount, 4)
                ReDim PDNS.CHEM.Chem_uptakeToxicityOrg(PDNS.CHEM.Chem_dataRowsCount, 4)
                'Uptakes
                For indexUptakes = eSMU To ePTECO
                    ' A failure for one uptake kind is reported with its index, and the loop moves
                    ' on to the next kind.
                    If (Not CreateUptakeToxicityData(indexUptakes, True)) Then
                        MsgBox("Error creating Uptake Toxicity data structure, " & _
                               " indexUptakes = " & Str(indexUptakes))
                    End If
                Next indexUptakes
                ' A buildECO_CS failure ends the function with False.
                If buildECO_CS(True) = False Then GoTo ExitNOW
            End If   'toxicityActivated
            ' Reached after all toxicity tables have been restored and rebuilt.
            createToxicityEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "createToxicityEXCEL_ECOdataPacketStructurePairsFromECOtbPRJfile", ex.Message)
        End Try
ExitNOW:
    End Function

End Module
