' Binds one native routine, DLL_ROUT, from three DLL paths; each nested class names a different
' path, so callers pick the copy by choosing the class.
Imports System.Data.SqlTypes

Friend Module ModuleFcallDll
    Public Class Development
        ''' <summary>
        ''' The Doubles are passed ByRef, so the routine returns its result by writing into DBL_OUT.
        ''' </summary>
        Public Declare Sub DLL_ROUT Lib "..\..\Fcall\FCALL.DLL" (ByRef DBL_IN As Double, ByVal STR_IN As String, ByRef DBL_OUT As Double)
    End Class
    Public Class Installation1
        Public Declare Sub DLL_ROUT Lib "C:\Program files\RISC5\FCALL\FCALL.DLL" (ByRef DBL_IN As Double, ByVal STR_IN As String, ByRef DBL_OUT As Double)
    End Class
    Public Class Installation2
        Public Declare Sub DLL_ROUT Lib "Fcall\FCALL.DLL" (ByRef DBL_IN As Double, ByVal STR_IN As String, ByRef DBL_OUT As Double)
    End Class

End Module
