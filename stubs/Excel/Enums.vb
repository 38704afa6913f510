' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): there is no
' Office here. Written from the program's calls: the enums and constants it names, with Excel's
' values.

Namespace Microsoft.Office.Interop.Excel

    Public Enum Constants
        xlAutomatic = -4105
        xlCenter = -4108
        xlGray75 = -4126
        xlNone = -4142
        xlRight = -4152
        xlSolid = 1
    End Enum

    Public Enum XlPasteType
        xlPasteAll = -4104
        xlPasteFormats = -4122
        xlPasteValues = -4163
    End Enum

    Public Enum XlCutCopyMode
        xlCopy = 1
    End Enum

    Public Enum XlDirection
        xlToRight = -4161
    End Enum

    Public Enum XlWindowState
        xlMaximized = -4137
    End Enum

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    ' Only imported by the program (src/Step3a.vb); an enum needs one member.
    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlCellType
        xlCellTypeLastCell = 11
    End Enum

End Namespace
