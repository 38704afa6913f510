Imports System.IO
Imports System.Threading
Imports System.Globalization

Module ModuleBuildRiskCalcV5in

    ''' <summary>
    ''' Writes RiskCalcV5.in, the input of riskCalcV5.exe, for a Step 5 risk run and for each pass of
    ''' a clean-up run. The file follows the GWFT.IN style: one value a line with its label, strings
    ''' in single quotes. Blocks in order: run settings, chemicals with their Step 4 chemical-specific
    ''' (toxicity) values, the exposure routes in use, the receptor parameters, the exposure point
    ''' concentrations, the plant uptake values (Step 4d), for an ecological project the food web
    ''' (Step 4a and 4b ecological), and for a clean-up pass its targets. Returns False after a
    ''' message when a value is missing or the file cannot be written. GoBackB and ContinueB are left
    ''' as they are; the callers show them once the run has finished.
    ''' </summary>
    Public Function BuildFortranInputFile(ByVal RiskOrCleanup As String, ByVal passOneTwoThree As String, ByVal fileNameIn As String,
                                          ByVal ProgressLB As ListBox, ByVal GoBackB As Button, ByVal ContinueB As Button,
                                          ByVal BuildExposureDataRiskCalc As Boolean, ByVal MonteCarlo As Boolean, ByVal MCkey As Integer,
                                          ByVal MCselectKeyChecked As Boolean, ByVal NumMCruns As Integer, ByVal analysisName As String,
                                          ByVal model As String, ByVal UseForwardOrBackCalcConc As String) As Boolean

        BuildFortranInputFile = False
        Dim FS As FileStream = Nothing
        Dim SW As StreamWriter = Nothing
        Dim riskForm As Step5_Risk = Nothing
        Dim riskFormMadeHere As Boolean = False
        Dim chem, j, k, route, slot, mediumIndex, row, nParams, nRoutes, nReceptorRows As Integer
        Dim concStr, valueStr As String
        ' Numbers are written with a period as the decimal separator when the en-US override is
        ' on, as for GWFT.IN; Finally puts the original culture back.
        Dim originalCultureInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            If EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            End If
            ' FileMode.Create replaces the input of an earlier pass.
            FS = New FileStream(fileNameIn, FileMode.Create)
            SW = New StreamWriter(FS)

            '--- run settings ---------------------------------------------------------------------------
            SW.WriteLine("'{0}',   'Risk or Clean-up'", RiskOrCleanup)
            SW.WriteLine("'{0}',   'Pass (One or Three)'", passOneTwoThree)
            SW.WriteLine("'{0}',   'Concentrations (Forward or BackCalc)'", UseForwardOrBackCalcConc)
            SW.WriteLine("'{0}',   'Analysis name'", analysisName)
            SW.WriteLine("'{0}',   'Model'", model)
            SW.WriteLine("'{0}','Version {1}'", PD.ProjectDesc, PD.myUserData.RISC5version)
            SW.WriteLine("'{0}'", PD.CurrentSaveFileName)
            SW.WriteLine("'{0}'", PD.SaveDate)
            SW.WriteLine("'{0}',   'Human or Ecological'", PD.Step2Choice)
            SW.WriteLine("'{0}',   'Monte Carlo (T or F)'", If(MonteCarlo, "T", "F"))
            SW.WriteLine("{0},   'Number of Monte Carlo runs'", NumMCruns)
            SW.WriteLine("'{0}',   'Seed key chosen by the user (T) or generated (F)'", If(MCselectKeyChecked, "T", "F"))
            SW.WriteLine("{0},   'Seed key'", MCkey)
            SW.WriteLine("'{0}',   'Monte Carlo exposure point concentrations (T or F)'", If(BuildExposureDataRiskCalc, "T", "F"))
            SW.WriteLine("'{0}',   'Inhalation cancer toxicity from URF (T) or SFi (F)'", If(PD.rbUseURF, "T", "F"))
            SW.WriteLine("'{0}',   'Inhalation noncancer toxicity from RfC (T) or RfDi (F)'", If(PD.rbUseRfC, "T", "F"))

            '--- chemicals and their Step 4 chemical-specific values -----------------------------------
            SW.WriteLine("{0},   'Number of chemicals'", PDNS.CHEM.Chem_selectedActiveCount)
            ' Only the parameters flagged for the routes in use (fillInUseStep4Flags) are written, the
            ' same rows the Step 4 chemical editor shows.
            nParams = 0
            For j = 0 To PDNS.CS.Count - 1
                If PDNS.CS.Parameters_inUseStep4(j) Then nParams += 1
            Next j
            SW.WriteLine("{0},   'Number of chemical-specific parameters'", nParams)
            SW.WriteLine("'***CHEMICAL-SPECIFIC PARAMETERS -- 1 group for each chemical'")
            For chem = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(chem) Then
                    SW.WriteLine("'{0}', '{1}'", Chem_namesDoubleApos(PDNS.CHEM.Chem_names(chem)), PDNS.CHEM.Chem_CASnumbers(chem))
                    For j = 0 To PDNS.CS.Count - 1
                        If PDNS.CS.Parameters_inUseStep4(j) Then
                            If writeChemicalSpecificValue(SW, chem, j) = False Then GoTo errorSection
                        End If
                    Next j
                End If
            Next chem

            '--- exposure routes in use ------------------------------------------------------------------
            nRoutes = 0
            For route = 1 To NUMBER_OF_ROUTES
                If PD.Routes(route) Then nRoutes += 1
            Next route
            SW.WriteLine("{0},   'Number of exposure routes'", nRoutes)
            For route = 1 To NUMBER_OF_ROUTES
                If PD.Routes(route) Then
                    ' The route descriptions and media are indexed from 0, one below the route number.
                    SW.WriteLine("{0},   '{1}',   '{2}'", route, PD.RoutesDescriptions(route - 1), PD.RoutesAssociatedMedia(route - 1))
                End If
            Next route

            '--- receptor parameters ---------------------------------------------------------------------
            If MonteCarlo Then
                nReceptorRows = PD.RecTb.RecTB_MC_RowCount
            Else
                nReceptorRows = PD.RecTb.RecTB_Det_RowCount
            End If
            SW.WriteLine("{0},   'Number of receptor parameters'", nReceptorRows)
            ' The rows are written by the risk form's own writer. A clean-up pass comes from
            ' Step5_CleanupLevels; a Step5_Risk that is never shown has lbMCruns hidden, so its writer
            ' gives the deterministic rows these passes use.
            riskForm = TryCast(ProgressLB.FindForm(), Step5_Risk)
            If riskForm Is Nothing Then
                riskForm = New Step5_Risk
                riskFormMadeHere = True
            End If
            If riskForm.writeExposureDataSummedToSingleColumn(SW) = False Then GoTo errorSection

            '--- exposure point concentrations -----------------------------------------------------------
            ' One block per direct medium: its index into DCtitle/DCunits, title and units, then one
            ' line per chemical in use. A BackCalc pass takes the concentrations read from backcalc.dat.
            SW.WriteLine("{0},   'Number of direct exposure media'", PD.nDirectMedia)
            For slot = 0 To PD.nDirectMedia - 1
                mediumIndex = PD.DCsourcesInUse(slot)
                SW.WriteLine("{0},   '{1}',   '{2}'", mediumIndex, PD.DCsourcesInUseTitle(slot), DCunits(mediumIndex))
                row = -1
                For chem = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If PDNS.CHEM.Chem_inUse(chem) Then
                        ' Rows of the Monte Carlo table count the chemicals in use only.
                        row += 1
                        If BuildExposureDataRiskCalc Then
                            ' Distribution name, then mean, standard deviation, minimum and maximum;
                            ' Val writes an empty column as 0.
                            SW.WriteLine("'{0}',{1},{2},{3},{4},   '{5}'", PD.RDC_MC.DCtb_MC_UserDataStr(mediumIndex, 0, row),
                                         Str(Val(PD.RDC_MC.DCtb_MC_UserDataStr(mediumIndex, 1, row))),
                                         Str(Val(PD.RDC_MC.DCtb_MC_UserDataStr(mediumIndex, 2, row))),
                                         Str(Val(PD.RDC_MC.DCtb_MC_UserDataStr(mediumIndex, 3, row))),
                                         Str(Val(PD.RDC_MC.DCtb_MC_UserDataStr(mediumIndex, 4, row))),
                                         Chem_namesDoubleApos(PDNS.CHEM.Chem_names(chem)))
                        Else
                            If UseForwardOrBackCalcConc = "BackCalc" Then
                                concStr = PD.RDC.DCchemConcentrations_BackCalcStr(slot, chem)
                            Else
                                concStr = PD.RDC.DCchemConcentrationsStr(mediumIndex, chem)
                            End If
                            ' A Nothing string compares equal to "".
                            If Trim(concStr) = "" Then
                                MsgBox("Missing " & DCtitle(mediumIndex) & " data for chemical " & PDNS.CHEM.Chem_names(chem) & " in Step 3")
                                GoTo errorSection
                            End If
                            If numberContainsComma(concStr, "The " & DCtitle(mediumIndex) & " for chemical " & PDNS.CHEM.Chem_names(chem) & " in Step 3 -- ") Then GoTo errorSection
                            SW.WriteLine("{0},   '{1}'", concStr, Chem_namesDoubleApos(PDNS.CHEM.Chem_names(chem)))
                        End If
                    End If
                Next chem
            Next slot
            ' With models the other media come from the fate and transport results. The backward GWFT
            ' run of a clean-up writes its results beside the final pass.
            SW.WriteLine("'{0}',   'Concentrations from the fate and transport models (T or F)'", If(PD.noModelNames > 0, "T", "F"))
            If passOneTwoThree = "Three" Then
                SW.WriteLine("'{0}',   'Fate and transport output folder'", fortranOutBkwStep5Dir & "\")
            Else
                SW.WriteLine("'{0}',   'Fate and transport output folder'", fortranOutFwdStep3Dir & "\")
            End If

            '--- plant uptake (Step 4d) -------------------------------------------------------------------
            SW.WriteLine("'{0}',   'Plant uptake model used (T or F)'", If(PD.PlantUptakeModelUsed, "T", "F"))
            If PD.PlantUptakeModelUsed Then
                SW.WriteLine("{0},   'Number of plant uptake parameters'", PD.PU.Count)
                For j = 0 To PD.PU.Count - 1
                    SW.WriteLine("{0},   '{1}',   '{2}  ({3})'", Trim(PD.PU.InputValuesStr(j)), PD.PU.VariableName(j), PD.PU.Descriptions(j), PD.PU.Units(j))
                Next j
            End If

            '--- ecological food web (Step 4a and 4b ecological) ------------------------------------------
            ' The web, then each receptor of concern with every value Step 4a keeps for it (text
            ' quoted), then each chemical's toxicity and uptake values from Step 4b.
            If PD.Step2Choice = "Ecological" Then
                SW.WriteLine("'{0}',   'Food web (Aquatic or Terrestrial)'", If(PD.aquaticFoodWeb, "Aquatic", "Terrestrial"))
                SW.WriteLine("{0},   'Fraction organic carbon'", Str(PD.Foc))
                SW.WriteLine("{0},   'Site size'", Str(PD.SiteSize))
                SW.WriteLine("{0},   'Number of receptors of concern'", PDNS.ECO_REC.Eco_receptorCountOfConcern)
                SW.WriteLine("{0},   'Number of values for each receptor'", PDNS.ECO_REC.Eco_data_packets_count)
                For k = 0 To PDNS.ECO_REC.Eco_receptorCount - 1
                    If PDNS.ECO_REC.Eco_receptorsInUseOfConcern(k) Then
                        SW.WriteLine("'{0}',   'Receptor of concern'", Chem_namesDoubleApos(PDNS.ECO_REC.Eco_receptorNames(k)))
                        For j = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                            valueStr = Trim(PDNS.ECO_REC.Eco_dataPacketsStr(k, j)(0))
                            If Not myIsNumeric(valueStr) Then valueStr = "'" & Chem_namesDoubleApos(valueStr) & "'"
                            SW.WriteLine("{0},   '{1}'", valueStr, PDNS.ECO_REC.Eco_variableNames(j))
                        Next j
                    End If
                Next k
                SW.WriteLine("'***ECOLOGICAL TOXICITY AND UPTAKE -- 1 group for each chemical'")
                For chem = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If PDNS.CHEM.Chem_inUse(chem) Then
                        SW.WriteLine("'{0}', '{1}'", Chem_namesDoubleApos(PDNS.CHEM.Chem_names(chem)), PDNS.CHEM.Chem_CASnumbers(chem))
                        SW.WriteLine("{0},   'Mammalian NOAEL'", ecoValue(PDNS.CHEM.Chem_mammalianToxicity(chem), 1))
                        SW.WriteLine("{0},   'Mammalian LOAEL'", ecoValue(PDNS.CHEM.Chem_mammalianToxicity(chem), 3))
                        SW.WriteLine("{0},   'Avian NOAEL'", ecoValue(PDNS.CHEM.Chem_avianToxicity(chem), 1))
                        SW.WriteLine("{0},   'Avian LOAEL'", ecoValue(PDNS.CHEM.Chem_avianToxicity(chem), 3))
                        ' The uptake lists in Step 4b's order.
                        For j = 0 To 4
                            SW.WriteLine("{0},   '{1} uptake factor'", ecoValue(PDNS.CHEM.Chem_uptakeToxicity(chem, j), 1), {"Small mammal", "Worm", "Benthic", "Fish", "Plant"}(j))
                        Next j
                    End If
                Next chem
            End If

            '--- clean-up targets ------------------------------------------------------------------------
            If RiskOrCleanup = "Clean-up" Then
                SW.WriteLine("'{0}',   'Clean-up targets (Individual or Cumulative)'", analysisName)
                If analysisName = "Individual" Then
                    ' One line per chemical in use, in the rows of the Step 5 table: concentration
                    ' target chosen (T or F), target concentration, target carcinogenic risk, target
                    ' hazard quotient. A blank entry is written as -1.
                    k = -1
                    For chem = 0 To PDNS.CHEM.Chem_totalCount - 1
                        If PDNS.CHEM.Chem_inUse(chem) Then
                            k += 1
                            Dim targetStr(2) As String
                            For j = 0 To 2
                                targetStr(j) = PD.Step5IndTBvaluesStr(j, k)
                                If Trim(targetStr(j)) = "" Then targetStr(j) = "-1"
                            Next j
                            SW.WriteLine("'{0}',{1},{2},{3},   '{4}'", If(PD.Step5IndCBstate(k), "T", "F"), targetStr(0), targetStr(1), targetStr(2),
                                         Chem_namesDoubleApos(PDNS.CHEM.Chem_names(chem)))
                        End If
                    Next chem
                Else
                    SW.WriteLine("{0},   'Total carcinogenic risk for receptor 1'", fromNtb_toProgNum(PD.Step5TotalCarcRisk1))
                    SW.WriteLine("{0},   'Total hazard index for receptor 1'", fromNtb_toProgNum(PD.Step5TotalHazard1))
                    SW.WriteLine("{0},   'Total carcinogenic risk for receptor 2'", fromNtb_toProgNum(PD.Step5TotalCarcRisk2))
                    SW.WriteLine("{0},   'Total hazard index for receptor 2'", fromNtb_toProgNum(PD.Step5TotalHazard2))
                    SW.WriteLine("'{0}',   'Receptor 2 in use (T or F)'", If(PD.rbReceptorCountTwo, "T", "F"))
                End If
            End If

            ProgressLB.Items.Add("Risk calculation input file written: " & fileNameIn)
            ' Selecting and then clearing the last item scrolls it into view.
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
            BuildFortranInputFile = True : GoTo cleanUp
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleBuildRiskCalcV5in", "BuildFortranInputFile", ex.Message)
            GoTo cleanUp
        Finally
            If SW IsNot Nothing Then SW.Close()
            If FS IsNot Nothing Then FS.Close()
            If riskFormMadeHere Then riskForm.Dispose()
            If EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = originalCultureInfo
            End If
        End Try
errorSection:

cleanUp:
    End Function

    ''' <summary>
    ''' One value of a Step 4b ecological toxicity or uptake list; ND, NA, blank or a list that was
    ''' never filled is -1, as for the chemical-specific values.
    ''' </summary>
    Private Function ecoValue(ByVal list As ArrayList, ByVal index As Integer) As String
        If list Is Nothing OrElse Not myIsNumeric(Trim(CStr(list(index)))) Then Return "-1"
        Return Trim(CStr(list(index)))
    End Function

    ''' <summary>
    ''' Writes one chemical-specific value of one chemical with its parameter name, description and
    ''' units. Rows past the chemical variables are the degradation rates (as in the Step 3 chemical
    ''' editor), and a row whose default parameter name is ZERO is 0. Values follow the GWFT.IN
    ''' rules: ND, NA, Use KOW or blank become -1 (degradation rates 0), CAS is quoted, and a
    ''' comma in a value stops the write.
    ''' </summary>
    Private Function writeChemicalSpecificValue(ByRef SW As StreamWriter, ByVal chem As Integer, ByVal j As Integer) As Boolean
        Dim valueStr As String
        Dim packet As Integer
        Dim variablesBound As Integer
        Try
            writeChemicalSpecificValue = False
            variablesBound = PDNS.CHEM.Chem_variableNames.GetUpperBound(0)
            If j > variablesBound Then
                valueStr = PD.DegradationValueStr(j - variablesBound - 1, chem)
                If Trim(valueStr) = "" Then
                    valueStr = "0"
                ElseIf valueStr.ToUpper = "NA" Or valueStr.ToUpper = "ND" Then
                    valueStr = "0"
                ElseIf numberContainsComma(valueStr, "The degradation rate for chemical " & PDNS.CHEM.Chem_names(chem) & vbLf & "  parameter --- " & PDNS.CS.Descriptions(j)) Then
                    Exit Function
                End If
            ElseIf PDNS.CS.DefaultChemicalParameterName(j).ToUpper = "ZERO" Then
                valueStr = "0"
            Else
                packet = PDNS.CS.ChemPacket_inUseStep3Or4(j)
                valueStr = PDNS.CHEM.Chem_dataPacketsStr(chem, packet)(0)
                If PDNS.CHEM.Chem_variableNames(packet).ToUpper = "CAS" Then
                    valueStr = "'" & valueStr & "'"
                ElseIf Trim(valueStr) = "" Then
                    valueStr = "-1"
                ElseIf valueStr.ToUpper = "ND" Or valueStr.ToUpper = "NA" Or valueStr.ToUpper = "USE KOW" Then
                    valueStr = "-1"
                ElseIf numberContainsComma(valueStr, "The chemical parameter --- " & PDNS.CS.Descriptions(j)) Then
                    Exit Function
                End If
            End If
            SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", valueStr, PDNS.CS.DefaultChemicalParameterName(j), PDNS.CS.Descriptions(j), PDNS.CS.Units(j))
            writeChemicalSpecificValue = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleBuildRiskCalcV5in", "writeChemicalSpecificValue", ex.Message)
        End Try
    End Function

End Module
