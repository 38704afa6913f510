' Compiled only when the TARGET_DB constant is not "SQL_SERVER", this part of CombinedEditor
' builds the soil-parameter editing grid and moves chemical and degradation values between panel
' controls and in-memory buffers. buildDynamicTextboxesSoil opens the workbook, loads the soil
' sheet into PDNS.XLS_FandTDB and closes it. It then calls buildSoilInternalStructures, which
' reads bounds and parameters into DB_XLS, sizes the shared arrays (TextboxTop, CurrentTBdata) and
' fills the selection list. Only after that can one row of controls per data row be created.
' MoveDataPRJ walks the controls already on PanelBase and uses their AccessibleName to load,
' store, restore or check values for one chemical.
#If TARGET_DB <> "SQL_SERVER" Then

Imports System
Imports System.Data
Imports System.Xml.XPath
Imports System.IO.Path
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.DBNull
Imports System.Reflection

Partial Public Class CombinedEditor
    Inherits MainStepsForm



    ''' <summary>
    ''' Returns True only when every step succeeds; any early Exit Try or exception leaves the
    ''' default False. The soil grid is built for the first list selection, and on success the first
    ''' list item is selected.
    ''' </summary>
    Private Function buildDynamicTextboxesSoil(ByVal sheetName As String,
            ByRef DB_XLS As DBchemEcoData) As Boolean


        ' Filled by buildSoilInternalStructures; not read again in this method.
        Dim dataFlags() As DataPacketFlags

        Dim data_packets_count As Integer

        Dim Excel As structEXL

        ' Both column indexes are filled only through the ByRef chain into
        ' ReDim_CurrentTBdataForSoil.
        Dim indexSourceOriginalCol As Integer
        Dim indexCreatedElementCol As Integer

        ' The thread culture is captured before any change so the Finally block can put it back on
        ' every exit path.
        Dim restoreUserCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        Try

            ' The setting is compared as the string "True". When it is on, the thread uses en-US
            ' while the workbook is read and the textboxes are filled, and the user's culture
            ' comes back in Finally.
            If EXCELcultureOverrideOn = "True" Then

                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            End If

            ' On failure, Exit Try jumps straight to Finally, which still closes the workbook and
            ' restores the culture.
            If Not bindEXL(Excel) Then
                Exit Try
            End If


            ' The workbook collection must be set on the structure before openWithPassword, which
            ' opens the file at fullPathFileName through it.
            Excel.EXLwkbs = Excel.EXLapp.Workbooks


            Dim PasswordValue As String = ""
            If Not openWithPassword(PasswordValue, Excel, fullPathFileName, "") Then
                Exit Try
            End If


            ' OK, setup

            Excel.EXLsheet = CType(Excel.EXLwkb.Worksheets(SheetNameSoil), Microsoft.Office.Interop.Excel.Worksheet)

            ' Activates the soil sheet, which is also the worksheet stored in Excel.EXLsheet just
            ' above.
            Excel.EXLapp.Sheets(SheetNameSoil).select()

            ' Copies the sheet named by sheetName into PDNS.XLS_FandTDB, the store that
            ' ReadFromDB_AllDataBounds and ReadFromDB_SoilParameters later read from.
            If Not GetXLS_objArray(Excel, fullPathFileName, sheetName, PDNS.XLS_FandTDB) Then

                Exit Try
            End If


            ' The workbook is closed as soon as the sheet is in memory, because everything after
            ' this point works from DB_XLS and the PDNS store.
            GFcloseMyWorkbook(Excel, False)


            ' Index 0 selects the first variable's packet column. The controls built below,
            ' CurrentTBdata, and the title set inside buildSoilInternalStructures all use this
            ' same index.
            lbSelectionsIndex = 0

            ' Sets NumberOfDataRows, resizes TextboxTop and CurrentTBdata, and fills LBselections.
            ' The loop below depends on all of these, so it must not run if this call fails.
            If Not buildSoilInternalStructures(REDIM_CurrentTBdataFlag, indexSourceOriginalCol, indexCreatedElementCol, lbSelectionsIndex, DB_XLS, dataFlags, data_packets_count, sheetName) Then

                Exit Try
            End If



            ' One RichTextBox instance is handed to makeUnitsRTFbox for every row, along with that
            ' row's units text and position.
            Dim Temp As New RichTextBox

            Dim i As Integer

            ' Each data row i gets one label, one units box, three numberTextBoxes (packet
            ' elements 0, 1 and 2) and a source TextBox (element 3), all at Top = 24 * i. For
            ' example, row 3 sits at 72 pixels.
            For i = 0 To NumberOfDataRows - 1

                Parameter = New Label

                With Parameter

                    ' The control lives inside PanelBase, so subtracting PanelBase.Left lines it
                    ' up under the matching header label.
                    .Left = ParameterLabelSoil.Left - PanelBase.Left

                    ' The label fills the space up to the units header, less a 5-pixel gap.
                    .Width = UnitsLabelSoil.Left - ParameterLabelSoil.Left - 5
                    .Top = 24 * i

                    ' Row names and DB_XLS row data share the same zero-based index i.
                    .Text = DB_XLS.Sheet_rowNames(i)

                End With

                PanelBase.Controls.Add(Parameter)

                ' The units box spans from the units header to the default header, minus 5 pixels,
                ' on the same 24-pixel row pitch.
                makeUnitsRTFbox(Temp, UnitsLabelSoil.Left - PanelBase.Left, DefaultLabelSoil.Left - UnitsLabelSoil.Left - 5, 24 * i, DB_XLS.Sheet_units(i), PanelBase, True)

                InputNumberValue = New numberTextBox.numberTextBox
                ToolTip = New ToolTip  ' this has to be there, without this line nothing works

                With InputNumberValue
                    .Left = DefaultLabelSoil.Left - PanelBase.Left

                    ' Width is an Integer, so the product is converted. A header 80 wide gives 88.
                    .Width = 1.1 * DefaultLabelSoil.Width
                    .Top = 24 * i
                    ' The displayed text is the packet string after fromProgNum_toNtb conversion,
                    ' and that converted text is what gets stored in CurrentTBdata.
                    .Text = fromProgNum_toNtb(CStr(DB_XLS.Sheet_dataPacketsStr(i, lbSelectionsIndex)(0)))
                    .TextAlign = HorizontalAlignment.Right
                    ' Str puts a leading sign space before non-negative numbers and Trim removes
                    ' it, so row 3 gets "DynTBdef_3". The min, max and source boxes follow the
                    ' same pattern with their own prefixes.
                    .AccessibleName = "DynTBdef_" & Trim(Str(i))
                    .UseCommaInNumber = NR.UseCommaInNumber
                    ' TextboxTop(i) gets the same value from all four controls in a row.
                    TextboxTop(i) = .Top
                    ' CurrentTBdata is indexed as (selection, row, field), with field 0 for
                    ' default, 1 for min, 2 for max and 3 for source. The four fields match
                    ' numberOfCurrentRequiredDataFlags in buildSoilInternalStructures.
                    CurrentTBdata(lbSelectionsIndex, i, 0) = .Text
                End With

                PanelBase.Controls.Add(InputNumberValue)

                ToolTip.SetToolTip(InputNumberValue, "Tooltip not available yet")

                MinValue = New numberTextBox.numberTextBox
                ToolTip = New ToolTip  ' this has to be there, without this line nothing works

                With MinValue

                    .Left = MinLabelSoil.Left - PanelBase.Left

                    ' The min and max boxes copy the default box's already-scaled width, so the
                    ' three numeric columns share one width.
                    .Width = InputNumberValue.Width
                    .Top = 24 * i
                    .Text = fromProgNum_toNtb(CStr(DB_XLS.Sheet_dataPacketsStr(i, lbSelectionsIndex)(1)))
                    .TextAlign = HorizontalAlignment.Right
                    .UseCommaInNumber = NR.UseCommaInNumber
                    .AccessibleName = "DynTBmin_" & Trim(Str(i))
                    TextboxTop(i) = .Top
                    CurrentTBdata(lbSelectionsIndex, i, 1) = .Text
                End With

                PanelBase.Controls.Add(MinValue)

                ToolTip.SetToolTip(MinValue, "Tooltip not available yet")

                MaxValue = New numberTextBox.numberTextBox
                ToolTip = New ToolTip  ' this has to be there, without this line nothing works

                With MaxValue

                    .Left = MaxLabelSoil.Left - PanelBase.Left

                    .Width = InputNumberValue.Width
                    .Top = 24 * i
                    .Text = fromProgNum_toNtb(CStr(DB_XLS.Sheet_dataPacketsStr(i, lbSelectionsIndex)(2)))
                    .TextAlign = HorizontalAlignment.Right
                    .UseCommaInNumber = NR.UseCommaInNumber
                    .AccessibleName = "DynTBmax_" & Trim(Str(i))
                    TextboxTop(i) = .Top
                    CurrentTBdata(lbSelectionsIndex, i, 2) = .Text
                End With

                PanelBase.Controls.Add(MaxValue)

                ToolTip.SetToolTip(MaxValue, "Tooltip not available yet")

                SourceTextBox = New TextBox

                With SourceTextBox

                    .Left = SourceLabelSoil.Left - PanelBase.Left

                    .Width = SourceLabelSoil.Width
                    .Top = 24 * i
                    ' The source value is shown as plain text without numeric conversion, because
                    ' it is a reference string, not a number.
                    .Text = CStr(DB_XLS.Sheet_dataPacketsStr(i, lbSelectionsIndex)(3))
                    .AccessibleName = "DynTBsou_" & Trim(Str(i))
                    TextboxTop(i) = .Top
                    CurrentTBdata(lbSelectionsIndex, i, 3) = .Text

                    ' Anchoring to the right lets the source column stretch when the panel is
                    ' resized; the numeric columns keep fixed widths.
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                End With

                PanelBase.Controls.Add(SourceTextBox)

                ' Only the source textbox is wired to the click and text-changed handlers; the
                ' numeric boxes get no handlers here.
                AddHandler SourceTextBox.Click, AddressOf DynamicTextbox_Click
                AddHandler SourceTextBox.TextChanged, AddressOf DynamicTextbox_TextChanged

            Next

            ' This should trigger the lb_Selections click


            LBselections.SetSelected(0, True)

            GFcloseMyWorkbook(Excel, False)


            ' Success is set only after the loop and the list selection finish without an
            ' exception.
            buildDynamicTextboxesSoil = True


        Catch ex As Exception

            ' The error is reported and the function returns False. Controls added before the
            ' failure stay on PanelBase.
            Call GlobalCatchMessage("", "CombineEditor", "buildDynamicTextboxesSoil", ex.Message)

        Finally
            ' Runs on success, on an early Exit Try and after an exception, so the workbook is
            ' closed on every path.
            GFcloseMyWorkbook(Excel, False)
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = restoreUserCultureInfo
            End If
        End Try


    End Function


    ''' <summary>
    ''' Fills DB_XLS from PDNS.XLS_FandTDB, sizes the shared arrays and fills the header fields and
    ''' selection list. It returns False if a read or the resize fails, or if an exception occurs.
    ''' </summary>
    Private Function buildSoilInternalStructures(ByRef REDIM_CurrentTBdataFlagArg As Boolean,
            ByRef indexSourceOriginalCol As Integer,
            ByRef indexCreatedElementCol As Integer,
            ByRef lbSelectionsIndex As Integer,
            ByRef DB_XLS As DBchemEcoData,
            ByRef dataPacketsFlags() As DataPacketFlags,
            ByRef data_packets_count As Integer, ByVal sheetName As String) As Boolean

        Try


            ' Set False first so any Exit Try below leaves a failure result.
            buildSoilInternalStructures = False

            If Not ReadFromDB_AllDataBounds(PDNS.XLS_FandTDB, DB_XLS, fullPathFileName, sheetName, True) Then  ' note: this call that reads excel only passes in the name of the sheet name
                Exit Try
            End If

            If Not ReadFromDB_SoilParameters(PDNS.XLS_FandTDB, DB_XLS) Then  ' note: this call that reads excel only passes in the name of the sheet name
                Exit Try
            End If


            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor  ' THIS IS ON THE FORM BEING USED "ME"

            ' Four fields per row: default, min, max and source. ReDim_CurrentTBdataForSoil gets
            ' the upper bound, 3.
            Dim numberOfCurrentRequiredDataFlags As Integer = 4

            data_packets_count = DB_XLS.Sheet_data_packets_count
            ' The row count includes both ends, so a first row of 5 and a last row of 20 give 16
            ' rows. TextboxTop then holds indexes 0 through 15.
            NumberOfDataRows = 1 + DB_XLS.Sheet_data_last_row - DB_XLS.Sheet_data_first_row
            ReDim TextboxTop(NumberOfDataRows - 1)

            ' CurrentTBdata is sized with packet upper bound data_packets_count - 1, so a sheet
            ' with 3 packets gives selection indexes 0 to 2.
            If Not (ReDim_CurrentTBdataForSoil(REDIM_CurrentTBdataFlagArg, DB_XLS, CurrentTBdata, data_packets_count - 1, numberOfCurrentRequiredDataFlags - 1, indexSourceOriginalCol, indexCreatedElementCol)) Then
                Exit Try
            End If

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            ' Clearing first means a rebuild does not append duplicate entries.
            LBselections.Items.Clear()

            Dim i As Integer

            For i = 0 To DB_XLS.Sheet_variableNames.Length - 1

                LBselections.Items.Add(DB_XLS.Sheet_variableNames(i))

            Next

            ' lbDataSelectionsIndex is reset here; the lbSelectionsIndex passed in is left
            ' unchanged.
            lbDataSelectionsIndex = 0

            ' Uses the caller's lbSelectionsIndex. If the sheet has no variable names, Items(0)
            ' throws, and the Catch reports it and returns False.
            TitleLVLB.Text = "Edit Parameters For " + LBselections.Items(lbSelectionsIndex)
            TitleLVLB.ImageAlign = ContentAlignment.MiddleCenter

            buildSoilInternalStructures = True


        Catch ex As Exception

            Call GlobalCatchMessage("", "EditViewExcelFTDBsoilDataProcessor", "buildSoilInternalStructures", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Applies one ControlFlag action to every PanelBase textbox whose AccessibleName is in
    ''' TextboxAccessibleName, for the chemical at indexIntoFullChemicalSet. It returns True only if
    ''' the loop finishes. A parse error, a rejected entry, a mismatch, an unsupported flag or an
    ''' exception returns False. After a validity failure, editedTextBoxData holds the offending
    ''' entry.
    ''' </summary>
    Private Function MoveDataPRJ(ByVal ControlFlag As Integer,
            ByRef paramName As String,
            ByVal performValidityCheckOfPacketDataCol As Boolean,
            ByRef currentPRJsingleData As String,
            ByRef editedTextBoxData As String,
            ByVal indexIntoFullChemicalSet As Integer) As Boolean

        ' Declared without a type, so it is Object. This lets the same variable be cast to either
        ' TextBox or numberTextBox below.
        Dim AccessNamePoint
        Dim TextboxName As String
        Dim ReferenceOK As Boolean

        Dim column As Integer
        Dim row As Integer

        Try

            MoveDataPRJ = False

            ' Columns at or below this bound are chemical parameters; higher columns are
            ' degradation parameters, offset by NumberChemsUBound + 1. With a bound of 9, column
            ' 12 maps to degradation index 2.
            Dim NumberChemsUBound As Integer = PDNS.CHEM.Chem_variableNames.GetUpperBound(0)


            For counter = 0 To PanelBase.Controls.Count - 1

                ReferenceOK = False
                AccessNamePoint = PanelBase.Controls.Item(counter)

                ' GetType Is checks the exact runtime type, so a numberTextBox is never handled by
                ' the plain TextBox branch.
                If AccessNamePoint.GetType Is GetType(TextBox) Then

                    Dim ThisLabel As TextBox = CType(AccessNamePoint, TextBox)
                    TextboxName = ThisLabel.AccessibleName

                    For i = 0 To ParametersPlusRefsCount - 1

                        ' Only names listed in the first ParametersPlusRefsCount entries of
                        ' TextboxAccessibleName are processed; any other control leaves
                        ' ReferenceOK False and is skipped.
                        If TextboxName = TextboxAccessibleName(i) Then
                            ' OK, you need a general function to parse textboxes
                            ' this dimensions to column 3 to be column 0
                            ' so you need to remove that column before you check for it

                            If Not parseNameForRowColumn(TextboxName, column, row) Then
                                ' A name that cannot be parsed stops the whole pass and returns
                                ' False.
                                MsgBox("Error parsing textbox name " & TextboxName & " in function  'CombinedEditor'. ")
                                Exit Function
                            End If

                            If column <= NumberChemsUBound Then
                                paramName = PDNS.CHEM.Chem_parameterNames(column)
                                ' Because this parameter is ByVal, the flag set here only steers
                                ' the VerifyTextboxIsValidData branch within this call.
                                performValidityCheckOfPacketDataCol = PDNS.CHEM.Chem_data_performValidityCheckOfPacketDataCol(column)
                            Else
                                paramName = PDNS.CS.Descriptions(column)
                                ' For degradation columns, plain text boxes are not
                                ' validity-checked, while numberTextBoxes are (see the numeric
                                ' branch below).
                                performValidityCheckOfPacketDataCol = False
                            End If

                            ReferenceOK = True

                            Exit For

                        End If

                    Next

                ElseIf AccessNamePoint.GetType Is GetType(numberTextBox.numberTextBox) Then

                    Dim ThisLabel As numberTextBox.numberTextBox = CType(AccessNamePoint, numberTextBox.numberTextBox)
                    TextboxName = ThisLabel.AccessibleName

                    For i = 0 To ParametersPlusRefsCount - 1

                        If TextboxName = TextboxAccessibleName(i) Then
                            ' OK, you need a general function to parse textboxes
                            ' this dimensions to column 3 to be column 0
                            ' so you need to remove that column before you check for it

                            If Not parseNameForRowColumn(TextboxName, column, row) Then
                                MsgBox("Error parsing numberTextbox name " & TextboxName & " in function  'CombinedEditor'. ")
                                Exit Function
                            End If

                            If column <= NumberChemsUBound Then
                                paramName = PDNS.CHEM.Chem_parameterNames(column)
                                performValidityCheckOfPacketDataCol = PDNS.CHEM.Chem_data_performValidityCheckOfPacketDataCol(column)
                            Else
                                paramName = PDNS.CS.Descriptions(column)
                                performValidityCheckOfPacketDataCol = True
                            End If


                            ReferenceOK = True

                            Exit For

                        End If

                    Next

                Else
                    ' do nothing
                End If

                ' column, row and TextboxName here belong to the control just matched, so each
                ' control is handled with its own indexes.
                If ReferenceOK Then

                    Select Case (ControlFlag)

                        ' Buffer slot 0 holds the numeric value and slot 1 holds the reference
                        ' text. The "Data" and "Ref" prefixes decide which slot and which control
                        ' type applies.
                        Case DataFlagPRJ.GetDataFromCurrentBufferData

                            If column <= NumberChemsUBound Then  ' for chems
                                If Mid(TextboxName, 1, 4) = "Data" Then  ' Data '
                                    ' Numbers pass through fromProgNum_toNtb on the way into a
                                    ' numberTextBox, and through fromNtb_toProgNum on the way back
                                    ' in the move branch.
                                    DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(CurrentChemBufferData(indexIntoFullChemicalSet, 0, column))
                                ElseIf Mid(TextboxName, 1, 3) = "Ref" Then  '  Ref  
                                    DirectCast(AccessNamePoint, TextBox).Text = CurrentChemBufferData(indexIntoFullChemicalSet, 1, column)
                                End If
                            Else  ' for degrade

                                If Mid(TextboxName, 1, 4) = "Data" Then  ' Data '
                                    ' Degradation buffers are indexed from zero, so the chemical
                                    ' column count is subtracted from the column.
                                    DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(CurrentDegrBufferData(indexIntoFullChemicalSet, 0, column - NumberChemsUBound - 1))
                                ElseIf Mid(TextboxName, 1, 3) = "Ref" Then  '  Ref  
                                    DirectCast(AccessNamePoint, TextBox).Text = CurrentDegrBufferData(indexIntoFullChemicalSet, 1, column - NumberChemsUBound - 1)
                                End If

                            End If

                        Case DataFlagPRJ.MoveDataToCurrentBufferData

                            ' These data are in fact being moved to the CurrentChemBufferData, the same buffer that the Display Edit uses.


                            If column <= NumberChemsUBound Then  ' for chems
                                If Mid(TextboxName, 1, 4) = "Data" Then  ' Data '
                                    CurrentChemBufferData(indexIntoFullChemicalSet, 0, column) = fromNtb_toProgNum(DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text)
                                ElseIf Mid(TextboxName, 1, 3) = "Ref" Then  '  Ref  
                                    CurrentChemBufferData(indexIntoFullChemicalSet, 1, column) = DirectCast(AccessNamePoint, TextBox).Text
                                End If
                            Else  ' for degrade

                                If Mid(TextboxName, 1, 4) = "Data" Then  ' Data '
                                    CurrentDegrBufferData(indexIntoFullChemicalSet, 0, column - NumberChemsUBound - 1) = fromNtb_toProgNum(DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text)
                                ElseIf Mid(TextboxName, 1, 3) = "Ref" Then  '  Ref  
                                    CurrentDegrBufferData(indexIntoFullChemicalSet, 1, column - NumberChemsUBound - 1) = DirectCast(AccessNamePoint, TextBox).Text
                                End If

                            End If

                        ' Stops the pass and returns False without changing any control or buffer.
                        Case DataFlagPRJ.RestoreData
                            MsgBox("Should not be able to get to module 'CombinedEditor', Function  'MoveDataPRJ', location ControlFlag = 'DataFlagPRJ.RestoreData'  at this time.  Code not tested")
                            Exit Function

                        Case DataFlagPRJ.RestoreFromEXCELData

                            If column <= NumberChemsUBound Then  ' for chems
                                If Mid(TextboxName, 1, 4) = "Data" Then  ' Data '
                                    ' The box is restored from the original packet strings; the
                                    ' chemical buffer receives the raw packet value, not the
                                    ' converted display text.
                                    DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(CStr(PDNS.CHEM.Chem_dataPacketsStrOrg(indexIntoFullChemicalSet, column)(0)))
                                    CurrentChemBufferData(indexIntoFullChemicalSet, 0, column) = CStr(PDNS.CHEM.Chem_dataPacketsStrOrg(indexIntoFullChemicalSet, column)(0))
                                ElseIf Mid(TextboxName, 1, 3) = "Ref" Then  '  Ref  
                                    DirectCast(AccessNamePoint, TextBox).Text = CStr(PDNS.CHEM.Chem_dataPacketsStrOrg(indexIntoFullChemicalSet, column)(1))
                                    CurrentChemBufferData(indexIntoFullChemicalSet, 1, column) = DirectCast(AccessNamePoint, TextBox).Text

                                End If
                            Else  ' for degrade

                                If Mid(TextboxName, 1, 4) = "Data" Then  ' Data '
                                    ' Every degradation data box is restored from the packet at
                                    ' DEGRADE_LO_PACKET_NUMBER. The buffer gets the displayed text
                                    ' converted back through fromNtb_toProgNum.
                                    DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(CStr(PDNS.CHEM.Chem_dataPacketsStrOrg(indexIntoFullChemicalSet, DEGRADE_LO_PACKET_NUMBER)(0)))
                                    CurrentDegrBufferData(indexIntoFullChemicalSet, 0, column - NumberChemsUBound - 1) = fromNtb_toProgNum(DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text)
                                ElseIf Mid(TextboxName, 1, 3) = "Ref" Then  '  Ref  
                                    DirectCast(AccessNamePoint, TextBox).Text = CStr(PDNS.CHEM.Chem_dataPacketsStrOrg(indexIntoFullChemicalSet, DEGRADE_LO_PACKET_NUMBER)(1))
                                    CurrentDegrBufferData(indexIntoFullChemicalSet, 1, column - NumberChemsUBound - 1) = DirectCast(AccessNamePoint, TextBox).Text
                                End If

                            End If

                        ' GetDataFromTextBoxes performs no action in this method.
                        Case DataFlagPRJ.GetDataFromTextBoxes

                        ' Only numberTextBoxes whose column flag asks for checking are tested.
                        ' Blank, numeric, and NA, ND or "-" (in any letter case) pass. Any other
                        ' text shows a message and returns False. For example, "nd" passes but
                        ' "1.2x" fails.
                        Case DataFlagPRJ.VerifyTextboxIsValidData

                            If AccessNamePoint.GetType Is GetType(numberTextBox.numberTextBox) Then

                                If performValidityCheckOfPacketDataCol Then

                                    editedTextBoxData = Trim(DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text)

                                    If editedTextBoxData <> "" Then

                                        ' A positive InStrCommaPeriod result rejects the entry
                                        ' after commaPeriodMsg, before the numeric test runs.
                                        If (InStrCommaPeriod(editedTextBoxData) > 0) Then

                                            commaPeriodMsg(editedTextBoxData)

                                            Exit Function

                                        ElseIf (IsNumericCommaPeriod(editedTextBoxData)) Then
                                            ' OK

                                        ElseIf (Not IsNumericCommaPeriod(editedTextBoxData)) AndAlso _
                                                ((editedTextBoxData.ToUpper <> "NA") And (editedTextBoxData.ToUpper <> "ND") And (editedTextBoxData.ToUpper <> "-")) Then
                                            MsgBox("The Chemical '" & PDNS.CHEM.Chem_names(indexIntoFullChemicalSet) & "' has invalid data" & vbLf &
                                                " for the '" & paramName & "' parameter" & vbLf & vbLf &
                                                "The entry is '" & editedTextBoxData & "'" & vbLf &
                                                "It must be numeric, blank, ND, NA, or -" & vbLf & vbLf &
                                                "Please correct the entry")

                                            Exit Function

                                        End If
                                    End If
                                End If
                            End If


                        ' The message appears, but the comparison below still runs for each
                        ' matched control.
                        Case DataFlagPRJ.VerifyTextboxValueMatchesPRJ
                            MsgBox("Should not be able to get to module 'CombinedEditor', Function  'MoveDataPRJ', location ControlFlag = 'DataFlagPRJ.VerifyTextboxValueMatchesPRJ'  at this time.  Code not tested")

                            If AccessNamePoint.GetType Is GetType(numberTextBox.numberTextBox) Then

                                editedTextBoxData = fromNtb_toProgNum(Trim(DirectCast(AccessNamePoint, numberTextBox.numberTextBox).Text))  ' data     ' from text box, NOT DONE THIS WAY

                                currentPRJsingleData = CurrentChemBufferData(indexIntoFullChemicalSet, 0, column)  ' data    ' from PRJ

                                If myIsNumeric(currentPRJsingleData) And myIsNumeric(editedTextBoxData) Then

                                    ' Numeric values match within 1e-8, so "0.1" against
                                    ' "0.100000001" passes, but "0.1" against "0.2" returns False.
                                    Dim diffOfValues As Double = Math.Abs(Val(currentPRJsingleData) - Val(editedTextBoxData))

                                    If diffOfValues > 0.00000001 Then
                                        Exit Function
                                    End If

                                ElseIf currentPRJsingleData <> editedTextBoxData Then
                                    Exit Function
                                End If

                            Else

                                editedTextBoxData = Trim(DirectCast(AccessNamePoint, TextBox).Text)  ' ref     ' from text box, NOT DONE THIS WAY
                                ' Only "Ref" boxes are compared against buffer slot 1; other plain
                                ' text boxes pass unchecked.
                                If Mid(TextboxName, 1, 3) = "Ref" Then
                                    currentPRJsingleData = CurrentChemBufferData(indexIntoFullChemicalSet, 1, column)  ' ref     ' from PRJ
                                    If currentPRJsingleData <> editedTextBoxData Then
                                        Exit Function
                                    End If
                                End If

                            End If


                    End Select

                End If

            Next


            ' Reached only after every control has been handled without an early exit.
            MoveDataPRJ = True

        Catch ex As Exception

            Call GlobalCatchMessage("", "CombinedEditor", "MoveDataPRJ", ex.Message)

        End Try


    End Function


End Class

#End If
