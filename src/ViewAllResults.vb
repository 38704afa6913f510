Option Explicit On


Imports Microsoft.Office.Interop
Imports System.Threading

Public Class ViewAllResults


    Dim VCfNames() As String
    Dim VCdesc() As String
    Dim filesFound As Integer

    Public Sub viewIt(ByRef minimizeFlag As Boolean, ByVal parent As String)


        Dim VCfNameResTarg As String
        Dim fOUTRes2 As String
        Dim tempMsgDummy As String

        Dim msg As String
        Dim tmpstring As String

        'Declare Excel deployment database
        Dim EXLdb As New structEXL


        ' Captured before any override so the Finally block can put back the caller's culture,
        ' including after each Exit Sub below.
        Dim culture5 As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture


        Try    ' for "Finally culture5..."

            ' Override current locale so that Excel works with numerical values that use	a decimal point
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If


            VCfNameResTarg = "Master macros.XLS"

            '----------------------------------------------------
            'Copy the master macro file from InputFiles to the
            'results workbook of the calling step.  If the copy
            'fails, the results workbook is assumed to be open.
            '----------------------------------------------------
            Dim destName As String
            fOUTRes2 = UIrisc5Path & "\InputFiles\" & VCfNameResTarg


            'Determine which step is the parent
            If parent = "Step3d" Then
                destName = "Step3.xls"
                tmpstring = fortranOutFwdStep3Dir & "\" & destName
                ' The macro name is qualified by the workbook name, so Run finds it in the copied
                ' workbook rather than in another open book.
                msg = "'" & destName & "'!GWFTMacro"

            ElseIf parent = "Step6Fwd" Then
                destName = "Step6.xls"
                tmpstring = fortranOutFwdStep5Dir & "\" & destName
                msg = "'" & destName & "'!Risc5MacroFwd"

            ElseIf parent = "Step6Bkw" Then
                destName = "Step6.xls"
                tmpstring = fortranOutBkwStep5Dir & "\" & destName
                msg = "'" & destName & "'!Risc5MacroBkw"

            ElseIf parent = "Step6MC" Then
                destName = "Step6.xls"
                ' Forward and MC both write Step6.xls in the forward Step5 folder, so each one
                ' replaces the other's workbook.
                tmpstring = fortranOutFwdStep5Dir & "\" & destName
                msg = "'" & destName & "'!Risc5MacroMC"

            Else
                ' An unknown parent leaves before any file is copied or Excel is touched.
                MsgBox("Invalid arg parent in call of sub viewIt.  parent = " & parent)
                Exit Sub
            End If

            Try
                Try
                    ' Overwrites any existing results workbook. A failure is taken to mean the
                    ' file is open in Excel, so nothing else is done.
                    FileCopy(fOUTRes2, tmpstring)
                Catch ex6 As Exception
                    MsgBox("Excel results file already open." & vbLf & vbLf & "Use existing Excel results file" & vbLf & "                OR" & vbLf & "Close existing Excel file and reissue 'View Results' command.")
                    Exit Sub
                End Try

                'Bind USER results spreadsheet  
                If bindEXL(EXLdb) = False Then
                    Exit Sub
                End If



                EXLdb.EXLwkbs = CType(EXLdb.EXLapp, Excel._Application).Workbooks


                ' Open "USER RESULTS SPREADSHEET"
                Dim VPWord As String = ""
                If openWithPassword(VPWord, EXLdb, tmpstring, "") = False Then
                    Exit Sub
                End If


                ' Run USER results macro for this file selection
                CType(EXLdb.EXLapp, Excel._Application).Run(msg)


                ' Set only after the macro ran without error. ByRef, so the caller sees it.
                minimizeFlag = True

                CType(EXLdb.EXLapp, Excel._Application).DisplayAlerts = True

            Catch ex As Exception
                GlobalCatchMessage("", "ViewAllResults", "viewIt1", ex.Message)
                Exit Sub
            End Try

        Catch ex2 As Exception
            GlobalCatchMessage("", "ViewAllResults", "viewIt2", ex2.Message)
            Exit Sub

        Finally
            'Restore the original locale
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = culture5
            End If
        End Try
    End Sub
End Class
