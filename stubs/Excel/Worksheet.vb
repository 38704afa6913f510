' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): there is no
' Office here. Written from the program's calls, it has only the types and members the program
' uses. Workbooks are real .XLS files, read and written through NPOI.
Imports System.Globalization
Imports System.Linq
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        ' The size of an .XLS sheet.
        Friend Const MaxRow As Integer = 65536
        Friend Const MaxCol As Integer = 256

        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(book As Workbook, sheet As ISheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(value As String)
                Book.Book.SetSheetName(Book.Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Book.App
            End Get
        End Property

        ' Makes this the active sheet of its workbook.
        Public Sub [Select]()
            Dim i As Integer = Book.Book.GetSheetIndex(Sheet)
            Book.Book.SetActiveSheet(i)
            Book.Book.SetSelectedTab(i)
        End Sub

        Public Sub Delete()
            Book.Book.RemoveSheetAt(Book.Book.GetSheetIndex(Sheet))
        End Sub

        ' Saves the whole workbook under Filename.
        Public Sub SaveAs(Filename As Object)
            Book.SaveTo(CStr(Filename))
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, Picks.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, Picks.Columns)
            End Get
        End Property

        ' Cell1 is an address such as "A1:C9", or a range that with Cell2 spans the result.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                If TypeOf Cell1 Is String Then Return Address(CStr(Cell1))
                Dim a As Range = CType(Cell1, Range), b As Range = CType(If(Cell2, Cell1), Range)
                Return New Range(Me, Math.Min(a.Top, b.Top), Math.Min(a.Left, b.Left), Math.Max(a.Bottom, b.Bottom), Math.Max(a.Right, b.Right))
            End Get
        End Property

        ' From the first to the last row and column that hold cells.
        Public ReadOnly Property UsedRange As Range
            Get
                Dim rows = Enumerable.Range(Sheet.FirstRowNum, Sheet.LastRowNum - Sheet.FirstRowNum + 1).
                    Select(Function(r) Sheet.GetRow(r)).Where(Function(r) r IsNot Nothing AndAlso r.LastCellNum > 0).ToList()
                If rows.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, rows.First.RowNum + 1, rows.Min(Function(r) r.FirstCellNum) + 1,
                                 rows.Last.RowNum + 1, rows.Max(Function(r) r.LastCellNum))
            End Get
        End Property

        ' Reads an A1-style address: "B3", "A1:C9", whole columns "U:Z" or "K", whole rows " 25" or "5:7".
        Friend Function Address(text As String) As Range
            Dim halves() As String = text.Replace("$", "").ToUpper().Split(":"c)
            Dim box(3) As Integer
            For k As Integer = 0 To 1
                Dim row As Integer = 0, col As Integer = 0
                For Each ch As Char In halves(k * (halves.Length - 1)).Trim()
                    If Char.IsDigit(ch) Then row = row * 10 + AscW(ch) - AscW("0"c) Else col = col * 26 + AscW(ch) - AscW("A"c) + 1
                Next
                box(k * 2) = If(row > 0, row, If(k = 0, 1, MaxRow))
                box(k * 2 + 1) = If(col > 0, col, If(k = 0, 1, MaxCol))
            Next
            Return New Range(Me, box(0), box(1), box(2), box(3))
        End Function

        ' A cell's value as Excel gives it: Double, String, Boolean, Date for date-formatted
        ' numbers, Nothing for an empty cell; a formula gives its last result.
        Friend Function GetValue(row As Integer, col As Integer) As Object
            Dim cell As ICell = Sheet.GetRow(row - 1)?.GetCell(col - 1)
            If cell Is Nothing Then Return Nothing
            Dim type As CellType = cell.CellType
            If type = CellType.Formula Then type = cell.CachedFormulaResultType
            Select Case type
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                    Return cell.NumericCellValue
                Case CellType.String
                    Return cell.StringCellValue
                Case CellType.Boolean
                    Return cell.BooleanCellValue
                Case CellType.Error
                    Return -2146826288 + cell.ErrorCellValue     ' Excel's error value CVErr(2000 + code)
            End Select
            Return Nothing
        End Function

        ' Stores a value as Excel would: Nothing or "" empties the cell, and text that reads as a
        ' number (in the current culture) is stored as that number.
        Friend Sub SetValue(row As Integer, col As Integer, value As Object)
            Dim cell As ICell = CellAt(row, col)
            Dim number As Double
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                cell.SetCellType(CellType.Blank)
            ElseIf TypeOf value Is Date Then
                cell.SetCellValue(CDate(value))
                cell.CellStyle = Book.DateStyle
            ElseIf TypeOf value Is Boolean Then
                cell.SetCellValue(CBool(value))
            ElseIf TypeOf value Is String Then
                If Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture, number) Then cell.SetCellValue(number) Else cell.SetCellValue(CStr(value))
            Else
                cell.SetCellValue(CDbl(value))
            End If
        End Sub

        Friend Function CellAt(row As Integer, col As Integer) As ICell
            Dim r As IRow = If(Sheet.GetRow(row - 1), Sheet.CreateRow(row - 1))
            Return If(r.GetCell(col - 1), r.CreateCell(col - 1))
        End Function

        ' Moves the rows from row fromRow down by n (n < 0: up, dropping the n rows above it).
        Friend Sub MoveRows(fromRow As Integer, n As Integer)
            For r As Integer = fromRow + n - 1 To fromRow - 2
                If Sheet.GetRow(r) IsNot Nothing Then Sheet.RemoveRow(Sheet.GetRow(r))
            Next
            If fromRow - 1 <= Sheet.LastRowNum Then Sheet.ShiftRows(fromRow - 1, Sheet.LastRowNum, n)
        End Sub

        ' In rows top to bottom, moves the cells from column fromCol right by n columns (n < 0:
        ' left, dropping the n columns before it).
        Friend Sub MoveColumns(top As Integer, bottom As Integer, fromCol As Integer, n As Integer)
            For r As Integer = Math.Max(top - 1, Sheet.FirstRowNum) To Math.Min(bottom - 1, Sheet.LastRowNum)
                Dim row As IRow = Sheet.GetRow(r)
                If row Is Nothing Then Continue For
                For c As Integer = fromCol + n - 1 To fromCol - 2
                    If row.GetCell(c) IsNot Nothing Then row.RemoveCell(row.GetCell(c))
                Next
                Dim cols = Enumerable.Range(fromCol - 1, Math.Max(0, row.LastCellNum - fromCol + 1))
                For Each c As Integer In If(n > 0, cols.Reverse(), cols)
                    If row.GetCell(c) IsNot Nothing Then row.MoveCell(row.GetCell(c), c + n)
                Next
            Next
        End Sub
    End Class

End Namespace
