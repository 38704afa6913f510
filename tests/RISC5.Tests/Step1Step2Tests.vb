Imports NPOI.HSSF.UserModel
Imports RISC5

' Steps 1 and 2 as a user goes through them: the step forms on the shipped databases, their
' buttons clicked. Every message box that opens is recorded and answered; a dialog a button opens
' modally is handed to the action whenShown gives for it.
Public Class Step1Step2Tests
    Inherits TestSupport

    Public Sub New()
        startWithDatabases()
    End Sub

    ' Step 1 as GoToStep1 opens it: the database chemicals in the left list, in sheet order.
    Private Function openStep1() As Step1
        Assert.True(getChemDataBoundsPRJ())
        Dim step1 As New Step1 With {.MainStepsPtr = main}
        With MainSteps.PDNS.CHEM
            For row = 0 To .Chem_dataRowsCount - 1
                step1.ChooseChemLVleft.Items.Add(New ListViewItem({.Chem_names(row), .Chem_CASnumbers(row)}))
            Next
            If .Chem_needToSetInUseFlags Then
                ReDim .Chem_inUse(.Chem_dataRowsCount)
                ReDim .Chem_inUse_UseDefaults(.Chem_dataRowsCount)
                .Chem_selectedActiveCount = 0
                .Chem_needToSetInUseFlags = False
            End If
        End With
        step1.Show()
        Return step1
    End Function

    ' Picks rows of the left list and clicks Select.
    Private Shared Sub choose(ByVal step1 As Step1, ByVal ParamArray rows() As Integer)
        For Each row In rows
            step1.ChooseChemLVleft.Items(row).Selected = True
        Next
        step1.SelectButtonLV.PerformClick()
    End Sub

    Private Shared Function chemicalsInUse() As String()
        With MainSteps.PDNS.CHEM
            Return Enumerable.Range(0, .Chem_totalCount).Where(Function(i) .Chem_inUse(i)).Select(Function(i) .Chem_names(i)).ToArray()
        End With
    End Function

    ' The editor's value box of a chemical data packet (1 molecular weight, 2 solubility).
    Private Shared Function valueBox(ByVal editor As CombinedEditor, ByVal packet As Integer) As numberTextBox.numberTextBox
        Return editor.PanelBase.Controls.OfType(Of numberTextBox.numberTextBox).Single(Function(b) b.AccessibleName = "Data_" & packet & "_0")
    End Function

    Private Function openStep2() As Step2
        Dim step2 As New Step2 With {.MainStepsPtr = main}
        step2.Show()
        Return step2
    End Function

    Private Function stepEnabled(ByVal stepButton As Func(Of MainSteps, Button)) As Boolean
        Dim mainWindow = main
        Assert.True(setMainstepsPanelImageColors(mainWindow))
        Return stepButton(mainWindow).Enabled
    End Function

    ' The chemicals moved to the right list are in use once Continue is clicked; Step 1 is
    ' complete and the main window opens Step 2.
    <Fact>
    Public Sub Step1_ContinueStoresTheChosenChemicals()
        Dim step1 = openStep1()
        choose(step1, 0, 2)
        step1.ContinueB.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.Equal({"Benzene", "Trichloroethylene"}, chemicalsInUse())
        Assert.True(MainSteps.PD.Step_1_complete)
        Assert.True(stepEnabled(Function(m) m.Step2))
    End Sub

    ' With 50 chemicals of concern the next one is refused with the program's message.
    <Fact>
    Public Sub Step1_RefusesAFiftyFirstChemical()
        Dim step1 = openStep1()
        For i = 1 To 50
            step1.ChooseChemLVright.Items.Add(New ListViewItem({"Chemical " & i, ""}))
        Next
        choose(step1, 0)

        Assert.Equal({"Chemical count maximum of 50 reached."}, messages.ToArray())
        Assert.Equal(50, step1.ChooseChemLVright.Items.Count)
    End Sub

    ' A chemical added to a completed Step 1 makes the later results stale: Step 3's models, Step
    ' 4's chemical data and Step 5 have to be done again.
    <Fact>
    Public Sub Step1_AddedChemicalClearsTheLaterSteps()
        Dim step1 = openStep1()
        choose(step1, 0)
        step1.ContinueB.PerformClick()
        With MainSteps.PD
            .Step_3Model_complete = True
            .Step_4c_complete = True
            .Step_5_complete = True
        End With

        step1 = openStep1()
        choose(step1, 1)
        step1.ContinueB.PerformClick()

        Assert.Equal({"Benzene", "Toluene"}, chemicalsInUse())
        With MainSteps.PD
            Assert.True(.Step_1_complete)
            Assert.False(.Step_3Model_complete)
            Assert.False(.Step_4c_complete)
            Assert.False(.Step_5_complete)
        End With
    End Sub

    ' A value edited in the chemical editor is kept in the project, through Save and Open.
    <Fact>
    Public Sub EditedChemicalValueIsKeptInTheProject()
        Dim step1 = openStep1()
        choose(step1, 0)
        whenShown(Of CombinedEditor)(Sub(editor)
                                         enter(valueBox(editor, 1), "80.5")
                                         editor.ContinueB.PerformClick()
                                     End Sub)
        step1.EditChemicalData.PerformClick()
        step1.ContinueB.PerformClick()
        Assert.Equal("80.5", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(0, 1)(0))

        Dim prj = Path.Combine(ModuleGlobalVariables.ProjectPath, "Edited.PRJ")
        Assert.True(main.write_prj_bin_file(prj))
        main.FILE_NEW.PerformClick()
        ' Open offers to compare the edited data with the database's: No, then Continue.
        whenShown(Of PostFileOpen)(Sub(offer) offer.ContinueB.PerformClick())
        main.read_prj_bin_file(prj)

        Assert.True(messages.Count = 0, said())
        Assert.Equal({"Benzene"}, chemicalsInUse())
        Assert.Equal("80.5", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(0, 1)(0))
    End Sub

    ' A value edited for the chemical shown is kept under that chemical after a column sort that
    ' moves it to the top row, when another chemical is chosen next.
    <Fact>
    Public Sub EditedValueStaysWithItsChemicalAfterASort()
        Dim step1 = openStep1()
        choose(step1, 0, 1)
        whenShown(Of CombinedEditor)(Sub(editor)
                                         editor.LVselections.Items(1).Selected = True
                                         enter(valueBox(editor, 1), "95")
                                         GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor.LVselections, {New ColumnClickEventArgs(0)})
                                         editor.LVselections.Items(1).Selected = True
                                         editor.ContinueB.PerformClick()
                                     End Sub)
        step1.EditChemicalData.PerformClick()

        Assert.Equal("78.11", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(0, 1)(0))
        Assert.Equal("95", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(1, 1)(0))
    End Sub

    ' The editor's Continue refuses a value that is not a number with the program's message and
    ' stays open; Restore gives back the database values, which Continue then keeps.
    <Fact>
    Public Sub EditorRefusesANonNumberAndRestoresTheDatabaseValue()
        Dim step1 = openStep1()
        choose(step1, 0)
        Dim openAfterRefusal As Boolean
        whenShown(Of CombinedEditor)(Sub(editor)
                                         valueBox(editor, 2).Text = "abc"
                                         editor.ContinueB.PerformClick()
                                         openAfterRefusal = editor.Visible
                                         editor.RestoreButton.PerformClick()
                                         editor.ContinueB.PerformClick()
                                     End Sub)
        step1.EditChemicalData.PerformClick()

        Assert.True(openAfterRefusal)
        Assert.StartsWith("The Chemical 'Benzene' has invalid data" & vbLf & " for the 'Solubility' parameter", messages(0))
        Assert.Equal("1790", MainSteps.PDNS.CHEM.Chem_dataPacketsStr(0, 2)(0))
    End Sub

    ' Step 1's Summary Table writes the chemical summary workbook with a row for each
    ' chosen chemical from row 6.
    <Fact>
    Public Sub SummaryTableHasARowPerChosenChemical()
        Dim step1 = openStep1()
        choose(step1, 0, 1)
        step1.bSummaryTable.PerformClick()

        Assert.True(messages.Count = 0, said())
        Using stream = File.OpenRead(Path.Combine(userDir, "FOR_temp", "Chemical summary.XLS"))
            Dim sheet = New HSSFWorkbook(stream).GetSheetAt(0)
            Assert.Equal("Benzene", sheet.GetRow(5).GetCell(0).StringCellValue)
            Assert.Equal("Toluene", sheet.GetRow(6).GetCell(0).StringCellValue)
            Assert.Null(sheet.GetRow(7))
        End Using
    End Sub

    ' The editor's print button writes the summary workbook with the values being edited, before
    ' they are kept.
    <Fact>
    Public Sub EditorSummaryTableShowsTheValueBeingEdited()
        Dim step1 = openStep1()
        choose(step1, 0)
        whenShown(Of CombinedEditor)(Sub(editor)
                                         valueBox(editor, 1).Text = "80.5"
                                         editor.PrintButton.PerformClick()
                                         editor.ContinueB.PerformClick()
                                     End Sub)
        step1.EditChemicalData.PerformClick()

        Assert.True(messages.Count = 0, said())
        Using stream = File.OpenRead(Path.Combine(userDir, "FOR_temp", "Chemical summary.XLS"))
            Dim sheet = New HSSFWorkbook(stream).GetSheetAt(0)
            Dim column = sheet.GetRow(2).Cells.Single(Function(c) c.StringCellValue = "Molecular weight").ColumnIndex
            Assert.Equal("Benzene", sheet.GetRow(5).GetCell(0).StringCellValue)
            Assert.Equal("80.5", sheet.GetRow(5).GetCell(column).ToString())
        End Using
    End Sub

    ' A modelled groundwater scenario, off-site at a well downgradient: Continue sets the
    ' groundwater transport and well models with groundwater as the exposure medium, and Step 3
    ' opens.
    <Fact>
    Public Sub Step2_ModelledGroundwaterScenarioOpensStep3()
        MainSteps.PD.Step_1_complete = True
        Dim step2 = openStep2()
        modelledGroundwater(step2)
        step2.ContinueB.PerformClick()

        Assert.True(messages.Count = 0, said())
        With MainSteps.PD
            Assert.True(.Step_2_complete)
            Assert.Equal({"Dissolved", "AT123D", "Well"}, .ModelNames.Take(.noModelNames).ToArray())
            Assert.Equal(0, .nDirectMedia)
            Assert.True(.ExposureMediaGW)
        End With
        Assert.True(stepEnabled(Function(m) m.Step3))
    End Sub

    ' Specified surface water concentrations for an aquatic ecological assessment keep the source
    ' number of surface water and sediment (6) with the source.
    <Fact>
    Public Sub Step2_AquaticSpecifiedConcentrationsKeepTheSurfaceWaterSourceNumber()
        MainSteps.PD.Step_1_complete = True
        Dim step2 = openStep2()
        step2.rbEcological.PerformClick()
        step2.rbAquatic.PerformClick()
        step2.rbDirect.PerformClick()
        step2.cbSurfaceWaterPathways.Checked = True
        step2.ContinueB.PerformClick()

        Assert.True(messages.Count = 0, said())
        With MainSteps.PD
            Assert.Equal("SWSed", .SourceChosen)
            Assert.Equal(6, .SourceChosenNo)
        End With
    End Sub

    ' Changing a completed modelled scenario to specified groundwater concentrations leaves no
    ' models and one medium to enter, and clears Steps 4 and 5; Step 3 stays open.
    <Fact>
    Public Sub Step2_SpecifiedConcentrationsReplaceTheModelsAndClearTheLaterSteps()
        MainSteps.PD.Step_1_complete = True
        Dim step2 = openStep2()
        modelledGroundwater(step2)
        step2.ContinueB.PerformClick()
        MainSteps.PD.Step_4c_complete = True
        MainSteps.PD.Step_5_complete = True

        step2 = openStep2()
        step2.rbDirect.PerformClick()
        step2.ContinueB.PerformClick()

        Assert.True(messages.Count = 0, said())
        With MainSteps.PD
            Assert.True(.Step_2_complete)
            Assert.Equal(0, .noModelNames)
            Assert.Equal(1, .nDirectMedia)
            Assert.True(.ExposureMediaGW)
            Assert.False(.Step_4c_complete)
            Assert.False(.Step_5_complete)
        End With
        Assert.True(stepEnabled(Function(m) m.Step3))
    End Sub

End Class
