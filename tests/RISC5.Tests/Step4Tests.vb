Imports NPOI.HSSF.UserModel
Imports RISC5

' Step 4 as a user goes through it: the program started as a user starts it (the licence dialog
' answered with Use Free Time), Steps 1 to 3 done from the main window on their own forms, then
' the Step 4 buttons clicked. The step forms open modally; each one a test waits for is handed to
' its action when it shows, and every message box that opens is recorded and answered.
Public Class Step4Tests
    Inherits TestSupport

    Public Sub New()
        startProgram()
    End Sub

    ' Clicks Continue; a form that does not close is noted and closed, so a refusal fails the
    ' test instead of leaving it waiting.
    Private Sub continueOn(ByVal f As MainStepsForm)
        f.ContinueB.PerformClick()
        If f.DialogResult = DialogResult.None Then
            messages.Add(f.GetType().Name & " stayed open")
            f.Close()
        End If
    End Sub

    ' The shown controls of type T inside parent, top to bottom.
    Private Shared Function controlsOf(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(controlsOf(Of T)(c))
        Next
        Return found.Where(Function(c) c.Visible).OrderBy(Function(c) c.Top).ToList()
    End Function

    ' Steps 1 to 3 from the main window: Benzene and Toluene chosen, the scenario set on the
    ' Step 2 form, and the measured concentrations of each medium entered in Step 3.
    Private Sub doSteps1To3(ByVal scenario As Action(Of Step2), ByVal ParamArray concentrations()() As String)
        chooseBenzeneAndToluene()
        whenShown(Of Step2)(
            Sub(s)
                scenario(s)
                continueOn(s)
            End Sub)
        main.Step2.PerformClick()
        If concentrations.Length = 2 Then
            whenShown(Of Step3Combined)(
                Sub(s)
                    s.bDC1.PerformClick()
                    s.bDC2.PerformClick()
                    continueOn(s)
                End Sub)
        End If
        For Each medium In concentrations
            whenShown(Of DynamicInputFormStep3DC)(
                Sub(s)
                    Dim boxes = controlsOf(Of numberTextBox.numberTextBox)(s)
                    For chem = 0 To medium.Length - 1
                        enter(boxes(chem), medium(chem))
                    Next
                    continueOn(s)
                End Sub)
        Next
        main.Step3.PerformClick()
        Assert.True(messages.Count = 0 And waiting.Count = 0, said())
        Assert.True(main.Step4.Enabled)
    End Sub

    ' Human health, measured surface soil concentrations of 5 and 3 mg/kg.
    Private Sub humanSoilProject()
        doSteps1To3(Sub(s)
                        s.rbHumanHealth.PerformClick()
                        s.rbSoilSource.PerformClick()
                        s.rbSurfaceSoil.PerformClick()
                        s.rbDirect.PerformClick()
                    End Sub, {"5", "3"})
    End Sub

    ' Aquatic ecosystem, measured surface water (0.7 and 0.2 mg/L) and sediment (12 and 4 mg/kg)
    ' concentrations.
    Private Sub aquaticProject()
        doSteps1To3(Sub(s)
                        s.rbEcological.PerformClick()
                        s.rbAquatic.PerformClick()
                        s.rbSWSedSource.PerformClick()
                        s.rbDirect.PerformClick()
                        s.cbSurfaceWaterPathways.Checked = True
                        s.cbSedimentPathways.Checked = True
                    End Sub, {"0.7", "0.2"}, {"12", "4"})
    End Sub

    ' Step 4a on the Step 4 screen: ingestion of soil and of vegetables.
    Private Sub chooseSoilRoutes(ByVal step4 As Step4Master)
        whenShown(Of Step4aHuman)(
            Sub(a)
                a.cbSoilIng.Checked = True
                a.cbSoilVeg.Checked = True
                continueOn(a)
            End Sub)
        step4.Step4aHuman.PerformClick()
    End Sub

    ' The whole human Step 4 of the soil project: routes, the first receptor's body weight set to
    ' 70 kg, the toxicity values and the plant uptake values as they are (or as onStep4d sets them).
    Private Sub completeHumanStep4(Optional ByVal onStep4d As Action(Of Step4d) = Nothing)
        whenShown(Of Step4Master)(
            Sub(s)
                chooseSoilRoutes(s)
                whenShown(Of Step4bHumanDetEditViewReceptorDB)(
                    Sub(b)
                        enter(controlsOf(Of numberTextBox.numberTextBox)(b.PanelSingleRecp1)(0), "70")
                        continueOn(b)
                    End Sub)
                s.Step4bHuman.PerformClick()
                whenShown(Of CombinedEditor)(AddressOf continueOn)
                s.Step4cHuman.PerformClick()
                whenShown(Of Step4d)(If(onStep4d, AddressOf continueOn))
                s.Step4dHuman.PerformClick()
                continueOn(s)
            End Sub)
        main.Step4.PerformClick()
    End Sub

    ' Step 5 from the main window: Start Simulation on the risk form, then Continue; returns the
    ' form's progress list, which shows the engine's log.
    Private Function runStep5() As String()
        Dim progress As String() = Nothing
        whenShown(Of Step5_Risk)(
            Sub(f)
                f.StartSimulation.PerformClick()
                progress = f.ProgressLB.Items.Cast(Of String).ToArray()
                continueOn(f)
            End Sub)
        main.Step5.PerformClick()
        Assert.True(messages.Count = 0 And waiting.Count = 0, said())
        Assert.Contains("Risk calculations completed", progress)
        Return progress
    End Function

    ' A row of RiskCalcV5.out that starts with the given fields, split at its tabs.
    Private Shared Function resultRow(ByVal ParamArray start() As String) As String()
        Return File.ReadAllLines(Path.Combine(MainSteps.fortranOutFwdStep5Dir, "RiskCalcV5.out")).Single(Function(l) l.StartsWith(String.Join(vbTab, start) & vbTab)).Split(ControlChars.Tab)
    End Function

    ' The routes checked on Step 4a are kept in PD.Routes by route number and Step 4a is
    ' complete; ingestion of vegetables brings in the plant uptake step 4d.
    <Fact>
    Public Sub Step4a_CheckedRoutesAreKept()
        humanSoilProject()
        Dim plantUptakeOffered As Boolean
        whenShown(Of Step4Master)(
            Sub(s)
                chooseSoilRoutes(s)
                plantUptakeOffered = s.PanelStep4dHuman.Visible And s.Step4dHuman.Enabled
                continueOn(s)
            End Sub)
        main.Step4.PerformClick()

        Assert.True(messages.Count = 0, said())
        With MainSteps.PD
            Assert.Equal({True, False, True, False}, {.Routes(1), .Routes(2), .Routes(3), .Routes(4)})
            Assert.True(.Step_4a_complete)
        End With
        Assert.True(plantUptakeOffered)
    End Sub

    ' With an inhalation route, the slope factor chosen on the Step 4 screen is the one
    ' the toxicity editor offers (the unit risk factor is greyed out); an edited slope factor is
    ' kept and Step 4c is complete.
    <Fact>
    Public Sub Step4c_ChosenSlopeFactorIsEditedAndKept()
        doSteps1To3(Sub(s)
                        s.rbOAirSource.PerformClick()
                        s.rbDirect.PerformClick()
                    End Sub, {"0.01", "0.02"})
        Dim sfi = Array.IndexOf(MainSteps.PDNS.CHEM.Chem_variableNames, "SFi")
        Dim urf = Array.IndexOf(MainSteps.PDNS.CHEM.Chem_variableNames, "URF")
        Dim urfEnabled As Boolean = True
        whenShown(Of Step4Master)(
            Sub(s)
                whenShown(Of Step4aHuman)(
                    Sub(a)
                        a.cbOAir.Checked = True
                        continueOn(a)
                    End Sub)
                s.Step4aHuman.PerformClick()
                s.rbUseSlopeFactor.PerformClick()
                whenShown(Of CombinedEditor)(
                    Sub(editor)
                        Dim boxes = controlsOf(Of numberTextBox.numberTextBox)(editor)
                        urfEnabled = boxes.Single(Function(b) b.AccessibleName = "Data_" & urf & "_0").Enabled
                        enter(boxes.Single(Function(b) b.AccessibleName = "Data_" & sfi & "_0"), "0.03")
                        continueOn(editor)
                    End Sub)
                s.Step4cHuman.PerformClick()
                continueOn(s)
            End Sub)
        main.Step4.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.False(urfEnabled)
        Assert.False(MainSteps.PD.rbUseURF)
        Assert.Equal("0.03", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(0, sfi)(0))
        Assert.True(MainSteps.PD.Step_4c_complete)
    End Sub

    ' A plant uptake parameter changed on Step 4d is kept, in the program's form when the boxes
    ' show a decimal comma, and Step 4d is complete.
    <Fact>
    Public Sub Step4d_PlantUptakeValueIsKept()
        humanSoilProject()
        MainSteps.NR.UseCommaInNumber = True
        Try
            whenShown(Of Step4Master)(
                Sub(s)
                    chooseSoilRoutes(s)
                    whenShown(Of Step4d)(
                        Sub(d)
                            enter(controlsOf(Of numberTextBox.numberTextBox)(d)(0), "6,5")
                            continueOn(d)
                        End Sub)
                    s.Step4dHuman.PerformClick()
                    continueOn(s)
                End Sub)
            main.Step4.PerformClick()
        Finally
            MainSteps.NR.UseCommaInNumber = False
        End Try

        Assert.True(messages.Count = 0, said())
        Assert.Equal("6.5", MainSteps.PD.PU.InputValuesStr(0))
        Assert.True(MainSteps.PD.Step_4d_complete)
    End Sub

    ' Closing the Monte Carlo receptor editor with Go Back shows the Step 4 screen again.
    <Fact>
    Public Sub Step4b_GoBackFromMonteCarloEditorShowsStep4Again()
        humanSoilProject()
        Dim shownAgain As Boolean = False
        whenShown(Of Step4Master)(
            Sub(s)
                chooseSoilRoutes(s)
                s.Step4bHumanMonteCarlo.Checked = True
                whenShown(Of Step4bHumanMCEditViewReceptorDBMC)(Sub(m) m.GoBackB.PerformClick())
                s.Step4bHuman.PerformClick()
                shownAgain = s.Visible
                s.GoBackB.PerformClick()
            End Sub)
        main.Step4.PerformClick()

        Assert.True(shownAgain, said())
    End Sub

    ' Choosing another receptor after an edit asks first; No keeps the edited value and the
    ' receptor chosen before.
    <Fact>
    Public Sub Step4b_OtherReceptorAfterEditAsksAndNoKeepsTheEdit()
        humanSoilProject()
        Dim shown As String = Nothing, chosen As Integer = -1
        whenShown(Of Step4Master)(
            Sub(s)
                chooseSoilRoutes(s)
                whenShown(Of Step4bHumanDetEditViewReceptorDB)(
                    Sub(b)
                        enter(controlsOf(Of numberTextBox.numberTextBox)(b.PanelSingleRecp1)(0), "71")
                        answer = "No"
                        b.comboBoxReceptor1.SelectedIndex = 1
                        answer = "OK"
                        shown = controlsOf(Of numberTextBox.numberTextBox)(b.PanelSingleRecp1)(0).Text
                        chosen = b.comboBoxReceptor1.SelectedIndex
                        b.GoBackB.PerformClick()
                    End Sub)
                s.Step4bHuman.PerformClick()
                s.GoBackB.PerformClick()
            End Sub)
        main.Step4.PerformClick()

        Assert.Equal(1, messages.Count)
        Assert.Equal("71", shown)
        Assert.Equal(0, chosen)
    End Sub

    ' The receptor's edited body weight is kept; with routes, receptor, toxicity values
    ' and plant uptake done, Step 4 is complete and Step 5 opens.
    <Fact>
    Public Sub Step4_ReceptorValueIsKeptAndStep5Opens()
        humanSoilProject()
        completeHumanStep4()

        Assert.True(messages.Count = 0 And waiting.Count = 0, said())
        With MainSteps.PD.RecTb
            Dim bodyWeight = Array.FindIndex(.RecTB_Descriptions, Function(d) d.StartsWith("Body weight"))
            Assert.Equal("70", .RecData_UserDataStr(0, .RecTB_Descriptions_IndexIntoRecDefns(bodyWeight)))
        End With
        Assert.True(MainSteps.PD.Step_4Human_complete)
        Assert.True(main.Step5.Enabled)
    End Sub

    ' Step 5 with plant uptake: the leaf area typed in Step 4d reaches the engine, whose vegetables
    ' route takes the soil concentration through the plant factor of the Step 4d values
    ' (Q_trans + v_dep x f_int x A_leaf) / (V_shoot x rho_shoot); soil ingestion takes it as it is.
    <Fact>
    Public Sub Step5_LeafAreaOfStep4dReachesTheVegetablesRoute()
        humanSoilProject()
        completeHumanStep4(Sub(d)
                               enter(controlsOf(Of numberTextBox.numberTextBox)(d)(0), "10")
                               continueOn(d)
                           End Sub)
        runStep5()

        Dim input = File.ReadAllText(Path.Combine(MainSteps.fortranOutFwdStep5Dir, "RiskCalcV5.in"))
        Assert.Contains("10,   'A_leaf'", input)
        ' The one receptor's body weight as typed in Step 4b, not summed with a second one.
        Assert.Contains(" 70,   'BW'", input)
        Dim vegetables = Val(resultRow("Benzene", "3")(6)), soil = Val(resultRow("Benzene", "1")(6))
        Assert.True(soil > 0)
        Assert.Equal((0.001 + 86.4 * 0.3 * 10) / (0.002 * 800), vegetables / soil, 3)
    End Sub

    ' Once Step 4 is done, Database > Copy Receptor Parameters to Excel builds the
    ' "Receptor Parameters" sheet without an error. (Excel would then ask whether to save the new
    ' book; the stand-in closes it unsaved.)
    <Fact>
    Public Sub CopyReceptorParametersToExcel_RunsOnceStep4IsDone()
        humanSoilProject()
        completeHumanStep4()

        main.CopyRecpToExcel.PerformClick()

        Assert.True(messages.Count = 0, said())
    End Sub

    ' One Yes on the ecological screening checklist means an evaluation may be needed:
    ' the answers are kept and the first criteria button opens.
    <Fact>
    Public Sub Checklist_AYesOpensTheCriteria()
        aquaticProject()
        Dim criteriaOpen As Boolean
        whenShown(Of Step4EcoPreMaster)(
            Sub(s)
                s.pbEcologicalScreeningChecklist.PerformClick()
                s.rbQ3Yes.Checked = True
                s.ContinueB.PerformClick()
                criteriaOpen = s.pbViewFirstCriteria.Enabled
                s.GoBackB.PerformClick()
            End Sub)
        main.Step4.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.True(MainSteps.PD.rbQ3yes)
        Assert.True(MainSteps.PD.Step_4_EcoPre_EcologicalScreeningChecklist_Complete)
        Assert.True(criteriaOpen)
    End Sub

    ' With every answer No the evaluation is not needed: Continue ends Step 4 from the checklist.
    <Fact>
    Public Sub Checklist_AllNoEndsStep4()
        aquaticProject()
        Dim result As DialogResult
        whenShown(Of Step4EcoPreMaster)(
            Sub(s)
                s.pbEcologicalScreeningChecklist.PerformClick()
                s.ContinueB.PerformClick()
                result = s.DialogResult
            End Sub)
        main.Step4.PerformClick()

        Assert.Equal(DialogResult.OK, result)
        Assert.True(MainSteps.PD.EcoScreenChecklistDone)
        Assert.False(MainSteps.PD.Step_4_EcoPre_EcologicalScreeningChecklist_Complete)
    End Sub

    ' The chosen surface water criteria are written to the summary workbook beside the
    ' site concentrations (mg/L entered, ug/L shown). Opening the table afterwards needs Excel
    ' itself, which is not on this machine; that message box is closed like any other.
    <Fact>
    Public Sub Criteria_TableHoldsTheSiteConcentrations()
        Dim record = recordXdgOpen()
        aquaticProject()
        whenShown(Of Step4EcoPreMaster)(
            Sub(s)
                s.pbEcologicalScreeningChecklist.PerformClick()
                s.rbQ1yes.Checked = True
                s.ContinueB.PerformClick()
                whenShown(Of DynamicInputFormStep4Criteria)(
                    Sub(c)
                        controlsOf(Of CheckBox)(c).ForEach(Sub(b) b.Checked = True)
                        c.btCreateTable.PerformClick()
                        continueOn(c)
                    End Sub)
                s.pbViewFirstCriteria.PerformClick()
                s.GoBackB.PerformClick()
            End Sub)
        main.Step4.PerformClick()

        Assert.True(MainSteps.PD.Step_4_EcoPre_ViewFirstCriteria_Complete)
        Assert.Empty(messages)
        ' The table is handed to the desktop's opener.
        Assert.Equal({Path.Combine(MainSteps.RISC5userDirPath, "FOR_temp", "SWQ summary.XLS")}, handedOver(record))
        Using stream = File.OpenRead(Path.Combine(MainSteps.RISC5userDirPath, "FOR_temp", "SWQ summary.XLS"))
            Dim sheet = New HSSFWorkbook(stream).GetSheet("SWQ summary")
            Assert.Equal({"Benzene", "700", "Toluene", "200"},
                         {sheet.GetRow(5).GetCell(1).ToString(), sheet.GetRow(5).GetCell(3).ToString(),
                          sheet.GetRow(6).GetCell(1).ToString(), sheet.GetRow(6).GetCell(3).ToString()})
        End Using
    End Sub

    ' The aquatic Step 4 up to the food web: checklist answered, both criteria viewed, Build Food
    ' Web clicked; onStep4 is what the user then does on the Step 4 screen.
    Private Sub ecoStep4(ByVal onStep4 As Action(Of Step4Master))
        whenShown(Of Step4EcoPreMaster)(
            Sub(s)
                s.pbEcologicalScreeningChecklist.PerformClick()
                s.rbQ2Yes.Checked = True
                s.ContinueB.PerformClick()
                whenShown(Of DynamicInputFormStep4Criteria)(AddressOf continueOn)
                s.pbViewFirstCriteria.PerformClick()
                whenShown(Of DynamicInputFormStep4Criteria)(AddressOf continueOn)
                s.pbViewSecondCriteria.PerformClick()
                whenShown(Of Step4Master)(
                    Sub(m)
                        onStep4(m)
                        continueOn(m)
                    End Sub)
                s.pbBuildFoodWeb.PerformClick()
                continueOn(s)
            End Sub)
        main.Step4.PerformClick()
    End Sub

    ' The food web of one receptor of concern (the first available) on a site of size 2.
    Private Sub buildFoodWeb(ByVal step4 As Step4Master)
        whenShown(Of Step4aFoodWeb)(
            Sub(w)
                w.lvAllReceptors.Items(0).Selected = True
                w.SelectButtonLV.PerformClick()
                enter(w.ntbSiteSize, "2")
                ' Continue shows once the web's arrows are drawn.
                w.Refresh()
                continueOn(w)
            End Sub)
        step4.Step4a_eco_web.PerformClick()
    End Sub

    ' The receptor chosen for the food web is a receptor of concern, the site size is
    ' kept and Step 4a is complete.
    <Fact>
    Public Sub FoodWeb_ReceptorOfConcernAndSiteSizeAreKept()
        aquaticProject()
        ecoStep4(AddressOf buildFoodWeb)

        Assert.True(messages.Count = 0 And waiting.Count = 0, said())
        With MainSteps.PDNS.ECO_REC
            Assert.Equal(1, .Eco_receptorCountOfConcern)
            Assert.Equal({"Belted kingfisher"}, Enumerable.Range(0, .Eco_receptorsInUseOfConcern.Length).Where(Function(i) .Eco_receptorsInUseOfConcern(i)).Select(Function(i) .Eco_receptorNames(i)).ToArray())
        End With
        Assert.Equal(2.0, MainSteps.PD.SiteSize)
        Assert.True(MainSteps.PD.Step_4aEco_Complete)
    End Sub

    ' An edited mammalian NOAEL is put back by Restore, a new one is kept on Continue and
    ' the ecological Step 4 is complete.
    <Fact>
    Public Sub EcoToxicity_EditedValueIsKeptAndRestoreGivesTheDatabaseValue()
        aquaticProject()
        Dim restored As String = Nothing
        ecoStep4(Sub(s)
                     buildFoodWeb(s)
                     whenShown(Of Step4bNewEco)(
                         Sub(t)
                             enter(t.ntbMamVal1, "30")
                             t.RestoreButton.PerformClick()
                             restored = t.ntbMamVal1.Text
                             enter(t.ntbMamVal1, "31")
                             continueOn(t)
                         End Sub)
                     s.Step4b_eco_toxicity.PerformClick()
                 End Sub)

        Assert.True(messages.Count = 0 And waiting.Count = 0, said())
        Assert.Equal("26.36", restored)
        Assert.Equal("31", CStr(MainSteps.PDNS.CHEM.Chem_mammalianToxicity(0)(1)))
        Assert.True(MainSteps.PD.Step_4bEco_Complete)
        Assert.True(MainSteps.PD.Step_4Eco_Complete)
    End Sub

    ' Step 5 food web calculation: the receptor of concern with its diet and the avian NOAEL edited
    ' in Step 4b reach the engine, and the Step 5 log shows the hazard quotient dose / NOAEL.
    <Fact>
    Public Sub Step5_FoodWebGivesTheReceptorsHazardQuotients()
        aquaticProject()
        ecoStep4(Sub(s)
                     buildFoodWeb(s)
                     whenShown(Of Step4bNewEco)(
                         Sub(t)
                             enter(t.ntbAviVal1, "2")
                             continueOn(t)
                         End Sub)
                     s.Step4b_eco_toxicity.PerformClick()
                 End Sub)
        Dim progress = runStep5()

        Dim benzene = resultRow("Belted kingfisher", "Benzene")
        Assert.Equal("2", benzene(6))
        Assert.True(Val(benzene(8)) > 0)
        Assert.Equal(Val(benzene(5)) / 2, Val(benzene(8)), 4)
        Assert.Contains(progress, Function(l) l.StartsWith("Belted kingfisher, Benzene: dose"))
    End Sub

End Class
