Public Class Step4d
    Inherits MainStepsForm

    Private UnscrolledY As Integer
    Private skipComboBoxCode As Boolean = False
    Dim tbToolTips() As Object
    Dim plantUptakeDataSaved_Org_Nothing As Boolean = True

    Private InputValuesStrOrg() As String

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        Dim jj As Integer

        Try
            Cursor.Current = Cursors.WaitCursor
            Left = FormLeft
            Top = FormTop
            Height = FormHeight
            Width = FormWidth

            'redim the Tooltips array
            ReDim tbToolTips(PD.PU.Count - 1)

            'make the form invisible to the user till everything is set 
            Me.Visible = False

            EnableRequiredObjects()

            'setup the drop down menus and  Panel to display parameter information
            UnscrolledY = Title.Location.Y

            'if buildPlantUpdatePanels is successful then save Original data
            If buildPlantUpdatePanel(jj) Then
                ' The snapshot is taken after the panel is built because building may overwrite
                ' InputValuesStr with program defaults. The comparison in checkIfDataChanged
                ' therefore starts from what was shown on screen. If saving the snapshot fails,
                ' the form closes.
                If Not saveOriginalData() Then
                    Me.Close()
                    Exit Sub
                End If
            End If

            'make the form visible to the user
            Me.Visible = True
        Catch ex As Exception
            'make the form visible to the user
            Me.Visible = True
            GlobalCatchMessage("", "Step4d", "OnLoad", ex.Message)
        Finally
            Me.Visible = True
        End Try

    End Sub

    '************************************************************************************
    'Sub to save Original data 
    '************************************************************************************
    Private Function saveOriginalData() As Boolean

        Dim ii As Integer

        Try
            ' Returns False unless the whole copy finishes.
            saveOriginalData = False

            'save the original plant uptake data (used to check if changes where made to data)
            ReDim InputValuesStrOrg(PD.PU.InputValuesStr.GetUpperBound(0))
            ' Copy element by element into a separate array so that later edits to
            ' PD.PU.InputValuesStr do not change the snapshot.
            For ii = 0 To PD.PU.InputValuesStr.GetUpperBound(0)
                InputValuesStrOrg(ii) = PD.PU.InputValuesStr(ii)
            Next ii

            saveOriginalData = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "saveOriginalData", ex.Message)
        End Try

    End Function


    '************************************************************************************
    'Note: Function  is also called if the screen is scrolled
    '************************************************************************************
    Private Function buildPlantUpdatePanel(ByRef topControlLast As Integer) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            'Build the panel displaying input parameter data
            'call routine to build panel
            buildPlantUpdatePanel = False
            ' Returns False if the inner build fails, and OnLoad then skips saving the snapshot.
            If Not buildPlantUpdatePanel2(topControlLast) Then Exit Function
            buildPlantUpdatePanel = True


        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "buildPlantUpdatePanels", ex.Message)
        End Try

    End Function

    '************************************************************************************
    'Note: Function called both when screen first comes up and each time a Floaded is changed
    'in order to redisplay the screen.
    '************************************************************************************
    Private Function buildPlantUpdatePanel2(ByRef topControlLast As Integer) As Boolean

        Dim jj As Integer
        Dim DynamicLabel As New Label
        Dim DynamicTextbox As New numberTextBox.numberTextBox
        Dim DynamicRangeLabel As New Label
        Dim DynamicUnitsTextbox As New RichTextBox
        Dim DynamicDescLabel As New Label
        Dim tooltiptext As String
        Dim Minstr As String
        Dim MaxStr As String
        Dim DynamicLabel_forRect As New Label

        Dim MakeNewObjectFlag As Boolean = True

        Try
            'build Panel
            buildPlantUpdatePanel2 = False
            For jj = 0 To PD.PU.Count - 1
                DynamicLabel = New Label
                DynamicLabel.Left = NameLabel.Left
                DynamicLabel.Width = NameLabel.Width
                ' Rows sit 24 pixels apart, below the header height. With NameLabel at height 16,
                ' row 0 is at 16 and row 3 is at 88. CheckPlantUptakeData relies on these exact
                ' Tops.
                DynamicLabel.Top = (NameLabel.Height) + (24 * jj)
                ' The numeric suffix is what DynamicTextbox_TextChanged parses to find the row.
                DynamicLabel.AccessibleName = "lb_" & Trim(Str(jj))

                'save object name for deletion later
                PD.PU.AccessibleNamesNlbl(jj) = DynamicLabel.AccessibleName

                DynamicLabel.Text = PD.PU.Descriptions(jj)
                PanelBase.Controls.Add(DynamicLabel)

                'save the top for later
                topControlLast = DynamicLabel.Top

                'make Unit Label
                makeUnitsRTFbox(DynamicUnitsTextbox, UnitsLabel.Left, UnitsLabel.Width, DynamicLabel.Top, PD.PU.Units(jj), PanelBase, MakeNewObjectFlag)

                'make textbox
                DynamicTextbox = New numberTextBox.numberTextBox
                DynamicTextbox.Left = InputValueLabel.Left
                DynamicTextbox.Width = InputValueLabel.Width
                DynamicTextbox.Top = DynamicLabel.Top
                DynamicTextbox.AccessibleName = "tb_" & Trim(Str(jj))
                ' Boxes may show a decimal comma, so their text goes through fromNtb_toProgNum
                ' before any Val.
                DynamicTextbox.UseCommaInNumber = NR.UseCommaInNumber
                'save object name for deletion later
                PD.PU.AccessibleNamesNtb(jj) = DynamicTextbox.AccessibleName

                DynamicTextbox.Max = PD.PU.Max(jj)
                DynamicTextbox.Min = PD.PU.Min(jj)
                'NOTE RangeMin and RangeMax are just the initial Min and Max values.
                'These values can be dynamically updated as new parameters are selected on the screen.
                DynamicTextbox.RangeMin = PD.PU.Min(jj)
                DynamicTextbox.RangeMax = PD.PU.Max(jj)
                tooltiptext = PD.PU.ToolTipText(jj)
                DynamicTextbox.ValueCheck = "Range"

                'if using program default value for variable then upd the textbox with it
                'NOTE: if the ProgramDefaultValueFlag not set... then use the previous PD inputvalue
                'This value will have been set at the beginning of the program by the PD.PU File
                'Load section after it is read from the spreadsheet.
                If PD.PU.UseDefaultPlantValuesFlag = True Then
                    ' With the defaults flag set, PD is overwritten from InitialDefault on every
                    ' build. This stops once Apply clears the flag.
                    DynamicTextbox.Text = fromProgNum_toNtb(PD.PU.InitialDefault(jj))

                    'Set PD variable = program defaults 
                    PD.PU.InputValuesStr(jj) = Str(PD.PU.InitialDefault(jj))

                    DynamicTextbox.ComboBoxDependent = False
                    DynamicTextbox.ComboBoxItemSelected = False

                    DynamicTextbox.ValueCheck = "Range"
                    DynamicTextbox.DefaultValueStr = fromProgNum_toNtb(Str(PD.PU.InitialDefault(jj)))
                Else
                    'otherwise use the PD variable which has either been read in or selected
                    ' by the user
                    DynamicTextbox.Text = fromProgNum_toNtb(PD.PU.InputValuesStr(jj))
                    PD.PU.InputValuesStr(jj) = PD.PU.InputValuesStr(jj)
                    DynamicTextbox.ComboBoxDependent = False
                    DynamicTextbox.ComboBoxItemSelected = False

                    DynamicTextbox.ValueCheck = "Range"
                End If

                'check if the data is out of the standard  range and if so 
                'color the textbox blue
                If Val(fromNtb_toProgNum(DynamicTextbox.Text)) < DynamicTextbox.RangeMin Or Val(fromNtb_toProgNum(DynamicTextbox.Text)) > DynamicTextbox.RangeMax Then
                    DynamicTextbox.BackColor = myBlueBackColor
                Else
                    DynamicTextbox.BackColor = myDefaultBackColor
                End If

                ' Stored so CheckPlantUptakeData can map a textbox back to this row by its
                ' position.
                PD.PU.Top(jj) = DynamicLabel.Top

                'make range label
                DynamicRangeLabel = New Label
                DynamicRangeLabel.Left = RangeLabel.Left
                DynamicRangeLabel.Width = RangeLabel.Width
                DynamicRangeLabel.AutoSize = True
                DynamicRangeLabel.TextAlign = ContentAlignment.MiddleCenter
                DynamicRangeLabel.Top = DynamicLabel.Top

                DynamicRangeLabel.AccessibleName = "rlb_" & Trim(Str(jj))

                'save object name for deletion later
                PD.PU.AccessibleNamesRangeNlbl(jj) = DynamicRangeLabel.AccessibleName

                Minstr = Str(DynamicTextbox.RangeMin)
                MaxStr = Str(DynamicTextbox.RangeMax)
                If Minstr = "1.0E-32" Then Minstr = ">0"
                If MaxStr = "1.0E+32" Then MaxStr = "'Large number'"
                DynamicRangeLabel.Text = PD.PU.ToolTipText(jj)
                PanelBase.Controls.Add(DynamicRangeLabel)

                'add tooltips for the description
                tbToolTips(jj) = New ToolTip
                tbToolTips(jj).InitialDelay = 100
                tbToolTips(jj).AutoPopDelay = 10000
                tbToolTips(jj).ReshowDelay = 100
                tbToolTips(jj).ShowAlways = True
                ' The tooltip sits on the name label, not on the textbox, and shows the Min/Max
                ' and default for the row.
                tbToolTips(jj).SetToolTip(DynamicLabel, expandedToolTip(PD.PU.ToolTipText(jj), DynamicTextbox.Min, DynamicTextbox.Max, DynamicTextbox.DefaultValueStr, "Range"))

                'place new textbox on panel and add event
                PanelBase.Controls.Add(DynamicTextbox)
                ' Attached last so that setting the initial Text above does not fire the handler.
                AddHandler DynamicTextbox.TextChanged, AddressOf DynamicTextbox_TextChanged

            Next jj


            'set needToRead_PlantUpdate to false so not trying to reread data 
            PD.PU.needToRead_PlantUpdate = False

            buildPlantUpdatePanel2 = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "buildPlantUpdatePanel2", ex.Message)
        End Try

    End Function


    '***********************************************************************************************
    'This function is called to check and set the Plant Uptake screen information.  It is called
    'from everywhere on this Form where a Plant Uptake item may  have changed.
    '************************************************************************************
    Private Function CheckPlantUptakeData(ByVal ContinueFlag As Boolean) As Boolean

        Dim jj As Integer
        Dim ii As Integer
        Dim ct As Object ' used to capture label object

        Dim ValueValid As Boolean
        Dim errorStr As String
        Dim value As Double
        Dim topCurr As Integer
        Dim TitleTopCurr As Integer
        Dim positionChange As Integer

        'Get the current location and compare to original location to see if scrolled

        Try
            TitleTopCurr = Title.Location.Y
            positionChange = UnscrolledY - TitleTopCurr

            ' Stays False if any row fails the Min/Max check. Rows before the failing one have
            ' already been written to PD.PU.InputValuesStr by then.
            CheckPlantUptakeData = False
            For ii = 0 To PanelBase.Controls.Count - 1
                ct = PanelBase.Controls(ii)

                ' Both the plain and the number textbox types are handled. Labels and
                ' RichTextBoxes on the panel are ignored.
                If ct.GetType Is GetType(TextBox) Or ct.GetType Is GetType(numberTextBox.numberTextBox) Then
                    Dim DisplayControlInput As TextBox
                    DisplayControlInput = ct
                    ' Undo any scroll offset so the textbox's Y can be compared with the
                    ' unscrolled Top stored for each row. Example: Title was at 0 and is now at
                    ' -40, so positionChange is 40 and a textbox now at 24 is treated as being at
                    ' 64.
                    topCurr = DisplayControlInput.Location.Y + positionChange
                    ValueValid = False
                    ' Rows are matched by vertical position, not by name. After Exit For, jj still
                    ' holds the matched row index that is used below. A control whose position
                    ' matches no row is skipped.
                    For jj = 0 To PD.PU.Count - 1
                        'If top values are the same then the object is valid.
                        If topCurr = PD.PU.Top(jj) Then
                            ValueValid = True
                            Exit For
                        End If
                    Next jj
                    If ValueValid = True Then
                            If ct.GetType Is GetType(TextBox) AndAlso myIsNumeric((CType(ct, TextBox).Text)) Then
                                value = Val((CType(ct, TextBox).Text))
                                ' With ContinueFlag False the limits are not enforced and the
                                ' value is only copied to PD.
                                If ContinueFlag = True Then
                                    If value < PD.PU.Min(jj) Then
                                        errorStr = PD.PU.Descriptions(jj) & " = " & CType(ct, TextBox).Text _
                                      & "   is less than minimum allowable value of " & Str(PD.PU.Min(jj)) & vbLf _
                                      & "Please correct"
                                        MsgBox(errorStr)
                                        Exit Function
                                    End If
                                    If value > PD.PU.Max(jj) Then
                                        errorStr = PD.PU.Descriptions(jj) & " = " & CType(ct, TextBox).Text _
                                      & "   is greater than maximum allowable value of " & Str(PD.PU.Max(jj)) & vbLf _
                                      & "Please correct"
                                        MsgBox(errorStr)
                                        Exit Function
                                    End If
                                End If

                                'save value to PD
                                PD.PU.InputValuesStr(jj) = CType(ct, TextBox).Text
                            Else
                                'Can't check numberTextBox's minimum & maximum ... so don't allow user to set 
                                If ct.GetType Is GetType(numberTextBox.numberTextBox) Then
                                    ' The text is converted before the numeric test because the
                                    ' box may show a decimal comma, and Val reads only a period as
                                    ' the decimal point.
                                    If myIsNumeric(fromNtb_toProgNum(CType(ct, TextBox).Text)) Then
                                        value = Val(fromNtb_toProgNum(CType(ct, TextBox).Text))
                                        If ContinueFlag = True Then
                                            If value < PD.PU.Min(jj) Then
                                                errorStr = PD.PU.Descriptions(jj) & " = " & CType(ct, numberTextBox.numberTextBox).Text _
                                              & "   is less than minimum allowable value of " & Str(PD.PU.Min(jj)) & vbLf _
                                              & "Please correct"
                                                MsgBox(errorStr)
                                                Exit Function
                                            End If
                                            If value > PD.PU.Max(jj) Then
                                                errorStr = PD.PU.Descriptions(jj) & " = " & CType(ct, numberTextBox.numberTextBox).Text _
                                              & "   is greater than maximum allowable value of " & Str(PD.PU.Max(jj)) & vbLf _
                                              & "Please correct"
                                                MsgBox(errorStr)
                                                Exit Function
                                            End If
                                        End If
                                        'save value to PD
                                        PD.PU.InputValuesStr(jj) = fromNtb_toProgNum(CType(ct, TextBox).Text)
                                    End If
                                Else
                                    If CType(ct, TextBox).Text = "" Then 'added June 2005
                                        If ContinueFlag = True Then
                                            errorStr = "'" & PD.PU.Descriptions(jj) & "' Input Value is BLANK" & vbLf _
                                              & "Please enter data"
                                            MsgBox(errorStr)
                                            Exit Function
                                        Else
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                    End If
                End If
            Next ii

            'The following statement is used to set Groupxx_ForMat data valid.
            PD.GroupSoilPRJValid(PD.GroupIndexCurrentlySelected) = True

            CheckPlantUptakeData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "CheckPlantUptakeData", ex.Message)
        End Try
    End Function

    '************************************************************************************
    'An event to track when text is changed on the dynamic text boxes.  When the user 
    'changes the value of the textbox, it will update the appropriate PD variable
    '************************************************************************************
    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ii As Integer
        Dim ct As Object ' used to capture label object
        Dim rowIndex As Integer
        Dim DisplayControlInput As TextBox

        Dim foundMatchFlag As Boolean
        Dim placeholder As Integer
        Dim placeNum As String

        Try
            foundMatchFlag = False
            For ii = 0 To PanelBase.Controls.Count - 1
                ct = PanelBase.Controls.Item((ii))

                If ct.GetType Is GetType(numberTextBox.numberTextBox) Then
                    DisplayControlInput = ct
                    ' Boxes are tied to their rows by the "tb_" & index AccessibleName set when
                    ' the panel was built.
                    If DisplayControlInput.AccessibleName = DirectCast(sender, TextBox).AccessibleName Then
                        foundMatchFlag = True
                        Exit For
                    End If
                End If
            Next ii

            If foundMatchFlag = True Then

                'extract the accessible name at the end of the accessible textbox name
                placeholder = InStrRev(DisplayControlInput.AccessibleName, "_")
                If placeholder > 0 Then
                    ' Take the digits after the last underscore. Example: "tb_12" gives
                    ' placeholder 3, so Mid from position 4 returns "12" and rowIndex is 12.
                    placeNum = Mid(DisplayControlInput.AccessibleName, placeholder + 1, placeholder)
                    rowIndex = Val(placeNum)

                    ' Blue marks a value outside the row's Min/Max. Non-numeric text is read by
                    ' Val as 0.
                    If Val(fromNtb_toProgNum(DirectCast(sender, numberTextBox.numberTextBox).Text)) < Val(PD.PU.Min(rowIndex)) Or Val(fromNtb_toProgNum(DirectCast(sender, TextBox).Text)) > Val(PD.PU.Max(rowIndex)) Then
                        DirectCast(sender, TextBox).BackColor = myBlueBackColor
                    Else
                        DirectCast(sender, TextBox).BackColor = myDefaultBackColor
                    End If
                    Exit Sub

                End If
            Else
                MsgBox("Error matching tops in 'DynamicTextbox_TextChanged function'.")
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "DynamicTextbox_TextChanged", ex.Message)
        End Try

    End Sub

    '************************************************************************************
    'if clicked on FILE_SAVE then save data
    '************************************************************************************
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'Save user data from screen to PD
            If Not (apply()) Then
                MsgBox("Data not saved to file")
                Exit Sub
            End If

            'Save PD data to file
            myFile_Save(False)
        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "File_Save_Click", ex.Message)
        End Try
    End Sub

    '************************************************************************************
    'if clicked on FILE_SAVE_AS then save data
    '************************************************************************************
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'Save user data from screen to PD
            If Not (apply()) Then
                MsgBox("Data not saved to file")
                Exit Sub
            End If

            'Save SaveAs data to file
            myFile_SaveAs(False)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "File_Save_As_Click", ex.Message)
        End Try
    End Sub

    '************************************************************************************
    'if Save Menu button is clicked then save data
    '************************************************************************************
    Protected Overrides Sub MainSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'Save user data from screen to PD
            If Not (apply()) Then
                MsgBox("Data not saved to file")
                Exit Sub
            End If

            'Save PD data to file
            myFile_Save(False)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "MainSave_Click", ex.Message)
        End Try
    End Sub

    '************************************************************************************
    'Save and Continue
    '************************************************************************************
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'Call sub to check screen data
            If Not apply() Then Exit Sub

            ' Runs only after apply succeeded, so PD already holds the screen values being
            ' compared.
            If Not checkIfDataChanged() Then
                Exit Sub
            End If

            'Note: this step is really only complete if a message box is desired
            PD.Step_4d_complete = True

            ' Set before Close so the caller sees OK when this step ends.
            DialogResult() = DialogResult.OK

            'Hide the current form and activate the next form in the process
            Me.Close()

        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "ContinueB_Click", ex.Message)
        End Try

    End Sub

    '************************************************************************************
    'Sub to check if data changes... and if so and the original input was nothing then
    'mark that Step_5_complete not done.
    '************************************************************************************
    Private Function checkIfDataChanged() As Boolean

        Dim ii As Integer

        Try
            checkIfDataChanged = False

            'the following are conditions which might have changes and resimulation is needed
            For ii = 0 To PD.PU.InputValuesStr.GetUpperBound(0)
                ' The comparison is textual, so a change in formatting alone, such as the leading
                ' space Str adds to positive numbers, counts as a change and clears
                ' Step_5_complete.
                If InputValuesStrOrg(ii) <> PD.PU.InputValuesStr(ii) Then
                    PD.Step_5_complete = False
                    Exit For
                End If
            Next ii

            ' Returns False only if an exception occurred, which stops ContinueB_Click.
            checkIfDataChanged = True


        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "checkIfDataChanged", ex.Message)
        End Try

    End Function

    '************************************************************************************
    'if user touched the screen then apply data
    '************************************************************************************
    Private Function Apply() As Boolean

        Try
            'Save user data from screen to PD
            Apply = False
            ' Limits are enforced here (ContinueFlag True). Any row outside Min/Max shows a
            ' message and stops the apply.
            If Not CheckPlantUptakeData(True) Then Exit Function


            'Since data was chnaged from program defaults, PDUseProgramDefaults is set to false
            PD.PU.UseDefaultPlantValuesFlag = False

            'set the flag to indicate that the project needs to be saved to the file.
            PDNS.NeedToSaveProjectFile = True


            Apply = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4d", "Apply", ex.Message)
        End Try

    End Function

    Private Sub bAdvancedParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAdvancedParameters.Click
        ' Toggles the advanced panel each click.
        Me.PanelAdvancedParams.Visible = Not Me.PanelAdvancedParams.Visible
    End Sub
End Class
