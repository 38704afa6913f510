' Shuts down an Excel interop session held in a structEXL, and declares a list-view selection
' record for CombinedEditor. CloseExcelDB hides the application and closes every open workbook. It
' then quits, passes the sheet, workbook, workbooks and application objects to NAR, clears them in
' the caller's structure and forces garbage collection. When EXCELcultureOverrideOn is exactly
' "True", the thread culture is set to en-US for the call and restored in Finally. Errors are
' shown in message boxes, and ActiveSheetReachable chooses which text appears.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Threading
Imports Microsoft.VisualBasic
Imports Microsoft.Office
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Globalization
Imports System.Configuration.Install
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.Runtime.InteropServices

Partial Public Class CombinedEditor
    Inherits MainStepsForm

    ''' <summary>
    ''' Pairs the current selection's count, index, name and index into DB_XLS with the previous
    ''' name and the previous DB_XLS index.
    ''' </summary>
    Private Structure LVstruct
        Dim LVselectionCount As Integer
        Dim LVselectionIndex As Integer
        Dim LVselectionIndexIntoDB_XLS As Integer
        Dim LVselectedName As String
        Dim LVselectedNamePrevious As String
        Dim LVselectionIndexPreviousIntoDB_XLS As Integer
    End Structure

End Class

Public Class COpenCloseExcelDB
    'For debugging, observe new excel process in task manager
    'Close EXCEL process in task manager after debugging

    Public Sub CloseExcelDB(ByRef tEXL As structEXL)
        Dim i As Integer
        Dim saveculture As System.Globalization.CultureInfo
        ' Captured before Try so that Finally can restore it, whichever path the method takes.
        saveculture = System.Threading.Thread.CurrentThread.CurrentCulture

        Try
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            ' With no sheet there is nothing to close, but Exit Sub still runs Finally, so the GC
            ' passes and the culture restore still happen.
            If tEXL.EXLsheet Is Nothing Then
                Exit Sub
            End If
            tEXL.EXLapp.Visible = False
            ' Suppresses Excel prompts, such as save-changes dialogs, that would otherwise stop
            ' Workbooks.Close and Quit from finishing unattended.
            tEXL.EXLapp.DisplayAlerts = False

            tEXL.EXLapp.Workbooks.Close() 'close all open excel workbooks

            tEXL.EXLapp.Quit()
            NAR(tEXL.EXLsheet)
            NAR(tEXL.EXLwkb)
            NAR(tEXL.EXLwkbs)
            NAR(tEXL.EXLapp)

            ' tEXL is ByRef, so clearing these fields clears the caller's structure, not a copy.
            tEXL.EXLsheet = Nothing
            tEXL.EXLwkb = Nothing
            tEXL.EXLwkbs = Nothing
            tEXL.EXLapp = Nothing

            System.GC.Collect() 'probably unnecessary 12/1/11
            System.GC.WaitForPendingFinalizers()

            'try it again 12/1/11
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

        Catch ex As Exception
            If Not ActiveSheetReachable(tEXL.EXLapp) Then
                MsgBox("Problem accessing Excel file." & vbLf & vbLf & "Close and reopen Excel file", MsgBoxStyle.Critical, "Fatal error.")
            Else
                MsgBox("Fatal error trying to close Excel file. " & vbLf & ex.Message)
            End If
        Finally
            ' A sheet is still set here only if an exception struck before the fields were
            ' cleared, so the release and clearing are repeated.
            If tEXL.EXLsheet IsNot Nothing Then
                NAR(tEXL.EXLsheet)
                NAR(tEXL.EXLwkb)
                NAR(tEXL.EXLwkbs)
                NAR(tEXL.EXLapp)
                tEXL.EXLsheet = Nothing
                tEXL.EXLwkb = Nothing
                tEXL.EXLwkbs = Nothing
                tEXL.EXLapp = Nothing
            End If
            For i = 1 To 2
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
            Next
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = saveculture
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Any exception raised while reading ActiveSheet counts as unreachable and returns False.
    ''' </summary>
    Private Function ActiveSheetReachable(ByVal app As Excel.Application) As Boolean
        Try
            Return app IsNot Nothing AndAlso app.ActiveSheet IsNot Nothing
        Catch
            Return False
        End Try
    End Function

End Class
