' Starts Excel through COM and stores the instance in the EXLapp field of a caller's
' MainSteps.structEXL, then acts on that stored object: reading the current selection's address,
' replacing the stored object with the selection, and showing the window maximized. Every routine
' takes the structure ByRef so its assignments reach the caller. Each one traps its own exceptions
' and passes the message to GlobalCatchMessage instead of rethrowing. A binding function has to
' succeed first, or the later helpers work on whatever EXLapp already holds.
Imports Microsoft.Office.Interop
Module ModuleXPorVista
    ''' <summary>
    ''' Makes up to three creation attempts, each only after the previous one throws. It returns
    ''' True on the first success and False only when all three fail, and sSubWord then names the
    ''' last attempt in the report.
    ''' </summary>
    Function bindEXL(ByRef sEXLArg As MainSteps.structEXL) As Boolean
        Dim MyError As Exception
        Dim sSubWord As String = ""
        Try
            bindEXL = False
            ''Try Original Late Binding
            sSubWord = "'Original Binding' failed  "
            sEXLArg.EXLapp = CreateObject("Excel.Application")
            bindEXL = True
        Catch MyError
            ''Try Early Binding
            Try
                sSubWord = "'Early Binding' failed  "
                sEXLArg.EXLapp = New Excel.Application
                bindEXL = True
            Catch MyError
                ''Try Late Binding
                Try
                    sSubWord = "'Late Binding' failed  "
                    Dim oXL As Object
                    oXL = CreateObject("Excel.Application")
                    sEXLArg.EXLapp = oXL
                    bindEXL = True
                Catch MyError
                    Call GlobalCatchMessage(sSubWord, "ModuleXPorVista", "bindEXL", MyError.Message)
                End Try
            End Try
        End Try
    End Function
    Function lateBindEXLorg(ByRef sEXLArg As MainSteps.structEXL) As Boolean
        Dim MyError As Exception

        Try
            lateBindEXLorg = False
            sEXLArg.EXLapp = CreateObject("Excel.Application")
            lateBindEXLorg = True
        Catch MyError
            Call GlobalCatchMessage("", "ModuleXPorVista", "lateBindEXLorg", MyError.Message)
        End Try
    End Function
    Function DirectCastEXLnew(ByRef sEXLArg As MainSteps.structEXL) As Boolean
        Dim MyError As Exception

        Try
            DirectCastEXLnew = False
            ' After success EXLapp holds the Selection object rather than the application, so
            ' later calls through the structure act on the selection.
            sEXLArg.EXLapp = DirectCast(sEXLArg.EXLapp, Excel._Application).Selection
            DirectCastEXLnew = True
        Catch MyError

            Call GlobalCatchMessage("", "ModuleXPorVista", "DirectCastEXLnew", MyError.Message)
        End Try
    End Function
    Function DirectCastEXL(ByRef sEXLArg As MainSteps.structEXL, ByRef addr As String) As Boolean
        Dim MyError As Exception

        Try
            DirectCastEXL = False
            ' When the cast or the lookup throws, addr keeps its previous value.
            addr = DirectCast(sEXLArg.EXLapp, Excel._Application).Selection.Address
            DirectCastEXL = True
        Catch MyError

            Call GlobalCatchMessage("", "ModuleXPorVista", "DirectCastEXL", MyError.Message)
        End Try
    End Function
    Sub setWindowState(ByRef sEXLArg As MainSteps.structEXL)
        Try
            sEXLArg.EXLapp.Visible = True
            sEXLArg.EXLapp.WindowState = Excel.XlWindowState.xlMaximized
        Catch ex As Exception
            Call GlobalCatchMessage("", "ModuleXPorVista", "setWindowState", ex.Message)
        End Try
    End Sub

End Module
