Imports RISC5

Public Class ProjectFileTests
    Inherits TestSupport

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

    ' Start-up through the licence dialog's Use Free Time copies the databases into the
    ' user folder, reads them, and shows the main window with only Step 1 open.
    <Fact>
    Public Sub StartReachesTheMainWindowThroughFreeTime()
        Using main = startProgram()
            Assert.True(main.Visible, said())
            Assert.Empty(messages)
            Assert.True(File.Exists(Path.Combine(userDir, "InputFiles", "RISC Chemical DB.XLS")))
            Assert.Equal("Benzene", MainSteps.PDNS.XLS_ChemicalDB(21, 2))
            Assert.True(main.Step1.Enabled)
            Assert.False(main.Step2.Enabled)
        End Using
    End Sub

    ' A user's soil database of an earlier version is backed up to InputFiles\BKUP before the
    ' shipped one replaces it, so the user's edits are kept in the backup.
    <Fact>
    Public Sub StartBacksUpAnOutdatedSoilDatabaseBeforeReplacingIt()
        Dim inputs = Path.Combine(userDir, "InputFiles")
        Dim soil = Path.Combine(Directory.CreateDirectory(inputs).FullName, "Soil properties database.XLS")
        Dim book As NPOI.HSSF.UserModel.HSSFWorkbook
        Using stream = File.OpenRead(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UIrisc5", "InputFiles", "Soil properties database.XLS"))
            book = New NPOI.HSSF.UserModel.HSSFWorkbook(stream)
        End Using
        book.GetSheet("F&T DB").GetRow(0).GetCell(4).SetCellValue("V1.00")
        Using stream = File.Create(soil)
            book.Write(stream)
        End Using

        Using main = startProgram()
            Dim backups = Directory.GetFiles(Path.Combine(inputs, "BKUP"))
            Assert.True(backups.Length = 1, said())
            Using stream = File.OpenRead(backups(0))
                Assert.Equal("V1.00", New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheet("F&T DB").GetRow(0).GetCell(4).StringCellValue)
            End Using
            Using stream = File.OpenRead(soil)
                Assert.Equal("V2.00", New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheet("F&T DB").GetRow(0).GetCell(4).StringCellValue)
            End Using
        End Using
    End Sub

    ' The New button with unsaved changes asks whether to save them; No leaves an empty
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
        Using main = startWithDatabases()
            Dim chosen = chooseTwoChemicals()
            MainSteps.PD.Step_1_complete = True
            Assert.True(ModuleGlobalFuncs.ReadEXCELsheets(True, True, True, False, False, False), said())
            For Each sheet As Integer In {0, 1}
                RDBorRDBMC = sheet
                Assert.True(ModuleGlobalFuncs.DescriptionsSetsMatch(), said())
            Next
            main.tbProjectDesc.Text = "Former fuel depot"
            Dim result = Path.Combine(MainSteps.fortranOutFwdStep3Dir, "GWFT.OUT")
            File.WriteAllText(result, "step 3 result")
            Dim graph = Path.Combine(MainSteps.fortranOutFwdStep3Dir, "GWFT.GRF")
            File.WriteAllText(graph, "step 3 graph")

            Dim prj = Path.Combine(ModuleGlobalVariables.ProjectPath, "Fuel depot.PRJ")
            Assert.True(main.write_prj_bin_file(prj), said())
            Assert.Equal("Fuel depot.PRJ", main.tbCurrentShortFileName.Text)

            ' File > New, then the saved file is opened.
            main.FILE_NEW.PerformClick()
            Assert.Equal("", main.tbProjectDesc.Text)
            Assert.False(MainSteps.PD.Step_1_complete)
            File.Delete(result)
            ' A later run left a longer graph; the project's own one replaces it whole.
            File.WriteAllText(graph, "a later and longer step 3 graph")
            main.read_prj_bin_file(prj)

            Assert.True(messages.Count = 0, said())
            Assert.Equal("Former fuel depot", main.tbProjectDesc.Text)
            Assert.Equal("Fuel depot.PRJ", main.tbCurrentShortFileName.Text)
            Assert.True(MainSteps.PD.Step_1_complete)
            Dim inUse As New List(Of String)
            For chem = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(chem) Then inUse.Add(MainSteps.PDNS.CHEM.Chem_names(chem))
            Next
            Assert.Equal(chosen, inUse)
            Assert.Equal("step 3 result", File.ReadAllText(result))
            Assert.Equal("step 3 graph", File.ReadAllText(graph))
            ' The adult's body weight keeps its Monte Carlo reference.
            Assert.Equal("EPA (2014)", MainSteps.PD.RDBMC(1).RecDBandMC_dataPacketsStr(0, 0)(5))
        End Using
    End Sub

    ' Help > E-mail User Support with the project file: the project is saved with its workbooks
    ' under the name chosen in the save dialog, the mail link handed to the desktop's opener names
    ' that file, and a later save holds the project alone again, as small as before.
    <Fact>
    Public Sub UserSupportMailNamesTheSavedProjectAndLaterSavesLeaveTheWorkbooksOut()
        Dim record = recordXdgOpen()
        Using main = startWithDatabases()
            chooseTwoChemicals()
            Dim prj = Path.Combine(ModuleGlobalVariables.ProjectPath, "Fuel depot.PRJ")
            Assert.True(main.write_prj_bin_file(prj))
            Dim alone = New FileInfo(prj).Length
            Dim support = Path.Combine(ModuleGlobalVariables.ProjectPath, "Support.PRJ")
            whenShown(Of EmailToUserSupport)(Sub(d) d.btContinue.PerformClick())
            waiting.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic),
                Sub(dialog)
                    Dim part = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main.SaveFileDialog1)
                    CType(part("fileNameComboBox"), ComboBox).Text = support
                    CType(part("openSaveButton"), Button).PerformClick()
                End Sub))

            main.EmailUserSupportToolStripMenuItem.PerformClick()

            Assert.True(messages.Count = 0 And waiting.Count = 0, said())
            Assert.Contains("Project%20file%20to%20attach%20=%20" & support, Assert.Single(handedOver(record)))
            Assert.True(New FileInfo(support).Length > alone)
            Assert.True(main.write_prj_bin_file(prj))
            ' Within the few bytes of the "No" now kept for the workbooks, which are tens of KB.
            Assert.InRange(New FileInfo(prj).Length, alone, alone + 100)
        End Using
    End Sub

    ' A project whose chemical value the database no longer holds offers the comparison when
    ' opened; Yes and View Differences list that chemical, and Finished closes the offer.
    <Fact>
    Public Sub ChangedDatabaseValueIsOfferedAfterOpen()
        Using main = startWithDatabases()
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

    ' Closing the main window with unsaved changes asks whether to save them; No closes it.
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
        Using main = startWithDatabases()
            chooseTwoChemicals()
            Dim stepForm As New Step1 With {.MainStepsPtr = main}
            stepForm.Show()
            waiting.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic), Sub(dialog) dialog.Close()))

            stepForm.MainSaveAs.PerformClick()

            Assert.Empty(messages)
            Assert.True(MainSteps.PDNS.NeedToSaveProjectFile)
        End Using
    End Sub

End Class
