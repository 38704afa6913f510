' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): there is no
' Office here. Written from the program's calls, it has only the types and members the program
' uses. Workbooks are real .XLS files, read and written through NPOI.
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    ' What a range's default Item picks: a cell (Cells), whole rows (Rows) or whole columns (Columns).
    Friend Enum Picks
        Cells
        Rows
        Columns
    End Enum

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Top, Left, Bottom, Right As Integer      ' 1-based, inclusive
        Private ReadOnly mPicks As Picks

        Friend Sub New(sheet As Worksheet, top As Integer, left As Integer, bottom As Integer, right As Integer, Optional kind As Picks = Picks.Cells)
            Me.Sheet = sheet
            Me.Top = top
            Me.Left = left
            Me.Bottom = bottom
            Me.Right = right
            mPicks = kind
        End Sub

        ' Cells(row, col) counted from this range's top left cell; Rows(n or " 25" or "5:7") and
        ' Columns(n or "U:Z") on the sheet's Rows and Columns. Setting it sets the cell's value.
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If mPicks <> Picks.Cells AndAlso TypeOf RowIndex Is String Then Return Sheet.Address(CStr(RowIndex))
                Dim r As Integer = Top + CInt(RowIndex) - 1
                If mPicks = Picks.Rows Then Return New Range(Sheet, r, Left, r, Right)
                If mPicks = Picks.Columns Then Return New Range(Sheet, Top, Left + CInt(RowIndex) - 1, Bottom, Left + CInt(RowIndex) - 1)
                Dim c As Integer = Left + CInt(ColumnIndex) - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, Top, Left, Bottom, Right)
            End Get
        End Property

        ' One cell gives its value; more give a 1-based Object(,) with Nothing for empty cells.
        ' Setting it sets every cell of the range.
        Public Property Value As Object
            Get
                If Top = Bottom AndAlso Left = Right Then Return Sheet.GetValue(Top, Left)
                Dim values(,) As Object = CType(Array.CreateInstance(GetType(Object), {Bottom - Top + 1, Right - Left + 1}, {1, 1}), Object(,))
                For r As Integer = Top To Bottom
                    For c As Integer = Left To Right
                        values(r - Top + 1, c - Left + 1) = Sheet.GetValue(r, c)
                    Next
                Next
                Return values
            End Get
            Set(value As Object)
                For r As Integer = Top To Bottom
                    For c As Integer = Left To Right
                        Sheet.SetValue(r, c, value)
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Text As Object
            Get
                Return CStr(If(Value, ""))
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Dim text As String = "$" & CellReference.ConvertNumToColString(Left - 1) & "$" & Top
                If Top = Bottom AndAlso Left = Right Then Return text
                Return text & ":$" & CellReference.ConvertNumToColString(Right - 1) & "$" & Bottom
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Top, 1, Bottom, Worksheet.MaxCol)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Left, Worksheet.MaxRow, Right)
            End Get
        End Property

        Public Sub [Select]()
            Sheet.Book.App.Selected = Me
        End Sub

        Public Sub Copy()
            Sheet.Book.App.Copied = Me
        End Sub

        ' Pastes the copied range with its top left cell here: everything, the values only or the
        ' formats only. A formula is pasted as its last result. Operation (always xlNone) and
        ' SkipBlanks (always False) are accepted as the plain paste they ask for.
        Public Sub PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll, Optional Operation As Object = Nothing, Optional SkipBlanks As Object = Nothing)
            Dim source As Range = Sheet.Book.App.Copied
            Dim rows As Integer = source.Bottom - source.Top, cols As Integer = source.Right - source.Left
            Dim values(rows, cols) As Object, styles(rows, cols) As ICellStyle
            For r As Integer = 0 To rows
                For c As Integer = 0 To cols
                    values(r, c) = source.Sheet.GetValue(source.Top + r, source.Left + c)
                    styles(r, c) = source.Sheet.Sheet.GetRow(source.Top + r - 1)?.GetCell(source.Left + c - 1)?.CellStyle
                Next
            Next
            For r As Integer = 0 To rows
                For c As Integer = 0 To cols
                    If Paste <> XlPasteType.xlPasteFormats Then
                        If TypeOf values(r, c) Is String Then Sheet.CellAt(Top + r, Left + c).SetCellValue(CStr(values(r, c))) Else Sheet.SetValue(Top + r, Left + c, values(r, c))
                    End If
                    If Paste <> XlPasteType.xlPasteValues AndAlso styles(r, c) IsNot Nothing Then Sheet.CellAt(Top + r, Left + c).CellStyle = styles(r, c)
                Next
            Next
        End Sub

        ' Whole rows move the rows below down (Delete: up). Any other range moves its cells
        ' sideways, to the right (Delete: to the left), which is what Excel does with the ranges
        ' the program gives: whole columns, Shift:=xlToRight, and one column of cells.
        Public Sub Insert(Optional Shift As Object = Nothing)
            If Left = 1 AndAlso Right = Worksheet.MaxCol Then
                Sheet.MoveRows(Top, Bottom - Top + 1)
            Else
                Sheet.MoveColumns(Top, Bottom, Left, Right - Left + 1)
            End If
        End Sub

        Public Sub Delete(Optional Shift As Object = Nothing)
            If Left = 1 AndAlso Right = Worksheet.MaxCol Then
                Sheet.MoveRows(Bottom + 1, Top - Bottom - 1)
            Else
                Sheet.MoveColumns(Top, Bottom, Right + 1, Left - Right - 1)
            End If
        End Sub

        ' Look only: alignment, widths, merging, fonts, colours and borders change nothing.
        Public Property HorizontalAlignment As Object
        Public Property ColumnWidth As Object

        Public Sub Merge()
        End Sub

        Public ReadOnly Property Font As Font
            Get
                Return New Font
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior
            End Get
        End Property

        Public ReadOnly Property Borders(Index As XlBordersIndex) As Border
            Get
                Return New Border
            End Get
        End Property
    End Class

    ' Look only, as above.
    Public Class Font
        Public Property Size As Object
        Public Property ColorIndex As Object
        Public Property Bold As Object
        Public Property Italic As Object
        Public Property Color As Object
    End Class

    Public Class Interior
        Public Property ColorIndex As Object
        Public Property Pattern As Object
        Public Property PatternColorIndex As Object
    End Class

    Public Class Border
        Public Property Weight As Object
        Public Property ColorIndex As Object
    End Class

End Namespace
