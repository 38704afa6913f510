' Provides Excel interop helpers for a report workbook, numeric-text checks, column-letter
' builders, and a reader that loads GRF text files of plotted data sets. The Excel helpers share a
' MainSteps.structEXL that holds the application and the current worksheet. GetSheet stores the
' worksheet in that structure, and frameRange and convertColToAlpha then select cells on it.
' myIsNumeric can switch the thread culture to en-US for one check and always restores it
' afterwards; TwoValuesUnEqual and ReadGRFfileData rely on it. ReadGRFfileData drives GetLineParts
' one line at a time, passing the same StreamReader, line counter and parts array so that error
' messages can report the current line.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports System.Drawing.Printing
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Principal

Partial Module ModuleGlobalFuncs


    ''' <summary>
    ''' Puts a thin, automatic-colour border on the four outer edges of the block rowTop..rowBottom
    ''' by colLeft..colRight, leaving inner gridlines alone. It returns True on success; any COM
    ''' error is reported and the function returns False.
    ''' </summary>
    Public Function frameRange(ByRef sEXLreport As MainSteps.structEXL, ByVal rowTop As Integer, ByVal colLeft As Integer, ByVal rowBottom As Integer, ByVal colRight As Integer) As Boolean
        ' Frame relative range with thin lines on the outside edges

        Try
            ' Preset to False so that an exception caught below leaves the function returning
            ' False.
            frameRange = False

            With sEXLreport.EXLsheet
                ' The borders are applied to the application's Selection rather than to the range,
                ' so this Select must succeed first. Select needs the sheet to be the active one;
                ' otherwise it throws. As a side effect, the user's selection moves to this block.
                .Range(.Cells(rowTop, colLeft), .Cells(rowBottom, colRight)).Select()
            End With
            With sEXLreport.EXLapp.Selection
                With .Borders(Excel.XlBordersIndex.xlEdgeLeft)
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeTop)
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeRight)
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
            End With

            frameRange = True
        Catch exError As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "frameRange", exError.Message)
        End Try
    End Function

    ''' <summary>
    ''' Wraps VB IsNumeric, which accepts text such as "$1,234.50". When the override flag is set,
    ''' the check runs under en-US so that "," and "." are read as thousands and decimal separators
    ''' whatever the machine locale.
    ''' </summary>
    Public Function myIsNumeric(ByVal arg As String) As Boolean
        ' Modified for Excel number formatting (commas, dollar sign, etc.)

        Dim currentCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' Default result, also returned if the check throws.
        myIsNumeric = False

        Try
            ' The flag is compared as the text "True", not as a Boolean.
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            If IsNumeric(arg) Then
                myIsNumeric = True
            End If
        Catch exErr As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "myIsNumericRER", exErr.Message)
        Finally
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                ' Restored in Finally so the caller's culture survives both the normal path and an
                ' exception.
                System.Threading.Thread.CurrentThread.CurrentCulture = currentCultureInfo
            End If
        End Try
    End Function

    ''' <summary>
    ''' Touching Application.ActiveSheet throws if the Excel COM link is gone. The function
    ''' therefore returns False both for a missing active sheet and for a dead link, without showing
    ''' any message.
    ''' </summary>
    Public Function myDatabaseTest(ByRef tEXL As MainSteps.structEXL) As Boolean
        Try
            If tEXL.EXLsheet.Application.ActiveSheet Is Nothing Then Return False
            Return True
        Catch exError As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks the sheet up by name in workbook 1 only and stores it in tEXL.EXLsheet. Because tEXL
    ''' is ByRef, the caller's structure then points at that sheet for later calls such as
    ''' frameRange. SelectFlag also activates the sheet in Excel. When ShowMessageFlag is False, a
    ''' failed lookup quietly returns False, so callers can use this to test whether a sheet exists.
    ''' </summary>
    Public Function GetSheet(ByRef tEXL As MainSteps.structEXL _
                             , ByVal SheetName As String _
                             , ByVal SelectFlag As Boolean _
                             , ByVal ShowMessageFlag As Boolean _
                             ) As Boolean
        ' Sets the sheet name for the current workbook (generally workbook #1)

        Dim currentCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            With tEXL.EXLapp
                ' An unknown SheetName makes Worksheets() throw, which sends control to the Catch
                ' and returns False.
                tEXL.EXLsheet = CType(.Workbooks(1).Worksheets(SheetName), Excel.Worksheet)
            End With

            If SelectFlag Then
                tEXL.EXLapp.Sheets(SheetName).select()
            End If

            GetSheet = True
        Catch exError As Exception
            If ShowMessageFlag Then
                GlobalCatchMessage("", "ModuleGlobalFuncs", "GetSheet", exError.Message)
            End If
            GetSheet = False
        Finally
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = currentCultureInfo
            End If
        End Try
    End Function


    ''' <summary>
    ''' Returns False when the values match as text or, if both are numeric, as numbers. For
    ''' example, "1.0" and "1" differ as strings, but both pass myIsNumeric and Val gives 1 for
    ''' each, so the result is False. It returns True otherwise, and also returns False if an error
    ''' occurs.
    ''' </summary>
    Public Function TwoValuesUnEqual(ByVal str1 As String, ByVal str2 As String) As Boolean
        ' Modified for Excel number formatting (commas, dollar sign, etc.)

        Try
            TwoValuesUnEqual = False
            ' The exact-text test runs first, so identical strings skip the numeric checks.
            If str1 = str2 Then
                Exit Function
            End If
            If myIsNumeric(str1) AndAlso myIsNumeric(str2) Then
                If Val(str1) = Val(str2) Then
                    Exit Function
                End If
            End If

            TwoValuesUnEqual = True

        Catch exError As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "TwoValuesUnEqual", exError.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads a GRF file with this layout: a title line, a units line, one line that is read and
    ''' ignored, and a line holding three fields (number of sets, points per set, time interval).
    ''' Each set then follows as a name line, points-per-set lines whose first field is the value,
    ''' and a closing "//" line. On any format error it shows a message naming the line, closes the
    ''' file and returns False, leaving newGRFfileData partly filled.
    ''' </summary>
    Public Function ReadGRFfileData(ByRef newGRFfileData As MainSteps.GRFfileData _
                                         , ByVal filename As String _
                                         , ByRef plotTitle As String _
                                         , ByRef DataUnits As String _
                                         , ByVal delimiters As Char _
                                         ) As Boolean
        ' Extracts data from GRF file specified by 'filename' to the given newGRFfileData structure
        ' new data points are computed

        Dim i, j, lineCount As Integer
        Dim itm As Object
        Dim FS As FileStream
        Dim SR As StreamReader
        Dim parts() As String

        Try
            lineCount = 0

            ReadGRFfileData = False

            FS = New FileStream(filename, FileMode.Open, FileAccess.Read)
            SR = New StreamReader(FS)

            ' The first line is read unsplit; it must be non-numeric and becomes plotTitle.
            Call GetLineParts(False, lineCount, itm, SR, parts, delimiters)

            If myIsNumeric(itm) Then
                MsgBox("Invalid data on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & " Expected non numeric for Data Units")
                SR.Close() : FS.Close()
                Exit Function
            End If

            plotTitle = Trim(CStr(itm))

            Call GetLineParts(False, lineCount, itm, SR, parts, delimiters)
            If myIsNumeric(itm) Then
                MsgBox("Invalid data on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & " Expected non numeric for Title")
                SR.Close() : FS.Close()
                Exit Function
            End If

            DataUnits = Trim(CStr(itm))

            ' Get amount, number of data points, and time interval
            Call GetLineParts(True, lineCount, itm, SR, parts, delimiters)

            Call GetLineParts(True, lineCount, itm, SR, parts, delimiters)
            ' parts holds the split fourth line. If that line has fewer than three fields,
            ' indexing throws and the Catch reports the error and returns False.
            If Not myIsNumeric(parts(0)) Then
                MsgBox("Invalid data for item 1 on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & "Expected number for 'Number of data sets'")
                SR.Close() : FS.Close()
                Exit Function
            End If

            If Not myIsNumeric(parts(1)) Then
                MsgBox("Invalid data for item 2 on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & " Expected number for 'Number of points on each data set'")
                SR.Close() : FS.Close()
                Exit Function
            End If

            If Not myIsNumeric(parts(2)) Then
                MsgBox("Invalid data for item 3 on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & " Expected number for 'Time interval'")
                SR.Close() : FS.Close()
                Exit Function
            End If

            ' Example: a line "3 100 0.5" gives 3 sets of 100 points each, spaced 0.5 apart.
            newGRFfileData.NumDataSets = CType(parts(0), Integer)
            newGRFfileData.NumDataPointsPerSet = CType(parts(1), Integer)
            newGRFfileData.TimeInterval = Val(parts(2))

            ' ReDim takes an upper bound, so the array gets NumDataSets + 1 slots; the loop below
            ' fills indices 0 through NumDataSets - 1.
            ReDim newGRFfileData.GRFfileDataArray(newGRFfileData.NumDataSets)

            For i = 0 To newGRFfileData.NumDataSets - 1
                ' Exponentiation binds tighter than unary minus, so this is -1E32. It serves as a
                ' floor that any real data value will replace in the running maximum below.
                newGRFfileData.GRFfileDataArray(i).Xmax = -10 ^ 32
                newGRFfileData.GRFfileDataArray(i).Ymax = -10 ^ 32
                ' Get x, y data sets
                Call GetLineParts(False, lineCount, itm, SR, parts, delimiters)
                If myIsNumeric(itm) Then
                    MsgBox("Invalid data for item 1 on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & " Expected non numeric for 'Chemical'")
                    SR.Close() : FS.Close()
                    Exit Function
                End If

                newGRFfileData.GRFfileDataArray(i).IsSelected = False
                newGRFfileData.GRFfileDataArray(i).Chemical = Trim(CStr(itm))

                ' Same upper-bound rule as above: NumDataPointsPerSet + 1 slots, of which indices
                ' 0 through NumDataPointsPerSet - 1 are filled.
                ReDim newGRFfileData.GRFfileDataArray(i).Yvalues(newGRFfileData.NumDataPointsPerSet)
                For j = 0 To newGRFfileData.NumDataPointsPerSet - 1
                    ' OrElse stops before parts(0) is read when the file ends early; in that case
                    ' parts would still hold the previous line's fields.
                    If Not GetLineParts(True, lineCount, itm, SR, parts, delimiters) OrElse Not myIsNumeric(parts(0)) Then
                        MsgBox("Invalid data on line " & Str(lineCount) & ": " & vbLf & itm & Chr(10) & " Expected numeric for 'Data point'")
                        SR.Close() : FS.Close()
                        Exit Function
                    End If

                    ' Only the first field of each point line is used; any further fields are
                    ' ignored.
                    newGRFfileData.GRFfileDataArray(i).Yvalues(j) = Val(parts(0))

                    If newGRFfileData.GRFfileDataArray(i).Yvalues(j) > newGRFfileData.GRFfileDataArray(i).Ymax Then
                        newGRFfileData.GRFfileDataArray(i).Ymax = newGRFfileData.GRFfileDataArray(i).Yvalues(j)
                    End If
                Next

                ' The x extent is derived, not read: for example, 100 points at interval 0.5 give
                ' Xmax 50.
                newGRFfileData.GRFfileDataArray(i).Xmax = newGRFfileData.NumDataPointsPerSet _
                                                          * newGRFfileData.TimeInterval

                ' Read the separator line that ends each data set
                Call GetLineParts(True, lineCount, itm, SR, parts, delimiters)
                ' Each set must end with a line whose first field is exactly "//". This keeps the
                ' set count and point count in step with the file's actual contents.
                If parts(0) <> "//" Then
                    MsgBox("Invalid data on line " & Str(lineCount) & vbLf & _
                           "Line should be //")
                    SR.Close() : FS.Close()
                    Exit Function
                End If

            Next i

            SR.Close() : FS.Close()

            ReadGRFfileData = True
        Catch exError As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadGRFfileData", exError.Message)
            ' Streams are closed here because an exception skips the closing calls on the normal
            ' path.
            If SR IsNot Nothing Then SR.Close()
            If FS IsNot Nothing Then FS.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads the next line into itm and counts it, even at end of file. It returns False at end of
    ''' file and leaves parts unchanged. When SplitFlag is False the raw line is left in itm and
    ''' parts is untouched. Otherwise runs of spaces are squeezed to one, a single leading space is
    ''' dropped, and the line is split on the delimiters character.
    ''' </summary>
    Public Function GetLineParts(ByVal SplitFlag As Boolean,
                                 ByRef lineCount As Integer,
                                 ByRef itm As Object,
                                 ByRef SR As StreamReader,
                                 ByRef parts() As String,
                                 ByVal delimiters As Char
                                 ) As Boolean
        ' Retrive and modify next line in input GRF file.  If SplitFlag is
        ' true, the line is broken into parts between the white spaces or
        ' commas between data items.

        Dim temp As Object
        Dim teststr As String

        Try
            lineCount += 1
            ' ReadLine returns Nothing once the stream is exhausted; the next test uses that to
            ' stop.
            itm = SR.ReadLine()
            temp = itm

            ' Exit function if no more lines in the file
            If temp = Nothing Then
                GetLineParts = False
                Exit Function
            End If

            If Not SplitFlag Then
                GetLineParts = True
                Exit Function
            End If

            ' Ensure there are no sequences of multiple white spaces between data items.
            teststr = temp
            ' Each Replace pass only halves runs of spaces, so the loop repeats until nothing
            ' changes. For example, "1   2" becomes "1  2", then "1 2". Tabs and trailing spaces
            ' are not touched.
            While True
                teststr = Replace(temp, "  ", " ")
                If temp = teststr Then
                    Exit While
                End If
                temp = teststr
            End While

            ' After squeezing, at most one leading space remains. Dropping it keeps the first
            ' number in parts(0) instead of an empty field. An empty line makes temp(0) throw,
            ' which the Catch reports as an error, so the function returns False.
            If temp(0) = " " Then
                temp = Mid(temp, 2)
            End If

            parts = temp.Split(delimiters)
            GetLineParts = True

        Catch exError As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "GetLineParts", exError.Message)
        End Try
    End Function

    ''' <summary>
    ''' Turns a column number into its letters by asking Excel for the address of row 1 in that
    ''' column. This moves the sheet's selection and needs the sheet to be active. It returns "" if
    ''' the lookup fails.
    ''' </summary>
    Public Function convertColToAlpha(ByRef tEXL As MainSteps.structEXL,
                                      ByVal col As Integer
                                      ) As String
        ' *** This function assumes the workbook has been selected in the parent ***
        'This function will return a string that specifies the column(s) in EXCEL.

        convertColToAlpha = ""
        Try
            Dim tstr As String

            tEXL.EXLsheet.Range(tEXL.EXLsheet.Cells(1, col), tEXL.EXLsheet.Cells(1, col)).Select()

            ' The parsing below expects tstr as an absolute address such as "$AB$1".
            If Not DirectCastEXL(tEXL, tstr) Then Exit Function

            ' Example: "$AB$1" minus its first character is "AB$1"; the "$" is then at position 3,
            ' so the first 2 characters give "AB".
            tstr = Mid(tstr, 2)
            Dim idxStr As Integer = InStr(tstr, "$")
            tstr = Mid(tstr, 1, idxStr - 1)
            convertColToAlpha = tstr

        Catch exError As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "convertColToAlpha", exError.Message)
        End Try
    End Function

    ''' <summary>
    ''' Works arithmetically from ASCII codes, with no Excel call. For example, 5 gives "E", 27
    ''' gives "A" plus Chr(65), that is "AA", and 78 gives "BZ". Values of 0 or less fall into the
    ''' first branch; 0 gives "@". Values above 78 show a message and return False.
    ''' </summary>
    Public Function convertIntegerToAlpha(ByVal int As Integer, ByRef Alpha As String) As Boolean
        ' convert a column number to an Ascii letter(s) for Excel cell format:  range prefix
        ' This function sets 'Alpha' to an ASCII Capital letter or double letters for 27 through 78
        ' to handle column number 1 through 78.

        convertIntegerToAlpha = True

        If int <= 26 Then
            Alpha = CStr(Chr(64 + int))    ' Chr(65) = A
        ElseIf int <= 52 Then
            Alpha = "A" + CStr(Chr(64 + int - 26))
        ElseIf int <= 78 Then
            Alpha = "B" + CStr(Chr(64 + int - 52))
        Else
            MsgBox("Error building Alpha string in convertIntegerToAlpha" & vbLf & _
                   "Need to add code to convert integers beyond column 'BZ'")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds an A1-style address for one cell, or for a two-cell span when numCols is anything
    ''' other than 1; larger numCols values still give only two columns. For example, row 5, col 3,
    ''' numCols 2 gives "C5:D5", and col 30 gives "AD5:AE5". Columns above 78 show a message and
    ''' return False.
    ''' </summary>
    Public Function makeRange(ByVal row As Integer, ByVal col As Integer, ByVal numCols As Integer,
                              ByRef myRange As String) As Boolean
        ' Build an EXCEL range specification (relative) given the starting row(row) and column (col).
        ' numCols specifies the number of columns in range
        ' Allow for 2 digit columns

        makeRange = True

        If col <= 26 Then
            If numCols = 1 Then
                myRange = CStr(Chr(64 + col)) + Trim(Str(row))             ' Chr(65) = A
            ElseIf col = 26 Then
                myRange = "Z" + Trim(Str(row)) + ":AA" + Trim(Str(row))
            Else
                myRange = CStr(Chr(64 + col)) + Trim(Str(row)) + ":" + _
                          CStr(Chr(65 + col)) + Trim(Str(row))
            End If

        ElseIf col <= 52 Then
            If numCols = 1 Then
                myRange = "A" + CStr(Chr(64 + col - 26)) + Trim(Str(row))
            ElseIf col = 52 Then
                myRange = "AZ" + Trim(Str(row)) + ":BA" + Trim(Str(row))
            Else
                myRange = "A" + CStr(Chr(64 + col - 26)) + Trim(Str(row)) + ":" + _
                          "A" + CStr(Chr(65 + col - 26)) + Trim(Str(row))
            End If

        ElseIf col <= 78 Then
            If numCols = 1 Then
                myRange = "B" + CStr(Chr(64 + col - 52)) + Trim(Str(row))
            ElseIf col = 78 Then
                myRange = "BZ" + Trim(Str(row)) + ":CA" + Trim(Str(row))
            Else
                myRange = "B" + CStr(Chr(64 + col - 52)) + Trim(Str(row)) + ":" + _
                          "B" + CStr(Chr(65 + col - 52)) + Trim(Str(row))
            End If

        Else
            MsgBox("Error building range string in makeRange" & vbLf & _
                   "Need to add code to compute ranges beyond column 'BZ'")
            Return False
        End If

    End Function

End Module
