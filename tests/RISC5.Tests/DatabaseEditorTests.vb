Imports RISC5
Imports Excel = Microsoft.Office.Interop.Excel

' The database editors as a new user reaches them: the program started (the licence dialog
' answered with Use Free Time), Edit/View Databases on the main window, a database button on the
' Master Database Editor, then the editor's own buttons, and Return on both. Every message box is
' answered with OK, as a user keeping the edits does, and recorded; each form a test waits for is
' handed to its action when it shows. After Return the program has read its workbooks again.
Public Class DatabaseEditorTests
    Inherits TestSupport

    Public Sub New()
        startProgram()
    End Sub

    ' Edit/View Databases, the database button, then the editor's actions; an editor that closes
    ' to reload (after Remove) opens again and is handed to reopened, or else left with Return.
    Private Sub editDatabase(ByVal database As Func(Of ExcelFilesMasterProcessor, Button), ByVal edit As Action(Of CombinedEditor),
                             Optional ByVal reopened As Action(Of CombinedEditor) = Nothing)
        whenShown(Of ExcelFilesMasterProcessor)(Sub(m)
                                                    database(m).PerformClick()
                                                    m.Returnb.PerformClick()
                                                End Sub)
        whenShown(Of CombinedEditor)(edit)
        whenShown(Of CombinedEditor)(If(reopened, Sub(editor) editor.Returnb.PerformClick()))
        main.bAddNewElements.PerformClick()
    End Sub

    ' The Add dialog answered with a name (and a CAS number on the chemical sheet).
    Private Sub addItem(ByVal editor As CombinedEditor, ByVal name As String, Optional ByVal cas As String = "")
        whenShown(Of AddNewSelectionToDB)(Sub(d)
                                              d.NewSelectionName.Text = name
                                              d.NewCASnumber.Text = cas
                                              d.btOK.PerformClick()
                                          End Sub)
        editor.AddItemButton.PerformClick()
    End Sub

    Private Shared Sub selectItem(ByVal editor As CombinedEditor, ByVal name As String)
        If editor.CombinedEditType <= 4 Then
            editor.LVselections.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name).Selected = True
        Else
            editor.LBselections.SelectedItem = name
        End If
    End Sub

    Private Shared Function box(ByVal editor As CombinedEditor, ByVal accessibleName As String) As Control
        Return editor.PanelBase.Controls.Cast(Of Control).Single(Function(c) c.AccessibleName = accessibleName)
    End Function

    ' Changing to another item, or Return, offers to save the edits; OK writes them to the workbook.
    Private Function saved() As Boolean
        Return messages.Count = 2 AndAlso messages(0).StartsWith("Select OK to update the database file") AndAlso
               messages(1) = "Modifications to Excel database file complete"
    End Function

    ' Benzene's molecular weight changed, Ethylbenzene added between Benzene and Toluene,
    ' Trichloroethylene removed; the chemical lists read again after Return show all three.
    <Fact>
    Public Sub ChemicalDatabase_EditAddAndRemoveReachTheWorkbook()
        Dim type As Integer
        editDatabase(Function(m) m.btEditChemical,
                     Sub(editor)
                         type = editor.CombinedEditType
                         box(editor, "Data_1_0").Text = "80.5"
                         selectItem(editor, "Toluene")
                         addItem(editor, "Ethylbenzene", "100-41-4")
                         selectItem(editor, "Trichloroethylene")
                         editor.RemoveItemButton.PerformClick()
                     End Sub)

        Assert.True(saved(), said())
        Assert.Equal(3, type)
        Assert.True(getChemDataBoundsPRJ())
        With MainSteps.PDNS
            Assert.Equal({"Benzene", "Ethylbenzene", "Toluene"}, .CHEM.Chem_names)
            Assert.Equal({"71432", "100414", "108883"}, .CHEM.Chem_CASnumbers)
            ' The sheet as the program read it again: molecular weights in column D from row 21.
            Assert.Equal({"80.5", "92.14"}, {.XLS_ChemicalDB(21, 4), .XLS_ChemicalDB(22, 4)})
        End With
    End Sub

    ' The kingfisher's body weight changed, a Mallard added in order, the shrew removed.
    <Fact>
    Public Sub EcoReceptorDatabase_EditAddAndRemoveReachTheWorkbook()
        Dim type As Integer
        editDatabase(Function(m) m.btEditEcologicalParameters,
                     Sub(editor)
                         type = editor.CombinedEditType
                         box(editor, "Data_4_0").Text = "0.2"
                         selectItem(editor, "Short-tailed shrew")
                         addItem(editor, "Mallard")
                         selectItem(editor, "Short-tailed shrew")
                         editor.RemoveItemButton.PerformClick()
                     End Sub)

        Assert.True(saved(), said())
        Assert.Equal(4, type)
        With MainSteps.PDNS
            Assert.True(LoadEcoReceptor_DBdata(.XLS_Eco_ReceptorDB, .ECO_REC, "None"))
            Assert.Equal({"Belted kingfisher", "Mallard"}, .ECO_REC.Eco_receptorNames)
            Assert.Equal("0.2", CStr(.ECO_REC.Eco_dataPacketsStr(0, 4)(0)))
        End With
    End Sub

    ' Deterministic: an industrial worker added (a copy of the child, as the one selected),
    ' the child removed, then the adult's body weight changed and kept on Return.
    <Fact>
    Public Sub HumanReceptorDatabase_EditAddAndRemoveReachTheWorkbook()
        Dim type As Integer
        editDatabase(Function(m) m.btEditHumanReceptorDeterministic,
                     Sub(editor)
                         type = editor.CombinedEditType
                         selectItem(editor, "Residential child")
                         addItem(editor, "Industrial worker")
                         selectItem(editor, "Residential child")
                         editor.RemoveItemButton.PerformClick()
                     End Sub,
                     Sub(editor)
                         box(editor, "DynTBdef_0").Text = "75"
                         editor.Returnb.PerformClick()
                     End Sub)

        Assert.True(saved(), said())
        Assert.Equal(5, type)
        Assert.True(ReadEXCELsheets(True, True, True, False, False, False))
        With MainSteps.PD.RDBMC(0)
            Assert.Equal({"Residential adult", "Industrial worker"}, .RecDBandMC_Col_Descriptions)
            Assert.Equal("75", CStr(.RecDBandMC_dataPacketsStr(0, 0)(0)))
            Assert.Equal("15", CStr(.RecDBandMC_dataPacketsStr(0, 1)(0)))
        End With
    End Sub

    ' Monte Carlo: each receptor shows its own distributions, and a receptor added takes
    ' the selected one's; no edit was made, so nothing is offered for saving.
    <Fact>
    Public Sub MonteCarloReceptorDatabase_AddedReceptorTakesTheSelectedDistributions()
        Dim shown As String = ""
        editDatabase(Function(m) m.btEditHumanReceptorMC,
                     Sub(editor)
                         selectItem(editor, "Residential child")
                         shown = box(editor, "DynTBdef_1").Text
                         addItem(editor, "Industrial worker")
                         editor.Returnb.PerformClick()
                     End Sub)

        Assert.True(messages.Count = 0, said())
        Assert.Equal("Uniform", shown)
        Assert.True(ReadEXCELsheets(True, True, True, False, False, False))
        With MainSteps.PD.RDBMC(1)
            Assert.Equal({"Residential adult", "Residential child", "Industrial worker"}, .RecDBandMC_Col_Descriptions)
            Assert.Equal("Uniform", CStr(.RecDBandMC_dataPacketsStr(1, 2)(0)))
        End With
    End Sub

    ' Clay's total porosity changed (written to Clay's columns, not to those of the soil
    ' chosen next), Silt added, Loamy sand removed.
    <Fact>
    Public Sub SoilDatabase_EditAddAndRemoveReachTheWorkbook()
        Dim type As Integer
        editDatabase(Function(m) m.btEditSoil,
                     Sub(editor)
                         type = editor.CombinedEditType
                         box(editor, "DynTBdef_0").Text = "0.46"
                         selectItem(editor, "Clay loam")
                         addItem(editor, "Silt")
                         selectItem(editor, "Loamy sand")
                         editor.RemoveItemButton.PerformClick()
                     End Sub)

        Assert.True(saved(), said())
        Assert.Equal(7, type)
        Assert.True(GetTheSoilDBdata(MainSteps.PDNS.DB, MainSteps.PD.SOILDB))
        With MainSteps.PD.SOILDB
            Assert.Equal({"Clay", "Clay loam", "Loam", "Sand", "Sandy loam", "Silt"}, .Soil_Types)
            Assert.Equal({"0.46", "0.442"}, {CStr(.Soil_dataPacketsStr(0, 0)(0)), CStr(.Soil_dataPacketsStr(0, 1)(0))})
        End With
    End Sub

    ' Restore gives back the database values of the item shown, so Return has nothing to save,
    ' and the summary table lists every item of the sheet.
    <Fact>
    Public Sub RestoreLeavesNothingToSaveAndTheSummaryListsEveryItem()
        editDatabase(Function(m) m.btEditSoil,
                     Sub(editor)
                         box(editor, "DynTBdef_0").Text = "0.5"
                         editor.RestoreButton.PerformClick()
                         editor.PrintButton.PerformClick()
                         editor.Returnb.PerformClick()
                     End Sub)

        Assert.Equal({"Data restored"}, messages)
        Assert.True(GetTheSoilDBdata(MainSteps.PDNS.DB, MainSteps.PD.SOILDB))
        Assert.Equal("0.459", CStr(MainSteps.PD.SOILDB.Soil_dataPacketsStr(0, 0)(0)))
        Dim book As Excel.Workbook = New Excel.Application().Workbooks.Open(userDir & "\FOR_temp\Soil DB summary.XLS")
        Dim sheet As Excel.Worksheet = CType(book.Worksheets(1), Excel.Worksheet)
        Assert.Equal({"Clay", "Sandy loam", "0.459"}, {CStr(sheet.Cells(6, 1).Value), CStr(sheet.Cells(11, 1).Value), CStr(sheet.Cells(6, 2).Value)})
        Assert.Null(sheet.Cells(12, 1).Value)
    End Sub

End Class
