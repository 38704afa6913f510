' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): there is no
' Office here. Written from the program's calls, it has only the types and members the program
' uses. Workbooks are real .XLS files, read and written through NPOI.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Interface _Workbook
        ReadOnly Property Worksheets As Sheets
        Sub Save()
    End Interface

    Public Class Workbook
        Implements _Workbook

        Friend ReadOnly App As Application
        Friend ReadOnly Book As HSSFWorkbook
        Private mPath As String
        Private mDateStyle As ICellStyle

        Friend Sub New(app As Application, book As HSSFWorkbook, path As String)
            Me.App = app
            Me.Book = book
            mPath = path
        End Sub

        Public ReadOnly Property Worksheets As Sheets Implements _Workbook.Worksheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        ' Accepted and ignored: files are read and written without protection.
        Public Property Password As String
        Public Property WritePassword As String

        Public Sub Save() Implements _Workbook.Save
            SaveTo(mPath)
        End Sub

        ' Writes the workbook to path, which becomes its file from then on.
        Friend Sub SaveTo(path As String)
            mPath = Workbooks.FindPath(path)
            Using stream As New FileStream(mPath, FileMode.Create)
                Book.Write(stream)
            End Using
        End Sub

        Friend ReadOnly Property ActiveSheet As Worksheet
            Get
                Return New Worksheet(Me, Book.GetSheetAt(Book.ActiveSheetIndex))
            End Get
        End Property

        ' Dates are kept as numbers shown in Excel's built-in short date format (14).
        Friend ReadOnly Property DateStyle As ICellStyle
            Get
                If mDateStyle Is Nothing Then
                    mDateStyle = Book.CreateCellStyle()
                    mDateStyle.DataFormat = 14
                End If
                Return mDateStyle
            End Get
        End Property
    End Class

    Public Class Sheets
        Private ReadOnly mBook As Workbook

        Friend Sub New(book As Workbook)
            mBook = book
        End Sub

        ' Index is a sheet name (any letter case) or a 1-based position.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim i As Integer
                If TypeOf Index Is String Then i = mBook.Book.GetSheetIndex(CStr(Index)) Else i = CInt(Index) - 1
                Return New Worksheet(mBook, mBook.Book.GetSheetAt(i))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mBook.Book.NumberOfSheets
            End Get
        End Property

        ' As in Excel, the new sheet goes before the active one and becomes active.
        Public Function Add() As Object
            Dim n As Integer = 1
            Do While mBook.Book.GetSheetIndex("Sheet" & n) >= 0
                n += 1
            Loop
            Dim at As Integer = mBook.Book.ActiveSheetIndex
            Dim sheet As New Worksheet(mBook, mBook.Book.CreateSheet("Sheet" & n))
            mBook.Book.SetSheetOrder(sheet.Name, at)
            sheet.Select()
            Return sheet
        End Function
    End Class

End Namespace
