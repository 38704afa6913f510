Imports RISC5
Imports NPOI.HSSF.UserModel

' The program's own database readers and its database writer, on a workbook the test makes,
' through the Excel stand-in (stubs/Excel).
Public Class ExcelStandInTests
    Inherits TestSupport

    ' An "Eco Receptor DB" sheet laid out as the readers expect: the header directory in B1:C7
    ' (label, then the range it names) and two receptors in B21:D22, one value left empty. The
    ' sheet is the second of two, so the readers must pick it by name.
    Public Sub New()
        Dim book As New HSSFWorkbook
        book.CreateSheet("Notes")
        Dim sheet = book.CreateSheet("Eco Receptor DB")
        Dim cells As Object(,) = {
            {1, 2, "Title"}, {1, 3, "C10"}, {2, 2, "Parameters"}, {2, 3, "C11:D11"},
            {3, 2, "Keys"}, {3, 3, "C12:D12"}, {4, 2, "Units"}, {4, 3, "C13:D13"},
            {5, 2, "Data"}, {5, 3, "B21:D22"}, {6, 2, "Footnotes"}, {6, 3, "-"},
            {7, 2, "Variables"}, {7, 3, "C14:D14"}, {10, 3, "Ecological receptors"},
            {11, 3, "Body weight"}, {11, 4, "Food intake"}, {12, 3, "Value"}, {12, 4, "Value"},
            {13, 3, "kg"}, {13, 4, "kg/d"}, {14, 3, "BW"}, {14, 4, "FIR"},
            {21, 2, "Mink"}, {21, 3, 1.0}, {21, 4, 0.25}, {22, 2, "Robin"}, {22, 3, 0.5}}
        For i As Integer = 0 To cells.GetUpperBound(0)
            Dim row = If(sheet.GetRow(cells(i, 0) - 1), sheet.CreateRow(cells(i, 0) - 1))
            Dim cell = row.CreateCell(cells(i, 1) - 1)
            If TypeOf cells(i, 2) Is String Then cell.SetCellValue(CStr(cells(i, 2))) Else cell.SetCellValue(CDbl(cells(i, 2)))
        Next
        Using stream As New FileStream(Path.Combine(userDir, "ECO Receptor Calculations.XLS"), FileMode.Create)
            book.Write(stream)
        End Using
        ' As the program names it: backslashes, another letter case, and no extension.
        project_fullPath_Eco_Receptor_database = userDir.Replace("/", "\") & "\Eco Receptor Calculations"
        MainSteps.PDNS = Nothing
        MainSteps.PD = Nothing
    End Sub

    ' Reads the sheet as start-up does: bind Excel, open the workbook, find the Data and
    ' Footnotes boxes in the header directory and take the sheet into PDNS.XLS_Eco_ReceptorDB.
    Private Shared Function ReadEcoSheet() As Boolean
        Dim EXL As MainSteps.structEXL
        If Not bindEXL(EXL) Then Return False
        EXL.EXLwkbs = EXL.EXLapp.Workbooks
        ReadEcoSheet = readEcoReceptorDBFile("Initial", EXL, 0)
        GFcloseMyWorkbook(EXL, False)
    End Function

    <Fact>
    Public Sub ReadersTakeTheSheetIntoTheProgramArrays()
        Assert.True(ReadEcoSheet())
        Dim sheet(,) As String = MainSteps.PDNS.XLS_Eco_ReceptorDB
        ' A1 to the Data box's bottom right corner, numbered as in Excel.
        Assert.Equal(22, sheet.GetUpperBound(0))
        Assert.Equal(4, sheet.GetUpperBound(1))
        Assert.Equal("Robin", sheet(22, 2))
        Assert.Equal(CStr(0.25), sheet(21, 4))
        Assert.Null(sheet(22, 4))

        Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None"))
        Assert.Equal(2, MainSteps.PDNS.ECO_REC.Eco_receptorCount)
        Assert.Equal("FIR", MainSteps.PDNS.ECO_REC.Eco_variableNames(1))
    End Sub

    ' A receptor of the project that the database lacks is inserted in alphabetical order and
    ' the workbook saved; reading the file again shows the new row and the Data box grown by one.
    <Fact>
    Public Sub AddedReceptorRowIsSavedInTheWorkbook()
        Assert.True(ReadEcoSheet())
        Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None"))
        MainSteps.PD.ECOtbPRJ.receptorNames = {"Heron"}
        MainSteps.PD.ECOtbPRJ.receptorsInUseOfConcern = {True}
        Dim values(0, 1, 0) As String
        values(0, 0, 0) = "2"
        values(0, 1, 0) = "7"
        MainSteps.PD.ECOtbPRJ.Eco_dataPacketsStr = values
        MainSteps.PDNS.ECOtbVerification.ecoMismatchesPRJ = New ArrayList From {"Heron"}

        Assert.True(addUserUniqueEcosToExcelDatabase({0}, 1))

        MainSteps.PDNS.XLS_Eco_ReceptorDB = Nothing
        Assert.True(ReadEcoSheet())
        Dim sheet(,) As String = MainSteps.PDNS.XLS_Eco_ReceptorDB
        Assert.Equal("B21:D23", sheet(5, 3))
        Assert.Equal({"Heron", "2", "7"}, {sheet(21, 2), sheet(21, 3), sheet(21, 4)})
        Assert.Equal({"Mink", "Robin"}, {sheet(22, 2), sheet(23, 2)})
    End Sub

    ' A workbook that is not there: the open fails and the reader reports it instead of reading.
    <Fact>
    Public Sub MissingWorkbookIsReported()
        project_fullPath_Eco_Receptor_database = Path.Combine(userDir, "No such workbook.XLS")
        Assert.False(ReadEcoSheet())
    End Sub

End Class
