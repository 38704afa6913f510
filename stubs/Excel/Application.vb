' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): there is no
' Office here. Written from the program's calls, it has only the types and members the program
' uses. Workbooks are real .XLS files, read and written through NPOI.
' Run cannot run a VBA macro here: this is a plain stand-in and Run runs nothing.
Imports System.Collections.Generic
Imports System.IO
Imports NPOI.HSSF.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Interface _Application
        ReadOnly Property Workbooks As Workbooks
        ReadOnly Property Sheets As Sheets
        ReadOnly Property Selection As Object
        Property DisplayAlerts As Boolean
        Function Run(Macro As Object) As Object
    End Interface

    Public Class Application
        Implements _Application

        Private ReadOnly mWorkbooks As Workbooks
        Friend Selected As Range        ' set by Range.Select
        Friend Copied As Range          ' set by Range.Copy, dropped by CutCopyMode = False

        Public Sub New()
            mWorkbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks Implements _Application.Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return mWorkbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets Implements _Application.Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property Selection As Object Implements _Application.Selection
            Get
                Return Selected
            End Get
        End Property

        ' Cells, Columns and Range act on the active sheet.
        Public ReadOnly Property Cells As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Cells
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Columns
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public Property CutCopyMode As XlCutCopyMode
            Get
                If Copied Is Nothing Then Return 0
                Return XlCutCopyMode.xlCopy
            End Get
            Set(value As XlCutCopyMode)
                If value = 0 Then Copied = Nothing
            End Set
        End Property

        ' Look only: there is no window or prompt, so these change nothing.
        Public Property DisplayAlerts As Boolean Implements _Application.DisplayAlerts
        Public Property ScreenUpdating As Boolean
        Public Property Visible As Boolean
        Public Property WindowState As XlWindowState

        ' The Excel version whose file format (.XLS) this stand-in reads and writes.
        Public ReadOnly Property Version As String
            Get
                Return "11.0"
            End Get
        End Property

        ' Open reads the whole file and closes it, so nothing is left to release.
        Public Sub Quit()
        End Sub

        ' VBA macros cannot run here: nothing is run.
        Public Function Run(Macro As Object) As Object Implements _Application.Run
            Return Nothing
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly mApp As Application
        Private ReadOnly mBooks As New List(Of Workbook)

        Friend Sub New(app As Application)
            mApp = app
        End Sub

        ' The workbook opened or added last is the active one.
        Friend ReadOnly Property Active As Workbook
            Get
                If mBooks.Count = 0 Then Return Nothing
                Return mBooks(mBooks.Count - 1)
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                Return mBooks(CInt(Index) - 1)
            End Get
        End Property

        ' Passwords are accepted and ignored.
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing,
                             Optional WriteResPassword As Object = Nothing) As Workbook
            Dim path As String = FindPath(Filename)
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                mBooks.Add(New Workbook(mApp, New HSSFWorkbook(stream), path))
            End Using
            Return Active
        End Function

        ' A new book has one sheet, "Sheet1", and no file until it is saved.
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim book As New HSSFWorkbook
            book.CreateSheet("Sheet1")
            mBooks.Add(New Workbook(mApp, book, Nothing))
            Return Active
        End Function

        ' Closes every workbook without saving.
        Public Sub Close()
            mBooks.Clear()
        End Sub

        ' Finds a file the way Excel on Windows would: "\" or "/" between the parts, any letter
        ' case in each part, and ".XLS" added to a name that is not found without it. A part that
        ' is not found is kept as written.
        Friend Shared Function FindPath(path As String) As String
            If File.Exists(path) Then Return path
            Dim parts() As String = path.Split("\"c, "/"c)
            Dim found As String = If(parts(0) = "", IO.Path.DirectorySeparatorChar.ToString, ".")
            For i As Integer = 0 To parts.Length - 1
                If parts(i) = "" Then Continue For
                Dim names As New List(Of String) From {parts(i)}
                If i = parts.Length - 1 Then names.Add(parts(i) & ".XLS")
                Dim match As String = Nothing
                If Directory.Exists(found) Then
                    Dim entries() As String = Directory.GetFileSystemEntries(found)
                    For Each name As String In names
                        For Each entry As String In entries
                            If match Is Nothing AndAlso String.Equals(IO.Path.GetFileName(entry), name, StringComparison.OrdinalIgnoreCase) Then match = entry
                        Next
                    Next
                End If
                found = If(match, IO.Path.Combine(found, parts(i)))
            Next
            Return found
        End Function
    End Class

End Namespace
