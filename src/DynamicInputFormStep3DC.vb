' Builds one name label and one numeric box for each in-use chemical of the currently selected
' direct concentration set, then checks the edited values and writes them back into the shared
' project data when the user continues or saves. OnLoad copies the shared window geometry and
' project header, hides whichever caller form ptrType names, and calls
' buildDCconcentrationsEditSets. That method records each box's top and left in DCtop and DCleft.
' Apply later runs CheckDCconcentrationsData, which finds each box's chemical by comparing its
' position, corrected for scrolling via UnscrolledY, against those recorded values. The controls
' must therefore be built before any check runs.
Imports System.ComponentModel
Imports numberTextBox
Imports System.Math
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Public Class DynamicInputFormStep3DC
    Inherits MainStepsForm

    ''' <summary>
    ''' Indexes DCsourcesInUseCompleted and the back-calculated concentration array. The other
    ''' per-chemical arrays are indexed by MainSteps.PD.RDC.DCindexCurrentlySelected instead.
    ''' </summary>
    Public DCindex0to1 As Integer
    Public MainStepsPtr As MainSteps        'either MainStepsPtr or Step3CombinedPtr must be defined
    Public Step3CombinedPtr As Step3Combined
    ''' <summary>
    ''' Compared without regard to case against "MainStepsPtr" or "Step3CombinedPtr" to pick which
    ''' caller form OnLoad hides; any other value hides neither.
    ''' </summary>
    Public ptrType As String
    ''' <summary>
    ''' Position in Me.Controls of the panel whose AccessibleName is "PanelBaseName".
    ''' getcntrlPanelBase sets it, and every added or scanned concentration control lives in that
    ''' panel.
    ''' </summary>
    Private cntrlPanelBase As Integer
    ''' <summary>
    ''' Text each concentration box showed at load, indexed by chemical number;
    ''' CheckForDCconcentrations compares against it to detect edits. Sized from Chem_totalCount
    ''' when the form is constructed.
    ''' </summary>
    Dim DCconcentrations_org(MainSteps.PDNS.CHEM.Chem_totalCount - 1) As String
    ''' <summary>
    ''' Y of the title before any scrolling; the later difference from its current Y gives the
    ''' scroll offset.
    ''' </summary>
    Dim UnscrolledY As Integer

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
            EnableRequiredObjects()
            Dim top As Integer = 24
            top += 72
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel
            Me.Visible = True
            ' Both sides are upper-cased, so "mainstepsptr" also matches.
            If ptrType.ToUpper = "MainStepsPtr".ToUpper Then
                MainStepsPtr.Visible = False
            ElseIf ptrType.ToUpper = "Step3CombinedPtr".ToUpper Then
                Step3CombinedPtr.Visible = False
            End If
            ' Captured before the rows are added and before the user can scroll, so it matches the
            ' coordinate frame of the recorded DCtop values.
            UnscrolledY = DCconcentrationTitle.Location.Y
            If Not (buildDCconcentrationsEditSets(top)) Then Exit Sub
            'built at runtime
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "OnLoad", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Saving happens only after Apply has validated every box and copied the values into project
    ''' data.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not Apply() Then
                MsgBox("Data not saved to file")
            Else
                Call myFile_Save(False)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "File_Save_Click", ex.Message)
        End Try
    End Sub
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not Apply() Then
                MsgBox("Data not saved to file")
            Else
                Call myFile_SaveAs(False)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "File_Save_As_Click", ex.Message)
        End Try
    End Sub
    Protected Overrides Sub MainSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not Apply() Then
                MsgBox("Data not saved to file")
            Else
                Call myFile_Save(False)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "MainSave_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out rows below the title, using the title's Top as the start. Example: title Top 20
    ''' puts the header labels at 80 and three in-use chemicals at 104, 128 and 152. Returns False
    ''' if the panel is missing or an exception occurs.
    ''' </summary>
    Private Function buildDCconcentrationsEditSets(ByRef topControlLast As Integer) As Boolean
        Dim DCi As Integer
        Try
            buildDCconcentrationsEditSets = False
            If Not getcntrlPanelBase() Then Exit Function
            With DCconcentrationTitle
                topControlLast = .Top
                DCi = MainSteps.PD.RDC.DCindexCurrentlySelected
                .Text = DCtitle(DCi)
                .TextAlign = ContentAlignment.MiddleCenter
            End With
            DCconcentrationLabel.Text = "Concentrations (" & DCunits(DCi) & ")"

            ' Leaves room between the title and the column headers; the Double is converted back
            ' to Integer on assignment.
            topControlLast += 60.0

            DCchemicalNameLabel.Top = topControlLast     'align input label with control
            DCconcentrationLabel.Top = topControlLast
            Dim myLabel_chemName As New Label
            Dim myNumberField_concentration As New numberTextBox.numberTextBox
            Dim mytt1 As New ToolTip
            Dim chem_i As Integer
            For chem_i = 0 To (MainSteps.PDNS.CHEM.Chem_totalCount - 1)
                If MainSteps.PDNS.CHEM.Chem_inUse(chem_i) Then
                    Dim j As Integer = chem_i
                    topControlLast += 24
                    myLabel_chemName = New Label
                    With myLabel_chemName
                        .Left = DCchemicalNameLabel.Left          'align input field with control
                        .Width = DCchemicalNameLabel.Width * 3
                        .Top = topControlLast
                        .Text = MainSteps.PDNS.CHEM.Chem_names(chem_i)
                    End With
                    Me.Controls.Item(cntrlPanelBase).Controls.Add(myLabel_chemName)

                    myNumberField_concentration = New numberTextBox.numberTextBox
                    With myNumberField_concentration
                        ' The box starts 30% into the concentration header and is 40% of its
                        ' width. Example: header Left 300 and Width 200 give box Left 360 and
                        ' Width 80.
                        .Left = DCconcentrationLabel.Left + DCconcentrationLabel.Width * 0.3         'align input field with control
                        .Width = DCconcentrationLabel.Width * 0.4
                        .Top = topControlLast
                        .UseCommaInNumber = MainSteps.NR.UseCommaInNumber

                        ' There are three sources for the starting text. A set default flag forces
                        ' "0" and also overwrites the stored string. Forward mode uses the stored
                        ' string. Otherwise the value comes from the back-calculated array, which
                        ' is indexed by DCindex0to1.
                        If MainSteps.PD.RDC.DCuseDefaultValuesFlag(DCi, j) Then
                            .Text = "0"
                            MainSteps.PD.RDC.DCchemConcentrationsStr(DCi, j) = "0"
                        ElseIf MainSteps.PD.rbForward Then
                            ' In VB a string compared with Nothing is also equal when it is empty,
                            ' so a blank stored value becomes "0" too.
                            If (MainSteps.PD.RDC.DCchemConcentrationsStr(DCi, j) = Nothing) Then MainSteps.PD.RDC.DCchemConcentrationsStr(DCi, j) = "0"
                            .Text = ModuleNF.fromProgNum_toNtb((MainSteps.PD.RDC.DCchemConcentrationsStr(DCi, j)))                                    'Step 5 backcalculate button has not yet been run
                        Else
                            .Text = ModuleNF.fromProgNum_toNtb(MainSteps.PD.RDC.DCchemConcentrations_BackCalcStr(DCindex0to1, j))  'Step 5 backcalculate button has been run, may have been modified by this form but not applied so still in .Backcalc array
                        End If
                        DCconcentrations_org(j) = .Text              'save for comparison check in CheckData...

                        ' These coordinates are the only link from a box back to its chemical
                        ' during checking, so two in-use chemicals must never share a position.
                        MainSteps.PD.RDC.DCtop(DCi, j) = .Top
                        MainSteps.PD.RDC.DCleft(DCi, j) = .Left

                        ' Allowed range is 0 to 1E32; negative input is also rejected again in
                        ' CheckForDCconcentrations.
                        .Min = 0
                        .Max = 1.0E+32
                        .ComboBoxDependent = False
                        .ComboBoxItemSelected = False
                        .ValueCheck = "None"      '... this number field will be checked depending on the value selected in the comboBox...
                        .DefaultValueStr = "" '...when the default value is selected the default value will be placed here
                        mytt1 = New ToolTip
                        mytt1.InitialDelay = 100
                        mytt1.AutoPopDelay = 10000
                        mytt1.ReshowDelay = 100
                        mytt1.ShowAlways = True
                        ' The tooltip is attached to the chemical name label.
                        mytt1.SetToolTip(myLabel_chemName, expandedToolTip("No ToolTip available for this control", .Min, .Max, "", "None"))
                        Me.Controls.Item(cntrlPanelBase).Controls.Add(myNumberField_concentration)
                        mytt1 = New ToolTip
                    End With
                End If
            Next
            buildDCconcentrationsEditSets = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "buildDCconcentrationsEditSets", ex.Message)

        End Try
    End Function
    ''' <summary>
    ''' Searches the form's top-level controls in order. On success cntrlPanelBase holds the first
    ''' match. If nothing matches, a message is shown and False is returned, and the loop leaves
    ''' cntrlPanelBase equal to Controls.Count.
    ''' </summary>
    Private Function getcntrlPanelBase() As Boolean
        Try
            getcntrlPanelBase = False
            Dim gotcntrlPanelBase As Boolean = False
            With Me
                For cntrlPanelBase = 0 To .Controls.Count - 1
                    If Me.Controls.Item(cntrlPanelBase).AccessibleName = "PanelBaseName" Then
                        gotcntrlPanelBase = True
                        Exit For
                    End If
                Next
            End With
            If Not gotcntrlPanelBase Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelBaseName'")
                Exit Function
            End If
            getcntrlPanelBase = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "getcntrlPanelBase", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Checks every numeric box in the panel and stops at the first invalid one (flag 1); boxes
    ''' with no matching chemical (2) or stored values (3) let the scan go on. Once all pass, it
    ''' clears the default-value flag of each in-use chemical, so a later load shows the stored
    ''' values instead of forcing zero.
    ''' </summary>
    Private Function CheckDCconcentrationsData(ByVal ContinueFlag As Boolean) As Boolean
        Try
            Dim i, dc, j As Integer
            Dim ctrl_i As Object
            Dim numIn_x, numIn_y, numInFlag As Integer
            Dim nF As numberTextBox.numberTextBox
            'Get vertical offset for controls on page
            Dim lblDCconcentrationTitleTop As Integer = DCconcentrationTitle.Location.Y
            ' Example: the title had Y 20 at load and now reads -30 after scrolling, so the offset
            ' of 50 is added back to each box's Y before matching against DCtop.
            Dim verticalOffset As Integer = UnscrolledY - lblDCconcentrationTitleTop

            CheckDCconcentrationsData = False
            i = MainSteps.PD.RDC.DCindexCurrentlySelected

            For dc = 0 To Me.Controls.Item(cntrlPanelBase).Controls.Count - 1
                ctrl_i = Me.Controls.Item(cntrlPanelBase).Controls(dc)
                ' An exact type test, so a subclass of numberTextBox would be skipped.
                If ctrl_i.GetType Is GetType(numberTextBox.numberTextBox) Then
                    nF = ctrl_i
                    numIn_y = nF.Location.Y + verticalOffset
                    numIn_x = nF.Location.X
                    numInFlag = CheckForDCconcentrations(i, ctrl_i, numIn_y, numIn_x)
                    If numInFlag = 1 Then
                        Exit Function
                    ElseIf numInFlag = 2 Then
                    ElseIf numInFlag = 3 Then
                    End If
                End If
            Next

            For j = 0 To (MainSteps.PDNS.CHEM.Chem_totalCount - 1)
                If MainSteps.PDNS.CHEM.Chem_inUse(j) Then
                    Dim ChemIn As Integer = j
                    MainSteps.PD.RDC.DCuseDefaultValuesFlag(i, ChemIn) = False
                End If
            Next

            CheckDCconcentrationsData = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "CheckDCconcentrationsData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns 2 when no in-use chemical has the given top and left. It returns 1 when a chemical
    ''' matches but its text is negative, blank or non-numeric, after showing a message naming that
    ''' chemical. It returns 3 when the value was stored.
    ''' </summary>
    Public Function CheckForDCconcentrations(ByVal DCIndex0to5t As Integer, ByVal ctrl As Object, ByVal Top As Integer, ByVal Left As Integer) As Integer
        Dim chem As Integer
        Try
            Dim chk As Integer
            Dim found_flag As Boolean = False
            CheckForDCconcentrations = 2    ' 1  -- flags an error,  3 -- good value

            For chk = 0 To (MainSteps.PDNS.CHEM.Chem_totalCount - 1)
                If MainSteps.PDNS.CHEM.Chem_inUse(chk) Then
                    chem = chk
                    If (Top = MainSteps.PD.RDC.DCtop(DCIndex0to5t, chem)) And (Left = MainSteps.PD.RDC.DCleft(DCIndex0to5t, chem)) Then
                        found_flag = True
                        CheckForDCconcentrations = 1
                        Exit For
                    End If
                End If
            Next

            If (found_flag = True) Then
                ' The text is first converted from display format to program number format, so
                ' comma-decimal input is checked in program form.
                If myIsNumeric(ModuleNF.fromNtb_toProgNum((CType(ctrl, numberTextBox.numberTextBox)).Text)) Then
                    Dim num As Double = Val(ModuleNF.fromNtb_toProgNum((CType(ctrl, numberTextBox.numberTextBox)).Text))
                    If (num >= 0) Then
                        MainSteps.PD.RDC.DCchemConcentrationsStr(DCIndex0to5t, chem) = ModuleNF.fromNtb_toProgNum((CType(ctrl, numberTextBox.numberTextBox)).Text)

                        '^^set all to not complete if concentration changes
                        If ((CType(ctrl, numberTextBox.numberTextBox)).Text <> DCconcentrations_org(chk)) Then
                            ' Any difference from the text shown at load marks step 5 as
                            ' incomplete. Because the loop exited on the match, chk equals chem
                            ' here.
                            MainSteps.PD.Step_5_complete = False
                        Else
                        End If
                    Else
                        Dim Msg = MainSteps.PDNS.CHEM.Chem_names(chk) & " Direct Concentration Value is NEGATIVE" & ControlChars.Lf & "Please correct data"
                        MsgBox(Msg)
                        Exit Function
                    End If
                ElseIf ModuleNF.fromNtb_toProgNum((CType(ctrl, numberTextBox.numberTextBox)).Text) = "" Then
                    Dim Msg = MainSteps.PDNS.CHEM.Chem_names(chk) & " Direct Concentration Value is BLANK" & ControlChars.Lf & "Please correct data"
                    MsgBox(Msg)
                    Exit Function
                Else
                    Dim Msg = MainSteps.PDNS.CHEM.Chem_names(chk) & " Direct Concentrations Value must be numeric" & ControlChars.Lf & "Please correct data"
                    MsgBox(Msg)
                    Exit Function
                End If
                ' Reached only after a non-negative numeric value has been written to
                ' DCchemConcentrationsStr.
                CheckForDCconcentrations = 3
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "CheckForDCconcentrations", ex.Message)
        End Try
    End Function

    Protected Overrides Sub GoBackB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' No box values are written to project data on this path.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "Cancel_Click", ex.Message)
        End Try
    End Sub

    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Cleared first, so a failed or interrupted Apply leaves the source marked incomplete.
            MainSteps.PD.DCsourcesInUseCompleted(DCindex0to1) = False     'in case this process fails, disallow Continue in step5 or Study Area Grid
            If Not Apply() Then Exit Sub

            ' Reached only after every box validated; the project is flagged for saving and the
            ' source marked complete before OK is reported to the caller.
            MainSteps.PDNS.NeedToSaveProjectFile = True
            MainSteps.PD.DCsourcesInUseCompleted(DCindex0to1) = True
            DialogResult = DialogResult.OK
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "ContinueB_Click", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False on a validation failure or an exception, and True only when
    ''' CheckDCconcentrationsData succeeded.
    ''' </summary>
    Private Function Apply() As Boolean
        Try
            Apply = False
            If Not CheckDCconcentrationsData(True) Then Exit Function
            Apply = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the geometry that OnLoad reads, so the next step form opens with the same size and
    ''' position.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            MainSteps.FormLeft = Me.Left
            MainSteps.FormTop = Me.Top
            MainSteps.FormHeight = Me.Height
            MainSteps.FormWidth = Me.Width
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC", "OnClosing", ex.Message)
        End Try
    End Sub

End Class
