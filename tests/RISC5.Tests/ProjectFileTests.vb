Imports System.Reflection
Imports RISC5

Public Class ProjectFileTests

    ' The user folders of the program laid out in userDir as createInitialDirectories lays them
    ' out, with the shipped workbooks copied in as updateInputsPathDirectory does; the workbooks
    ' are then loaded as MainSteps_Load loads them.
    Friend Shared Function startWithDatabases(ByVal userDir As String) As MainSteps
        ' A fresh start: nothing left from an earlier test in the program's shared project data.
        MainSteps.PD = New MainSteps.ProjectData
        MainSteps.PDNS = New MainSteps.ProjectData_NonSer
        MainSteps.UIrisc5Path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UIrisc5")
        MainSteps.RISC5userDirPath = userDir
        MainSteps.InputsPath = Path.Combine(userDir, "InputFiles")
        MainSteps.InputsPathFromPRJfile = Path.Combine(userDir, "InputFiles_FromPRJfile")
        MainSteps.fortranOutFwdStep3Dir = Path.Combine(userDir, "FOR_temp", "Fwd", "Step3")
        MainSteps.fortranOutFwdStep5Dir = Path.Combine(userDir, "FOR_temp", "Fwd", "Step5")
        MainSteps.fortranOutBkwStep5Dir = Path.Combine(userDir, "FOR_temp", "Bkw", "Step5")
        ModuleGlobalVariables.ProjectPath = Path.Combine(userDir, "ProjectDir")
        For Each folder In {MainSteps.InputsPath, MainSteps.fortranOutFwdStep3Dir, MainSteps.fortranOutFwdStep5Dir,
                            MainSteps.fortranOutBkwStep5Dir, ModuleGlobalVariables.ProjectPath}
            Directory.CreateDirectory(folder)
        Next
        For Each workbook In {"ECO Receptor Calculations.XLS", "Human receptor database.XLS", "RISC Chemical DB.XLS", "Soil properties database.XLS"}
            File.Copy(Path.Combine(MainSteps.UIrisc5Path, "InputFiles", workbook), Path.Combine(MainSteps.InputsPath, workbook))
        Next

        Dim main As New MainSteps
        Assert.True(main.SetInitialStates(True, "  Loading RISC5 Software"))
        MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True
        MainSteps.PDNS.CHEM.needToRead_Chem_DB = True
        Return main
    End Function

    ' A project saved to a file opens again with its description, chemicals, step states and the
    ' engine results of the day. The program reports a failure in a message box: each box that
    ' opens is recorded and closed.
    <Fact>
    Public Sub SavedProjectOpensAgainAsItWas()
        Dim userDir = Path.Combine(Path.GetTempPath(), "RISC5.ProjectFileTests." & Guid.NewGuid.ToString("N"))
        Dim currentDirectory = Directory.GetCurrentDirectory()
        Dim messages As New List(Of String)
        Dim watcher As New Timer With {.Interval = 100}
        AddHandler watcher.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name.Contains("MessageBox") Then
                        messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                        f.Close()
                    End If
                Next
            End Sub
        watcher.Start()
        Try
            Using main = startWithDatabases(userDir)
                ' Step 1 as GoToStep1 and Step1 commit it: the first two chemicals in use.
                Assert.True(ModuleGlobalFuncs.getChemDataBoundsPRJ())
                With MainSteps.PDNS.CHEM
                    ReDim .Chem_inUse(.Chem_dataRowsCount)
                    ReDim .Chem_inUse_UseDefaults(.Chem_dataRowsCount)
                    For chem = 0 To 1
                        .Chem_inUse(chem) = True
                        .Chem_inUse_UseDefaults(chem) = True
                        Assert.True(ModuleGlobalFuncs.ReadFromDB_OneSetChemicalParametersPRJ(MainSteps.PDNS.XLS_ChemicalDB, chem))
                    Next
                    .Chem_selectedActiveCount = 2
                    .Chem_needToSetInUseFlags = False
                End With
                Dim chosen = {MainSteps.PDNS.CHEM.Chem_names(0), MainSteps.PDNS.CHEM.Chem_names(1)}
                MainSteps.PD.Step_1_complete = True
                main.tbProjectDesc.Text = "Former fuel depot"
                Dim result = Path.Combine(MainSteps.fortranOutFwdStep3Dir, "GWFT.OUT")
                File.WriteAllText(result, "step 3 result")

                Dim prj = Path.Combine(ModuleGlobalVariables.ProjectPath, "Fuel depot.PRJ")
                Assert.True(main.write_prj_bin_file(prj), String.Join(" | ", messages))
                Assert.Equal("Fuel depot.PRJ", main.tbCurrentShortFileName.Text)

                ' File > New, then the saved file is opened.
                main.FILE_NEW.PerformClick()
                Assert.Equal("", main.tbProjectDesc.Text)
                Assert.False(MainSteps.PD.Step_1_complete)
                File.Delete(result)
                main.read_prj_bin_file(prj)

                Assert.True(messages.Count = 0, String.Join(" | ", messages))
                Assert.Equal("Former fuel depot", main.tbProjectDesc.Text)
                Assert.Equal("Fuel depot.PRJ", main.tbCurrentShortFileName.Text)
                Assert.True(MainSteps.PD.Step_1_complete)
                Dim inUse As New List(Of String)
                For chem = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If MainSteps.PDNS.CHEM.Chem_inUse(chem) Then inUse.Add(MainSteps.PDNS.CHEM.Chem_names(chem))
                Next
                Assert.Equal(chosen, inUse)
                Assert.Equal("step 3 result", File.ReadAllText(result))
            End Using
        Finally
            watcher.Dispose()
            Directory.SetCurrentDirectory(currentDirectory)
            Directory.Delete(userDir, True)
        End Try
    End Sub

    ' The Continue button belongs to MainStepsForm; on a step form it runs that form's own
    ' Continue. DetOrMC's records the method chosen for the direct concentrations and closes.
    <Fact>
    Public Sub ContinueButtonRunsTheStepFormsContinue()
        MainSteps.PD.nDirectMedia = 1
        MainSteps.PD.DCsourcesInUseCompleted = New Boolean() {True, False}
        MainSteps.PD.Step3HumanDCdeterministicChosen = False
        Dim stepForm As New DetOrMC
        stepForm.Show()
        stepForm.Step3DCdet.Checked = True

        stepForm.ContinueB.PerformClick()

        Assert.True(MainSteps.PD.Step3HumanDCdeterministicChosen)
        Assert.True(stepForm.IsDisposed)
    End Sub

End Class
