Imports RISC5

' Step 5 clean-up levels and Step 6 results on RiskCalcInputTests' small human project (Arsenic and
' Benzene in use, direct soil and indoor air concentrations, no models). The forms are opened as
' GoToStep5 opens them; every message box that opens is recorded and answered.
Public Class Step5Step6Tests
    Inherits TestSupport

    Public Sub New()
        main = New MainSteps
        RiskCalcInputTests.MakeProject()
        ' The user folders as createInitialDirectories lays them out; the engine beside the program.
        MainSteps.RISC5userDirPath = userDir
        MainSteps.UIrisc5Path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UIrisc5")
        MainSteps.fortranOutFwdStep3Dir = Directory.CreateDirectory(Path.Combine(userDir, "FOR_temp", "Fwd", "Step3")).FullName
        MainSteps.fortranOutFwdStep5Dir = Directory.CreateDirectory(Path.Combine(userDir, "FOR_temp", "Fwd", "Step5")).FullName
        MainSteps.fortranOutBkwStep5Dir = Directory.CreateDirectory(Path.Combine(userDir, "FOR_temp", "Bkw", "Step5")).FullName
        MainSteps.TopLevelPathRiskcalcV5Exe = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
    End Sub

    ' The clean-up form as GoToStep5 opens it for "Calculate Clean-up Levels".
    Private Function openCleanup() As Step5_CleanupLevels
        MainSteps.PD.Step5RiskRadioBState = 2
        Dim form As New Step5_CleanupLevels With {.Step5RiscPtr = main}
        form.Show()
        Return form
    End Function

    Private Shared Function box(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find("PanelChemicals", True)(0).Controls.Cast(Of Control).Single(Function(c) c.AccessibleName = name)
    End Function

    ' The form builds a row of individual targets per chemical, Start runs the clean-up
    ' pass, reads backcalc.dat and runs the final risk pass on the back-calculated concentrations,
    ' which Step 3 then offers.
    <Fact>
    Public Sub CleanupLevelsRunFromTheStep5Form()
        Using form = openCleanup()
            CType(form.Controls.Find("StartSimulation", True)(0), Button).PerformClick()
            Dim progress = CType(form.Controls.Find("ProgressLB", True)(0), ListBox).Items.Cast(Of String)()
            Assert.Contains("Completed successfully", progress)
            Assert.Equal("Analysis complete", progress.Last(Function(s) s <> ""))
        End Using
        Assert.Empty(messages)
        Assert.True(MainSteps.PD.BackCalcComplete)
        Assert.Equal(2, MainSteps.PD.Step_5CalcType_Complete)
        Assert.True(MainSteps.PD.ShowBackCalculationDataRequest)
        ' The default targets (risk 1e-5, HQ 1): the final pass meets Arsenic's target risk in soil.
        Dim bkw = MainSteps.fortranOutBkwStep5Dir
        Assert.True(File.Exists(Path.Combine(bkw, "RiskCalcV5_1.in")))
        Dim arsenicSoil = File.ReadAllLines(Path.Combine(bkw, "RiskCalcV5.out")).Single(Function(l) l.StartsWith("Arsenic" & vbTab & "1" & vbTab))
        Assert.Equal(0.00001, Double.Parse(arsenicSoil.Split(ControlChars.Tab)(6), Globalization.CultureInfo.InvariantCulture), 9)
    End Sub

    ' After a clean-up run, Step 6 copies the macro workbook to Step6.xls in the backward
    ' folder and runs its macro there through Excel.
    <Fact>
    Public Sub ResultsOfACleanupRunOpenInTheBackwardFolder()
        MainSteps.PD.BackCalcComplete = True
        MainSteps.PD.Step_5CalcType_Complete = 2
        main.FILE_Step_6.PerformClick()
        Assert.Empty(messages)
        Assert.True(File.Exists(Path.Combine(MainSteps.fortranOutBkwStep5Dir, "Step6.xls")))
        Assert.False(File.Exists(Path.Combine(MainSteps.fortranOutFwdStep5Dir, "Step6.xls")))
    End Sub

    ' A blank target stops the run before anything is written, with a message naming it.
    <Fact>
    Public Sub BlankTargetStopsTheCleanupRun()
        Using form = openCleanup()
            box(form, "Second_1").Text = ""
            CType(form.Controls.Find("StartSimulation", True)(0), Button).PerformClick()
        End Using
        Assert.StartsWith("Benzene  Carcinogenic Target Specification is BLANK", Assert.Single(messages))
        Assert.False(File.Exists(Path.Combine(MainSteps.fortranOutBkwStep5Dir, "RiskCalcV5.in")))
        Assert.False(MainSteps.PD.BackCalcComplete)
    End Sub

    ' With the Debug menu's QuickWin code the message file is read after each pass: a first pass
    ' that the engine reports as failed ends the run there, with no back-calculation recorded.
    <Fact>
    Public Sub FailedCleanupPassEndsTheRun()
        Dim codeBefore = MainSteps.GWFTfortranCode
        MainSteps.GWFTfortranCode = "QuickWin"
        ' A folder in the place of the engine's output file, which it then cannot write.
        Directory.CreateDirectory(Path.Combine(MainSteps.fortranOutBkwStep5Dir, "RiskCalcV5.out"))
        Try
            Using form = openCleanup()
                CType(form.Controls.Find("StartSimulation", True)(0), Button).PerformClick()
                Assert.Contains("Simulation NOT completed successfully", CType(form.Controls.Find("ProgressLB", True)(0), ListBox).Items.Cast(Of String)())
            End Using
        Finally
            MainSteps.GWFTfortranCode = codeBefore
        End Try
        Assert.True(messages.Count = 0, said())
        Assert.False(MainSteps.PD.BackCalcComplete)
        Assert.False(File.Exists(Path.Combine(MainSteps.fortranOutBkwStep5Dir, "RiskCalcV5_1.in")))
    End Sub

    ' With a groundwater model each row also offers a target concentration, the chemical's MCL,
    ' used while its box is ticked; clearing the tick switches the row to risk and hazard targets.
    <Fact>
    Public Sub WithModelsEachRowChoosesAConcentrationOrRiskTargets()
        MainSteps.PD.noModelNames = 1
        MainSteps.PD.GWmodel = "Summers"
        MainSteps.PDNS.CHEM.Chem_parameterMCL = New String() {"0.01", "1", "0.005"}
        Using form = openCleanup()
            Assert.Equal("0.005", box(form, "First_1").Text)
            Assert.True(box(form, "First_1").Enabled)
            Assert.False(box(form, "Second_1").Enabled)
            CType(box(form, "TextBoxRow_1"), CheckBox).Checked = False
            Assert.False(box(form, "First_1").Enabled)
            Assert.True(box(form, "Second_1").Enabled And box(form, "Third_1").Enabled)
        End Using
        Assert.Empty(messages)
    End Sub

End Class
