' Builds and validates a per-chemical entry grid for the currently selected source. On load,
' buildConcentrationsEditSets adds one row per in-use chemical to the panel whose AccessibleName
' is "PanelBaseName": a label, a concentration numberTextBox and, when the source's TPH setting is
' "YES", a TPH box. Each box's AccessibleName is recorded in
' MainSteps.PD.Concentrations_AccessibleName, and SetTPHvisible and CheckForConcentrations later
' use these names to map a control back to its kind and chemical index. OnLoad then copies the
' current source's values into the Step3Combined _Org arrays. On Continue, Apply checks the
' molecular weight and CheckConcentrationsData walks the panel, writing accepted values back into
' the MainSteps.PD string arrays. Every panel walk depends on cntrlPanelBase, so getcntrlPanelBase
' must run before any of them.
Imports numberTextBox
Public Class DynamicInputFormStep3b
    Inherits MainStepsForm
    ''' <summary>
    ''' Must be assigned before the form loads, because both the Catch and the Finally of OnLoad set
    ''' its Visible property.
    ''' </summary>
    Public Step3bPtr As Step3Combined
    ''' <summary>
    ''' Index of the "PanelBaseName" panel within Me.Controls. getcntrlPanelBase sets it by using
    ''' this field as its loop variable, and every later walk over the panel's child controls reads
    ''' it.
    ''' </summary>
    Private cntrlPanelBase As Integer
    ''' <summary>
    ''' Vertical step between chemical rows. The first row's top starts at 5, so rows land at 30,
    ''' 55, 80 and so on.
    ''' </summary>
    Private rowHeightLocal As Integer = 25
    Private rowSpacing As Integer = 7
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            'locates form as before with prior form
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth

            ' Kept hidden while the dynamic controls are built. The Finally block makes it visible
            ' on every exit path.
            Me.Visible = False
            EnableRequiredObjects()
            labVersionHead.Text = MainSteps.VersionPanel


            'set up form
            Dim tcl As Integer = 10
            ' This array has no Preserve, so every recorded control name is cleared and then
            ' rebuilt by buildConcentrationsEditSets. The arrays below keep their entered strings
            ' through Preserve, which in Visual Basic may only change the last dimension; any
            ' other change throws and is reported by the Catch. First index 0 is concentration and
            ' 1 is TPH.
            ReDim MainSteps.PD.Concentrations_AccessibleName(1, MainSteps.PD.NumberSourceTypes - 1, MainSteps.PDNS.CHEM.Chem_totalCount - 1)
            ReDim Preserve MainSteps.PD.Concentrations_Source_TPH_MWStr(1, MainSteps.PD.NumberSourceTypes - 1, MainSteps.PDNS.CHEM.Chem_totalCount - 1)
            ' The back-calculation array is indexed only by kind and chemical, not by source.
            ReDim Preserve MainSteps.PD.Concentrations_Source_TPH_BackCalcStr(1, MainSteps.PDNS.CHEM.Chem_totalCount - 1)
            ReDim Preserve MainSteps.PD.MWinclude(MainSteps.PD.NumberSourceTypes - 1)
            ReDim Preserve MainSteps.PD.MWtop(MainSteps.PD.NumberSourceTypes - 1)
            ReDim Preserve MainSteps.PD.MWleft(MainSteps.PD.NumberSourceTypes - 1)
            ReDim Preserve MainSteps.PD.MolecularWeightStr(MainSteps.PD.NumberSourceTypes - 1)


            ' tcl is passed ByRef and receives the top of the last row placed. Exit Sub here still
            ' runs the Finally block, so the form is shown even when the build fails.
            If buildConcentrationsEditSets(tcl) = False Then Exit Sub
            MWvalue.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            ' Hides the molecular-weight widgets and the TPH boxes for this source when its MW
            ' flag is off.
            If MainSteps.PD.MWinclude(MainSteps.PD.SourceIndexCurrentlySelected) = False Then 'not checked
                MWlabel.Visible = False
                MWvalue.Visible = False
                TPHmixtureTitle.Visible = False
                TPHLabel.Visible = False
                MainSteps.PD.MWinclude(MainSteps.PD.SourceIndexCurrentlySelected) = False
                SetTPHvisible(False)
            End If
            'this info is repeated on both forms to allow editing from either one, however it is stored and maintaineed on step1 form
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel


            ' Sizes the snapshot arrays to match the live arrays before saveOriginalData writes
            ' into them for the selected source.
            ReDim Preserve Step3Combined.Concentrations_Source_TPH_MWStr_Org(1, MainSteps.PD.NumberSourceTypes - 1, MainSteps.PDNS.CHEM.Chem_totalCount - 1)
            ReDim Preserve Step3Combined.MWinclude_Org(MainSteps.PD.NumberSourceTypes - 1)
            ReDim Preserve Step3Combined.MolecularWeightStr_Org(MainSteps.PD.NumberSourceTypes - 1)

            Step3Combined.DataSaved_Org_Nothing = False
            saveOriginalData()
            ' Exit Sub inside Try still runs Finally, so the form is made visible and Step3bPtr
            ' hidden on success as well.
            Exit Sub

        Catch ex As Exception
            Me.Visible = True
            Step3bPtr.Visible = False
            GlobalCatchMessage("", "DynamicInputFormStep3b", "OnLoad", ex.Message)
        Finally
            Me.Visible = True
            Step3bPtr.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Snapshots only the selected source: its MW flag, its MW string, and both kind rows for
    ''' in-use chemicals. Entries for unused chemicals and for other sources keep whatever they held
    ''' before.
    ''' </summary>
    Private Sub saveOriginalData()
        Try
            Step3Combined.MWinclude_Org(MainSteps.PD.SourceIndexCurrentlySelected) = MainSteps.PD.MWinclude(MainSteps.PD.SourceIndexCurrentlySelected)
            Step3Combined.MolecularWeightStr_Org(MainSteps.PD.SourceIndexCurrentlySelected) = MainSteps.PD.MolecularWeightStr(MainSteps.PD.SourceIndexCurrentlySelected)
            For index01 As Integer = 0 To 1
                For index02 As Integer = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If MainSteps.PDNS.CHEM.Chem_inUse(index02) = True Then
                        Step3Combined.Concentrations_Source_TPH_MWStr_Org(index01, MainSteps.PD.SourceIndexCurrentlySelected, index02) = _
                          MainSteps.PD.Concentrations_Source_TPH_MWStr(index01, MainSteps.PD.SourceIndexCurrentlySelected, index02)
                    End If
                Next
            Next
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "saveOriginalData", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shows or hides the MW and TPH widgets and records the choice in MWinclude for the selected
    ''' source. WinForms raises this event only when Checked actually changes, so assignments in
    ''' buildConcentrationsEditSets trigger it only on a real change.
    ''' </summary>
    Private Sub MWcheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MWcheckBox.CheckedChanged
        Try
            If MWcheckBox.Checked = True Then
                LabelTPHexplanation.Visible = True
                MWlabel.Visible = True
                MWvalue.Visible = True
                TPHmixtureTitle.Visible = True
                TPHLabel.Visible = True
                MainSteps.PD.MWinclude(MainSteps.PD.SourceIndexCurrentlySelected) = True
                SetTPHvisible(True)

            Else
                LabelTPHexplanation.Visible = False
                MWlabel.Visible = False
                MWvalue.Visible = False
                TPHmixtureTitle.Visible = False
                TPHLabel.Visible = False
                MainSteps.PD.MWinclude(MainSteps.PD.SourceIndexCurrentlySelected) = False
                SetTPHvisible(False)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "MWcheckBox_CheckedChanged", ex.Message)
        End Try

    End Sub
    
    ''' <summary>
    ''' Matches boxes by the "TPH" prefix of their AccessibleName (Mid is 1-based), so every TPH box
    ''' in the panel is affected regardless of source or chemical.
    ''' </summary>
    Private Sub setTPHeditboxesState(ByVal state As Boolean)
        For index As Integer = 0 To Me.Controls(cntrlPanelBase).Controls.Count - 1
            Dim testctrl As Object = Me.Controls(cntrlPanelBase).Controls(index)
            If testctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                Dim nbx As numberTextBox.numberTextBox = testctrl
                If Mid(nbx.AccessibleName, 1, 3) = "TPH" Then
                    nbx.Visible = state
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when the panel is found and the whole build runs without an exception.
    ''' topControlLast ends at the top of the last row.
    ''' </summary>
    Private Function buildConcentrationsEditSets(ByRef topControlLast As Integer) As Boolean
        Try
            ' On failure this exits with the function's default value, False.
            If getcntrlPanelBase() = False Then Exit Function
            buildConcentrationsEditSets = False

            Dim index01 As Integer
            Dim index02 As Integer
            Dim index03 As Integer
            With ConcentrationTitle
                ' index01 stays fixed to the selected source for the entire build. It is used both
                ' in control names and as the source index into the MainSteps.PD arrays.
                index01 = MainSteps.PD.SourceIndexCurrentlySelected
                .Text = MainSteps.PD.SourceRateTitles(index01)

            End With
            ' Each in-use chemical adds rowHeightLocal before its row is placed. With three in-use
            ' chemicals, rows sit at 30, 55 and 80.
            topControlLast = 5    'initial value



            ' "NO" or "-" hides the TPH header. Only "YES" (case-insensitive) creates TPH boxes,
            ' so any other value does neither.
            If MainSteps.PD.SourceTPHrequired(index01).ToUpper = "NO" Or MainSteps.PD.SourceTPHrequired(index01) = "-" Then  'no TPH for source option
                TPHLabel.Visible = False
            End If
            '
            Dim lbl As New Label
            Dim nbx As New numberTextBox.numberTextBox
            Dim tl As New ToolTip

            For index02 = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(index02) = True Then
                    ' index03 mirrors index02; both address the same chemical in the arrays.
                    index03 = index02

                    topControlLast += rowHeightLocal
                    lbl = New Label

                    With lbl
                        .Left = ChemicalNameLabel.Left    'public chemical name
                        .Width = ChemicalNameLabel.Width
                        .Top = topControlLast
                        .Text = MainSteps.PDNS.CHEM.Chem_names(index02)    '
                    End With
                    Me.Controls(cntrlPanelBase).Controls.Add(lbl)
                    ' tb and tabcnt are declared inside the loop, so every row restarts at 1 and
                    ' at Chem_totalCount. With 10 chemicals, each concentration box gets TabIndex
                    ' 1 and each TPH box gets 10.
                    Dim tb As Integer = 1                   'begin setting control order
                    Dim tabcnt As Integer = MainSteps.PDNS.CHEM.Chem_totalCount      ' tell TPH tabindex to be higher than concentrration values


                    nbx = New numberTextBox.numberTextBox
                    With nbx

                        .Width = 75
                        .Height = 25
                        ' Centres the 75-wide box under its header. For example, a header with
                        ' Left 200 and Width 115 gives 200 + 0.5 * 40 = 220.
                        .Left = ConcentrationLabel.Left + 0.5 * (ConcentrationLabel.Width - .Width)      ' left part of concentration label
                        .Top = topControlLast
                        .TabIndex = tb
                        tb += 1
                        ' Builds names such as "Conc_2_7" for source 2 and chemical 7. Str puts a
                        ' leading space before non-negative numbers, and Trim removes it.
                        .AccessibleName = "Conc_" & Trim(Str(index01)) & "_" & Trim(Str(index02))
                        .UseCommaInNumber = MainSteps.NR.UseCommaInNumber
                        ' The text comes from one of three places. When the default flag is set it
                        ' is forced to "0" and written back. In forward mode the stored string is
                        ' used, with a missing entry first set to "0". Otherwise the
                        ' back-calculation result is used.
                        If MainSteps.PD.SourceUseDefaultValuesFlag(index01, index03) = True Then
                            .Text = "0"            'set to zero
                            MainSteps.PD.Concentrations_Source_TPH_MWStr(0, index01, index03) = .Text
                        ElseIf MainSteps.PD.rbForward = True Then
                            If MainSteps.PD.Concentrations_Source_TPH_MWStr(0, index01, index03) = Nothing Then
                                MainSteps.PD.Concentrations_Source_TPH_MWStr(0, index01, index03) = "0"
                            End If
                            .Text = fromProgNum_toNtb(MainSteps.PD.Concentrations_Source_TPH_MWStr(0, index01, index03))    'returns a previously saved value which was not USD or an original value
                        Else
                            .Text = fromProgNum_toNtb(MainSteps.PD.Concentrations_Source_TPH_BackCalcStr(0, index03))           'get BackCalc result
                        End If
                        MainSteps.PD.Concentrations_AccessibleName(0, index01, index03) = .AccessibleName
                        ' ND and NA are replaced with "0" only in the box; the stored string is
                        ' left unchanged until validation writes back.
                        If .Text = "ND" Or .Text = "NA" Then .Text = "0" 'default value
                        'assign edit control limits
                        .Min = 0
                        ' Concentrations allow up to 1E+32, while TPH boxes below are capped at
                        ' 1E+6.
                        .Max = 1.0E+32
                        .ComboBoxDependent = False
                        .ComboBoxItemSelected = False
                        .ValueCheck = "None"
                        .DefaultValueStr = "" 'since non editable it is useful for user to access original value if have change it and want to reset
                    End With
                    Me.Controls(cntrlPanelBase).Controls.Add(nbx)
                    tl = New ToolTip
                    tl.InitialDelay = 100
                    tl.AutoPopDelay = 10000
                    tl.ReshowDelay = 100
                    tl.ShowAlways = True
                    ' The tooltip is attached to the row's label and shows the box's Min and Max
                    ' through expandedToolTip.
                    tl.SetToolTip(lbl, expandedToolTip("No ToolTip available for this control", nbx.Min, nbx.Max, "", "None")) 'for now no ToolTip available for Text boxes
                    '-------
                    If MainSteps.PD.SourceTPHrequired(index01).ToUpper = "YES" Then
                        nbx = New numberTextBox.numberTextBox
                        With nbx

                            .Width = 75
                            .Left = TPHLabel.Left + 0.5 * (TPHLabel.Width - .Width)   ' left part of TPH label
                            .Width = 75
                            .Height = 25
                            .TabIndex = tabcnt
                            tabcnt += 1
                            .Top = topControlLast
                            .AccessibleName = "TPH_" & Trim(Str(index01)) & "_" & Trim(Str(index02))
                            .UseCommaInNumber = MainSteps.NR.UseCommaInNumber
                            ' With the default flag set, the TPH box starts blank rather than "0".
                            ' CheckForConcentrations reports a blank as an error whenever TPH
                            ' boxes are being validated.
                            If MainSteps.PD.SourceUseDefaultValuesFlag(index01, index03) = True Then
                                .Text = ""
                                MainSteps.PD.Concentrations_Source_TPH_MWStr(1, index01, index03) = .Text
                            ElseIf MainSteps.PD.rbForward = True Then
                                .Text = fromProgNum_toNtb(MainSteps.PD.Concentrations_Source_TPH_MWStr(1, index01, index03))    'returns a previously saved value which was not USD or an original value
                            Else
                                .Text = fromProgNum_toNtb(MainSteps.PD.Concentrations_Source_TPH_BackCalcStr(1, index03))           'get BackCalc result
                            End If
                            ' Records the TPH name under kind 1 so that SetTPHvisible can pair
                            ' this box with the concentration box for the same chemical.
                            MainSteps.PD.Concentrations_AccessibleName(1, index01, index03) = .AccessibleName
                            .Min = 0
                            .Max = 1.0E+6
                            .ComboBoxDependent = False
                            .ComboBoxItemSelected = False
                            .ValueCheck = "None"
                            .DefaultValueStr = "" 'since non editable it is useful for user to access original value if have change it and want to reset
                        End With
                        Me.Controls(cntrlPanelBase).Controls.Add(nbx)
                        tl = New ToolTip
                        tl.InitialDelay = 100
                        tl.AutoPopDelay = 10000
                        tl.ReshowDelay = 100
                        tl.ShowAlways = True
                        tl.SetToolTip(lbl, expandedToolTip("No ToolTip available for this control", nbx.Min, nbx.Max, "", "None")) 'for now no ToolTip available for Text boxes
                    End If
                End If
            Next

            'select appropriate molecular weight position
            'move existing TPH:MW controls to new location or make invisible as needed
            If MainSteps.PD.SourceTPHrequired(index01).ToUpper = "YES" Then
                panelTPH.Visible = True
                MWcheckBox.Visible = True
                MWlabel.Visible = True
                MWvalue.Visible = True
                TPHmixtureTitle.Visible = True
                MWvalue.Text = fromProgNum_toNtb(MainSteps.PD.MolecularWeightStr(index01))  'contains numeric value
                If MainSteps.PD.MWinclude(index01) = True Then 'checked
                    MWcheckBox.Checked = True
                Else
                    MWcheckBox.Checked = False
                    MWlabel.Visible = False
                    MWvalue.Visible = False
                    TPHmixtureTitle.Visible = False
                    TPHLabel.Visible = False
                    MainSteps.PD.MWinclude(MainSteps.PD.SourceIndexCurrentlySelected) = False
                    SetTPHvisible(False)
                End If
            Else
                ' Without "YES", no TPH boxes were created, so only the static MW widgets need
                ' hiding.
                panelTPH.Visible = False
                MWcheckBox.Visible = False

                MWlabel.Visible = False
                MWvalue.Visible = False
                TPHmixtureTitle.Visible = False

            End If


            ' Reached only if no exception occurred; an exception leaves the function returning
            ' False.
            buildConcentrationsEditSets = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "buildConcentrationsEditSets", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Works in two passes over the panel. The first records the Top of each concentration box by
    ''' chemical index. The second finds each TPH box by its recorded name, moves it to its
    ''' chemical's row, and sets its visibility. Only names recorded for the selected source can
    ''' match.
    ''' </summary>
    Public Sub SetTPHvisible(ByVal ShowItems As Boolean)
        Try
            Dim ctrl As Object
            Dim ctrlName As String
            Dim found As Boolean
            Dim index01 As Integer
            Dim index02 As Integer
            Dim tstIndex As Integer
            Dim nbx As numberTextBox.numberTextBox
            Dim index As Integer = MainSteps.PD.SourceIndexCurrentlySelected
            ' Indexed by chemical index; entries for unused chemicals stay 0.
            Dim topArray(MainSteps.PDNS.CHEM.Chem_totalCount - 1) As Integer
            For i As Integer = 0 To Me.Controls(cntrlPanelBase).Controls.Count - 1
                ctrl = Me.Controls(cntrlPanelBase).Controls(i)

                If ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                nbx = ctrl
                ctrlName = (nbx).AccessibleName
                ' Exit For leaves index02 on the matched chemical. When nothing matches, the loop
                ' finishes with index02 equal to Chem_totalCount, but found is False so that value
                ' is not used.
                found = False
                For index02 = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If MainSteps.PDNS.CHEM.Chem_inUse(index02) = True Then
                        tstIndex = index02
                        index01 = 0               'for concentation control
                    If ctrlName = MainSteps.PD.Concentrations_AccessibleName(index01, index, tstIndex) Then
                        found = True
                            'this is correct control  and record in memory -- do nothing
                            Exit For
                    End If
                End If
                Next
                If found = True Then
                    topArray(index02) = nbx.Top
                End If
                End If
            Next
            ' The second pass compares names against kind 1 only, so concentration boxes are never
            ' moved or hidden here.
            For i As Integer = 0 To Me.Controls(cntrlPanelBase).Controls.Count - 1
                ctrl = Me.Controls(cntrlPanelBase).Controls(i)
                If ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                nbx = ctrl
                ctrlName = (nbx).AccessibleName
                found = False
                For index02 = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If MainSteps.PDNS.CHEM.Chem_inUse(index02) = True Then
                        tstIndex = index02
                    'for TPH control only
                        index01 = 1
                    If ctrlName = MainSteps.PD.Concentrations_AccessibleName(index01, index, tstIndex) Then
                        found = True
                            'this is correct control  and record in memory
                            Exit For
                    End If
                End If
                Next
                If found = True Then
                    nbx.Top = topArray(index02)
                    CType(nbx, numberTextBox.numberTextBox).Visible = ShowItems
                    End If
                End If
            Next

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "SetTPHvisible", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the panel is found. Because the field itself is the loop variable, after
    ''' Exit For it holds the panel's index. If no panel matches, it is left equal to
    ''' Me.Controls.Count, a message is shown, and the result is False.
    ''' </summary>
    Private Function getcntrlPanelBase() As Boolean
        Try
            getcntrlPanelBase = False
            Dim foundCorrectPanel As Boolean = False
            For cntrlPanelBase = 0 To Me.Controls.Count - 1
                If Me.Controls(cntrlPanelBase).AccessibleName = "PanelBaseName" Then
                    foundCorrectPanel = True
                    Exit For
                End If
            Next
            If foundCorrectPanel = False Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelBaseName'")
                Exit Function
            End If
            getcntrlPanelBase = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "getcntrlPanelBase", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only after every panel box passes. It then marks the source's data valid and
    ''' clears the default-value flags so the next build shows the stored values instead of zeros.
    ''' </summary>
    Private Function CheckConcentrationsData(ByVal ContinueFlag As Boolean) As Boolean
        ' //*** checks all entried data before conitnuing to next form

        Try
            CheckConcentrationsData = False

            Dim ctrl As Object
            Dim ctrlName As String
            Dim index01 As Integer
            Dim index02 As Integer
            Dim nbx As numberTextBox.numberTextBox
            Dim checkMWflag As Integer
            Dim checkConcflag As Integer
            Dim index As Integer
            index = MainSteps.PD.SourceIndexCurrentlySelected

            ' index01 = 1 makes TPH names eligible for validation only when the source uses TPH
            ' and MW is included. Otherwise TPH box names never match, and those boxes pass with
            ' result 2.
            If MainSteps.PD.SourceTPHrequired(index).ToUpper = "YES" And MainSteps.PD.MWinclude(index) = True Then
                index01 = 1
            Else
                index01 = 0
            End If

            For i As Integer = 0 To Me.Controls(cntrlPanelBase).Controls.Count - 1
                ctrl = Me.Controls(cntrlPanelBase).Controls(i)

                If ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                nbx = ctrl
                ctrlName = (nbx).AccessibleName

                ' When MW is not included, every box goes straight to the concentration check.
                If MainSteps.PD.MWinclude(index) = False Then
                    checkMWflag = 2    'process continues if Molecular Weight not checked because it is not  used in calculations
                Else
                    checkMWflag = CheckForMW(index, ctrl, Top, Left)
                End If

                ' A result of 1 means a message was already shown, so validation stops with False.
                ' A result of 3 means the box was accepted as the molecular weight, so the
                ' concentration check is skipped.
                If checkMWflag = 1 Then 'return to form function messasge already displayed in CheckForScale
                        Exit Function
                    ElseIf checkMWflag = 2 Then    ' check conc and TPH
                    ' 1 means an error was reported, 2 means the name matched no tracked box, and
                    ' 3 means the value was stored.
                    checkConcflag = CheckForConcentrations(index01, index, ctrl, ctrlName)
                    If checkConcflag = 1 Then 'error condition caught and reported
                        Exit Function
                    ElseIf checkConcflag = 2 Then
                        'do nothing. 
                    ElseIf checkConcflag = 3 Then
                    End If
                ElseIf checkMWflag = 3 Then
                    'nothing needs to happen here
                End If
                End If
            Next
            'final check for form
            MainSteps.PD.SourceDataValid(index) = True


            ' index01 is reused here as the chemical index into SourceUseDefaultValuesFlag.
            For index02 = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(index02) = True Then
                    index01 = index02
                    MainSteps.PD.SourceUseDefaultValuesFlag(index, index01) = False  'false on this form
                End If
            Next

            CheckConcentrationsData = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "CheckConcentrationsData", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns 2 when the position differs from the stored MW position. On a match it returns 1,
    ''' then raises that to 3 when the converted text is numeric and not negative, storing the value
    ''' in MolecularWeightStr. Negative, blank and non-numeric entries show a message and keep 1.
    ''' </summary>
    Public Function CheckForMW(ByVal sourceIndex As Integer, ByVal ctrl As Object, ByVal Top As Integer, ByVal Left As Integer) As Integer
        'retiurn values 1=error trap, 2,no -issue detected, 3 error detected, entry corrected
        Try

            Dim found As Boolean = False
            CheckForMW = 2    'succesful first pass returns 2 if no error detected, otherwise errors
            If Top = MainSteps.PD.MWtop(sourceIndex) And Left = MainSteps.PD.MWleft(sourceIndex) Then 'this is TPH:MW
                found = True
                CheckForMW = 1
            End If
            If found = True Then
                Dim msg As String
                ' The text passes through fromNtb_toProgNum before the numeric test, so the
                ' UseCommaInNumber formatting is taken into account.
                If myIsNumeric(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)) = True Then
                    Dim tvalue As Double = Val(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text))
                    If tvalue >= 0 Then
                        MainSteps.PD.MolecularWeightStr(sourceIndex) = tvalue
                        CheckForMW = 3
                    Else
                        msg = "Molecular Weight  value is NEGATIVE" & vbLf & "Please correct data"
                        MsgBox(msg)
                    End If

                ElseIf fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text) = "" Then
                    msg = "Molecular Weight  value is BLANK" & vbLf & "Please correct data"
                    MsgBox(msg)
                Else
                    msg = "Molecular Weight  value must be numeric" & vbLf & "Please correct data"
                    MsgBox(msg)
                End If
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "CheckForMW", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Searches in-use chemicals and kinds 0 through index01_Last for AccessibleName; GoTo leaves
    ''' both loops with index01 and index02 on the match. For example, "TPH_2_7" with index01_Last =
    ''' 1 stops at chemical 7, kind 1. No match returns 2. A match returns 1, or 3 once a
    ''' non-negative numeric value is stored.
    ''' </summary>
    Public Function CheckForConcentrations(ByVal index01_Last As Integer, ByVal sourceIndex As Integer, ByVal ctrl As Object, ByVal AccessibleName As String) As Integer
        'retiurn values 1=error trap, 2,no -issue detected, 3 error detected, entry corrected
        Try
            Dim index02 As Integer
            Dim index03 As Integer
            Dim index01 As Integer
            Dim Msg As String
            Dim found As Boolean = False
            CheckForConcentrations = 2    'succesful first pass returns 2 if no error detected, otherwise errors
            For index02 = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(index02) = True Then
                    index03 = index02
                    For index01 = 0 To index01_Last
                        If AccessibleName = MainSteps.PD.Concentrations_AccessibleName(index01, sourceIndex, index03) Then
                            found = True
                            CheckForConcentrations = 1
                            GoTo foundOr
                        End If
                    Next
                End If
            Next
foundOr:
            If found = True Then
                If myIsNumeric(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)) = True Then
                    Dim tvalue As Double = Val(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text))
                    If tvalue >= 0 Then
                        ' Stores the converted text, not the Double, at the kind and chemical the
                        ' search matched.
                        MainSteps.PD.Concentrations_Source_TPH_MWStr(index01, sourceIndex, index03) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                        CheckForConcentrations = 3
                        Exit Function
                    Else
                        ' The message names the chemical and says whether the concentration or the
                        ' TPH entry failed.
                        If index01 = 0 Then
                            Msg = MainSteps.PDNS.CHEM.Chem_names(index02) & " " & "Concentration Value is NEGATIVE" & vbLf & "Please correct data"
                        ElseIf index01 = 1 Then
                            Msg = MainSteps.PDNS.CHEM.Chem_names(index02) + " " & "TPH Value is NEGATIVE" & vbLf & "Please correct data"
                        End If
                        MsgBox(Msg)
                        Exit Function
                    End If
                ElseIf fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text) = "" Then
                    If index01 = 0 Then
                        Msg = MainSteps.PDNS.CHEM.Chem_names(index02) + " " & "Concentration Value is BLANK" & vbLf & "Please correct data"
                    ElseIf index01 = 1 Then
                        Msg = MainSteps.PDNS.CHEM.Chem_names(index02) + " " & "TPH Value is BLANK" & vbLf & "Please correct data"
                    End If
                    MsgBox(Msg)
                    Exit Function
                Else
                    If index01 = 0 Then
                        Msg = MainSteps.PDNS.CHEM.Chem_names(index02) + " " & "Concentrations Value must be numeric" & vbLf & "Please correct data"
                    ElseIf index01 = 1 Then
                        Msg = MainSteps.PDNS.CHEM.Chem_names(index02) + " " & "TPH Value must be numeric" & vbLf & "Please correct data"
                    End If

                    MsgBox(Msg)
                    Exit Function
                End If
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "CheckForConcentrations", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True once the molecular-weight checks and the first CheckConcentrationsData pass
    ''' succeed. Apply is already True when the second pass runs.
    ''' </summary>
    Private Function Apply() As Boolean
        Try
            Apply = False
            If MWcheckBox.Checked = True Then
                ' Val of an empty string is 0, so a checked MW box left blank is rejected, as is
                ' zero. CheckForMW, by contrast, accepts 0.
                If Val(fromNtb_toProgNum(MWvalue.Text)) <= 0 Then
                    MsgBox("Molecular Weight Value = " & MWvalue.Text & "   is invalid" & vbLf & vbLf & "Molecular Weight must be greater than 0")
                    Exit Function
                End If

            End If

            ' Written before the numeric check below, so the converted entry is already stored
            ' even if Apply stops at that check.
            MainSteps.PD.MolecularWeightStr(MainSteps.PD.SourceIndexCurrentlySelected) = fromNtb_toProgNum(MWvalue.Text)
            If MWvalue.Text <> "" Then
                If IsNumericCommaPeriod(MWvalue.Text) = False Then
                    MsgBox("Molecular Weight Value = " & MWvalue.Text & "   is invalid" & vbLf & vbLf & "Molecular Weight must be numeric and greater than 0")
                    Exit Function
                End If
            End If
            If CheckConcentrationsData(True) = False Then Exit Function
            Apply = True
            If CheckConcentrationsData(False) = False Then Exit Function
            Exit Function
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' After Apply succeeds, it flags the project file for saving, switches to forward mode, clears
    ''' the back-calculation flag, marks this step complete, and closes with OK. Forward mode makes
    ''' the next build load the stored strings rather than the back-calculation results.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If Apply() = False Then Exit Sub
            MainSteps.PDNS.NeedToSaveProjectFile = True
            MainSteps.PD.rbForward = True
            MainSteps.PD.BackCalcComplete = False
            MainSteps.PD.Step_3b_complete = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3b", "ContinueB_Click", ex.Message)
        End Try
    End Sub

End Class
