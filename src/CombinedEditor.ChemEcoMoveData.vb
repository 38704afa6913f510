Option Strict Off
Option Explicit On

Partial Public Class CombinedEditor
    Inherits MainStepsForm

    Private Function MoveDataEditChemEco( _
            ByRef sEXLedit As MainSteps.structEXL, _
            ByRef DB_XLS_ChemEco As MainSteps.DBchemEcoData, _
            ByVal ControlFlag As Integer, _
            ByRef rowName As String, _
            ByRef paramName As String, _
            ByVal performValidityCheckOfPacketDataCol As Boolean, _
            ByRef currentEXLsingleCell As String, _
            ByRef editedTextBoxData As String, _
            ByVal indexIntoCurrrentTBdata As Integer) As Boolean  '8.08.beta.51

        'Returns true if no error found and moved all the data, false if error-found unexpectedly or editing the data is stopped
        'Note that paramName is determined here, but may not be used here.  It can be 
        'accessed in calling routines, and may have been used by calling routines
        '------------------------------------------------------------------------------------------

        Dim TextName As String = ""
        Dim controlIndex, outerIndex, innerIndex, HighCol, column, EXLcolNum, row As Integer
        Dim isNumericFlag As Boolean
        Dim currentTextNumberBox As numberTextBox.numberTextBox
        Dim thisControl As Object

        Try
            ' The result stays False unless the loop finishes, so every Exit Function below
            ' returns False. For ControlFlag 3, False means a text box differs from the stored
            ' data, not that an error occurred.
            MoveDataEditChemEco = False

            ' A failure exits partway through the controls. With ControlFlag 2, cells for controls
            ' handled before the failure have already been written to the sheet and to
            ' Sheet_dataPacketsStr.
            For controlIndex = 0 To PanelBase.Controls.Count - 1
                isNumericFlag = False          'initialize
                thisControl = PanelBase.Controls(controlIndex)

                ' "Is" compares exact types, so a class derived from TextBox does not match this
                ' branch.
                If thisControl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    With CType(thisControl, System.Windows.Forms.TextBox)
                        'For a textbox, the accessible name should be two chars plus the receptor or chem index in chars 3 and higher. e.g., "RC6" for the 6th receptor,or "CC19" for 19th chem     
                        TextName = .AccessibleName
                        ' Only controls whose accessible names start with "Data" or "Ref" are
                        ' processed. All other controls are skipped.
                        If Mid(.AccessibleName, 1, 4) = "Data" Or Mid(.AccessibleName, 1, 3) = "Ref" Then
                            isNumericFlag = True
                        End If
                    End With
                ElseIf thisControl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    currentTextNumberBox = CType(thisControl, numberTextBox.numberTextBox)
                    TextName = currentTextNumberBox.AccessibleName
                    If Mid(currentTextNumberBox.AccessibleName, 1, 4) = "Data" Or Mid(currentTextNumberBox.AccessibleName, 1, 3) = "Ref" Then
                        isNumericFlag = True
                    End If
                End If
                'Note that input to this routine is in terms of program generic numeric 
                'format, so all numeric values have to converted to local format before being
                'put into the textbox, and converted back to program generic numeric format before being
                'stored in CurrentTBdata

                If isNumericFlag Then
                    ' outerIndex selects the data packet and column selects Value (0) or Reference
                    ' (1).
                    If Not parseNameForPacketValrefs(TextName, outerIndex, column) Then
                        MsgBox("Error parsing textbox name " & TextName & " in function  'CombinedEditor'. ")
                        Exit Function
                    End If
                    ' Only columns 0 and 1 are handled. Any higher column stops the whole pass.
                    If column > 1 Then
                        MsgBox("Code to display columns other than Value and Reference not available yet.")  '8.08.beta.38
                        Exit Function
                    End If

                    '----- Below added Sept 2010 to allow extended data table when have station values-----
                    'Sub values added to chem list for backgound stations are in rows
                    'appended to CurrentTBdata (e.g, row 44 and 45 in CHEM TB are
                    'entries for first and second station)
                    '---- Above added Sept 2010-----------

                    'outerIndex  'is the index into the outer packet structure
                    'column is the index into the inner packet structure for Value or Reference

                    'Column could be 0 (value) or 1, unit, 2 (source/reference)
                    'column assigned in parseNameForPacketValrefs

                    If indexIntoCurrrentTBdata > DB_XLS_ChemEco.Sheet_rowNames.GetUpperBound(0) Then   '8.08.beta.52
                        ' An index past the end of Sheet_rowNames, such as a row appended for a
                        ' station, takes the name of the last sheet row.
                        rowName = DB_XLS_ChemEco.Sheet_rowNames(DB_XLS_ChemEco.Sheet_rowNames.GetUpperBound(0))
                    Else
                        rowName = DB_XLS_ChemEco.Sheet_rowNames(indexIntoCurrrentTBdata)
                    End If

                    ' paramName is returned ByRef, so callers can reuse it, for example in their
                    ' own messages.
                    paramName = DB_XLS_ChemEco.Sheet_rowParameterNames(outerIndex)

                    ' The sheet name comparison ignores case. Any sheet other than these two stops
                    ' with False.
                    If SheetNameChemEco.ToUpper = ("Chemical DB").ToUpper Then
                        ' performValidityCheckOfPacketDataCol is passed ByVal, so this assignment
                        ' is visible only inside this function.
                        performValidityCheckOfPacketDataCol = _
                         DB_XLS_ChemEco.Chem_Sheet_performValidityCheckOfPacketDataCol(outerIndex)
                    ElseIf SheetNameChemEco.ToUpper = ("Eco Receptor DB").ToUpper Then
                        performValidityCheckOfPacketDataCol = _
                         DB_XLS_ChemEco.Eco_Sheet_performValidityCheckOfPacketDataCol(outerIndex)
                    Else
                        MsgBox("Missing code in MoveDataEditDB()")
                        Exit Function
                    End If

                    'ControlFlag 0: load the data into the text boxes
                    If ControlFlag = 0 Then
                        ' Data values are converted from program format to local format for
                        ' display. Ref text is copied as is.
                        If Mid(TextName, 1, 4) = "Data" Then
                            'the store command load the data into the text 
                            'box in the local numeric format  
                            CType(thisControl, numberTextBox.numberTextBox).Text = _
                                fromProgNum_toNtb(CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, column))

                        ElseIf Mid(TextName, 1, 3) = "Ref" Then
                            'the store command load the data into the text 
                            'box in the local numeric format  
                            CType(thisControl, System.Windows.Forms.TextBox).Text = CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, column)
                        End If

                        '       reading data '''''''''''''''''''''''''''''''''''''''''''
                    ElseIf ControlFlag = 1 Then

                        ' EXLcolNum is relative to Sheet_data_first_col. For example, value column
                        ' 10, offset 2 and first column 5 give index 7 into CurrentEXLdataRow.
                        EXLcolNum = DB_XLS_ChemEco.Sheet_dataPacketsFlags(outerIndex).dataPacketsValueCol + _
                          DB_XLS_ChemEco.Sheet_dataPacketsFlags(outerIndex).DBcolumnOffsetFromValue(column) - DB_XLS_ChemEco.Sheet_data_first_col
                        If Mid(TextName, 1, 4) = "Data" Then
                            ' Data text is converted back to program numeric format before it is
                            ' stored.
                            CurrentEXLdataRow(EXLcolNum) = fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)

                        ElseIf Mid(TextName, 1, 3) = "Ref" Then
                            CurrentEXLdataRow(EXLcolNum) = CType(thisControl, System.Windows.Forms.TextBox).Text
                        End If
                        ' This marks the column as filled from a text box.
                        CurrentEXLdataColUsedFlag(EXLcolNum) = True
                        'reading data '''''''''''''''''''''''''''''''''''''''''''
                    ElseIf ControlFlag = 5 Then
                        If Mid(TextName, 1, 4) = "Data" Then

                            ' CurrentTBdata always holds program format, so Data text is converted
                            ' before it is stored.
                            CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, column) = fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)

                        ElseIf Mid(TextName, 1, 3) = "Ref" Then
                            CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, column) = CType(thisControl, System.Windows.Forms.TextBox).Text

                        End If

                        ' editing the data back into the EXCEL file ''''''''''''
                    ElseIf ControlFlag = 2 Then
                        If Mid(TextName, 1, 4) = "Data" Then

                            ' The sheet row is the first data row plus the index, so index 0 lands
                            ' on Sheet_data_first_row. The column is the value column plus column,
                            ' not DBcolumnOffsetFromValue as in ControlFlag 1.
                            sEXLedit.EXLsheet.Cells(DB_XLS_ChemEco.Sheet_data_first_row + indexIntoCurrrentTBdata, _
                                DB_XLS_ChemEco.Sheet_dataPacketsFlags(outerIndex).dataPacketsValueCol + column).value = _
                                   fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)

                            DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(column) = _
                                fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)

                        ElseIf Mid(TextName, 1, 3) = "Ref" Then
                            If Mid(TextName, 1, 4) = "Data" Then

                                sEXLedit.EXLsheet.Cells(DB_XLS_ChemEco.Sheet_data_first_row + indexIntoCurrrentTBdata, _
                                    DB_XLS_ChemEco.Sheet_dataPacketsFlags(outerIndex).dataPacketsValueCol + column).value = _
                                       fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)

                                DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(column) = _
                                    fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)

                            ElseIf Mid(TextName, 1, 3) = "Ref" Then

                                If SheetNameChemEco.ToUpper = ("Eco Receptor DB").ToUpper Then      '8.08.beta.39
                                    ' Eco receptor references go to the column parsed from the
                                    ' name as HighCol, not to column.
                                    If Not ModuleGlobalFuncs.parseNameForRowColumnHighestIndex(TextName, innerIndex, row, HighCol) Then
                                        MsgBox("Error 101 parsing textbox name " & TextName & " in module  'CombinedEditor', function 'MoveDataEditChemEco()")
                                        Exit Function
                                    End If
                                    sEXLedit.EXLsheet.Cells(DB_XLS_ChemEco.Sheet_data_first_row + indexIntoCurrrentTBdata, _
                                        DB_XLS_ChemEco.Sheet_dataPacketsFlags(outerIndex).dataPacketsValueCol + HighCol).value = _
                                           CType(thisControl, System.Windows.Forms.TextBox).Text

                                    DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(HighCol) = _
                                        CType(thisControl, System.Windows.Forms.TextBox).Text
                                Else
                                    '8.08.beta.39 Chem and ecoRsk
                                    sEXLedit.EXLsheet.Cells(DB_XLS_ChemEco.Sheet_data_first_row + indexIntoCurrrentTBdata, _
                                       DB_XLS_ChemEco.Sheet_dataPacketsFlags(outerIndex).dataPacketsValueCol + column).value = _
                                          CType(thisControl, System.Windows.Forms.TextBox).Text
                                    DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(column) = _
                                       CType(thisControl, System.Windows.Forms.TextBox).Text
                                End If
                            End If

                        End If
                        '====================================================================================
                        'Control flag is 6

                    ElseIf ControlFlag = 6 Then
                        ' This reloads the text box from Sheet_dataPacketsStr and refreshes
                        ' CurrentTBdata with the same value.
                        If Mid(TextName, 1, 4) = "Data" Then
                            CType(thisControl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(column))
                            ' The stored copy is read back from the text box after conversion, so
                            ' a later ControlFlag 3 comparison sees the same formatting.
                            CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, column) = _
                            fromNtb_toProgNum(CType(thisControl, numberTextBox.numberTextBox).Text)
                        ElseIf Mid(TextName, 1, 3) = "Ref" Then

                            CType(thisControl, System.Windows.Forms.TextBox).Text = DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(column)
                            CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, column) = _
                               CType(thisControl, System.Windows.Forms.TextBox).Text
                        End If
                        ' Read the data from the text boxes and
                        'present error messages
                    ElseIf ControlFlag = 4 Then
                        If Mid(TextName, 1, 4) = "Data" Then

                            If SheetNameChemEco.ToUpper = ("Chemical DB").ToUpper Then
                                If performValidityCheckOfPacketDataCol Then
                                    ' The text is trimmed, so an entry of only spaces counts as
                                    ' blank and passes.
                                    editedTextBoxData = Trim(CType(thisControl, numberTextBox.numberTextBox).Text)
                                    If editedTextBoxData = "" Then
                                        GoTo CycleLoopE0
                                    End If
                                    'Error if found a comma or a period in this textbox        '8.08.beta.2
                                    '8.08.beta.2 this check of comma/period is redundant with code below, but either way it works
                                    '8.08.beta.2 just leaving it as is
                                    If ModuleNF.InStrCommaPeriod(editedTextBoxData) > 0 Then
                                        ' A comma or period stops validation at the first
                                        ' offending box.
                                        ModuleNF.commaPeriodMsgLite(editedTextBoxData)
                                        Exit Function
                                    End If

                                    ' Any value accepted by IsNumericCommaPeriod passes without
                                    ' further checks.
                                    If ModuleNF.IsNumericCommaPeriod(editedTextBoxData) Then      'allow comma period
                                        GoTo CycleLoopE0
                                    Else


                                        ' Apart from numbers, only NA, ND and "-" are accepted, in
                                        ' any case and after trimming.
                                        If Not ModuleNF.IsNumericCommaPeriod(editedTextBoxData) And Not editedTextBoxData.ToUpper = "NA" And _
                                           Not editedTextBoxData.ToUpper = "ND" And Not editedTextBoxData.ToUpper = "-" Then

                                            MsgBox("The Chemical '" & rowName & "' has invalid data" & Chr(10) & _
                                                " for the '" & paramName & "' parameter" & Chr(10) & Chr(10) & _
                                                "The entry is '" & editedTextBoxData & "'" & Chr(10) & _
                                                "It must be numeric, blank, ND, NA, or -" & Chr(10) & Chr(10) & _
                                                "Please correct the entry")

                                            Exit Function
                                        End If
                                    End If
                                End If
CycleLoopE0:

                            ElseIf SheetNameChemEco.ToUpper = ("Eco Receptor DB").ToUpper Then
                                ' When validation is off for this packet, any text passes.
                                If performValidityCheckOfPacketDataCol Then
                                    editedTextBoxData = Trim(CType(thisControl, System.Windows.Forms.TextBox).Text)
                                    If editedTextBoxData = "" Then
                                        GoTo CycleLoopE1
                                    End If
                                    'Error if found a comma or a period in this textbox        '8.08.beta.2
                                    '8.08.beta.2 this check of comma/period is redundant with code below, but either way it works
                                    '8.08.beta.2 just leaving it as is
                                    If ModuleNF.InStrCommaPeriod(editedTextBoxData) > 0 Then
                                        ModuleNF.commaPeriodMsg(editedTextBoxData)
                                        Exit Function
                                    End If

                                    If ModuleNF.IsNumericCommaPeriod(editedTextBoxData) Then      'allow comma period
                                        GoTo CycleLoopE1
                                    Else

                                        If Not ModuleNF.IsNumericCommaPeriod(editedTextBoxData) And Not editedTextBoxData.ToUpper = "NA" And _
                                          Not editedTextBoxData.ToUpper = "ND" And Not editedTextBoxData.ToUpper = "-" Then

                                            MsgBox("The Receptor '" & rowName & "' has invalid data" & Chr(10) & _
                                                " for the '" & paramName & "' parameter" & Chr(10) & Chr(10) & _
                                                "The entry is '" & editedTextBoxData & "'" & Chr(10) & _
                                                "It must be numeric, blank, ND, or -" & Chr(10) & Chr(10) & _
                                                "Please correct the entry")

                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                            '-----------------------------------------------------------------
CycleLoopE1:
                        ElseIf Mid(TextName, 1, 3) = "Ref" Then

                        End If
                        'ControlFlag = 3 Case'''''''''''''''''''''''''''''''''''''''''
                    ElseIf ControlFlag = 3 Then

                        If Mid(TextName, 1, 4) = "Data" Then
                            ' The edited text is converted to program numeric format before it is
                            ' compared with the stored string.
                            editedTextBoxData = fromNtb_toProgNum(Trim(CType(thisControl, numberTextBox.numberTextBox).Text))

                            '----------------
                            currentEXLsingleCell = DB_XLS_ChemEco.Sheet_dataPacketsStr(indexIntoCurrrentTBdata, outerIndex)(column)
                            ' Values are compared numerically only when both sides are numeric.
                            ' Otherwise the strings must match exactly, and only the text box side
                            ' has been trimmed.
                            If ModuleGlobalFuncs.myIsNumeric(currentEXLsingleCell) And ModuleGlobalFuncs.myIsNumeric(editedTextBoxData) Then
                                Dim differenceFP As Double
                                'Note, cell could have hidden chars in the end or start of the string, and not be recognized, and will not test equal
                                'The value in DifferenceFP with differing 16th decimal digit could actually have intended differences in 14th digit.
                                'So, need to test to something something arbitrarily small
                                differenceFP = Math.Abs(Val(currentEXLsingleCell) - Val(editedTextBoxData))
                                ' This is a relative tolerance, scaled by the larger magnitude of
                                ' the two values. Very small values, such as 1E-10 against 5E-10,
                                ' count as different.
                                If differenceFP > 1.0E-08 * Math.Max(Math.Abs(Val(currentEXLsingleCell)), Math.Abs(Val(editedTextBoxData))) Then
                                    Exit Function
                                End If
                            Else
                                If currentEXLsingleCell <> editedTextBoxData Then

                                    Exit Function
                                End If
                            End If
                        ElseIf Mid(TextName, 1, 3) = "Ref" Then
                            ' The reference text is trimmed before comparison.
                            editedTextBoxData = Trim(CType(thisControl, System.Windows.Forms.TextBox).Text)
                            '-----------------------

                            currentEXLsingleCell = CurrentTBdata(indexIntoCurrrentTBdata, outerIndex, 1)
                            If currentEXLsingleCell <> editedTextBoxData Then

                                Exit Function

                            End If
                        End If
                        'control flag          
                    End If

                    '----------
                End If


            Next

            MoveDataEditChemEco = True
            Exit Function

        Catch ex As Exception
            ' After an exception the result stays False, as set at the start.
            GlobalCatchMessage("", "CombinedEditor", "MoveDataEditChemEco", ex.Message)
        End Try

    End Function

End Class
