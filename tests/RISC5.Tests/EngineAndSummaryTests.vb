Imports System.Reflection
Imports RISC5
Imports Excel = Microsoft.Office.Interop.Excel

Public Class EngineAndSummaryTests
    Implements IDisposable

    Private ReadOnly currentDirectory As String = Directory.GetCurrentDirectory()
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly watcher As New Timer With {.Interval = 100}
    Private userDir As String

    ' The program changes the current directory (Step 3d to its work folder): it is put back.
    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Dispose()
        Directory.SetCurrentDirectory(currentDirectory)
        If userDir IsNot Nothing Then Directory.Delete(userDir, True)
    End Sub

    ' The shipped workbooks are loaded as start-up and Step 1 load them (see ShippedDataTests):
    ' the user folder is a temp folder with the FOR_temp work folders. The readers report failures
    ' in message boxes, so every box that opens is recorded and closed.
    Private Sub LoadShippedData()
        Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UIrisc5")
        userDir = Path.Combine(Path.GetTempPath(), "risc5engine" & Guid.NewGuid().ToString("N"))
        Dim inputs As String = Path.Combine(userDir, "InputFiles")
        Directory.CreateDirectory(inputs)
        For Each name As String In {"ECO Receptor Calculations.XLS", "Human receptor database.XLS", "RISC Chemical DB.XLS", "Soil properties database.XLS"}
            File.Copy(Path.Combine(shipped, "InputFiles", name), Path.Combine(inputs, name))
        Next
        For Each d As String In {"Fwd/Step3", "Fwd/Step5", "Bkw/Step5"}
            Directory.CreateDirectory(Path.Combine(userDir, "FOR_temp", d))
        Next
        MainSteps.PD = New MainSteps.ProjectData
        MainSteps.PDNS = New MainSteps.ProjectData_NonSer
        MainSteps.UIrisc5Path = shipped
        MainSteps.InputsPath = inputs
        MainSteps.RISC5userDirPath = userDir
        MainSteps.fortranOutFwdStep3Dir = userDir & "\FOR_temp\Fwd\Step3"
        MainSteps.fortranOutFwdStep5Dir = userDir & "\FOR_temp\Fwd\Step5"
        MainSteps.fortranOutBkwStep5Dir = userDir & "\FOR_temp\Bkw\Step5"

        AddHandler watcher.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name.Contains("MessageBox") Then
                        Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                        f.Close()
                    End If
                Next
            End Sub
        watcher.Start()
        Using form As New MainSteps
            Assert.True(form.SetInitialStates(True, "Loading"), String.Join(" | ", messages))
        End Using
        MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True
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
        Assert.True(messages.Count = 0, String.Join(" | ", messages))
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
        Assert.True(messages.Count = 0, String.Join(" | ", messages))
    End Sub

    ' An input the stand-in cannot read ends in the failure status with the reason.
    <Fact>
    Public Sub GwftReportsAnUnreadableInput()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "risc5gwft" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "GWFT.IN"), "0,   0=no, 1=yes ( perform back calculation )" & vbLf)
        Assert.Equal("GWFT did NOT complete successfully", RunGwft(dir))
        Assert.Contains("ends early", File.ReadAllLines(Path.Combine(dir, "GWFT_msg.dat"))(1))
        Directory.Delete(dir, True)
    End Sub

    ' Step 1: pick two chemicals, Select, Create Summary Table. The workbook in FOR_temp has one
    ' row per chosen chemical with its database values.
    <Fact>
    Public Sub Step1SummaryTableHasOneRowPerChosenChemical()
        LoadShippedData()
        With MainSteps.PDNS.CHEM
            .Chem_inUse = New Boolean(.Chem_dataRowsCount) {}
            .Chem_inUse_UseDefaults = New Boolean(.Chem_dataRowsCount) {}
        End With
        Using mainForm As New MainSteps, step1 As New Step1
            step1.MainStepsPtr = mainForm
            Dim left = CType(step1.Controls.Find("ChooseChemLVleft", True)(0), ListView)
            For c As Integer = 0 To 2
                left.Items.Add(New ListViewItem({MainSteps.PDNS.CHEM.Chem_names(c), MainSteps.PDNS.CHEM.Chem_CASnumbers(c)}))
            Next
            step1.Show()
            left.Items(0).Selected = True
            left.Items(2).Selected = True
            CType(step1.Controls.Find("SelectButtonLV", True)(0), Button).PerformClick()
            CType(step1.Controls.Find("bSummaryTable", True)(0), Button).PerformClick()
        End Using

        Dim book As Excel.Workbook = New Excel.Application().Workbooks.Open(userDir & "\FOR_temp\Chemical summary.XLS")
        Dim sheet As Excel.Worksheet = CType(book.Worksheets(1), Excel.Worksheet)
        Assert.Equal("Molecular weight", CStr(sheet.Cells(3, 5).Value))
        Assert.Equal("Benzene", CStr(sheet.Cells(6, 1).Value))
        Assert.Equal("Trichloroethylene", CStr(sheet.Cells(7, 1).Value))
        Assert.Equal(CStr(MainSteps.PDNS.CHEM.Chem_dataPacketsStr(2, 1)(0)), CStr(sheet.Cells(7, 5).Value))
        Assert.Null(sheet.Cells(8, 1).Value)
        Assert.True(messages.Count = 0, String.Join(" | ", messages))
    End Sub

End Class
