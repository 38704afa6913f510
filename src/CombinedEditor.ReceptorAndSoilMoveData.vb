Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Partial Public Class CombinedEditor
    Inherits MainStepsForm

    ''' <summary>
    ''' Moves chemical and ecological values between the DynTB controls on PanelBase, the working
    ''' array CurrentTBdata, the save buffer CurrentEXLdataBlock, and the worksheet together with
    ''' DB_XLS.Sheet_dataPacketsStr. ControlFlag picks the direction: 0 shows working values, 1
    ''' fills the save buffer, 5 stores edits in the working array, 2 writes to the sheet, 6 reverts
    ''' from the packet strings, 4 validates and 3 detects changes. It returns True only when every
    ''' control has been processed. False means an invalid entry (flag 4), a detected change (flag
    ''' 3) or a caught exception. After a False from flag 3 or 4, rowName, paramName and
    ''' editedTextBoxData still describe the control that stopped the loop.
    ''' </summary>
    Private Function MoveDataDBandDBMC( _
ByRef sEXL_Receptor_DB As structEXL, _
ByRef DB_XLS As DBchemEcoData, _
ByVal ControlFlag As Integer, _
ByRef rowName As String, _
ByRef paramName As String, _
ByVal performValidityCheckOfPacketDataCol As Boolean, _
ByRef currentEXLsingleCell As String, _
ByRef editedTextBoxData As String _
) As Boolean
        Try
            Dim ctrl As Object
            Dim TBname As String
            Dim colTB As Integer
            Dim ParamTypeString As String
            Dim jParamType As Integer
            Dim ipacket As Integer
            Dim useThisCtrlName As Boolean

            Dim dblCurrentEXLsingleCell As Double
            Dim dblEditedTextBoxData As Double
            Dim XLSrow_offset As Integer

            MoveDataDBandDBMC = False
            For ipacket = 0 To PanelBase.Controls.Count - 1
                useThisCtrlName = False
                ctrl = PanelBase.Controls.Item(ipacket)
                'only process those Controls beginning with "DynTB"
                If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                    With CType(ctrl, numberTextBox.numberTextBox)
                        If Mid(.AccessibleName, 1, 5) = "DynTB" Then
                            ' Characters 6 to 8 of AccessibleName hold the type code. def, rfm,
                            ' std, min and max map to offsets 0 to 4 inside a parameter's column
                            ' block.
                            ParamTypeString = Mid(.AccessibleName, 6, 3) '<removed 8/20/08> "DynTB" length is five letters
                            useThisCtrlName = True
                            If ParamTypeString = "def" Then
                                jParamType = 0 '= 0
                            ElseIf ParamTypeString = "rfm" Then
                                jParamType = 1 '=1
                            ElseIf ParamTypeString = "std" Then
                                jParamType = 2 '=2
                            ElseIf ParamTypeString = "min" Then
                                jParamType = 3
                            ElseIf ParamTypeString = "max" Then
                                jParamType = 4
                            End If
                        End If
                        TBname = .AccessibleName
                    End With
                ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                    With CType(ctrl, Windows.Forms.TextBox)
                        If Mid(.AccessibleName, 1, 5) = "DynTB" Then
                            ParamTypeString = Mid(.AccessibleName, 6, 3) '<removed 8/20/08> "DynTB" length is five letters
                            useThisCtrlName = True
                            ' A plain TextBox carries the text columns: rfm at offset 1 and mcr at
                            ' offset 5.
                            If ParamTypeString = "rfm" Then
                                jParamType = 1       '1
                            ElseIf ParamTypeString = "mcr" Then
                                jParamType = 5
                            End If
                        End If
                        TBname = .AccessibleName
                    End With
                ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                    With CType(ctrl, Windows.Forms.ComboBox)
                        If Mid$(.AccessibleName, 1, 5) = "DynTB" Then
                            ParamTypeString = Mid$(.AccessibleName, 6, 3)
                            useThisCtrlName = True
                            If ParamTypeString = "def" Then
                                jParamType = 0
                            End If
                        End If
                        TBname = .AccessibleName
                    End With
                End If
                If useThisCtrlName Then
                    'the control name is made up of < DynTB1def00 > 
                    colTB = CDbl(Val(Mid(TBname, 10)))
                    rowName = DB_XLS.Sheet_rowNames(colTB)
                    ' paramName comes from lbSelectionsIndex, while every array and sheet index
                    ' below uses lbDataPreviousSelectionIndex.
                    paramName = DB_XLS.Sheet_variableNames(lbSelectionsIndex)
                    If ControlFlag = 0 Then
                        ' fill textbox values for Displaying non-edited values
                        'transfer value from DB (array) to the TextBox Control
                        'when choose new chemical or parameter, need to read 
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            CType(ctrl, Windows.Forms.TextBox).Text = fromProgNum_toNtb(CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType))
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            CType(ctrl, Windows.Forms.TextBox).Text = CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            CType(ctrl, Windows.Forms.ComboBox).Text = CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType)
                        End If
                    ElseIf ControlFlag = 1 Then
                        'transfer value from textbox to a variable which is to be moved to the EXCEL DB
                        'when no initial 'paste original button' is selected, use TB data
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            CurrentEXLdataBlock(colTB, jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            CurrentEXLdataBlock(colTB, jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            CurrentEXLdataBlock(colTB, jParamType) = CType(ctrl, Windows.Forms.ComboBox).Text
                        End If
                    ElseIf ControlFlag = 5 Then
                        'when save changes to RAM (save  original button is selected) use textbox data
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = CType(ctrl, Windows.Forms.ComboBox).Text
                        End If
                    ElseIf ControlFlag = 2 Then
                        'transfer value from textbox to excel DB <array and the .xls file>
                        XLSrow_offset = Descriptions_IndexIntoEXCEL(colTB) - Descriptions_IndexIntoEXCEL(0)
                        'DB_XLS.Sheet_data_first_row replaces numberOfHeaderRows in .INI file (cFirstDescriptionRow)
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            'do EXCEL DB
                            '#2 InsertDefaults for Chem Eco (RecepChnem, RecepDeriv) and MC
                            sEXL_Receptor_DB.EXLsheet.Cells(DB_XLS.Sheet_data_first_row + XLSrow_offset, _
                            DB_XLS.Sheet_variables_first_col + number_data_columns * lbDataPreviousSelectionIndex + jParamType) _
                                 .Value = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                            ' Keep the packet string in step with the cell just written. Flag 3
                            ' compares against it and flag 6 reverts to it.
                            DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            'rfm, mcr
                            sEXL_Receptor_DB.EXLsheet.Cells(DB_XLS.Sheet_data_first_row + XLSrow_offset, _
                            DB_XLS.Sheet_variables_first_col + number_data_columns * lbDataPreviousSelectionIndex + jParamType) _
                                 .Value = CType(ctrl, Windows.Forms.TextBox).Text
                            DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            sEXL_Receptor_DB.EXLsheet.Cells(DB_XLS.Sheet_data_first_row + XLSrow_offset, _
                            DB_XLS.Sheet_variables_first_col + number_data_columns * lbDataPreviousSelectionIndex + jParamType) _
                                 .Value = CType(ctrl, Windows.Forms.ComboBox).Text
                            DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType) = CType(ctrl, Windows.Forms.ComboBox).Text
                        End If
                    ElseIf ControlFlag = 6 Then
                        ' revert to non-edited values
                        'transfer value from DB (array) to the TextBox Control
                        'when choose new chemical or parameter, need to read 
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            CType(ctrl, Windows.Forms.TextBox).Text = fromProgNum_toNtb(DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                            CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            CType(ctrl, Windows.Forms.TextBox).Text = DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType)
                            CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            CType(ctrl, Windows.Forms.ComboBox).Text = DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType)
                            CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = CType(ctrl, Windows.Forms.ComboBox).Text
                        End If
                    ElseIf ControlFlag = 4 Then
                        'Validity check --- to check for  invalid data in TB control
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            editedTextBoxData = fromNtb_toProgNum(Trim(CType(ctrl, Windows.Forms.TextBox).Text))
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            editedTextBoxData = Trim(CType(ctrl, Windows.Forms.TextBox).Text)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            editedTextBoxData = Trim(CType(ctrl, Windows.Forms.ComboBox).Text)
                        End If
                        ' The rfm column for RDBorRDBMC 0 and the mcr column for RDBorRDBMC 1 are
                        ' free text and are never checked.
                        If (RDBorRDBMC = 0 And jParamType = 1) Or (RDBorRDBMC = 1 And jParamType = 5) Then
                            'if the value is blank or ND or NA or IE, OK
                        ElseIf performValidityCheckOfPacketDataCol Then
                            ' Only a non-empty numberTextBox entry is checked, so a blank entry
                            ' always passes. NA, ND and - are accepted in any letter case.
                            If editedTextBoxData <> "" And ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                If Not myIsNumeric(editedTextBoxData) _
                                        And (editedTextBoxData.ToUpper <> "NA") _
                                        And (editedTextBoxData.ToUpper <> "ND") _
                                        And (editedTextBoxData.ToUpper <> "-") Then
                                    ' The entry is turned back with fromProgNum_toNtb, so the
                                    ' message shows it in the form used in the text box.
                                    MsgBox("The Chemical '" & rowName & "' has invalid data" & vbLf & _
                                    " for the '" & paramName & "' parameter" & vbLf & vbLf & _
                                    "The entry is '" & fromProgNum_toNtb(editedTextBoxData) & "'" & vbLf & _
                                    "It must be numeric, blank, ND, NA, or -" & vbLf & vbLf & _
                                    "Please correct the entry")
                                    ' Exit with False before any later control is looked at. The
                                    ' output arguments then identify this entry.
                                    Exit Function
                                End If
                            End If
                        End If
                    ElseIf ControlFlag = 3 Then
                        'Write changes to the database array
                        'check whether data has changed.  If not, do not write changed to database and to RAM
                        If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                            editedTextBoxData = fromNtb_toProgNum(Trim(CType(ctrl, Windows.Forms.TextBox).Text))
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            editedTextBoxData = Trim(CType(ctrl, Windows.Forms.TextBox).Text)
                        ElseIf ctrl.GetType() Is GetType(Windows.Forms.ComboBox) Then
                            editedTextBoxData = Trim(CType(ctrl, Windows.Forms.ComboBox).Text)
                        End If
                        'case chemical type
                        'receptor Selection by Chem and Eco
                        If RDBorRDBMC = 1 And jParamType = 0 Then
                            currentEXLsingleCell = Trim(DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                            If editedTextBoxData.ToUpper = currentEXLsingleCell.ToUpper Then
                            Else : Exit Function
                            End If
                        ElseIf (RDBorRDBMC = 0 And jParamType = 1) Or (RDBorRDBMC = 1 And jParamType = 5) Then
                            currentEXLsingleCell = Trim(DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                            If editedTextBoxData.ToUpper = currentEXLsingleCell.ToUpper Then
                            Else : Exit Function
                            End If
                        Else
                            currentEXLsingleCell = Trim(DB_XLS.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                            If myIsNumeric(currentEXLsingleCell) And myIsNumeric(editedTextBoxData) Then
                                dblCurrentEXLsingleCell = CDbl(Val(currentEXLsingleCell))
                                dblEditedTextBoxData = CDbl(Val(editedTextBoxData))
                                Dim dblComparison As Double = Math.Abs(dblCurrentEXLsingleCell - dblEditedTextBoxData)
                                ' The tolerance is relative, scaled by the larger magnitude of the
                                ' two values, so 3e-9 against 5e-9 counts as a change.
                                If dblComparison > 0.00000001 * Math.Max(Math.Abs(dblCurrentEXLsingleCell), Math.Abs(dblEditedTextBoxData)) Then
                                    'differences in values meet the resolutions, user changes made, no need to look at other variables
                                    Exit Function
                                End If
                            Else
                                ' When either side is not numeric, a plain TextBox is compared
                                ' exactly and case-sensitively, so "nd" against "ND" counts as a
                                ' change.
                                If ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                    'if text data is unchanged skip modifying data
                                    If currentEXLsingleCell <> editedTextBoxData Then
                                        'data has changed, no need to look at other variables
                                        Exit Function
                                    Else
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' This is reached only when no control stopped the loop. For flag 3 it means nothing
            ' was changed, and for flag 4 that every entry was accepted.
            MoveDataDBandDBMC = True
        Catch ex As Exception
            ' The exception is reported and swallowed, and the function returns False, the same
            ' value as an invalid entry or a detected change.
            GlobalCatchMessage("", "CombinedEditor", "MoveDataDBandDBMC", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Soil counterpart of MoveDataDBandDBMC, using DB_XLS_Soil. The flag numbers do not match that
    ''' function: here 6 stores edits in the working array and 7 reverts from the packet strings,
    ''' and there is no flag 5. The return value follows the same rule: True only if the loop
    ''' finishes.
    ''' </summary>
    Private Function MoveDataFTDBPsoil(ByRef sEXL_FT_DB As structEXL, _
ByVal ControlFlag As Integer, _
ByRef rowName As String, _
ByRef paramName As String, _
ByVal performValidityCheckOfPacketDataCol As Boolean, _
ByRef currentEXLsingleCell As String, _
ByRef editedTextBoxData As String, _
ByVal lbSelectionsIndexArg As Integer _
) As Boolean
        Try
            Dim ctrl As Object
            Dim TBname As String
            Dim colTB As Integer
            Dim ParamTypeString As String
            Dim jParamType As Integer
            Dim ipacket As Integer
            Dim useThisCtrlName As Boolean

            Dim dblCurrentEXLsingleCell As Double
            Dim dblEditedTextBoxData As Double

            MoveDataFTDBPsoil = False
            For ipacket = 0 To PanelBase.Controls.Count - 1
                useThisCtrlName = False
                ctrl = PanelBase.Controls.Item(ipacket)
                'only process those Controls beginning with "DynTB"
                If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Or ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                    If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                        With CType(ctrl, numberTextBox.numberTextBox)
                            If Mid(.AccessibleName, 1, 5) = "DynTB" Then
                                ParamTypeString = Mid(.AccessibleName, 6, 3) '<removed 8/20/08> "DynTB" length is five letters
                                useThisCtrlName = True
                                If ParamTypeString = "def" Then
                                    jParamType = 0   'def = 0
                                ElseIf ParamTypeString = "min" Then
                                    jParamType = 1
                                ElseIf ParamTypeString = "max" Then
                                    jParamType = 2
                                End If
                            End If
                            TBname = .AccessibleName
                        End With
                    ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                        With CType(ctrl, Windows.Forms.TextBox)
                            If Mid(.AccessibleName, 1, 5) = "DynTB" Then
                                ParamTypeString = Mid(.AccessibleName, 6, 3) '<removed 8/20/08> "DynTB" length is five letters
                                useThisCtrlName = True
                                ' Source is the only plain TextBox code in the soil editor. It
                                ' sits at offset 3 after def, min and max.
                                If ParamTypeString = "sou" Then
                                    jParamType = 3    'as of 03/09 Source has index of 3 on variable paramName array
                                End If
                            End If
                            TBname = .AccessibleName
                        End With
                    End If
                    If useThisCtrlName Then
                        'the control name is made up of < DynTB1def00 > 
                        colTB = CDbl(Val(Mid(TBname, 10)))
                        rowName = DB_XLS_Soil.Sheet_rowNames(colTB)
                        ' Soil parameter names come from Sheet_rowParameterNames, not
                        ' Sheet_variableNames.
                        paramName = DB_XLS_Soil.Sheet_rowParameterNames(lbSelectionsIndex)
                        If ControlFlag = 0 Then
                            ' fill textbox values for Displaying non-edited values
                            'transfer value from DB (array) to the TextBox Control
                            'when choose new chemical or parameter, need to read 
                            If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                CType(ctrl, Windows.Forms.TextBox).Text = fromProgNum_toNtb(CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType))
                            ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                CType(ctrl, Windows.Forms.TextBox).Text = CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType)
                            End If
                        ElseIf ControlFlag = 1 Then
                            'transfer value from textbox to a variable which is to be moved to the EXCEL DB
                            'when no initial 'paste original button' is selected, use TB data
                            If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                CurrentEXLdataBlock(colTB, jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                            ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                CurrentEXLdataBlock(colTB, jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                            End If
                        ElseIf ControlFlag = 6 Then
                            'when save changes to RAM (save  original button is selected) use textbox data
                            If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                            ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                            End If
                        ElseIf ControlFlag = 2 Then
                            'transfer value from textbox to excel DB <array and the .xls file>
                            'DB_XLS.Sheet_data_first_row replaces numberOfHeaderRows in .INI file (cFirstDescriptionRow)
                            If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                'do EXCEL DB
                                '#2 InsertDefaults for Chem Eco (RecepChnem, RecepDeriv) and MC
                                sEXL_FT_DB.EXLsheet.Cells(DB_XLS_Soil.Sheet_data_first_row + colTB, _
                                DB_XLS_Soil.Sheet_variables_first_col + 4 * lbDataPreviousSelectionIndex + jParamType) _
                                     .Value = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                                ' The cell just written is at Sheet_data_first_row + colTB, and
                                ' its column uses a fixed block width of 4 (def, min, max, sou).
                                ' For example, first column 3, lbDataPreviousSelectionIndex 2 and
                                ' jParamType 1 give column 12. The packet string is updated as
                                ' well, so flags 3 and 7 compare against and revert to what the
                                ' sheet now holds.
                                DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType) = fromNtb_toProgNum(CType(ctrl, Windows.Forms.TextBox).Text)
                            ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                'rfm, mcr
                                sEXL_FT_DB.EXLsheet.Cells(DB_XLS_Soil.Sheet_data_first_row + colTB, _
                                DB_XLS_Soil.Sheet_variables_first_col + 4 * lbDataPreviousSelectionIndex + jParamType) _
                                     .Value = CType(ctrl, Windows.Forms.TextBox).Text
                                DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                            End If
                        ElseIf ControlFlag = 7 Then
                            ' revert to non-edited values
                            'transfer value from DB (array) to the TextBox Control
                            'when choose new chemical or parameter, need to read 
                            If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                CType(ctrl, Windows.Forms.TextBox).Text = fromProgNum_toNtb(DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                                ' The stored packet string goes into the working array as it is,
                                ' without a round trip through the text box.
                                CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType)
                            ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                CType(ctrl, Windows.Forms.TextBox).Text = DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType)
                                CurrentTBdata(lbDataPreviousSelectionIndex, colTB, jParamType) = CType(ctrl, Windows.Forms.TextBox).Text
                            End If
                        ElseIf ControlFlag = 4 Then
                            'Validity check --- to check for  invalid data in TB control
                            If ctrl.GetType() Is GetType(numberTextBox.numberTextBox) Then
                                ' The raw trimmed text is tested with IsNumericCommaPeriod, with
                                ' no fromNtb_toProgNum conversion first. NA, ND and - pass here as
                                ' well. Plain TextBox (source) entries are not checked.
                                editedTextBoxData = Trim(CType(ctrl, Windows.Forms.TextBox).Text)
                                'and if the value is blank or ND or NA or IE, OK
                                If editedTextBoxData <> "" Then
                                    If IsNumericCommaPeriod(editedTextBoxData) Then
                                    ElseIf Not IsNumericCommaPeriod(editedTextBoxData) _
                                        And (editedTextBoxData.ToUpper <> "NA") _
                                        And (editedTextBoxData.ToUpper <> "ND") _
                                        And (editedTextBoxData.ToUpper <> "-") Then
                                        MsgBox("The Soil '" & rowName & "' has invalid data" & vbLf & _
                                        " for the '" & paramName & "' parameter" & vbLf & vbLf & _
                                        "The entry is '" & editedTextBoxData & "'" & vbLf & _
                                        "It must be numeric" & vbLf & vbLf & _
                                        "Please correct the entry")
                                        Exit Function
                                    End If
                                End If
                            ElseIf ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                            End If
                        ElseIf ControlFlag = 3 Then
                            'Write changes to the database array
                            'check whether data has changed.  If not, do not write changed to database and to RAM
                            If jParamType = 3 Then
                                ' Source text is compared trimmed and case-insensitively.
                                editedTextBoxData = Trim(CType(ctrl, Windows.Forms.TextBox).Text)
                                currentEXLsingleCell = Trim(DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                                If editedTextBoxData.ToUpper = currentEXLsingleCell.ToUpper Then
                                Else : Exit Function
                                End If
                            Else
                                editedTextBoxData = Trim(CType(ctrl, Windows.Forms.TextBox).Text)
                                currentEXLsingleCell = Trim(DB_XLS_Soil.Sheet_dataPacketsStr(colTB, lbDataPreviousSelectionIndex)(jParamType))
                                If myIsNumeric(currentEXLsingleCell) And IsNumericCommaPeriod(editedTextBoxData) Then
                                    dblCurrentEXLsingleCell = CDbl(Val(currentEXLsingleCell))
                                    dblEditedTextBoxData = CDbl(Val(editedTextBoxData))
                                    Dim dblComparison As Double = Math.Abs(dblCurrentEXLsingleCell - dblEditedTextBoxData)
                                    ' Same relative 1e-8 tolerance as the chemical editor. Val
                                    ' reads only a period as the decimal separator.
                                    If dblComparison > 0.00000001 * Math.Max(Math.Abs(dblCurrentEXLsingleCell), Math.Abs(dblEditedTextBoxData)) Then
                                        'differences in values meet the resolutions, user changes made, no need to look at other variables
                                        Exit Function
                                    End If
                                Else
                                    ' Only a plain TextBox falls back to an exact, case-sensitive
                                    ' text comparison when a value is not numeric.
                                    If ctrl.GetType() Is GetType(Windows.Forms.TextBox) Then
                                        If currentEXLsingleCell = editedTextBoxData Then
                                            'if text data is unchanged skip modifying data
                                        Else : Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' This is reached only when no control stopped the loop.
            MoveDataFTDBPsoil = True
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "MoveDataFTDBPsoil", ex.Message)
        End Try
    End Function
    Private Sub RestoreButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreButton.Click
        Try
            ' Dispatch on CombinedEditType: 0 to 2 restore from Excel, 3 and 4 restore
            ' chemical/eco values, 5 and 6 deterministic/MC values, 7 soil. Any other value does
            ' nothing.
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then
                RestoreExcelButton_ClickChemEco(sender, e)
            ElseIf CombinedEditType = 3 Or CombinedEditType = 4 Then
                RestoreButton_ClickChemEco(sender, e)
            ElseIf CombinedEditType = 5 Or CombinedEditType = 6 Then
                RestoreButton_ClickDetMC(sender, e)
            ElseIf CombinedEditType = 7 Then
                RestoreButton_ClickSoil(sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RestoreButton_Click", ex.Message)
        End Try
    End Sub
    Private Sub RestoreButton_ClickPRJ(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim TBdefaultVal As String = ""
        Dim paramName As String = ""
        Dim rowName As String = ""
        Try
            'When program is running correctly this function is never called,
            'Program is never in this part of the control- Restore button cannot be accessed.
            'Program only gets to this point if there is a programming error
            MsgBox("Should not be able to get to module 'CombinedEditor', Function  'RestoreButton_Click' at this time.  Code not tested")
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RestoreButton_ClickPRJ", ex.Message)
        End Try
    End Sub


End Class
