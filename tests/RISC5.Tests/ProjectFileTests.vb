Imports System.Reflection
Imports RISC5

Public Class ProjectFileTests
    Implements IDisposable

    Private ReadOnly userDir As String = Path.Combine(Path.GetTempPath(), "RISC5.ProjectFileTests." & Guid.NewGuid.ToString("N"))
    Private ReadOnly currentDirectory As String = Directory.GetCurrentDirectory()
    ' Every message box that opens is recorded and answered with the button named in answer; the
    ' next form of a type given to whenShown is handed to its action when it shows.
    Private ReadOnly messages As New List(Of String)
    Private answer As String = "OK"
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly waiting As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly watcher As New Timer With {.Interval = 100}

    Public Sub New()
        AddHandler watcher.Tick, AddressOf watch
        watcher.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Dispose()
        Directory.SetCurrentDirectory(currentDirectory)
        If Directory.Exists(userDir) Then Directory.Delete(userDir, True)
    End Sub

    Private Sub watch(ByVal sender As Object, ByVal e As EventArgs)
        Dim act As Action(Of Form) = Nothing
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse handled.Contains(f) Then Continue For
            If f.GetType().Name.Contains("MessageBox") Then
                handled.Add(f)
                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = answer)
                If button Is Nothing Then f.Close() Else button.PerformClick()
            ElseIf waiting.TryGetValue(f.GetType(), act) Then
                waiting.Remove(f.GetType())
                handled.Add(f)
                f.BeginInvoke(act, f)
            End If
        Next
    End Sub

    Private Sub whenShown(Of T As Form)(ByVal act As Action(Of T))
        waiting(GetType(T)) = Sub(f) act(DirectCast(f, T))
    End Sub

    ' The program as a new user starts it: MainSteps_Load run from the output folder, with its user
    ' folder in userDir, and the licence dialog answered with Use Free Time.
    Private Function startProgram() As MainSteps
        Directory.CreateDirectory(userDir)
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        MainSteps.RISC5userDirPath = userDir
        MainSteps.MainActivated = False
        whenShown(Of GetOrVerifyLicKey)(Sub(licence) licence.btUseFreeTime.PerformClick())
        Dim main As New MainSteps
        main.Show()
        Return main
    End Function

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

    ' Step 1 as GoToStep1 and Step1 commit it: the first two chemicals in use.
    Private Shared Function chooseTwoChemicals() As String()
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
            Return { .Chem_names(0), .Chem_names(1)}
        End With
    End Function

    ' Job 1: start-up through the licence dialog's Use Free Time copies the databases into the
    ' user folder, reads them, and shows the main window with only Step 1 open.
    <Fact>
    Public Sub StartReachesTheMainWindowThroughFreeTime()
        Using main = startProgram()
            Assert.True(main.Visible, String.Join(" | ", messages))
            Assert.Empty(messages)
            Assert.True(File.Exists(Path.Combine(userDir, "InputFiles", "RISC Chemical DB.XLS")))
            Assert.Equal("Benzene", MainSteps.PDNS.XLS_ChemicalDB(21, 2))
            Assert.True(main.Step1.Enabled)
            Assert.False(main.Step2.Enabled)
        End Using
    End Sub

    ' Job 4: the New button with unsaved changes asks whether to save them; No leaves an empty
    ' project.
    <Fact>
    Public Sub NewAsksToSaveUnsavedChanges()
        Using main = startProgram()
            main.tbProjectDesc.Text = "Former fuel depot"
            ' As a step's Apply leaves it.
            MainSteps.PDNS.NeedToSaveProjectFile = True
            answer = "No"
            main.MainNew.PerformClick()

            Assert.Equal({"Would you like to save your data to a project file?"}, messages)
            Assert.Equal("", main.tbProjectDesc.Text)
        End Using
    End Sub

    ' A project saved to a file opens again with its description, chemicals, step states and the
    ' engine results of the day.
    <Fact>
    Public Sub SavedProjectOpensAgainAsItWas()
        Using main = startWithDatabases(userDir)
            Dim chosen = chooseTwoChemicals()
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
    End Sub

    ' Job 6: a project whose chemical value the database no longer holds offers the comparison when
    ' opened; Yes and View Differences list that chemical, and Finished closes the offer.
    <Fact>
    Public Sub ChangedDatabaseValueIsOfferedAfterOpen()
        Using main = startWithDatabases(userDir)
            chooseTwoChemicals()
            Dim prj = Path.Combine(ModuleGlobalVariables.ProjectPath, "Fuel depot.PRJ")
            Assert.True(main.write_prj_bin_file(prj))
            ' Benzene's solubility as the program holds the database once an edit is read again.
            MainSteps.PDNS.XLS_ChemicalDB(21, 6) = "1800"
            Dim listed As String = Nothing
            whenShown(Of PostFileOpen)(Sub(offer)
                                           whenShown(Of WinDiffComparisons)(Sub(diffs)
                                                                                listed = diffs.LVselections.Items(0).Text
                                                                                diffs.Close()
                                                                            End Sub)
                                           offer.rbShowMe.Checked = True
                                           offer.OKbutton.PerformClick()
                                           offer.Button1.PerformClick()
                                       End Sub)
            main.read_prj_bin_file(prj)

            Assert.Empty(messages)
            Assert.Equal("Benzene", listed)
        End Using
    End Sub

    ' Job 8: closing the main window with unsaved changes asks whether to save them; No closes it.
    <Fact>
    Public Sub ExitAsksToSaveUnsavedChanges()
        Dim main = startProgram()
        MainSteps.PDNS.NeedToSaveProjectFile = True
        answer = "No"
        main.Close()

        Assert.Equal({"Would you like to save your data to a project file?"}, messages)
        Assert.True(main.IsDisposed)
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

    ' The Save As button, like File > Save As, runs the step form's own Save As: Step 1's applies
    ' the form, which marks the project as having changes to save, before the file dialog opens
    ' (cancelled here).
    <Fact>
    Public Sub SaveAsButtonRunsTheStepFormsSaveAs()
        Using main = startWithDatabases(userDir)
            chooseTwoChemicals()
            Dim stepForm As New Step1 With {.MainStepsPtr = main}
            stepForm.Show()
            waiting(GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic)) = Sub(dialog) dialog.Close()

            stepForm.MainSaveAs.PerformClick()

            Assert.Empty(messages)
            Assert.True(MainSteps.PDNS.NeedToSaveProjectFile)
        End Using
    End Sub

End Class
