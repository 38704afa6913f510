Imports System.Reflection
Imports RISC5

Public Class EngineAndSummaryTests
    Inherits TestSupport

    ' The shipped workbooks are loaded as start-up and Step 1 load them (see ShippedDataTests),
    ' with the user folder and its FOR_temp work folders in userDir.
    Private Sub LoadShippedData()
        startWithDatabases().Dispose()
        Assert.True(getChemDataBoundsPRJ())
    End Sub

    ' Runs the engine stand-in as the program does: no arguments, in its work folder.
    Private Shared Function RunGwft(ByVal dir As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gwft_64_Dialog.exe")
        Dim psi As New Diagnostics.ProcessStartInfo(exe) With {.WorkingDirectory = dir, .UseShellExecute = False}
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            Assert.True(p.WaitForExit(60000))
        End Using
        Return File.ReadAllLines(Path.Combine(dir, "GWFT_msg.dat"))(0)
    End Function

    ' A small project: Benzene and Toluene from a dissolved source, the River model with its
    ' Surface water group: Q_sw 100, V_lake 0.5, k_flush blank, TSS NA (written -1), foc_sed not
    ' used (written 0). The stand-in's dilution factor is 1 + the positive values = 101.5.
    Private Shared Sub MakeRiverProject()
        With MainSteps.PDNS.CHEM
            .Chem_inUse = New Boolean() {True, True, False}
            .Chem_selectedActiveCount = 2
            Assert.True(ReadFromDB_OneSetChemicalParametersPRJ(MainSteps.PDNS.XLS_ChemicalDB, 0))
            Assert.True(ReadFromDB_OneSetChemicalParametersPRJ(MainSteps.PDNS.XLS_ChemicalDB, 1))
        End With
        With MainSteps.PD
            .Step2Choice = "Human"
            .noModelNames = 1
            .GWmodel = "None" : .IAirmodel = "None" : .IAirSource = "None" : .OAirModel = "None" : .OAirSource = "None"
            .SWmodel = "River"
            .SimTimeStep3C = 10
            .TimeStepStep3c = 1
            .DegradationValueStr = New String(4, 2) {}
            .DegradationDescriptions = New String(40) {}
            .GroupStep3aButtonsInUse = New Boolean(.GroupsStep3aTotalNumber - 1) {}
            .GroupStep3aButtonsInUse(10) = True
            Assert.True(getFandTDefnsSingleGroupData(10))
            .GroupFTDefns(10).SFTDefnsDescriptionsUsedNow = New Boolean() {True, True, True, True, False}
            For n As Integer = 0 To 4
                .GroupFTDefns(10).SoilTypeValuesStr(0, n) = {"100", "0.5", "", "NA", "7"}(n)
            Next
            .SourceChosenNo = 3
            .SourceIndexCurrentlySelected = 2
            .Concentrations_Source_TPH_MWStr = New String(1, 8, 2) {}
            .Concentrations_Source_TPH_MWStr(0, 2, 0) = "10"
            .Concentrations_Source_TPH_MWStr(0, 2, 1) = "20"
            .UsingSomeModelConcentrations = True
        End With
    End Sub

    ' Step 3d's Start Simulation: the form writes GWFT.IN (CreateGWFTINfile) and
    ' FORinPathGWFT.txt and starts the engine beside the program in FOR_temp\Fwd\Step3. The
    ' surface water series (SW.GRF) and maxima (SW_max_conc.txt) are read back by
    ' ReadGRFfileData and Step 4's readMaxConc. Rule: Cmax = Csource / DF.
    <Fact>
    Public Sub GwftRunFromStep3dIsReadBack()
        LoadShippedData()
        MakeRiverProject()
        MainSteps.PD.ModelNames = New String() {"River"}
        MainSteps.ExePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        MainSteps.TopLevelPath = MainSteps.ExePath
        Dim dir As String = Path.Combine(userDir, "FOR_temp", "Fwd", "Step3")
        Using form As New Step3dGWFT
            form.Show()
            CType(form.Controls.Find("StartSimulation", True)(0), Button).PerformClick()
            Assert.Contains("Completed successfully", CType(form.Controls.Find("ProgressLB", True)(0), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)))
        End Using
        Assert.True(MainSteps.PD.Step_3d_complete)

        Dim grf As New MainSteps.GRFfileData, title As String = "", units As String = ""
        Assert.True(ReadGRFfileData(grf, Path.Combine(dir, "SW.GRF"), title, units, " "c))
        Assert.Equal(2, grf.NumDataSets)
        Assert.Equal(10, grf.NumDataPointsPerSet)
        Assert.Equal("Toluene", grf.GRFfileDataArray(1).Chemical)
        Assert.Equal(20 / 101.5, grf.GRFfileDataArray(1).Ymax, 5)
        Assert.True(grf.GRFfileDataArray(1).Yvalues(0) < grf.GRFfileDataArray(1).Yvalues(9))

        Dim maxConc(,) As String = Nothing
        Using step4 As New Step4EcoPreMaster
            Dim readMaxConc As MethodInfo = GetType(Step4EcoPreMaster).GetMethod("readMaxConc", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim args() As Object = {"SW", maxConc}
            Assert.True(CBool(readMaxConc.Invoke(step4, args)))
            maxConc = CType(args(1), String(,))
        End Using
        Assert.Equal("'Benzene'", maxConc(0, 0))
        Assert.Equal(10 / 101.5, Val(maxConc(1, 0)), 5)
        Assert.Contains("Completed successfully", File.ReadAllText(Path.Combine(dir, "logfileStep3D.log")))

        ' another flow gives other concentrations
        MainSteps.PD.GroupFTDefns(10).SoilTypeValuesStr(0, 0) = "300"
        Assert.True(CreateGWFTINfile(MainSteps.fortranOutFwdStep3Dir & "\GWFT.IN", 0))
        Assert.Equal("Completed successfully", RunGwft(dir))
        Assert.Equal("'Benzene'," & (10 / 301.5).ToString("G6", Globalization.CultureInfo.InvariantCulture),
                     File.ReadAllLines(Path.Combine(dir, "SW_max_conc.txt"))(1))
        Assert.True(messages.Count = 0, said())
    End Sub

    ' Start Simulation with no engine beside the program: the run is reported as not completed,
    ' Step 3d stays incomplete and the form's controls come back.
    <Fact>
    Public Sub GwftMissingEngineIsReportedAsAFailedRun()
        LoadShippedData()
        MakeRiverProject()
        MainSteps.PD.ModelNames = New String() {"River"}
        MainSteps.ExePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        MainSteps.TopLevelPath = userDir
        Using form As New Step3dGWFT
            form.Show()
            CType(form.Controls.Find("StartSimulation", True)(0), Button).PerformClick()
            Assert.Contains("Analysis not completed successfully", CType(form.Controls.Find("ProgressLB", True)(0), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)))
            Assert.True(CType(form.Controls.Find("StartSimulation", True)(0), Button).Enabled)
            Assert.False(CType(form.Controls.Find("ViewResultsButton", True)(0), Button).Enabled)
        End Using
        Assert.False(MainSteps.PD.Step_3d_complete)
        Assert.Equal(1, messages.Count)
    End Sub

    ' The backward pass of a clean-up: the targets the clean-up pass left in backcalc.dat become
    ' source concentrations (target x DF) that readBackcalculationDataFile takes into Step 3.
    <Fact>
    Public Sub GwftBackCalculationGivesTheSourceForTheTargets()
        LoadShippedData()
        MakeRiverProject()
        Dim dir As String = Path.Combine(userDir, "FOR_temp", "Bkw", "Step5")
        File.WriteAllLines(Path.Combine(dir, "backcalc.dat"), {"Clean-up levels", "0.01", "0.5"})
        Dim fin As String = MainSteps.fortranOutBkwStep5Dir & "\GWFT.IN"
        Assert.True(CreateGWFTINfile(fin, 1))
        Assert.True(saveFortranPath("GWFT", fin))
        Assert.Equal("Completed successfully", RunGwft(dir))
        Assert.True(readBackcalculationDataFile())
        Assert.Equal(0.01 * 101.5, Val(MainSteps.PD.Concentrations_Source_TPH_BackCalcStr(0, 0)), 6)
        Assert.Equal(0.5 * 101.5, Val(MainSteps.PD.Concentrations_Source_TPH_BackCalcStr(0, 1)), 6)
        Assert.True(messages.Count = 0, said())
    End Sub

    ' An input the stand-in cannot read ends in the failure status with the reason.
    <Fact>
    Public Sub GwftReportsAnUnreadableInput()
        File.WriteAllText(Path.Combine(userDir, "GWFT.IN"), "0,   0=no, 1=yes ( perform back calculation )" & vbLf)
        Assert.Equal("GWFT did NOT complete successfully", RunGwft(userDir))
        Assert.Contains("ends early", File.ReadAllLines(Path.Combine(userDir, "GWFT_msg.dat"))(1))
    End Sub

End Class
