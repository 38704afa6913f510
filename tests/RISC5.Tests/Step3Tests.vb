Imports RISC5

' Step 3 as a user goes through it: the program started, Benzene and Toluene chosen in Step 1 and
' a scenario in Step 2 through the main window's step buttons, then Step 3's forms. The step forms
' open modally; each one a test waits for is handed to its action when it shows, and every message
' box that opens is recorded and answered.
Public Class Step3Tests
    Inherits TestSupport

    Public Sub New()
        startProgram()
        chooseBenzeneAndToluene()
    End Sub

    Private Sub scenario(ByVal choose As Action(Of Step2))
        whenShown(Of Step2)(Sub(step2)
                                choose(step2)
                                step2.ContinueB.PerformClick()
                            End Sub)
        main.Step2.PerformClick()
    End Sub

    ' A group button of Step 3a opens the group's form; its first parameter, one with no soil type
    ' default, gets value.
    Private Sub enterGroup(ByVal button As Button, ByVal value As String)
        whenShown(Of DynamicInputFormStep3a)(Sub(form)
                                                 enter(named(form.PanelBase, "Middle_ 0_0"), value)
                                                 form.ContinueB.PerformClick()
                                             End Sub)
        button.PerformClick()
    End Sub

    ' Measured groundwater concentrations, 0.25 and 1.75, entered in Step 3.
    Private Sub measuredGroundwater()
        scenario(Sub(step2)
                     step2.rbGWSource.PerformClick()
                     step2.rbDirect.PerformClick()
                 End Sub)
        whenShown(Of DynamicInputFormStep3DC)(Sub(form)
                                                  Dim entry = boxes(form.panelDC)
                                                  enter(entry(0), "0.25")
                                                  enter(entry(1), "1.75")
                                                  form.ContinueB.PerformClick()
                                              End Sub)
        main.Step3.PerformClick()
    End Sub

    Private Shared Function named(ByVal panel As Control, ByVal accessibleName As String) As numberTextBox.numberTextBox
        Return panel.Controls.OfType(Of numberTextBox.numberTextBox).Single(Function(b) b.AccessibleName = accessibleName)
    End Function

    ' The number boxes a Step 3 form built at run time, top to bottom.
    Private Shared Function boxes(ByVal panel As Control) As List(Of numberTextBox.numberTextBox)
        Return panel.Controls.OfType(Of numberTextBox.numberTextBox).Where(Function(b) b.Visible).OrderBy(Function(b) b.Top).ToList()
    End Function

    ' The choice of method is switched off (showDetOrMCSelection), so Step 3 records
    ' deterministic, even for a project left in Monte Carlo mode, and opens the one-value form.
    <Fact>
    Public Sub DirectConcentrationsAreDeterministic()
        scenario(Sub(step2)
                     step2.rbSoilSource.PerformClick()
                     step2.rbDirect.PerformClick()
                 End Sub)
        MainSteps.PD.Step3HumanDCdeterministicChosen = False
        Dim shown As Boolean
        whenShown(Of DynamicInputFormStep3DC)(Sub(form)
                                                  shown = True
                                                  form.GoBackB.PerformClick()
                                              End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.True(shown)
        Assert.True(MainSteps.PD.Step3HumanDCdeterministicChosen)
    End Sub

    ' Measured groundwater concentrations, one per chemical, are kept: Continue stores them
    ' and Step 3 shows them again.
    <Fact>
    Public Sub MeasuredConcentrationsAreKept()
        measuredGroundwater()
        Dim shown As String() = Nothing
        whenShown(Of DynamicInputFormStep3DC)(Sub(form)
                                                  shown = boxes(form.panelDC).Select(Function(b) b.Text).ToArray()
                                                  form.GoBackB.PerformClick()
                                              End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.Equal({"0.25", "1.75"}, shown)
        Assert.Equal("0.25", MainSteps.PD.RDC.DCchemConcentrationsStr(1, 0))
        Assert.True(MainSteps.PD.DCsourcesInUseCompleted(0))
    End Sub

    ' Two measured media (an ecological soil scenario with surface water) go through the Step 3
    ' screen: each medium's button opens its own entry form, its check mark follows, and Continue
    ' shows once both are entered.
    <Fact>
    Public Sub TwoMeasuredMediaThroughTheStep3Screen()
        scenario(Sub(step2)
                     step2.rbEcological.PerformClick()
                     step2.rbTerrestrial.PerformClick()
                     step2.rbSoilSource.PerformClick()
                     step2.rbDirect.PerformClick()
                     step2.cbSurfaceWaterPathways.Checked = True
                 End Sub)
        Dim labels As String() = Nothing
        Dim titles As New List(Of String)
        Dim marks As New List(Of Boolean)
        Dim continueShown As Boolean
        Dim enterMedium = Sub(form As DynamicInputFormStep3DC, first As String)
                              titles.Add(form.DCconcentrationTitle.Text)
                              Dim entry = boxes(form.panelDC)
                              enter(entry(0), first)
                              enter(entry(1), "2")
                              form.ContinueB.PerformClick()
                          End Sub
        whenShown(Of Step3Combined)(Sub(screen)
                                        labels = {screen.LabelDC1.Text, screen.LabelDC2.Text}
                                        whenShown(Of DynamicInputFormStep3DC)(Sub(form) enterMedium(form, "12.5"))
                                        screen.bDC1.PerformClick()
                                        marks.Add(screen.pbCheckMarkDCStep3a.Visible)
                                        marks.Add(screen.pbCheckMarkDCStep3b.Visible)
                                        whenShown(Of DynamicInputFormStep3DC)(Sub(form) enterMedium(form, "0.5"))
                                        screen.bDC2.PerformClick()
                                        marks.Add(screen.pbCheckMarkDCStep3b.Visible)
                                        continueShown = screen.ContinueB.Visible
                                        screen.ContinueB.PerformClick()
                                    End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.Equal({"Soil", "Surface Water"}, labels)
        Assert.Equal({"Surface Soil Concentrations", "Surface Water Concentrations"}, titles)
        Assert.Equal({True, False, True}, marks)
        Assert.True(continueShown)
        Assert.Equal("12.5", MainSteps.PD.RDC.DCchemConcentrationsStr(0, 0))
        Assert.Equal("0.5", MainSteps.PD.RDC.DCchemConcentrationsStr(2, 0))
    End Sub

    ' A Monte Carlo project enters a distribution per chemical; Step3DC opens that form whenever
    ' the project's direct concentrations are not deterministic.
    <Fact>
    Public Sub MonteCarloProjectEntersADistributionPerChemical()
        scenario(Sub(step2)
                     step2.rbGWSource.PerformClick()
                     step2.rbDirect.PerformClick()
                 End Sub)
        MainSteps.PD.Step3HumanDCdeterministicChosen = False
        MainSteps.PD.RDC.DCindexCurrentlySelected = MainSteps.PD.DCsourcesInUse(0)
        Dim entry As New Step3DC With {.DCindex0to1 = 0, .MainStepsPtr = main}
        whenShown(Of DynamicInputFormStep3DC_MC)(Sub(form)
                                                     Dim means = boxes(form.PanelScroll)
                                                     enter(means(0), "0.3")
                                                     enter(means(1), "0.7")
                                                     form.ContinueB.PerformClick()
                                                 End Sub)

        Assert.True(entry.GetDCmain("MainStepsPtr"), said())
        Assert.True(messages.Count = 0, said())
        With MainSteps.PD.RDC_MC
            Assert.Equal({"Constant", "0.3"}, {.DCtb_MC_UserDataStr(1, 0, 0), .DCtb_MC_UserDataStr(1, 1, 0)})
            Assert.Equal("0.7", .DCtb_MC_UserDataStr(1, 1, 1))
        End With
        Assert.True(MainSteps.PD.DCMCsourcesInUseCompleted(0))
    End Sub

    ' A mean entered and then set back to zero, the value of its blank default, is kept as zero;
    ' a change of distribution alone also counts as a change.
    <Fact>
    Public Sub MonteCarloMeanBackToZeroAndDistributionChangeAreKept()
        scenario(Sub(step2)
                     step2.rbGWSource.PerformClick()
                     step2.rbDirect.PerformClick()
                 End Sub)
        MainSteps.PD.Step3HumanDCdeterministicChosen = False
        MainSteps.PD.RDC.DCindexCurrentlySelected = MainSteps.PD.DCsourcesInUse(0)
        MainSteps.PD.Step_5_complete = True
        Dim entry As New Step3DC With {.DCindex0to1 = 0, .MainStepsPtr = main}
        whenShown(Of DynamicInputFormStep3DC_MC)(Sub(form)
                                                     Dim means = boxes(form.PanelScroll)
                                                     enter(means(0), "0.3")
                                                     enter(means(1), "0.7")
                                                     enter(means(0), "0")
                                                     form.ContinueB.PerformClick()
                                                 End Sub)
        Assert.True(entry.GetDCmain("MainStepsPtr"), said())
        Assert.Equal("0", MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(1, 1, 0))
        MainSteps.PD.Step_5_complete = True
        whenShown(Of DynamicInputFormStep3DC_MC)(Sub(form)
                                                     form.PanelScroll.Controls.OfType(Of ComboBox).OrderBy(Function(c) c.Top).First().SelectedItem = "Uniform"
                                                     form.ContinueB.PerformClick()
                                                 End Sub)
        Assert.True(entry.GetDCmain("MainStepsPtr"), said())
        Assert.True(messages.Count = 0, said())
        Assert.Equal("Uniform", MainSteps.PD.RDC_MC.DCtb_MC_Data_Str(1, 0, 0))
        Assert.False(MainSteps.PD.Step_5_complete)
    End Sub

    ' After a clean-up run Step 3 asks which concentrations to use; back-calculated takes
    ' them from backcalc.dat as the risk engine writes it (a header line, then a line per chemical).
    <Fact>
    Public Sub BackCalculatedConcentrationsComeFromBackcalcDat()
        measuredGroundwater()
        ' What a finished clean-up run leaves (Step5_CleanupLevels).
        MainSteps.PD.BackCalcComplete = True
        MainSteps.PD.ShowBackCalculationDataRequest = True
        File.WriteAllLines(Path.Combine(MainSteps.fortranOutBkwStep5Dir, "backcalc.dat"),
                           {"Back-calculated concentrations, one line per chemical: Groundwater", "0.005", "1.2"})
        whenShown(Of BackCalcculationDataRequest)(Sub(request)
                                                      request.rbBackward.Checked = True
                                                      request.btOK.PerformClick()
                                                  End Sub)
        Dim shown As String() = Nothing
        whenShown(Of DynamicInputFormStep3DC)(Sub(form)
                                                  shown = boxes(form.panelDC).Select(Function(b) b.Text).ToArray()
                                                  form.ContinueB.PerformClick()
                                              End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.Equal({"0.005", "1.2"}, shown)
        Assert.False(MainSteps.PD.rbForward)
        Assert.False(MainSteps.PD.ShowBackCalculationDataRequest)
        Assert.Equal("1.2", MainSteps.PD.RDC.DCchemConcentrationsStr(1, 1))
    End Sub

    ' The building group of an indoor-air scenario opens the building form; what is
    ' entered there is kept and the group's button gets its check mark.
    <Fact>
    Public Sub BuildingDataForTheIndoorAirModel()
        scenario(Sub(step2)
                     step2.rbGWSource.PerformClick()
                     step2.rbModeled.PerformClick()
                     step2.rbOnsite.PerformClick()
                     step2.cbVolIAir.Checked = True
                 End Sub)
        Dim marked As Boolean
        whenShown(Of Step3Combined)(Sub(screen)
                                        whenShown(Of Step3a)(Sub(step3a)
                                                                 whenShown(Of DynamicInputFormStep3a_buildingIndoorAir)(Sub(form)
                                                                                                                             enter(form.ntbLb, "12")
                                                                                                                             form.rbPressureDriven.Checked = True
                                                                                                                             form.rbCalculateQsoil.Checked = True
                                                                                                                             form.ContinueB.PerformClick()
                                                                                                                         End Sub)
                                                                 step3a.bIndoor.PerformClick()
                                                                 marked = step3a.bIndoor.Image IsNot Nothing
                                                                 step3a.GoBackB.PerformClick()
                                                             End Sub)
                                        screen.Step3aButton.PerformClick()
                                        screen.GoBackB.PerformClick()
                                    End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.True(marked)
        Assert.Equal("12", MainSteps.PD.ntbLbValueStr)
        Assert.True(MainSteps.PD.rbCalculateQsoil)
        Assert.True(MainSteps.PD.GroupStep3aChecked(13))
    End Sub

    ' A soil source takes a TPH concentration per chemical and the mixture's molecular
    ' weight when the chemicals are part of a TPH mixture.
    <Fact>
    Public Sub SourceConcentrationsWithTPH()
        scenario(Sub(step2)
                     step2.rbSoilSource.PerformClick()
                     step2.rbSurfaceSoil.PerformClick()
                     step2.rbModeled.PerformClick()
                     step2.rbOffsite.PerformClick()
                     step2.cbGWIngestion.Checked = True
                 End Sub)
        ' Step 3b opens once Step 3a is done.
        MainSteps.PD.Step_3a_complete = True
        Dim source = MainSteps.PD.SourceIndexCurrentlySelected
        whenShown(Of Step3Combined)(Sub(screen)
                                        whenShown(Of DynamicInputFormStep3b)(Sub(form)
                                                                                 form.MWcheckBox.Checked = True
                                                                                 enter(form.MWvalue, "90")
                                                                                 enter(named(form.PanelBase, "Conc_" & source & "_0"), "10")
                                                                                 enter(named(form.PanelBase, "TPH_" & source & "_0"), "100")
                                                                                 enter(named(form.PanelBase, "Conc_" & source & "_1"), "20")
                                                                                 enter(named(form.PanelBase, "TPH_" & source & "_1"), "200")
                                                                                 form.ContinueB.PerformClick()
                                                                             End Sub)
                                        screen.Step3bButton.PerformClick()
                                        screen.GoBackB.PerformClick()
                                    End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        With MainSteps.PD
            Assert.True(.Step_3b_complete)
            Assert.True(.MWinclude(source))
            Assert.Equal("90", .MolecularWeightStr(source))
            Assert.Equal({"20", "200"}, {.Concentrations_Source_TPH_MWStr(0, source, 1), .Concentrations_Source_TPH_MWStr(1, source, 1)})
        End With
    End Sub

    ' The chemical properties editor of Step 3c checks each value against its own
    ' parameter's range: a log Kow of 11 (above 10) is refused, a Koc of 150 is kept.
    <Fact>
    Public Sub ChemicalPropertiesAreCheckedAgainstTheirOwnRange()
        scenario(AddressOf modelledGroundwater)
        ' Step 3c opens once Step 3a is done.
        MainSteps.PD.Step_3a_complete = True
        whenShown(Of Step3Combined)(Sub(screen)
                                        whenShown(Of CombinedEditor)(Sub(editor)
                                                                         ' Chemical-Specific rows 5 and 6; leaving a box checks it.
                                                                         Dim logKow = named(editor.PanelBase, "Data_5_0")
                                                                         Dim koc = named(editor.PanelBase, "Data_6_0")
                                                                         enter(logKow, "11")
                                                                         koc.Focus()
                                                                         enter(logKow, "2.13")
                                                                         enter(koc, "150")
                                                                         logKow.Focus()
                                                                         editor.ContinueB.PerformClick()
                                                                     End Sub)
                                        screen.Step3cButton.PerformClick()
                                        screen.GoBackB.PerformClick()
                                    End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 1, said())
        Assert.Contains("Value = 11   is greater than maximum allowable value of  10", messages(0))
        Assert.True(MainSteps.PD.Step_3c_complete)
        Assert.Equal("150", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(0, 6)(0))
    End Sub

    ' In a modelled groundwater scenario the user fills 3a (aquifer, groundwater source and
    ' well, each button getting its check mark), 3b and 3c; Start Simulation writes GWFT.IN with
    ' the values entered, runs the engine and lists its progress to "Completed successfully", then
    ' "Simulation complete" from the status file.
    <Fact>
    Public Sub FateAndTransportRunHoldsTheValuesEntered()
        scenario(AddressOf modelledGroundwater)
        Dim marks As New List(Of Boolean)
        Dim progress As String() = Nothing
        whenShown(Of Step3Combined)(Sub(screen)
                                        whenShown(Of Step3a)(Sub(step3a)
                                                                 enterGroup(step3a.bAquifer, "12.5")
                                                                 enterGroup(step3a.bGWsourceDissolved, "15")
                                                                 marks.Add(step3a.ContinueB.Visible)
                                                                 enterGroup(step3a.bWell, "75")
                                                                 marks.AddRange({step3a.bAquifer.Image IsNot Nothing, step3a.bWell.Image IsNot Nothing, step3a.ContinueB.Visible})
                                                                 step3a.ContinueB.PerformClick()
                                                             End Sub)
                                        screen.Step3aButton.PerformClick()
                                        whenShown(Of DynamicInputFormStep3b)(Sub(form)
                                                                                 Dim entry = boxes(form.PanelBase)
                                                                                 enter(entry(0), "4.5")
                                                                                 enter(entry(1), "2.25")
                                                                                 form.ContinueB.PerformClick()
                                                                             End Sub)
                                        screen.Step3bButton.PerformClick()
                                        whenShown(Of CombinedEditor)(Sub(editor)
                                                                         enter(named(editor.PanelBase, "Data_6_0"), "150")
                                                                         editor.ContinueB.PerformClick()
                                                                     End Sub)
                                        screen.Step3cButton.PerformClick()
                                        whenShown(Of Step3dGWFT)(Sub(run)
                                                                     run.StartSimulation.PerformClick()
                                                                     progress = run.ProgressLB.Items.Cast(Of String).Where(Function(line) line <> "").ToArray()
                                                                     run.ContinueB.PerformClick()
                                                                 End Sub)
                                        screen.Step3dButton.PerformClick()
                                        marks.Add(screen.pbCheckMarkStep3d.Visible)
                                        screen.ContinueB.PerformClick()
                                    End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.Equal({False, True, True, True, True}, marks)
        Assert.Equal({"Completed successfully", "Simulation complete"}, progress.Skip(progress.Length - 2))
        ' A group title row that two of the models share is listed once.
        Assert.Equal(MainSteps.PDNS.MapStep3aIndexGroupButtonsRequired.Distinct(), MainSteps.PDNS.MapStep3aIndexGroupButtonsRequired)
        Dim input = File.ReadAllText(Path.Combine(MainSteps.fortranOutFwdStep3Dir, "GWFT.IN"))
        For Each entered In {"12.5,      'K_aq'", "15,      'W_gw'", "75,      'x_well'", "4.5 ,   'Initial concentration", "2.25 ,   'Initial concentration", "150,      'KOC'"}
            Assert.Contains(entered, input)
        Next
        Assert.True(MainSteps.PD.Step_3d_complete)
    End Sub

    ' View Results copies the macro workbook to Step3.xls in the Step 3 work folder and
    ' runs its macro through Excel (the stand-in runs none).
    <Fact>
    Public Sub ViewResultsCopiesTheMacroWorkbook()
        scenario(AddressOf modelledGroundwater)
        ' A finished run, after which the form enables View Results.
        MainSteps.PD.Step_3Model_complete = True
        Using run As New Step3dGWFT
            run.Show()
            run.ViewResultsButton.PerformClick()
        End Using

        Assert.True(messages.Count = 0, said())
        Assert.True(File.Exists(Path.Combine(MainSteps.fortranOutFwdStep3Dir, "Step3.xls")))
    End Sub

End Class
