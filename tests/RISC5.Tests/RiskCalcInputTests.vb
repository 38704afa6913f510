Imports RISC5

''' <summary>
''' Each test here starts with MakeProject, which replaces the shared MainSteps.PD and
''' MainSteps.PDNS objects rather than editing them, so nothing left by an earlier test reaches the
''' input file or the engine.
''' </summary>
Public Class RiskCalcInputTests
    Inherits TestSupport

    ' A small human project: Arsenic and Benzene in use (Toluene not), soil ingestion (route 1) and
    ' indoor air inhalation (route 11), two receptor rows of two receptor columns, direct soil and
    ' indoor air concentrations. With two receptors the columns are summed: (2 + 1) + (0.5 + 0.25).
    Friend Shared Sub MakeProject()
        MainSteps.PD = New MainSteps.ProjectData
        MainSteps.PDNS = New MainSteps.ProjectData_NonSer
        MainSteps.PD.ProjectDesc = "Risk test"
        MainSteps.PD.Step2Choice = "Human"
        MainSteps.PD.Step3HumanDCdeterministicChosen = True
        MainSteps.PD.rbUseURF = True
        MainSteps.PD.rbUseRfC = True

        With MainSteps.PDNS.CHEM
            ' Only index 1 (Toluene) is flagged off, and the active count of 2 matches the two
            ' True flags; the risk test checks that Toluene never reaches the input file although
            ' it is still in every array here.
            .Chem_totalCount = 3
            .Chem_selectedActiveCount = 2
            .Chem_inUse = New Boolean() {True, False, True}
            .Chem_names = New String() {"Arsenic", "Toluene", "Benzene"}
            .Chem_CASnumbers = New String() {"7440-38-2", "108-88-3", "71-43-2"}
            ' The five variables are the second index of Chem_dataPacketsStr; "ND" is the only
            ' missing value among chemicals in use (Arsenic's RfC), and the input file is expected
            ' to carry it as -1.
            .Chem_variableNames = New String() {"CAS", "SFO", "URF", "RfDo", "RfC"}
            Dim values(,) As String = {{"7440-38-2", "1.5", "4.3", "0.0003", "ND"},
                                       {"108-88-3", "ND", "ND", "0.08", "5"},
                                       {"71-43-2", "0.055", "0.0078", "0.004", "0.03"}}
            ReDim .Chem_dataPacketsStr(2, 4)
            For c As Integer = 0 To 2
                For k As Integer = 0 To 4
                    ' Each data packet is an ArrayList whose item 0 is the value and item 1 a
                    ' reference text, indexed (chemical, variable) in the same order as the values
                    ' table.
                    .Chem_dataPacketsStr(c, k) = New ArrayList From {values(c, k), "ref"}
                Next
            Next
        End With
        With MainSteps.PDNS.CS
            .Count = 5
            .Descriptions = New String() {"CAS number", "Oral slope factor", "Unit risk factor", "Oral reference dose", "Reference concentration"}
            .Units = New String() {"-", "1/(mg/kg-d)", "1/(ug/m3)", "mg/kg-d", "mg/m3"}
            .DefaultChemicalParameterName = New String() {"CAS", "SFO", "URF", "RfDo", "RfC"}
            .ChemPacket_inUseStep3Or4 = New Integer() {0, 1, 2, 3, 4}
            ' The CAS column (index 0) is left out of Step 4 use, while the four toxicity values
            ' are in.
            .Parameters_inUseStep4 = New Boolean() {False, True, True, True, True}
        End With

        ' Routes is indexed from 1, but the descriptions and media arrays are zero-based, so route
        ' n's text sits at index n - 1: route 11 is described at index 10.
        MainSteps.PD.Routes = New Boolean(17) {}
        MainSteps.PD.Routes(1) = True
        MainSteps.PD.Routes(11) = True
        MainSteps.PD.RoutesDescriptions = New String(16) {}
        MainSteps.PD.RoutesAssociatedMedia = New String(16) {}
        MainSteps.PD.RoutesDescriptions(0) = "Soil ingestion"
        MainSteps.PD.RoutesAssociatedMedia(0) = "Soil"
        MainSteps.PD.RoutesDescriptions(10) = "Indoor air inhalation"
        MainSteps.PD.RoutesAssociatedMedia(10) = "Indoor Air"

        With MainSteps.PD.RecTb
            .RecTB_Det_RowCount = 2
            ' The first index is the receptor and the second the parameter in RecTB_Tag order:
            ' receptor 1 has EF 2 and IR 0.5, receptor 2 has EF 1 and IR 0.25.
            .RecTB_UserDataStr = New String(,) {{"2", "0.5"}, {"1", "0.25"}}
            .RecTB_Tag = New String() {"EF", "IR"}
            .RecTB_Descriptions = New String() {"Exposure frequency", "Ingestion rate"}
            .RecTB_Units = New String() {"d/yr", "kg/d"}
        End With

        MainSteps.PD.nDirectMedia = 2
        ' Source indices 0 and 4 select rows 0 and 4 of the concentration table, soil and indoor
        ' air.
        MainSteps.PD.DCsourcesInUse = New Integer() {0, 4}
        MainSteps.PD.DCsourcesInUseTitle = New String() {"Soil", "Indoor Air"}
        ReDim MainSteps.PD.RDC.DCchemConcentrationsStr(5, 2)
        ReDim MainSteps.PD.RDC.DCchemConcentrations_BackCalcStr(1, 2)
        ' The second index is the chemical's position in Chem_names: 0 is Arsenic, 2 is Benzene,
        ' and column 1 (Toluene) stays Nothing.
        MainSteps.PD.RDC.DCchemConcentrationsStr(0, 0) = "10"
        MainSteps.PD.RDC.DCchemConcentrationsStr(0, 2) = "20"
        MainSteps.PD.RDC.DCchemConcentrationsStr(4, 0) = "0.1"
        MainSteps.PD.RDC.DCchemConcentrationsStr(4, 2) = "0.5"
    End Sub

    ' Runs the engine stand-in the way the program does: no arguments, started in its work folder.
    Private Shared Sub RunRiskCalc(ByVal dir As String)
        ' The engine executable has to be in the test output folder.
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "riskCalcV5.exe")
        ' With no arguments, the working directory is where the engine finds RiskCalcV5.in and
        ' where it writes RiskCalcV5.out and RiskCalc.msg.
        Dim psi As New Diagnostics.ProcessStartInfo(exe) With {.WorkingDirectory = dir, .UseShellExecute = False}
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            ' WaitForExit returns False if the engine is still running after 60 seconds, so a hung
            ' run fails the test rather than blocking it.
            Assert.True(p.WaitForExit(60000))
        End Using
        Assert.Equal("Completed successfully", File.ReadAllLines(Path.Combine(dir, "RiskCalc.msg"))(0))
    End Sub

    ' A column of RiskCalcV5.out for one chemical and route: 6 the risk, 7 the hazard quotient.
    Private Shared Function RiskOf(ByVal dir As String, ByVal chem As String, ByVal route As String, Optional ByVal column As Integer = 6) As Double
        For Each line As String In File.ReadAllLines(Path.Combine(dir, "RiskCalcV5.out"))
            Dim f() As String = line.Split(ControlChars.Tab)
            ' Tab-separated columns hold the chemical in 0 and the route number as text in 1; the
            ' length check comes before f(1) and f(column) are read, so shorter lines such as
            ' headers are skipped, and the first matching row wins.
            If f(0) = chem AndAlso f.Length > column AndAlso f(1) = route Then Return Double.Parse(f(column), Globalization.CultureInfo.InvariantCulture)
        Next
        ' A missing row fails the test with the chemical and route named.
        Throw New Exception("no row for " & chem & " route " & route)
    End Function

    ' With one receptor chosen the receptor lines carry receptor 1's values alone (intake factor
    ' 2 + 0.5 = 2.5); with two they are the sums of both columns.
    <Fact>
    Public Sub RiskRunWritesTheProjectAndTheEngineComputesFromIt()
        MakeProject()
        MainSteps.PD.rbReceptorCountOne = True
        ' Progress lines are collected in a ListBox that is never shown; one line is expected from
        ' the build.
        Dim progress As New ListBox
        Dim inFile As String = Path.Combine(userDir, "RiskCalcV5.in")
        ' The input file is written to userDir, the same folder RunRiskCalc later runs the engine
        ' in.
        Assert.True(BuildFortranInputFile("Risk", "One", inFile, progress, New Button, New Button,
                                          False, False, 0, False, 0, "Risk", "Risk", "Forward"))
        Dim text As String = File.ReadAllText(inFile)
        ' The file pads values and drops a leading zero (" .5"); 1.5 is Arsenic's SFO, 0.0078
        ' Benzene's URF, 10 Arsenic's soil concentration and 0.5 Benzene's indoor air
        ' concentration.
        For Each expected As String In {"'Arsenic', '7440-38-2'", "'Benzene', '71-43-2'", "1.5,      'SFO'", "0.0078,      'URF'",
                                        "-1,      'RfC'", "'Soil ingestion'", "'Indoor air inhalation'", " 2,   'EF'", " .5,   'IR'",
                                        "10,   'Arsenic'", "0.5,   'Benzene'"}
            Assert.Contains(expected, text)
        Next
        Assert.DoesNotContain("Toluene", text)
        Assert.Equal(1, progress.Items.Count)

        RunRiskCalc(userDir)
        ' risk = concentration x summed intake factor x slope factor; HQ = C x IF / RfD
        Assert.Equal(10 * 2.5 * 1.5, RiskOf(userDir, "Arsenic", "1"), 6)
        Assert.Equal(0.1 * 2.5 * 4.3, RiskOf(userDir, "Arsenic", "11"), 6)
        ' Benzene's hazard quotient is 20 x 2.5 / 0.004 = 12500, compared to 3 decimals because of
        ' its size.
        Assert.Equal(20 * 2.5 / 0.004, RiskOf(userDir, "Benzene", "1", 7), 3)
        ' RfC is ND for Arsenic: no hazard from inhalation
        Assert.Equal(0.0, RiskOf(userDir, "Arsenic", "11", 7))

        ' The one-receptor flag has to be cleared as well as the two-receptor flag set.
        MainSteps.PD.rbReceptorCountOne = False
        MainSteps.PD.rbReceptorCountTwo = True
        Assert.True(BuildFortranInputFile("Risk", "One", inFile, progress, New Button, New Button,
                                          False, False, 0, False, 0, "Risk", "Risk", "Forward"))
        text = File.ReadAllText(inFile)
        ' 2 + 1 = 3 for EF and 0.5 + 0.25 = 0.75 for IR, the latter written without its leading
        ' zero.
        Assert.Contains(" 3,   'EF'", text)
        Assert.Contains(" .75,   'IR'", text)
    End Sub

    ' Monte Carlo risk run through Step 5's own Start Simulation: the form writes the input, starts
    ' the engine in FOR_temp\Fwd\Step5 and reads its status file back.
    <Fact>
    Public Sub MonteCarloRiskRunFromTheStep5Form()
        MakeProject()
        With MainSteps.PD.RecTb
            .RecTB_MC_RowCount = 1
            ' Five rows of one column: the distribution name then four values, of which the final
            ' assertion treats 2 and 4 as the bounds of the draw.
            .RecTB_MC_UserDataStr = New String(,) {{"Uniform"}, {"0"}, {"0"}, {"2"}, {"4"}}
            .RecTB_MC_Tag = New String() {"IF"}
            .RecTB_MC_Descriptions = New String() {"Intake factor"}
            .RecTB_MC_Units = New String() {"-"}
        End With
        ' The 20 runs come back as the second line of RiskCalc.msg and as 20 result rows.
        MainSteps.PD.tbMCruns = "20"
        MainSteps.PD.tbMCkey = "7"
        MainSteps.PD.rbMCselectKeyChecked = True
        Dim fwd As String = Path.Combine(userDir, "FOR_temp", "Fwd", "Step5")
        Directory.CreateDirectory(fwd)
        ' The form expects these three work folders to exist before a run.
        Directory.CreateDirectory(Path.Combine(userDir, "FOR_temp", "Fwd", "Step3"))
        Directory.CreateDirectory(Path.Combine(userDir, "FOR_temp", "Bkw", "Step5"))
        MainSteps.RISC5userDirPath = userDir
        MainSteps.fortranOutFwdStep3Dir = userDir & "\FOR_temp\Fwd\Step3"
        MainSteps.fortranOutFwdStep5Dir = userDir & "\FOR_temp\Fwd\Step5"
        MainSteps.fortranOutBkwStep5Dir = userDir & "\FOR_temp\Bkw\Step5"
        ' The base directory is trimmed so this path names the folder with no trailing separator.
        MainSteps.TopLevelPathRiskcalcV5Exe = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)

        ' A main window that is not shown has its Risk/Clean-up choice hidden: Monte Carlo mode.
        Using mainForm As New MainSteps, form As New Step5_Risk
            form.Step5RiscPtr = mainForm
            form.Show()
            ' Controls.Find with True searches nested containers, and (0) takes the first match.
            CType(form.Controls.Find("StartSimulation", True)(0), Button).PerformClick()
            ' Read while the form still exists, before Using disposes it.
            Assert.True(CType(form.Controls.Find("ProgressLB", True)(0), ListBox).Items.Contains("Risk calculations completed"))
        End Using
        Assert.Equal(1, MainSteps.PD.Step_5CalcType_Complete)
        Assert.Equal(New String() {"Completed successfully", "20"}, File.ReadAllLines(Path.Combine(fwd, "RiskCalc.msg")))
        ' Each run: total risk = IF x (sum of C x SF), IF drawn between 2 and 4.
        Dim perUnitIntake As Double = 10 * 1.5 + 0.1 * 4.3 + 20 * 0.055 + 0.5 * 0.0078
        Dim lines() As String = File.ReadAllLines(Path.Combine(fwd, "RiskMCexcel_risk.out"))
        ' Six leading lines, one per run and one trailing line: 27 in all.
        Assert.Equal(6 + 20 + 1, lines.Length)
        For run As Integer = 6 To 25
            ' Column 2 of run rows 6 to 25, divided by the per-unit sum, gives back that run's
            ' drawn intake factor; the small margin allows for rounding in the written values.
            Assert.InRange(Double.Parse(lines(run).Split(ControlChars.Tab)(2), Globalization.CultureInfo.InvariantCulture) / perUnitIntake, 1.99999, 4.00001)
        Next
    End Sub

End Class
