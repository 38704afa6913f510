' Runs the first three steps of the wizard from the main steps form. Each step opens a modal
' dialog and keeps the main form's position and size in the shared
' FormLeft/FormTop/FormHeight/FormWidth fields, so the dialog opens in the same place and the main
' form goes back there afterwards. The dialogs' results update project state in PD and PDNS. Step
' 1 loads the chemical list and, on OK, flags chemical and toxicity data to be read again. Step 2
' resets calculation flags, builds the direct-concentration source list and clears concentrations
' when media or models changed. Step 3 picks a dialog path from the number of direct media and
' whether modeled concentrations are used.
Option Strict Off
Partial Public Class MainSteps
    Inherits RISC5.MainStepsForm

    Private Sub GoToStep1()
        Dim tDBname As String = Nothing
        Try
            Dim i As Integer
            Dim lvitem As ListViewItem
            Dim row As Integer

            ' If the bounds cannot be read, the method leaves before any layout is saved or any
            ' dialog is built. The Finally block still makes the form visible.
            If getChemDataBoundsPRJ() = False Then
                MsgBox("Error Problem reading chemical data bounds in 'GoToStep1()'")
                Exit Sub
            End If

            ' Step 1 opens in the same place and size as the main form, and the main form is put
            ' back there afterwards. GoToStep2 and GoToStep3 use the same shared fields.
            FormLeft = Me.Left
            FormTop = Me.Top
            FormHeight = Me.Height
            FormWidth = Me.Width

            Dim step1fm As Step1 = New Step1
            ' ReDim without Preserve makes a new array with Chem_totalCount entries (indices 0 to
            ' count-1) on every visit, so any earlier low default rates are lost.
            ReDim PDNS.CHEM.Chem_DegradationRateLowDefault(PDNS.CHEM.Chem_totalCount - 1)
            'add items to listbox (Chem_names)
            For row = PDNS.CHEM.Chem_data_first_row To PDNS.CHEM.Chem_data_last_row
                ' Sheet rows map to array indices as row minus Chem_data_first_row. For example,
                ' with the first row at 5, row 7 reads index 2. Each item shows the chemical name,
                ' with its CAS number as a sub-item.
                lvitem = New ListViewItem
                lvitem.Text = PDNS.CHEM.Chem_names(row - PDNS.CHEM.Chem_data_first_row)
                lvitem.SubItems.Add(PDNS.CHEM.Chem_CASnumbers(row - PDNS.CHEM.Chem_data_first_row))
                lvitem.ImageIndex = 0
                '+++++++++++++++++++++++++
                ' Add item to the left listview
                '+++++++++++++++++++++++++
                step1fm.ChooseChemLVleft.Items.Add(lvitem)
            Next


            ' The in-use arrays are set up only while the need flag is set. They get
            ' Chem_dataRowsCount + 1 entries (0 through the count, inclusive). Every chemical
            ' starts unselected and using defaults. Clearing the flag keeps the user's selections
            ' on later visits to Step 1.
            If PDNS.CHEM.Chem_needToSetInUseFlags = True Then
                ReDim Preserve PDNS.CHEM.Chem_inUse(PDNS.CHEM.Chem_dataRowsCount)
                ReDim Preserve PDNS.CHEM.Chem_inUse_UseDefaults(PDNS.CHEM.Chem_dataRowsCount)
                For i = 0 To PDNS.CHEM.Chem_dataRowsCount
                    PDNS.CHEM.Chem_inUse(i) = False
                    PDNS.CHEM.Chem_inUse_UseDefaults(i) = True
                Next
                PDNS.CHEM.Chem_selectedActiveCount = 0
                PDNS.CHEM.Chem_needToSetInUseFlags = False
            End If


            step1fm.tDBname = tDBname
            step1fm.tInputsPath = InputsPath
            step1fm.Left = FormLeft
            step1fm.Top = FormTop
            step1fm.Height = FormHeight
            step1fm.Width = FormWidth
            ' The dialog gets a reference back to this form so it can act on the main steps form.
            step1fm.MainStepsPtr = Me

            ' Only OK marks the dependent data to be read again; Cancel leaves the earlier flags
            ' as they were. ECO_TOX is remade with five entries (0 to 4), which drops its earlier
            ' contents, and then each entry is flagged for uptake reading.
            If step1fm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PDNS.ECO_MT.needToRead_Mammalian_Toxicity = True    ' reset in Step 2
                PDNS.ECO_AT.needToRead_Avian_Toxicity = True        ' resetin Step 2
                PDNS.CS.needToRead_ChemicalSpecific = True          ' reset in Step 2
                PDNS.ECO_CS.needToRead_ChemicalSpecific = True          ' reset in Step 2
                ReDim PDNS.ECO_TOX(4)
                PDNS.ECO_TOX(0).needToRead_Uptake = True            ' reset in Step 2
                PDNS.ECO_TOX(1).needToRead_Uptake = True            ' reset in Step 2
                PDNS.ECO_TOX(2).needToRead_Uptake = True            ' reset in Step 2
                PDNS.ECO_TOX(3).needToRead_Uptake = True            ' reset in Step 2
                PDNS.ECO_TOX(4).needToRead_Uptake = True            ' reset in Step 2
            End If

            ' The panel colors and the inputs path are refreshed whatever the dialog returned, so
            ' a path changed inside Step 1 is kept even after Cancel.
            setMainstepsPanelImageColors(Me)

            InputsPath = step1fm.tInputsPath


            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            Me.Visible = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GoToStep1", ex.Message)
        Finally
            ' Finally makes sure the main form is shown again, even after an exception or the
            ' early exit above.
            Me.Visible = True
        End Try
    End Sub

    Private Sub Step2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step2.Click
        GoToStep2()
    End Sub

    ''' <summary>
    ''' Opens Step 2. On OK, it resets the forward-calculation state, checks the
    ''' direct-concentration sources and sets the Step 5 options for the Human or Ecological choice.
    ''' It also clears concentrations when the media or models changed.
    ''' </summary>
    Private Sub GoToStep2()
        Dim Step2Chosen As Boolean = False
        Try

            Dim answer As Integer

            Dim Step2fm As Step2 = New Step2

            FormLeft = Me.Left
            FormTop = Me.Top
            FormHeight = Me.Height
            FormWidth = Me.Width
            Step2fm.MainStepsPtr = Me
            ' ShowDialog returns a DialogResult, which is stored in an Integer. Option Strict Off
            ' allows this conversion.
            answer = Step2fm.ShowDialog()

            Me.Visible = True

            ' Any result other than OK leaves all project state untouched. Finally still restores
            ' the layout, because Exit Sub inside Try runs the Finally block.
            If answer <> Windows.Forms.DialogResult.OK Then
                Me.Visible = True
                Exit Sub

            ElseIf answer = Windows.Forms.DialogResult.OK Then
                Me.Visible = True
                ' Accepting Step 2 always goes back to a forward calculation, marks the back
                ' calculation incomplete and makes deterministic the default for human direct
                ' concentrations.
                PD.BackCalcComplete = False
                PD.rbForward = True
                PD.Step3HumanDCdeterministicChosen = True

                ' VB's And does not short-circuit, so getDCsourcesInUse runs and fills the source
                ' arrays even with no direct media. Its False result stops the method only when
                ' direct media exist, and then before the source index and Step 5 controls are
                ' updated.
                If PD.nDirectMedia > 0 And getDCsourcesInUse() = False Then
                    Exit Sub
                End If

                ' SourceChosenNo is 1-based and the index is 0-based; for example, source 2 gives
                ' index 1.
                PD.SourceIndexCurrentlySelected = PD.SourceChosenNo - 1
                ' Human shows the Step 5 risk and clean-up level options. Ecological hides them
                ' and clears the three ecological pre-screen completion flags, so those checks
                ' must be done again.
                If PD.Step2Choice = "Human" Then
                    Step5Risk.Visible = True
                    Step5CleanUpLevels.Visible = True
                    Step5Risk.Checked = PD.Step5Risk
                ElseIf PD.Step2Choice = "Ecological" Then
                    PD.Step_4_EcoPre_EcologicalScreeningChecklist_Complete = False   ' reset in Step2
                    PD.Step_4_EcoPre_ViewFirstCriteria_Complete = False              ' reset in Step2
                    PD.Step_4_EcoPre_ViewSecondCriteria_Complete = False             ' reset in Step2
                    Step5Risk.Visible = False
                    Step5CleanUpLevels.Visible = False
                End If

                ' Either change clears the concentrations. If both changed, the same clearing runs
                ' twice.
                If exposureMediaChanged Then
                    'if the exposure media changed clear all concentrations
                    resetDCandECOconcentrations()
                End If
                If modelsChosenChanged Then
                    'if the models changed clear all concentrations
                    resetDCandECOconcentrations()
                End If

                setMainstepsPanelImageColors(Me)
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GoToStep2", ex.Message)
        Finally
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
        End Try
    End Sub

    Private Sub reset_ForwardFlags()
        'these flags are reset in step 2 when the forward calculation is selected
        reset_UseDefaultStep3aValuesFlag()
        ' Clears direct concentrations, reallocates the receptors-of-concern array and clears the
        ' Step 4a–4c, back-calculation and Step 5 completion flags. ReDim to Eco_receptorCount - 1
        ' gives an empty array when the count is 0.
        resetDCconcentrations()
        ReDim PDNS.ECO_REC.Eco_receptorsInUseOfConcern(PDNS.ECO_REC.Eco_receptorCount - 1)
        PDNS.ECO_REC.Eco_receptorCountOfConcern = 0


        PD.Step_4aEco_Complete = False                                  ' reset in Step2
        PD.Step_4bEco_Complete = False                                  ' reset in Step2
        PD.Step_4cEco_Complete = False                                  ' reset in Step2
        PD.BackCalcComplete = False                                     ' reset in Step2
        PD.Step_5_complete = False                                      ' reset in Step2
        PD.rbForward = True                                             ' reset in Step2
    End Sub

    ''' <summary>
    ''' Returns True only when every clearing step finishes. If an exception occurs, it is reported
    ''' and the result stays False.
    ''' </summary>
    Private Function resetDCandECOconcentrations() As Boolean

        Try
            resetDCandECOconcentrations = False

            'these flags are reset in step 2 when the forward calculation is selected
            reset_UseDefaultStep3aValuesFlag()
            resetDCconcentrations()
            ' The guard reallocates the receptor array only when there are receptors. With none,
            ' the old array is kept, but the count of concern is still set to 0.
            If PDNS.ECO_REC.Eco_receptorCount > 0 Then
                ReDim PDNS.ECO_REC.Eco_receptorsInUseOfConcern(PDNS.ECO_REC.Eco_receptorCount - 1)
            End If
            PDNS.ECO_REC.Eco_receptorCountOfConcern = 0


            resetDCandECOconcentrations = True

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "resetDCandECOconcentrations", ex.Message)
        End Try

    End Function

    Private Function reset_UseDefaultStep3aValuesFlag() As Boolean

        Try
            reset_UseDefaultStep3aValuesFlag = True

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "resetDCandECOconcentrations", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Writes the direct-concentration sources in a fixed order: Soil, Groundwater, Surface Water,
    ''' Sediment, Indoor Air, Outdoor Air. Each gets a media code (0 to 5) and a title in the next
    ''' free slot of PD.DCsourcesInUse and PD.DCsourcesInUseTitle. Soil needs direct media.
    ''' Groundwater and Surface Water need no models. Sediment needs no models or exactly one direct
    ''' medium. Each air source needs exactly one direct medium.
    ''' </summary>
    Private Function getDCsourcesInUse() As Boolean
        Dim DCsourceCountLocal As Integer = 0

        Try
            getDCsourcesInUse = False
            If PD.ExposureMediaSoil = True And PD.nDirectMedia > 0 Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 0
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Soil"
            End If

            If PD.ExposureMediaGW = True And PD.noModelNames = 0 Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 1
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Groundwater"
            End If

            If PD.ExposureMediaSW = True And PD.noModelNames = 0 Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 2
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Surface Water"
            End If

            If PD.ExposureMediaSed = True And (PD.noModelNames = 0 Or PD.nDirectMedia = 1) Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 3
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Sediment"
            End If

            'from Models
            If PD.ExposureMediaIAir = True And PD.nDirectMedia = 1 Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 4
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Indoor Air"
            End If

            If PD.ExposureMediaOAir = True And PD.nDirectMedia = 1 Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 5
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Outdoor Air"
            End If

            ' Special case for two direct media when only one source was found so far. Example:
            ' Surface Water is on, there are no models and other flags are off. Surface Water
            ' takes slot 0 (code 2), then Soil is added in slot 1 (code 0), and the Soil exposure
            ' flag is turned on.
            If PD.ExposureMediaSW = True And DCsourceCountLocal = 1 And PD.nDirectMedia = 2 Then
                DCsourceCountLocal += 1
                PD.DCsourcesInUse(DCsourceCountLocal - 1) = 0
                PD.DCsourcesInUseTitle(DCsourceCountLocal - 1) = "Soil"
                PD.ExposureMediaSoil = True
            End If
            ' More than two sources, or more than Step 2 counted, throws OverflowException to jump
            ' to the catch. For example, a count of 3 with nDirectMedia 2 fails, and the method
            ' returns False after the message.
            If DCsourceCountLocal > 2 Or DCsourceCountLocal > PD.nDirectMedia Then
                Throw New OverflowException
            End If
            Return True

        Catch ex As Exception
            ' The catch builds one message box. It lists the Step 2 count, the count found here
            ' and the titles for each, then returns False.
            Dim i As Integer
            Dim S As String = "Direct Concentrations specification problem" & vbLf & vbLf & _
                "Number of media detected in Step 2 = " & Str(PD.nDirectMedia) & vbLf & _
                "Number of media detected in Exposuremedia flags check = " & Str(DCsourceCountLocal) & vbLf & vbLf
            S += "media detected in Step2 = " & vbLf
            For i = 0 To PD.nDirectMedia - 1
                S = S & Str(i + 1) & ")  " & PD.DCsourcesInUseTitle(i) & vbLf
            Next
            S = S & vbLf & "media detected in Exposuremedia flags check = " & vbLf
            For i = 0 To DCsourceCountLocal - 1
                ' At most two found titles are listed; after that, a too-many line ends the list.
                If i >= 2 Then
                    S = S & vbLf & "Too many DCsourcesInUse,  DCsourceCountLocal = " & Str(DCsourceCountLocal)
                    Exit For
                End If
                S = S & Str(i + 1) & ")  " & PD.DCsourcesInUseTitle(i) & vbLf
            Next
            S = S & vbLf & vbLf & "Unable to continue."
            MsgBox(S)
        End Try

    End Function

    Private Sub Step3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step3.Click
        GoToStep3()
    End Sub
    Private Sub GoToStep3()
        Dim bcSpec As BackCalcculationDataRequest
        Try
            ' The back-calculation request is shown only when the back calculation is complete,
            ' direct media exist and the request flag is still set. Cancel leaves Step 3. On OK,
            ' the flag is cleared so the request is not shown again. The forward or backward
            ' choice is stored only after the data file is read successfully.
            If PD.BackCalcComplete = True And PD.nDirectMedia > 0 And PD.ShowBackCalculationDataRequest = True Then
                bcSpec = New BackCalcculationDataRequest
                bcSpec.rbForward.Checked = PD.rbForward
                bcSpec.rbBackward.Checked = Not (PD.rbForward)
                If bcSpec.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                Else
                    PD.ShowBackCalculationDataRequest = False
                    If readBackcalculationDataFile() = False Then
                        Exit Sub
                    End If
                    PD.rbForward = bcSpec.rbForward.Checked

                End If
            End If

            ' The layout is saved here and restored only on the normal path at the end. Early
            ' exits leave the form as the dialogs left it.
            FormLeft = Me.Left
            FormTop = Me.Top
            FormHeight = Me.Height
            FormWidth = Me.Width

            'This case is invalid since the user only has two media directly selected and can not both be direct concentrations and a model concentration
            If PD.nDirectMedia = 2 And PD.UsingSomeModelConcentrations = True Then
                MsgBox("Invalid : two Direct media concentration and 1 modeled concentrations." & vbLf & ".nDirectMedia = 2 And .UsingSomeModelConcentrations = True" & vbLf & "Unable to continue.")
                Exit Sub

            ElseIf PD.Step2Choice = "Human" And PD.nDirectMedia = 1 And PD.UsingSomeModelConcentrations = True Then
                MsgBox("Invalid Human case: one Direct media concentration and one modeled concentration." & vbLf & "Unable to continue.")
                Exit Sub

            ElseIf PD.nDirectMedia = 1 And PD.UsingSomeModelConcentrations = False Then
                'test deterministic checkbox.checked = true
                'need to add code confirming that this is the only source that is set as direct,
                'what about cases when two media are direct conconcentrations and no models are run
                If setDetOrMC(1, PD.DCsourcesInUse(0)) = False Then
                    Me.Visible = True
                    Exit Sub
                End If
                Me.Visible = True
                gotoStep3Combined(False, True)

            ElseIf PD.nDirectMedia = 2 And PD.UsingSomeModelConcentrations = False Then
                'need to add code confirming that this is the only 2 sources (direct media) selected
                If setDetOrMC(2, PD.DCsourcesInUse(0), PD.DCsourcesInUse(1)) = False Then
                    Me.Visible = True
                    Exit Sub
                End If
                gotoStep3Combined(False, True)

            ElseIf PD.nDirectMedia = 0 And PD.UsingSomeModelConcentrations = True Then
                'use models step 3B1 and 3B2
                gotoStep3Combined(True, False)


            ElseIf PD.nDirectMedia = 1 And PD.UsingSomeModelConcentrations = True Then
                If setDetOrMC(1, PD.DCsourcesInUse(0)) = False Then
                    Me.Visible = True
                    Exit Sub
                End If
                gotoStep3Combined(True, True)

            Else
                Dim errmsg As String = "Invalid source combination: Code fell through all options." & vbLf & vbLf & _
                     "Number of models chosen = " & Str(PD.noModelNames) & vbLf & _
                     "Number of direct media selected = " & Str(PD.nDirectMedia) &
                     vbLf & vbLf & "Unable to continue."
                MsgBox(errmsg)

                Exit Sub

            End If

            ' After the Step 3 dialogs close, the panel colors are refreshed and the saved layout
            ' is put back.
            setMainstepsPanelImageColors(Me)

            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            Me.Visible = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "Step3_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For the Human choice, it asks (when showDetOrMCSelection is set) whether the media in Step 3
    ''' use deterministic direct concentrations. It then sets the Step 5 option buttons to match.
    ''' Ecological is always deterministic. It returns False on Cancel or on an exception. In every
    ''' case, Finally refreshes the panel colors.
    ''' </summary>
    Private Function setDetOrMC(ByVal count As Integer, ByVal media1 As Integer, Optional ByVal media2 As Integer = 0) As Boolean
        Dim DetOrMC As DetOrMC
        setDetOrMC = False
        Try
            If PD.Step2Choice = "Human" Then
                DetOrMC = New DetOrMC
                ' The dialog starts with the stored choice checked. Its labels show the media
                ' names from DCcase. For two media, the first label ends with "&&", which a label
                ' shows as a single ampersand.
                If showDetOrMCSelection = True Then
                    If PD.Step3HumanDCdeterministicChosen = True Then
                        DetOrMC.Step3DCdet.Checked = True
                    Else
                        DetOrMC.Step3DCmc.Checked = True
                    End If

                    DetOrMC.labelMediaType1.Text = DCcase(media1)
                    If count = 1 Then
                        DetOrMC.labelMediaType2.Text = ""
                    ElseIf count = 2 Then
                        DetOrMC.labelMediaType1.Text &= "&&"
                        DetOrMC.labelMediaType2.Text = DCcase(media2)
                    End If
                    DetOrMC.labelMediaType1.TextAlign = ContentAlignment.MiddleCenter
                    DetOrMC.labelMediaType2.TextAlign = ContentAlignment.MiddleCenter
                    ' The main form is hidden while the dialog is open. Callers show it again when
                    ' this returns False.
                    Me.Visible = False
                    If DetOrMC.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                        Exit Function
                    End If
                End If
                ' When the dialog is skipped, deterministic is forced, both on the form's checkbox
                ' and in PD.
                If showDetOrMCSelection = False Then
                    DetOrMC.Step3DCdet.Checked = True
                    PD.Step3HumanDCdeterministicChosen = True
                End If
                ' With the deterministic choice, Risk is always shown. Clean-up levels are hidden
                ' only when Step 5 is enabled and Step4bHumanDeterministicRBstate is not 1. Any
                ' other choice hides both Step 5 options.
                If DetOrMC.Step3DCdet.Checked = True Then
                    If Step5.Enabled = True Then
                        If PD.Step4bHumanDeterministicRBstate = 1 Then
                            'Step4bHumanDeterministicRBstate changed from 2 to 1 by default
                            'if user changed the state then the radio buttons are modified based on what media was changed to detetministic and DC
                            Step5Risk.Visible = True
                            Step5CleanUpLevels.Visible = True
                            Step5Risk.Checked = PD.Step5Risk
                        Else
                            'Step4bHumanDeterministicRBstate was changed to detetministic and DC by de default
                            'modeled selections are set to deterministic and DC
                            'so we can not set the clean up levels for the radio buttons
                            Step5Risk.Visible = True
                            Step5CleanUpLevels.Visible = False
                            Step5Risk.Checked = PD.Step5Risk
                        End If
                    ElseIf Step5.Enabled = False Then
                        Step5Risk.Visible = True
                        Step5CleanUpLevels.Visible = True
                        Step5Risk.Checked = PD.Step5Risk
                    End If
                Else
                    Step5Risk.Visible = False
                    Step5CleanUpLevels.Visible = False
                End If
                ' The checkbox state becomes the stored choice, so the next visit opens with it
                ' pre-checked.
                PD.Step3HumanDCdeterministicChosen = DetOrMC.Step3DCdet.Checked
            ElseIf PD.Step2Choice = "Ecological" Then
                PD.Step3HumanDCdeterministicChosen = True
            End If
            setDetOrMC = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "setDetOrMC", ex.Message)
        Finally
            setMainstepsPanelImageColors(Me)
        End Try
    End Function

    Private Sub gotoStep3Combined(ByVal modeledFlag As Boolean, ByVal DCflag As Boolean)
        ''******************************************************************************
        'Step3Combined is called, this has the  GoToStep3B1Subcall(); and GoToStep3B2SubCall(); routines
        'both are called from Step3Combined.vb
        ''******************************************************************************
        Try
            ' One direct medium with no models skips the combined form. Step3DC works on source
            ' slot 0, and the selected direct-concentration index is set to that slot's media code
            ' before GetDCmain runs.
            If modeledFlag = False And DCflag = True And PD.nDirectMedia = 1 Then
                Dim Step3DCfm As New Step3DC
                Step3DCfm.DCindex0to1 = 0
                PD.RDC.DCindexCurrentlySelected = PD.DCsourcesInUse(Step3DCfm.DCindex0to1)
                Step3DCfm.MainStepsPtr = Me
                Step3DCfm.GetDCmain("MainStepsPtr")
                Me.Visible = True
                Exit Sub
            End If

            ' The combined form shows either the models panel or the direct-concentration panel.
            ' When modeledFlag is True, the direct-concentration panel is hidden even if DCflag is
            ' also True.
            Dim Step3combinedDirectConcentrationsAndOrModels As Step3Combined = New Step3Combined

            Step3combinedDirectConcentrationsAndOrModels.tBitMapsPath = BitMapsPath

            Dim errstr As String = Nothing

            If modeledFlag = True Then
                Step3combinedDirectConcentrationsAndOrModels.panelDirectConcentrations.Visible = False
                ' If the model-to-group map cannot be built, the combined form is not opened.
                If getMapStep3aModelsAndGroups() = False Then
                    MsgBox(errstr)
                    Exit Sub
                End If
            Else
                Step3combinedDirectConcentrationsAndOrModels.panelFate_and_Transport.Visible = False
                ' One medium hides the second direct-concentration panel. Two media label both
                ' buttons from the source titles in slot order.
                If PD.nDirectMedia = 1 Then
                    Step3combinedDirectConcentrationsAndOrModels.PanelDC2.Visible = False
                    Step3combinedDirectConcentrationsAndOrModels.LabelDC1.Text = PD.DCsourcesInUseTitle(0)
                ElseIf PD.nDirectMedia = 2 Then
                    Dim imagepath As String
                    Step3combinedDirectConcentrationsAndOrModels.LabelDC1.Text = PD.DCsourcesInUseTitle(0)
                    ' Titles other than Soil, Surface Water and Sediment leave the button image as
                    ' designed. File.OpenRead throws when the bitmap file is missing, which ends
                    ' in the catch below.
                    If PD.DCsourcesInUseTitle(0) = "Soil" Then
                        imagepath = UIrisc5Path & "\Bitmaps\soil w grass profile.jpg"
                        Step3combinedDirectConcentrationsAndOrModels.bDC1.Image = Image.FromStream(IO.File.OpenRead(imagepath))
                    ElseIf PD.DCsourcesInUseTitle(0) = "Surface Water" Then
                        imagepath = UIrisc5Path & "\Bitmaps\b lake.gif"
                        Step3combinedDirectConcentrationsAndOrModels.bDC1.Image = Image.FromStream(IO.File.OpenRead(imagepath))
                    ElseIf PD.DCsourcesInUseTitle(0) = "Sediment" Then
                        imagepath = UIrisc5Path & "\Bitmaps\crab.gif"
                        Step3combinedDirectConcentrationsAndOrModels.bDC1.Image = Image.FromStream(IO.File.OpenRead(imagepath))
                    End If
                    Step3combinedDirectConcentrationsAndOrModels.LabelDC2.Text = PD.DCsourcesInUseTitle(1)

                    If PD.DCsourcesInUseTitle(1) = "Soil" Then
                        imagepath = UIrisc5Path & "\Bitmaps\soil w grass profile.jpg"
                        Step3combinedDirectConcentrationsAndOrModels.bDC2.Image = Image.FromStream(IO.File.OpenRead(imagepath))
                    ElseIf PD.DCsourcesInUseTitle(1) = "Surface Water" Then
                        imagepath = UIrisc5Path & "\Bitmaps\b lake.gif"
                        Step3combinedDirectConcentrationsAndOrModels.bDC2.Image = Image.FromStream(IO.File.OpenRead(imagepath))
                    ElseIf PD.DCsourcesInUseTitle(1) = "Sediment" Then
                        imagepath = UIrisc5Path & "\Bitmaps\crab.gif"
                        Step3combinedDirectConcentrationsAndOrModels.bDC2.Image = Image.FromStream(IO.File.OpenRead(imagepath))
                    End If

                End If
            End If

            Step3combinedDirectConcentrationsAndOrModels.MainStepsptr = Me

            ' The result of the combined dialog is not checked. The main form is shown again
            ' whatever it returned.
            Step3combinedDirectConcentrationsAndOrModels.ShowDialog()

            Me.Visible = True

            If modeledFlag = True Then
                If DCflag = False Then
                    Exit Sub
                End If
                If DCflag = True And PD.nDirectMedia = 1 _
                    And PD.Step3HumanDCdeterministicChosen = True _
                    And PD.DCsourcesInUseCompleted(0) = True Then
                    Exit Sub
                End If
                If DCflag = True And PD.nDirectMedia = 1 _
                    And PD.Step3HumanDCdeterministicChosen = False _
                    And PD.DCMCsourcesInUseCompleted(0) = True Then
                End If
            Else
                If modeledFlag = False Then
                    If PD.nDirectMedia = 1 And PD.DCMCsourcesInUseCompleted(0) = True Then
                        Exit Sub
                    End If
                    If PD.nDirectMedia = 2 And PD.DCMCsourcesInUseCompleted(0) = True And PD.DCMCsourcesInUseCompleted(1) = True Then
                    End If
                End If
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "gotoStep3Combined", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps each chosen model to its column in the 'Map for Step 3a' sheet by a case-insensitive
    ''' name match. It then records each data row that holds a group title for that column, and marks
    ''' the group's parameters that the cell lists as used now (updateGroupFTDefns). Returns
    ''' False when any model name is not found, leaving the arrays partly filled. With no models the
    ''' arrays are empty and it returns True.
    ''' </summary>
    Private Function getMapStep3aModelsAndGroups() As Boolean
        Try
            getMapStep3aModelsAndGroups = False
            Dim titleStr As String
            Dim modelCol As Integer
            Dim row As Integer
            Dim col As Integer
            Dim modelNameFound As Boolean
            Dim groupingCount As Integer = -1
            Dim groupLocationAlreadyEnterrd As Integer
            Dim i As Integer

            ' These arrays are rebuilt on every call. The group index array starts with one slot,
            ' while groupingCount -1 means no groups have been recorded yet. With no models, ReDim
            ' to -1 gives an empty column array. GroupStep3aButtonsInUse is indexed by the row
            ' offset from the first data row.
            ReDim PDNS.MapStep3aModelColumnsSelected(PD.noModelNames - 1)
            ReDim PDNS.MapStep3aIndexGroupButtonsRequired(0)
            ReDim PD.GroupStep3aButtonsInUse(PD.GroupsStep3aTotalNumber - 1)
            For modelCol = 0 To PD.noModelNames - 1
                modelNameFound = False
                ' The column search stops one column before Map_Step3a_data_last_column. After
                ' Exit For, col still holds the matched column, which the row scan below reads.
                For col = Map_Step3a_data_first_column To Map_Step3a_data_last_column - 1
                    If PD.ModelNames(modelCol).ToUpper = PDNS.XLS_MapForStep3a(Map_Step3a_step2_selection_names_row, col).ToUpper Then
                        PDNS.MapStep3aModelColumnsSelected(modelCol) = col
                        modelNameFound = True
                        Exit For
                    End If
                Next
                If modelNameFound = True Then
                    modelNameFound = False

                    'at this point row and col are what we need
                    For row = Map_Step3a_data_first_row To Map_Step3a_data_last_row
                        ' A cell holding "-", or a blank cell, means this model has no group in
                        ' that row.
                        titleStr = Trim(PDNS.XLS_MapForStep3a(row, col))
                        If titleStr <> "-" And titleStr <> Nothing And titleStr <> "" Then
                            'A title is found for this cell so check if it is a name have seen before if not create a new index for this model's group rank
                            groupLocationAlreadyEnterrd = 0
                            ' A linear search over the offsets recorded so far means a group row
                            ' shared by several models is added once. For example, if two models
                            ' both have a title in row first+3, offset 3 is recorded once and
                            ' GroupStep3aButtonsInUse(3) is set. updateGroupFTDefns still runs for
                            ' each model.
                            For i = 0 To groupingCount
                                'find which button this title is refereing to
                                If row - Map_Step3a_data_first_row = PDNS.MapStep3aIndexGroupButtonsRequired(i) Then
                                    'this location has been found so stop searching
                                    groupLocationAlreadyEnterrd = -1
                                    Exit For
                                End If
                            Next
                            If groupLocationAlreadyEnterrd = 0 Then
                                'build a new vriable MapStep3aButtonLocationCount
                                groupingCount += 1
                                ReDim Preserve PDNS.MapStep3aIndexGroupButtonsRequired(groupingCount)
                                PDNS.MapStep3aIndexGroupButtonsRequired(groupingCount) = row - Map_Step3a_data_first_row
                                PD.GroupStep3aButtonsInUse(row - Map_Step3a_data_first_row) = True
                            End If
                            ' The cell's names are split on commas. UBound gives the count minus
                            ' one: "a,b,c" passes 2 along with three names. A False result from
                            ' updateGroupFTDefns ends the mapping with False.
                            If Not updateGroupFTDefns(UBound(Split(titleStr, ",")), Split(titleStr, ","), row - Map_Step3a_data_first_row) Then Exit Function
                            modelNameFound = True
                        End If
                    Next
                    If modelNameFound = False Then
                    End If
                Else
                    MsgBox("Error: Unable to find model " & PD.ModelNames(modelCol) & " in sheet 'Map for Step 3a'")
                    Exit Function
                End If
            Next
            getMapStep3aModelsAndGroups = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "getMapStep3aModelsAndGroups", ex.Message)
        End Try
    End Function

    Private Sub Step4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step4.Click
        GoToStep4SubCall()
    End Sub
    Private Sub GoToStep4SubCall()
        ' Both the Ecological and the other choice reach GoToStep4. Any exception from it is
        ' reported through GlobalCatchMessage and is not passed up to the click handler.
        Try
            If PD.Step2Choice = "Ecological" Then
                GoToStep4()
            Else
                GoToStep4()
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GoToStep4SubCall", ex.Message)
        End Try
    End Sub


End Class
