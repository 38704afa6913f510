' Helpers that reshape identifier strings and parse positions out of control names and spreadsheet
' range text, plus a few routines tied to the step 3 and step 5 workflow state. StripCAS and
' StripCASfun normalise an identifier by keeping its numeric characters, and StripBlanks and
' ChangeFileNameDashAndColonsToUnderscore swap characters for underscores. ParseRange turns
' A1-style text into numeric bounds, and both findParamBound overloads locate a header label, read
' the range in the next column and pass it to ParseRange. Callers of findParamBound share
' searchEXCELrowStart by reference, so successive calls find each label only below the previous
' match. The remaining routines read global PD/PDNS state, clear one output folder and load
' backcalc.dat into PD arrays.
Imports System.IO

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Keeps the characters myIsNumeric accepts and drops the separators '-', '_', '/' and space.
    ''' An 'N' immediately followed by 'A' is also dropped. Any other character makes the whole
    ''' input come back unchanged, so the result is either the stripped form or the original string.
    ''' Example: "N/A" fails because 'N' is followed by '/', and it is returned as "N/A".
    ''' </summary>
    Public Function StripCAS(ByVal cas As String) As String
        Dim char1 As String
        Dim flagError As Boolean
        Dim i As Integer
        Dim lenCas As Integer

        Dim CAS_NO_V_C As String = ""
        Try
            lenCas = cas.Length
            ' Mid is 1-based, so i runs from 1 to the length. An empty string skips the loop and
            ' returns "".
            For i = 1 To lenCas
                char1 = Mid(cas, i, 1)
                If myIsNumeric(char1) Then
                    CAS_NO_V_C = CAS_NO_V_C & char1
                ElseIf char1 <> "-" And char1 <> "_" And char1 <> "/" And char1 <> " " Then
                    flagError = False
                    ' 'N' is accepted only when an 'A' follows it, and 'A' only when an 'N'
                    ' precedes it. Neither letter is copied to the result.
                    If char1.ToUpper = "N" Then
                        If i < lenCas Then
                            If Mid(cas, i + 1, 1).ToUpper <> "A" Then
                                flagError = True
                            End If
                        Else
                            flagError = True
                        End If
                    ElseIf char1.ToUpper = "A" Then
                        If i > 1 Then
                            If Mid(cas, i - 1, 1).ToUpper <> "N" Then
                                flagError = True
                            End If
                        Else
                            flagError = True
                        End If
                    Else
                        flagError = True
                    End If
                    If flagError = True Then
                        ' Replace any partial result with the original text and stop scanning.
                        CAS_NO_V_C = cas
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            ' After an exception, whatever was accumulated so far is returned.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "StripCAS", ex.Message)

        End Try
        Return CAS_NO_V_C

    End Function

    ''' <summary>
    ''' Same character rules as StripCAS, but the result is appended to stripCas, so the caller
    ''' should pass an empty string. On a disallowed character stripCas is overwritten with the
    ''' original input, and Exit Try skips the True assignment, so the function returns False.
    ''' </summary>
    Public Function StripCASfun(ByVal cas As String, ByRef stripCas As String) As Boolean
        Dim char1 As String
        Dim flagError As Boolean
        Dim i As Integer
        Dim lenCas As Integer

        Try
            ' The 0 converts to False, so every early exit and every exception returns False.
            StripCASfun = 0
            lenCas = cas.Length
            For i = 1 To lenCas
                char1 = Mid(cas, i, 1)
                If myIsNumeric(char1) Then
                    stripCas = stripCas & char1
                ElseIf char1 <> "-" And char1 <> "_" And char1 <> "/" And char1 <> " " Then
                    flagError = False
                    If char1.ToUpper = "N" Then
                        If i < lenCas Then
                            If Mid(cas, i + 1, 1).ToUpper <> "A" Then
                                flagError = True
                            End If
                        Else
                            flagError = True
                        End If
                    ElseIf char1.ToUpper = "A" Then
                        If i > 1 Then
                            If Mid(cas, i - 1, 1).ToUpper <> "N" Then
                                flagError = True
                            End If
                        Else
                            flagError = True
                        End If
                    Else
                        flagError = True
                    End If
                    If flagError = True Then
                        stripCas = cas
                        Exit Try
                    End If
                End If
            Next
            StripCASfun = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "StripCASfun", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Copies the input with each space replaced by "_". Example: "a b c" becomes "a_b_c".
    ''' </summary>
    Public Function StripBlanks(ByVal arg As String) As String
        Dim i As Integer
        Dim lenArg As Integer
        Dim char1 As String
        Dim ans As String = ""
        Try
            lenArg = arg.Length
            For i = 1 To lenArg
                char1 = Mid(arg, i, 1)
                If char1 <> " " Then
                    ans = ans & char1
                Else
                    ans = ans & "_"
                End If
            Next
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "StripBlanks", ex.Message)

        End Try
        Return ans
    End Function
    ''' <summary>
    ''' Replaces '-' and ':' with '_' except within the first two characters. This keeps a drive
    ''' prefix such as "C:" intact. Example: "C:\run 10:30-1" becomes "C:\run 10_30_1".
    ''' </summary>
    Public Function ChangeFileNameDashAndColonsToUnderscore(ByVal arg As String) As String
        Dim ans As String = ""
        Dim i As Integer
        Dim lenArg As Integer
        Dim char1 As String
        Try
            lenArg = arg.Length
            For i = 1 To lenArg
                char1 = Mid(arg, i, 1)
                If i < 3 Or (char1 <> "-" And char1 <> ":") Then
                    ans = ans & char1
                Else
                    ans = ans & "_"
                End If
            Next
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ChangeFileNameDashAndColonsToUnderscore", ex.Message)

        End Try
        Return ans
    End Function

    ''' <summary>
    ''' Parses a name of the form prefix_row_col; "cell_3_5" gives rowIndex 3 and colIndex 5. Parts
    ''' 1 and 2 are converted to Integer implicitly. Too few parts or non-numeric text raises an
    ''' exception, which is reported, and the function returns False. An underscore inside the
    ''' prefix shifts the parts.
    ''' </summary>
    Public Function parseNameForRowColumn(ByVal AccessibleName As String, ByRef rowIndex As Integer, ByRef colIndex As Integer) As Boolean
        Try
            parseNameForRowColumn = False
            'accessible name is format XXX_rowIndex_colIndex
            Dim parsed() As String = Split(AccessibleName, "_")
            rowIndex = Trim(parsed(1))
            colIndex = Trim(parsed(2))
            parseNameForRowColumn = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "parseNameForRowColumn", ex.Message)

        End Try
        Return parseNameForRowColumn
    End Function

    ''' <summary>
    ''' Same as parseNameForRowColumn with a third numeric part; "cell_3_5_9" gives row 3, col 5 and
    ''' highestIndex 9. A name with only three parts raises an exception, reported as a False
    ''' result.
    ''' </summary>
    Public Function parseNameForRowColumnHighestIndex(ByVal AccessibleName As String, ByRef rowIndex As Integer, ByRef colIndex As Integer, ByRef highestIndex As Integer) As Boolean
        Try
            parseNameForRowColumnHighestIndex = False
            'accessible name is format XXX_rowIndex_colIndex
            Dim parsed() As String = Split(AccessibleName, "_")
            rowIndex = Trim(parsed(1))
            colIndex = Trim(parsed(2))
            highestIndex = Trim(parsed(3))
            parseNameForRowColumnHighestIndex = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "parseNameForRowColumnHighestIndex", ex.Message)

        End Try
        Return parseNameForRowColumnHighestIndex
    End Function

    ''' <summary>
    ''' Same split as parseNameForRowColumn, but part 1 is read as the packet index and part 2 as
    ''' the valref index. Example: "x_2_7" gives packet 2 and valref 7.
    ''' </summary>
    Public Function parseNameForPacketValrefs(ByVal AccessibleName As String, ByRef indexPacket As Integer, ByRef indexValref As Integer) As Boolean
        Try
            parseNameForPacketValrefs = False
            'accessible name is format XXX_rowIndex_colIndex
            Dim parsed() As String = Split(AccessibleName, "_")
            indexPacket = Trim(parsed(1))
            indexValref = Trim(parsed(2))
            parseNameForPacketValrefs = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "parseNameForPacketValrefs", ex.Message)

        End Try
        Return parseNameForPacketValrefs
    End Function

    ''' <summary>
    ''' Converts an A1-style cell or range into 1-based numbers and the column letters. Letters are
    ''' read as base-26 with A=1, so "AA" is 1*26+1 = 27. Digits build the row number. Example:
    ''' "b3:d10" is upper-cased and gives colLeft 2, rowTop 3, colRight 4, rowBottom 10,
    ''' colLeftAlpha "B", colRightAlpha "D". A single cell such as "C7" sets both corners to the
    ''' same cell.
    ''' </summary>
    Public Function ParseRange(ByVal headerLabel As String, ByVal range As String, ByRef rowTop As Integer, ByRef colLeft As Integer, ByRef rowBottom As Integer, ByRef colRight As Integer, ByRef colLeftAlpha As String, ByRef colRightAlpha As String) As Boolean
        Dim lengthString As Integer
        Dim indexColon As Int16
        Dim i As Integer
        Dim char1 As String
        Try
            ParseRange = False
            range = range.ToUpper
            range = Trim(range)
            lengthString = range.Length
            ' InStr is 1-based while Chars is 0-based. The first loop therefore stops at
            ' indexColon-2, the last character before the colon, and the second loop starts at
            ' indexColon, the first character after it.
            indexColon = InStr(range, ":")
            rowTop = 0
            colLeft = 0
            rowBottom = 0
            colRight = 0
            colLeftAlpha = ""
            colRightAlpha = ""
            If indexColon = 0 Then
                For i = 0 To lengthString - 1
                    If Char.IsDigit(range.Chars(i)) Then
                        rowTop = rowTop * 10 + Val(range.Chars(i))
                    Else
                        char1 = range.Chars(i)
                        colLeft = colLeft * 26 + Asc(range.Chars(i)) - Asc("A") + 1
                        colLeftAlpha = colLeftAlpha + range.Chars(i)
                    End If
                Next i
                rowBottom = rowTop
                colRight = colLeft
                colRightAlpha = colLeftAlpha
            Else
                For i = 0 To indexColon - 2
                    If Char.IsDigit(range.Chars(i)) Then
                        rowTop = rowTop * 10 + Val(range.Chars(i))
                    Else
                        char1 = range.Chars(i)
                        colLeft = colLeft * 26 + Asc(range.Chars(i)) - Asc("A") + 1
                        colLeftAlpha = colLeftAlpha + range.Chars(i)
                    End If
                Next i
                For i = indexColon To lengthString - 1
                    If Char.IsDigit(range.Chars(i)) Then
                        rowBottom = rowBottom * 10 + Val(range.Chars(i))
                    Else
                        char1 = range.Chars(i)
                        colRight = colRight * 26 + Asc(range.Chars(i)) - Asc("A") + 1
                        colRightAlpha = colRightAlpha + range.Chars(i)
                    End If
                Next i
            End If
            ' Any text missing a letter or a digit on either side leaves a bound at 0. It is then
            ' rejected with a message, and the function returns False.
            If colLeft < 1 Or colRight < 1 Or rowTop < 1 Or rowBottom < 1 Then
                MsgBox("Invalid range specification in header line " & headerLabel & ":  Range specification = " & range & vbLf & "Unable to continue.")
                Exit Try
            End If

            ParseRange = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ParseRange", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Scans the label column from searchEXCELrowStart to searchEXCELrowStop for label,
    ''' case-insensitively. It reads the range text from the cell to its right and resolves it into
    ''' bounds through ParseRange. The cells are read from the worksheet object held in sEXLarg.
    ''' Returns True with parsed bounds, or True with empty bounds for an allowed "-", "NONE" or
    ''' blank entry, and False after showing a message otherwise.
    ''' </summary>
    Public Function findParamBound(ByRef sEXLarg As structEXL, ByVal fileName As String, ByVal sheetName As String, ByVal header_label_col As Integer, ByVal label As String, ByRef cellStrRange As String, ByRef searchEXCELrowStart As Integer, ByRef searchEXCELrowStop As Integer, ByRef rowTop As Integer, ByRef colLeft As Integer, ByRef rowBottom As Integer, ByRef colRight As Integer, ByRef colLeftAlpha As String, ByRef colRightAlpha As String, ByVal BlankCellOKflag As Boolean) As Boolean
        Dim i As Integer
        Dim labelCell As String
        Dim labelFoundHeaderFlag As Boolean = 0
        Dim labelUpper As String
        Try
            findParamBound = False
            labelUpper = label.ToUpper
            For i = searchEXCELrowStart To searchEXCELrowStop
                labelCell = Trim(sEXLarg.EXLsheet.Cells(i, header_label_col).value)
                If labelCell IsNot Nothing Then
                    If labelCell.ToUpper = labelUpper Then
                        labelFoundHeaderFlag = True
                        Exit For
                    End If
                End If
            Next i
            If labelFoundHeaderFlag Then
                'reset starting search to next Excel row after this
                searchEXCELrowStart = i + 1
                cellStrRange = Trim(sEXLarg.EXLsheet.Cells(i, header_label_col + 1).value)
                ' "-" is only accepted for the FOOTNOTES label. For that label it falls through to
                ' the empty-bounds branch below.
                If cellStrRange = "-" And labelUpper <> "FOOTNOTES" Then
                    MsgBox("Range value of  " & "'" & cellStrRange & "'" & "  is invalid for header label  " & "'" & label & "'" & vbLf & "Please correct database entry by inserting valid range entry")
                    Exit Try
                ElseIf cellStrRange <> "-" And cellStrRange.ToUpper <> "None".ToUpper And cellStrRange IsNot Nothing And cellStrRange <> "" Then
                    If Not ParseRange(label, cellStrRange, rowTop, colLeft, rowBottom, colRight, colLeftAlpha, colRightAlpha) Then
                        Exit Try
                    End If
                Else
                    ' Empty bounds use rowTop 0 and rowBottom -1, so a loop from rowTop to
                    ' rowBottom runs zero times. A blank cell is accepted only when
                    ' BlankCellOKflag is set.
                    If cellStrRange = "-" Or cellStrRange.ToUpper = "None".ToUpper Or BlankCellOKflag Then
                        rowTop = 0
                        colLeft = 0
                        rowBottom = -1
                        colRight = -1
                        colLeftAlpha = ""
                        colRightAlpha = ""
                        findParamBound = True
                        Exit Try
                    Else
                        MsgBox("Unable to find '" & label & "' Start value in top of EXCEL sheet database file" & vbLf & "Unable to continue")
                    End If
                    Exit Try
                End If
            Else
                ' The label was not found anywhere in the search window, so a message is shown and
                ' the function returns False.
                MsgBox("Unable to find '" & label & "' in header of file  '" & fileName & "'" & vbLf & "  sheet  '" & sheetName & "'" & vbLf & "Unable to continue")
                Exit Try
            End If
            findParamBound = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "findParamBound", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Same search and outcomes as the worksheet overload, but it reads from a 2D string array
    ''' indexed (row, column) with the same row and column numbers. That array is typically a copy
    ''' of the sheet already held in memory.
    ''' </summary>
    Public Function findParamBound(ByRef WSheetArg(,) As String, ByVal fileName As String, ByVal sheetName As String, ByVal header_label_col As Integer, ByVal label As String, ByRef cellStrRange As String, ByRef searchEXCELrowStart As Integer, ByRef searchEXCELrowStop As Integer, ByRef rowTop As Integer, ByRef colLeft As Integer, ByRef rowBottom As Integer, ByRef colRight As Integer, ByRef colLeftAlpha As String, ByRef colRightAlpha As String, ByVal BlankCellOKflag As Boolean) As Boolean
        Dim i As Integer
        Dim labelCell As String
        Dim labelFoundHeaderFlag As Boolean = 0
        Dim labelUpper As String
        Try
            findParamBound = False
            labelUpper = label.ToUpper
            For i = searchEXCELrowStart To searchEXCELrowStop
                labelCell = Trim(WSheetArg(i, header_label_col))
                If labelCell IsNot Nothing Then
                    If labelCell.ToUpper = labelUpper Then
                        labelFoundHeaderFlag = True
                        Exit For
                    End If
                End If
            Next i
            If labelFoundHeaderFlag Then
                'reset starting search to next Excel row after this
                searchEXCELrowStart = i + 1
                cellStrRange = Trim(WSheetArg(i, header_label_col + 1))
                ' As in the other overload, "-" is rejected for every label except FOOTNOTES,
                ' whose "-" reaches the empty-bounds branch.
                If cellStrRange = "-" And labelUpper <> "FOOTNOTES" Then
                    MsgBox("Range value of  " & "'" & cellStrRange & "'" & "  is invalid for header label  " & "'" & label & "'" & vbLf & "Please correct database entry by inserting valid range entry")
                    Exit Try
                ElseIf cellStrRange <> "-" And cellStrRange.ToUpper <> "None".ToUpper And cellStrRange IsNot Nothing And cellStrRange <> "" Then
                    If Not ParseRange(label, cellStrRange, rowTop, colLeft, rowBottom, colRight, colLeftAlpha, colRightAlpha) Then
                        Exit Try
                    End If
                Else
                    ' A blank range gives empty bounds only when BlankCellOKflag is set. Otherwise
                    ' a message is shown and False is returned.
                    If cellStrRange = "-" Or cellStrRange.ToUpper = "None".ToUpper Or BlankCellOKflag Then
                        rowTop = 0
                        colLeft = 0
                        rowBottom = -1
                        colRight = -1
                        colLeftAlpha = ""
                        colRightAlpha = ""
                        findParamBound = True
                        Exit Try
                    Else
                        MsgBox("Unable to find '" & label & "' Start value in top of EXCEL sheet database file" & vbLf & "Unable to continue")
                    End If
                    Exit Try
                End If
            Else
                MsgBox("Unable to find '" & label & "' in header of file  '" & fileName & "'" & vbLf & "  sheet  '" & sheetName & "'" & vbLf & "Unable to continue")
                Exit Try
            End If
            findParamBound = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "findParamBound", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Returns False as soon as any group listed in PDNS.MapStep3aIndexGroupButtonsRequired has
    ''' PD.GroupStep3aChecked equal to 0. Groups absent from that map are not checked. Each group
    ''' index stops at the first map entry that equals it.
    ''' </summary>
    Public Function VerifyAllGroupsChecked(ByVal FixedButtonChecked As Boolean) As Boolean
        VerifyAllGroupsChecked = 0
        Dim i As Integer
        Dim j As Integer
        Try
            For i = 0 To PD.GroupsStep3aTotalNumber - 1
                For j = 0 To PDNS.MapStep3aIndexGroupButtonsRequired.GetUpperBound(0)
                    If PDNS.MapStep3aIndexGroupButtonsRequired(j) = i Then
                        If PD.GroupStep3aChecked(i) = 0 Then
                            Exit Function
                        Else
                            Exit For
                        End If
                    End If
                Next
            Next
            VerifyAllGroupsChecked = 1
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "VerifyAllGroupsChecked", ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Deletes every file directly inside fortranOutFwdStep3Dir; subfolders are not searched. If
    ''' any delete fails, the exception is reported and False is returned, and files removed before
    ''' the failure stay deleted.
    ''' </summary>
    Function deleteFilesInFWDStep3() As Boolean
        Dim i As Integer
        Dim fileList() As String

        Try
            deleteFilesInFWDStep3 = 0

            ' GetFiles returns an empty array for an empty folder. UBound is then -1, so the loop
            ' does not run.
            fileList = System.IO.Directory.GetFiles(fortranOutFwdStep3Dir, "*.*")
            For i = 0 To UBound(fileList)
                Kill(fileList(i))
            Next i

            deleteFilesInFWDStep3 = 1
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "deleteFilesInFWDStep3", ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Loads backcalc.dat from the step 5 output folder into PD string arrays. After a header line
    ''' there is one line per chemical whose Chem_inUse flag is set, in chemical index order. The
    ''' file must therefore list exactly those chemicals in that order. Returns False when the file
    ''' is missing or reading fails.
    ''' </summary>
    Public Function readBackcalculationDataFile() As Boolean
        Dim modelIndex As Integer
        Dim buffer As String
        Dim fs As FileStream = Nothing
        Dim s As StreamReader = Nothing
        Dim fName As String
        Dim fExists As Boolean
        Dim i As Integer
        Dim arrs() As String
        Dim arrsLen As Integer
        Try
            readBackcalculationDataFile = 0
            fName = fortranOutBkwStep5Dir & "\backcalc.dat"
            fExists = My.Computer.FileSystem.FileExists(fName)
            If fExists Then
                fs = New FileStream(fortranOutBkwStep5Dir & "\backcalc.dat", FileMode.Open)
                s = New StreamReader(fs)
                buffer = s.ReadLine()   'read line with column headers
                '  each line has list of 2 doubles concentrations for each chemical for a particular model name associated with the source
                If PD.noModelNames > 0 Then
                    ' ReDim Preserve may change only the last dimension. An existing array must
                    ' already have a first upper bound of 1, or this line throws. Row 0 holds the
                    ' first value per chemical and row 1 the second.
                    ReDim Preserve PD.Concentrations_Source_TPH_BackCalcStr(1, PDNS.CHEM.Chem_totalCount - 1)
                Else
                    ReDim Preserve PD.RDC.DCchemConcentrations_BackCalcStr(1, PDNS.CHEM.Chem_totalCount - 1)
                End If
                For modelIndex = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If PDNS.CHEM.Chem_inUse(modelIndex) Then
                        buffer = s.ReadLine()   'get line of chemical
                        buffer = Trim(buffer)
                        If PD.noModelNames > 0 Then
                            i = PD.SourceIndexCurrentlySelected
                            ' For a source whose TPH flag is "YES", each line is "value1,value2".
                            ' Example: "1.5,0.2" stores "1.5" in row 0 and "0.2" in row 1. A line
                            ' with no comma, or with more than one, stores "0" in row 1.
                            If PD.SourceTPHrequired(i).ToUpper = "YES" Then
                                arrs = Split(buffer, ",")
                                arrsLen = UBound(arrs)
                                PD.Concentrations_Source_TPH_BackCalcStr(0, modelIndex) = arrs(0)
                                If arrsLen = 1 Then
                                    PD.Concentrations_Source_TPH_BackCalcStr(1, modelIndex) = arrs(1)
                                Else
                                    PD.Concentrations_Source_TPH_BackCalcStr(1, modelIndex) = "0"
                                End If
                            Else
                                ' For other sources, the whole trimmed line is stored as one value
                                ' in row 0.
                                PD.Concentrations_Source_TPH_BackCalcStr(0, modelIndex) = buffer
                            End If
                        Else
                            ' With no model names, the line goes to the direct-contact array
                            ' instead.
                            PD.RDC.DCchemConcentrations_BackCalcStr(0, modelIndex) = buffer
                        End If
                    End If
                Next modelIndex
                '  treat next block for DIRECT PATHWAY ONLY modelnames
                If PD.noModelNames = 0 And PD.nDirectMedia = 2 Then
                    'read line of chemical
                    buffer = s.ReadLine()   'get line of chemical
                    For modelIndex = 0 To PDNS.CHEM.Chem_totalCount - 1
                        If PDNS.CHEM.Chem_inUse(modelIndex) Then
                            buffer = s.ReadLine()   'get line of chemical
                            buffer = Trim(buffer)
                            PD.RDC.DCchemConcentrations_BackCalcStr(1, modelIndex) = buffer
                        End If
                    Next modelIndex
                End If
                s.Close()
                fs.Close()
            Else
                MsgBox("Error: Unable to read file '" & fortranOutBkwStep5Dir & "\backcalc.dat")
                Exit Try
            End If
            readBackcalculationDataFile = 1
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "readBackcalculationDataFile", ex.Message)

        Finally
            ' The reader and stream are closed here too, so they are released when an exception
            ' interrupts reading; closing an already closed stream has no effect.
            If s IsNot Nothing Then s.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function
End Module
