' Keeps the step panels of a multi-step workflow in sync with the completion flags held on the
' shared PD object. It repaints each step's pictures and labels yellow when the step is available
' and gray when it is locked, and it sets Enabled and checkmark visibility to match.
' setMainstepsPanelImageColors first grays steps 2 to 6, then walks the PD flags in order and
' unlocks each later step only when the step before it is complete. The per-step painting is
' delegated to setSingleMainstepsPanelImageColorYellow, which loads bitmaps from under
' UIrisc5Path. CheckForStep2Changes compares current PD selections with values saved on the Step2
' form and clears the downstream flags that the change invalidates. Every routine catches its own
' exceptions and reports them through GlobalCatchMessage rather than letting them propagate.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports RISC5.MainSteps
Module ModuleSetPanelStates

    ''' <summary>
    ''' Rebuilds the whole main steps panel from PD and also writes several PD flags along the way
    ''' (Step_3_complete through set__Step_3_complete__Flag, Step_3Model_complete, Step5Risk), so
    ''' calling it is not free of side effects. It returns True after a full pass. It returns False
    ''' after an exception or when set__Step_3_complete__Flag fails, and in that case steps 4 to 6
    ''' stay gray.
    ''' </summary>
    Public Function setMainstepsPanelImageColors(ByRef MainstepsPanel As MainSteps) As Boolean
        Try
            setMainstepsPanelImageColors = False

            ' All six steps start disabled. Only the steps that are later painted yellow come back
            ' on, because the yellow branch of setSingleMainstepsPanelImageColorYellow sets
            ' Enabled to True. A step whose painting throws therefore stays disabled.
            MainstepsPanel.Step1.Enabled = False
            MainstepsPanel.Step2.Enabled = False
            MainstepsPanel.Step3.Enabled = False
            MainstepsPanel.Step4.Enabled = False
            MainstepsPanel.Step5.Enabled = False
            MainstepsPanel.Step6.Enabled = False

            '-----------------------------------------------------------------------------------------
            ' First change all colors to gray 
            setMainstepsImagePanelColors(MainstepsPanel, "Yellow", "Gray", "Gray", "Gray", "Gray", "Gray")
            '-----------------------------------------------------------------------------------------
            ''__________________________Start Setting Next Set of Mainsteps panels, color yellow
            If PD.Step_1_complete Then
                ' The nested Ifs make the unlocking strictly sequential. For example, if step 1 is
                ' complete and step 2 is not, steps 1 and 2 end yellow and steps 3 to 6 stay gray
                ' from the initial pass, whatever the later flags say.
                setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step2", "Yellow")
                If PD.Step_2_complete Then
                    setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step3", "Yellow")
                    '_______________Be sure the correct Step4 image is displayed
                    If PD.Step2Choice = "Human" Then
                        ' The Step4 image and the Step4 and Step5 label texts are written to the
                        ' My.Forms.MainSteps default instance, not to the MainstepsPanel argument.
                        ' Step2Choice is compared exactly with "Human", so any other value,
                        ' including an empty one, takes the Else branch and gets the pawprint
                        ' image and ecological texts.
                        My.Forms.MainSteps.LabelStep4Text.Text = "Describe the Receptors"
                        Dim theFilePath_Image1 As String = UIrisc5Path & ("\Bitmaps\b family trans.gif")
                        ' The bitmap is read from disk on every call. A missing file throws here
                        ' and jumps to the Catch, so the function returns False with steps 4 to 6
                        ' still gray.
                        My.Forms.MainSteps.Step4.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        My.Forms.MainSteps.LabelStep5Text.Text = "Make Risk Calculations"
                    Else  ''eco
                        Dim theFilePath_Image1 As String = UIrisc5Path & ("\Bitmaps\pawprint.gif")
                        My.Forms.MainSteps.Step4.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        My.Forms.MainSteps.LabelStep4Text.Text = "Ecological Risk Evaluation"
                        My.Forms.MainSteps.LabelStep5Text.Text = "Make Food Web Calculations"
                    End If
                    ' Recomputes PD.Step_3_complete from the direct media and model flags before
                    ' it is tested on the next lines. If that routine fails, this function exits
                    ' with its result still False.
                    If Not set__Step_3_complete__Flag(MainstepsPanel) Then
                        Exit Function
                    End If
                    If PD.Step_3_complete Then

                        ' The choice is tested again here, but with explicit values. A choice that
                        ' is neither "Human" nor "Ecological" leaves step 4 gray even though step
                        ' 3 has just been painted yellow.
                        If PD.Step2Choice = "Human" Then
                            setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step4", "Yellow")
                            ' Marks the model part of step 3 complete once step 3 as a whole has
                            ' passed. Later calls to set__Step_3_complete__Flag then see it as
                            ' True when they combine the model and direct media flags.
                            PD.Step_3Model_complete = True
                            If PD.Step_4Human_complete Then
                                setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step5", "Yellow")
                                ' The stored radio state is pushed back onto the controls. States
                                ' 0 and 1 select Risk and state 2 selects clean-up levels. Any
                                ' other value leaves both the radio buttons and PD.Step5Risk as
                                ' they were.
                                If PD.Step5RiskRadioBState = 0 Or PD.Step5RiskRadioBState = 1 Then
                                    'Preserve step5 radio button risk/cleanup state
                                    MainstepsPanel.Step5Risk.Checked = True
                                    MainstepsPanel.Step5CleanUpLevels.Checked = False

                                    'Set the main step step5 radio button variable
                                    PD.Step5Risk = True
                                ElseIf PD.Step5RiskRadioBState = 2 Then
                                    'Preserve step5 radio button risk/cleanup state
                                    MainstepsPanel.Step5Risk.Checked = False
                                    MainstepsPanel.Step5CleanUpLevels.Checked = True

                                    'Set the main step step5 radio button variable
                                    PD.Step5Risk = False
                                End If
                                If PD.Step_5_complete Then

                                    ' Step 6 rule for the human path. Deterministic radio state 2
                                    ' opens step 6 as soon as step 5 is complete. Otherwise, Risk
                                    ' checked requires Step_5CalcType_Complete = 1, and clean-up
                                    ' levels requires BackCalcComplete. Example: state 1 with
                                    ' CleanUpLevels checked and BackCalcComplete False keeps step
                                    ' 6 gray.
                                    If PD.Step4bHumanDeterministicRBstate = 2 Then
                                        setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step6", "Yellow")
                                    ElseIf MainstepsPanel.Step5Risk.Checked Then
                                        If (PD.Step_5CalcType_Complete = 1) Then
                                            setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step6", "Yellow")
                                        End If

                                    ElseIf PD.BackCalcComplete Then
                                        setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step6", "Yellow")
                                    End If
                                End If
                            End If
                        ElseIf PD.Step2Choice = "Ecological" Then
                            ' On the ecological path the Step5 radio buttons are hidden. Step 6
                            ' then depends only on Step_5_complete, with no calculation-type or
                            ' back-calculation check.
                            setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step4", "Yellow")
                            PD.Step_3Model_complete = True
                            MainstepsPanel.Step5Risk.Visible = False
                            MainstepsPanel.Step5CleanUpLevels.Visible = False
                            If PD.Step_4Eco_Complete Then
                                setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step5", "Yellow")
                                If PD.Step_5_complete Then
                                    setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step6", "Yellow")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Reached only when no exception occurred and the step 3 flag routine succeeded.
            setMainstepsPanelImageColors = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setMainstepsPanelImageColors", ex.Message)
        End Try

Original_End:

    End Function

    ''' <summary>
    ''' Takes one color word per main step, in order Step1 to Step6. "Skip" leaves that step
    ''' untouched. "Yellow" or "Gray" repaints it. Any other word is passed on, matches neither
    ''' branch in setSingleMainstepsPanelImageColorYellow, and changes nothing. The per-step Boolean
    ''' results are ignored, so this returns True even when a single step failed to load its
    ''' bitmaps.
    ''' </summary>
    Public Function setMainstepsImagePanelColors(ByRef MainstepsPanel As MainSteps,
                                                 ByVal test1 As String,
                                                 ByVal test2 As String,
                                                 ByVal test3 As String,
                                                 ByVal test4 As String,
                                                 ByVal test5 As String,
                                                 ByVal test6 As String) As Boolean
        Try
            setMainstepsImagePanelColors = False
            'Main steps panels gray and/or Yellow
            With MainstepsPanel
                If test1 <> "Skip" Then setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step1", test1)
                If test2 <> "Skip" Then setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step2", test2)
                If test3 <> "Skip" Then setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step3", test3)
                If test4 <> "Skip" Then setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step4", test4)
                If test5 <> "Skip" Then setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step5", test5)
                If test6 <> "Skip" Then setSingleMainstepsPanelImageColorYellow(MainstepsPanel, "Step6", test6)
            End With
            setMainstepsImagePanelColors = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setMainstepsImagePanelColors", ex.Message)
        End Try
Original_End:

    End Function
    ''' <summary>
    ''' Paints one main step yellow and enabled, or gray and disabled, according to test. panelName
    ''' must be exactly "Step1" to "Step6". An unknown name or color matches no branch, changes
    ''' nothing, and still returns True.
    ''' </summary>
    Public Function setSingleMainstepsPanelImageColorYellow(ByRef MainstepsPanel As MainSteps,
                                                 ByVal panelName As String,
                                                  ByVal test As String) As Boolean
        Dim theFilePath_GraySquare As String
        Dim theFilePath_YellowSquare As String
        Dim theFilePath_Image1 As String
        Dim theFilePath_Image2 As String
        ' Each image load reads the bitmap from disk again. If a file is missing, the
        ' exception stops the remaining assignments for that step, so its Enabled state may not be
        ' updated. The routine then returns False.
        Try
            setSingleMainstepsPanelImageColorYellow = False

            With MainstepsPanel
                ' Large rectangles go on the pb picture boxes, and the lighter no-edge squares go
                ' on most of the labels. Each relative path starts with a backslash and is
                ' appended to UIrisc5Path.
                theFilePath_Image1 = UIrisc5Path & ("\Bitmaps\Gray Rectangle Lg.gif")
                theFilePath_Image2 = UIrisc5Path & ("\Bitmaps\Yellow Rectangle Lg.gif")
                theFilePath_GraySquare = UIrisc5Path & ("\Bitmaps\GraySquare Lighter no edge.gif")
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Yellowsquare lighter no edge.gif")


                If panelName = "Step1" Then
                    If test = "Yellow" Then
                        .pbStep1.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        .LabelStep1.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .LabelStep1Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        MainstepsPanel.Step1.Enabled = True
                    ElseIf test = "Gray" Then
                        .pbStep1.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        .LabelStep1.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .LabelStep1Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        MainstepsPanel.Step1.Enabled = False
                    End If
                ElseIf panelName = "Step2" Then
                    If test = "Yellow" Then
                        .pbStep2.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        .LabelStep2.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        ' Unlike steps 1, 3, 4 and 6, Step2's text label receives the large
                        ' rectangle image in both colors rather than the square.
                        .LabelStep2Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        MainstepsPanel.Step2.Enabled = True
                    ElseIf test = "Gray" Then
                        .pbStep2.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        .LabelStep2.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .LabelStep2Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        MainstepsPanel.Step2.Enabled = False
                    End If
                ElseIf panelName = "Step3" Then
                    If test = "Yellow" Then
                        .pbStep3.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        .LabelStep3.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .LabelStep3Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        MainstepsPanel.Step3.Enabled = True
                    ElseIf test = "Gray" Then
                        .pbStep3.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        .LabelStep3.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .LabelStep3Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        MainstepsPanel.Step3.Enabled = False
                    End If
                ElseIf panelName = "Step4" Then
                    If test = "Yellow" Then
                        .pbStep4.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        .LabelStep4.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .LabelStep4Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        MainstepsPanel.Step4.Enabled = True
                    ElseIf test = "Gray" Then
                        .pbStep4.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        .LabelStep4.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .LabelStep4Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        MainstepsPanel.Step4.Enabled = False
                    End If
                ElseIf panelName = "Step5" Then
                    If test = "Yellow" Then
                        .pbStep5.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        .LabelStep5.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .LabelStep5Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        MainstepsPanel.Step5.Enabled = True

                        ' Step 5 also carries the Risk and CleanUpLevels radio buttons and their
                        ' panel. The yellow branch paints their backgrounds and enables both
                        ' buttons, so their Checked state can be changed only while step 5 is
                        ' available.
                        .Step5Risk.BackgroundImage = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .Step5CleanUpLevels.BackgroundImage = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .RadioPanelStep5.BackgroundImage = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        MainstepsPanel.Step5.Enabled = True
                        MainstepsPanel.Step5Risk.Enabled = True
                        MainstepsPanel.Step5CleanUpLevels.Enabled = True

                    ElseIf test = "Gray" Then
                        .pbStep5.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        ' In the gray branch, LabelStep5 gets the large gray rectangle instead of
                        ' the square that the yellow branch uses.
                        .LabelStep5.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        .LabelStep5Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        MainstepsPanel.Step5.Enabled = False
                        ' Only the gray branch sets BackColor, here to the system control color.
                        ' The yellow branch leaves BackColor as it was and only swaps background
                        ' images.
                        .Step5Risk.BackColor = System.Drawing.SystemColors.Control
                        .Step5CleanUpLevels.BackColor = System.Drawing.SystemColors.Control
                        .RadioPanelStep5.BackColor = System.Drawing.SystemColors.Control


                        .Step5Risk.BackgroundImage = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .Step5CleanUpLevels.BackgroundImage = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .RadioPanelStep5.BackgroundImage = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        MainstepsPanel.Step5.Enabled = False
                        MainstepsPanel.Step5Risk.Enabled = False
                        MainstepsPanel.Step5CleanUpLevels.Enabled = False
                    End If
                ElseIf panelName = "Step6" Then
                    If test = "Yellow" Then
                        .pbStep6.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                        .LabelStep6.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        .LabelStep6Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                        MainstepsPanel.Step6.Enabled = True
                    ElseIf test = "Gray" Then
                        .pbStep6.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                        .LabelStep6.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        .LabelStep6Text.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                        MainstepsPanel.Step6.Enabled = False

                    End If
                End If

            End With
            setSingleMainstepsPanelImageColorYellow = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setSingleMainstepsPanelImageColorYellow", ex.Message)
        End Try
Original_End:

    End Function

    ''' <summary>
    ''' Derives PD.Step_3DC_complete from the per-source completion arrays, then derives
    ''' PD.Step_3_complete from it and from Step_3Model_complete. It also shows or hides the Step5
    ''' radio buttons. Only nDirectMedia values 1 and 2 can set the direct media flag, so any larger
    ''' count leaves it False.
    ''' </summary>
    Public Function set__Step_3_complete__Flag(ByRef MainstepsPanel As MainSteps) As Boolean
        Try
            set__Step_3_complete__Flag = False
            ' The flag starts False on every call, so it can only end True when one of the
            ' completion tests below passes for the current data.
            PD.Step_3DC_complete = False

            ' Radio state 2, or deterministic not chosen, hides the Step5 radio buttons. Inside
            ' this branch the deterministic choice decides which array is checked:
            ' DCsourcesInUseCompleted when it is chosen, DCMCsourcesInUseCompleted when it is not.
            ' Example: deterministic not chosen, nDirectMedia = 1 and DCMCsourcesInUseCompleted(0)
            ' True gives Step_3DC_complete True.
            If PD.Step4bHumanDeterministicRBstate = 2 Or
                        (PD.Step3HumanDCdeterministicChosen = False) Then
                MainstepsPanel.Step5Risk.Visible = False
                MainstepsPanel.Step5CleanUpLevels.Visible = False

                'Next check for Step_3DC_complete = true
                If PD.Step3HumanDCdeterministicChosen = True Then
                    If PD.nDirectMedia > 0 Then
                        ' And evaluates every operand. The ElseIf therefore reads index 1 whenever
                        ' nDirectMedia is not 1, so the array needs at least two entries in that
                        ' case, or the Catch is reached.
                        If PD.nDirectMedia = 1 And PD.DCsourcesInUseCompleted(0) = True Then
                            PD.Step_3DC_complete = True
                        ElseIf PD.nDirectMedia = 2 And
                                     PD.DCsourcesInUseCompleted(0) = True And PD.DCsourcesInUseCompleted(1) = True Then
                            PD.Step_3DC_complete = True
                        End If
                    End If
                Else
                    If PD.nDirectMedia > 0 Then
                        If PD.nDirectMedia = 1 And PD.DCMCsourcesInUseCompleted(0) = True Then
                            PD.Step_3DC_complete = True
                        ElseIf PD.nDirectMedia = 2 And
                                     PD.DCMCsourcesInUseCompleted(0) = True And PD.DCMCsourcesInUseCompleted(1) = True Then
                            PD.Step_3DC_complete = True
                        End If
                    End If
                End If

            Else
                ' Deterministic chosen with a radio state other than 2 makes the Risk and clean-up
                ' radio buttons visible. Completion is then judged only from the deterministic
                ' array.
                MainstepsPanel.Step5Risk.Visible = True
                MainstepsPanel.Step5CleanUpLevels.Visible = True
                If PD.nDirectMedia > 0 Then
                    If PD.nDirectMedia = 1 And PD.DCsourcesInUseCompleted(0) = True Then
                        PD.Step_3DC_complete = True
                    ElseIf PD.nDirectMedia = 2 And
                                 PD.DCsourcesInUseCompleted(0) = True And PD.DCsourcesInUseCompleted(1) = True Then
                        PD.Step_3DC_complete = True
                    End If
                End If
            End If

            'Next investigate whether to set
            If PD.nDirectMedia > 0 And PD.noModelNames = 0 Then
                If PD.Step_3DC_complete Then
                    PD.Step_3_complete = True
                Else
                    PD.Step_3_complete = False
                End If
            ElseIf PD.nDirectMedia = 0 And PD.noModelNames > 0 Then
                If PD.Step_3Model_complete Then
                    PD.Step_3_complete = True
                Else
                    PD.Step_3_complete = False
                End If
            ElseIf PD.nDirectMedia > 0 And PD.noModelNames > 0 Then
                If PD.Step_3DC_complete And PD.Step_3Model_complete Then
                    PD.Step_3_complete = True
                Else
                    PD.Step_3_complete = False
                End If
            End If

            ' Returns True once the flags are recomputed. The caller,
            ' setMainstepsPanelImageColors, stops its own pass when this is False.
            set__Step_3_complete__Flag = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "set__Step_3_complete__Flag", ex.Message)
        End Try
Original_End:
    End Function

    ''' <summary>
    ''' Decides what the Step2 edits invalidate by comparing current PD values with the values saved
    ''' on the Step2 form. Then it clears the completion flags of the dependent later steps. The
    ''' three blocks below are checked independently, and a source change clears the widest set of
    ''' flags. It returns True on every path that does not throw, whichever block ran.
    ''' </summary>
    Public Function CheckForStep2Changes(ByRef Step2Panel As Step2) As Boolean
        Try
            CheckForStep2Changes = False
            'Note: sourceBool false means source data changes
            Dim sourceBool As Boolean = sourceSameTest(Step2Panel)
            ' Inverted so that True means the depletion option is unchanged, matching the other
            ' three tests, where True means same.
            Dim sourceOptionBool As Boolean = (sourceDepletionOptionChanged = False)
            Dim modelBool As Boolean = modelsSameTest(Step2Panel)
            Dim rabool As Boolean = riskAssessmentSameTest(Step2Panel)

            '=================================================================================
            'Risk Assessment changes
            '=================================================================================

            If sourceBool And sourceOptionBool And modelBool And rabool Then
                ' Nothing changed, so the reset flag is cleared. No path in this function sets it
                ' back to True.
                PD.ResetDCandECOconcentrationsFlag = False
                CheckForStep2Changes = True
            End If

            ' Only the Step2 choice changed. Steps 2 and 3 stay valid, while every step 4 flag and
            ' step 5 are cleared so the new choice must be worked through again.
            If rabool = False AndAlso
                sourceBool = True And sourceOptionBool = True And modelBool = True Then 'Only the RA changed

                'Next, reset flags so that Step4 can be reentered
                PD.Step_4Human_complete = False
                PD.Step_4Eco_Complete = False
                PD.Step_4a_complete = False
                PD.Step_4c_complete = False
                PD.Step_4aEco_Complete = False
                PD.Step_4bEco_Complete = False
                'Steps 2 and 3 remain the same but basis for further analysis and output
                'has changed.  Remove check as completed for Step5
                PD.Step_5_complete = False

            End If
            '=================================================================================

            '=================================================================================================
            'Step 3 model changes or source depletion option changes
            '=================================================================================================
            'Any changes to the source list require reentering
            'the data and models
            If sourceBool = True And (modelBool = False Or sourceOptionBool = False) Then

                ' Sources are unchanged but the model list or the depletion option differs.
                ' Model-side step 3 flags are cleared only when models exist, and the direct media
                ' flag is kept. Example: the model list grows from two names to three, modelBool
                ' is False, and the models plus steps 4 and 5 must be redone.
                If PD.noModelNames > 0 Then
                    PD.Step_3Model_complete = False
                    PD.Step_3a_complete = False
                    PD.Step_3d_complete = False
                End If

                'And new risk evaluations will be required.
                PD.Step_4Human_complete = False
                PD.Step_4Eco_Complete = False
                PD.Step_4a_complete = False
                PD.Step_4c_complete = False
                PD.Step_4aEco_Complete = False
                PD.Step_4bEco_Complete = False

                PD.Step_5_complete = False
            End If

            ' A different source invalidates everything from step 3 on. The direct media flag is
            ' cleared only when direct media are present, and the model flags only when models
            ' exist.
            If sourceBool = False Then
                If PD.nDirectMedia > 0 Then
                    PD.Step_3DC_complete = False
                End If
                If PD.noModelNames > 0 Then
                    PD.Step_3Model_complete = False
                    PD.Step_3a_complete = False
                    PD.Step_3d_complete = False
                End If

                PD.Step_4Human_complete = False
                PD.Step_4Eco_Complete = False
                PD.Step_4a_complete = False
                PD.Step_4c_complete = False
                PD.Step_4aEco_Complete = False
                PD.Step_4bEco_Complete = False
                PD.Step_5_complete = False
            End If
            '=================================================================================================
            CheckForStep2Changes = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "CheckForStep2Changes", ex.Message)
        End Try

Original_End:

    End Function
    '=================================================================================
    'Comparison functions to test for step2 data changes
    '=================================================================================
    Public Function sourceSameTest(ByRef Step2Panel As Step2) As Boolean
        Try
            ' True only when PD.SourceChosen still equals the value saved on the Step2 form. An
            ' exception also leaves the result False, which callers treat as a source change.
            sourceSameTest = False
            'check sources
            If PD.SourceChosen <> Step2Panel.sourceChosen_org Then
                Exit Function
            End If

            sourceSameTest = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "sourceSameTest", ex.Message)
        End Try

Original_End:

    End Function

    ''' <summary>
    ''' Compares the saved model names with the current ones. It checks the count first, then each
    ''' position in order, so the same names in a different order count as a change. Example: saved
    ''' A,B and current B,A returns False at index 0. The count check keeps the loop within the
    ''' saved count.
    ''' </summary>
    Public Function modelsSameTest(ByRef Step2Panel As Step2) As Boolean
        Try
            modelsSameTest = False
            'check models
            If Step2Panel.noModelNames_org <> PD.noModelNames Then
                Exit Function
            End If

            For i As Integer = 0 To Step2Panel.noModelNames_org - 1
                If Step2Panel.ModelNames_org(i) <> PD.ModelNames(i) Then
                    Exit Function
                End If
            Next

            modelsSameTest = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "modelsSameTest", ex.Message)
        End Try

Original_End:

    End Function
    ''' <summary>
    ''' True only when PD.Step2Choice matches the choice saved on the Step2 form. Exceptions leave
    ''' it False, which reads as a change.
    ''' </summary>
    Public Function riskAssessmentSameTest(ByRef Step2Panel As Step2) As Boolean
        Try
            riskAssessmentSameTest = False
            'check step2Choice
            If PD.Step2Choice <> Step2Panel.step2Choice_org Then
                Exit Function
            End If

            riskAssessmentSameTest = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "riskAssessmentSameTest", ex.Message)
        End Try

Original_End:

    End Function
    ''' <summary>
    ''' Rebuilds the Step3Combined panel. It resets every button and checkmark to its locked
    ''' default, then unlocks in order: 3a is always enabled, 3b and 3c need 3a, and 3d needs 3a,
    ''' 3b, 3c and valid data for the selected source. Example: 3a, 3b and 3c are complete but the
    ''' current source is invalid, so the 3c checkmark shows while the 3b checkmark and 3d stay off.
    ''' </summary>
    Public Function setStep3CombinedPanelStates(ByRef Step3CombinedPanel As Step3Combined) As Boolean
        Try
            setStep3CombinedPanelStates = False
            With Step3CombinedPanel
                .Step3aButton.Enabled = True
                .Step3bButton.Enabled = False
                .Step3cButton.Enabled = False
                .Step3dButton.Enabled = False
                .pbCheckMarkStep3a.Visible = False
                .pbCheckMarkStep3b.Visible = False
                .pbCheckMarkStep3c.Visible = False
                .pbCheckMarkStep3d.Visible = False
                ' The direct media checkmarks are hidden here and no line below shows them again.
                .pbCheckMarkDCStep3a.Visible = False
                .pbCheckMarkDCStep3b.Visible = False

                If PD.Step_3a_complete Then
                    .pbCheckMarkStep3a.Visible = True
                    .Step3bButton.Enabled = True
                    .Step3cButton.Enabled = True
                End If
                If PD.Step_3a_complete And PD.Step_3b_complete And
                        PD.SourceDataValid(PD.SourceIndexCurrentlySelected) = True Then
                    .pbCheckMarkStep3b.Visible = True
                End If
                If PD.Step_3a_complete And PD.Step_3c_complete Then
                    .pbCheckMarkStep3c.Visible = True
                End If
                If PD.Step_3a_complete And PD.Step_3b_complete And PD.Step_3c_complete And
                        PD.SourceDataValid(PD.SourceIndexCurrentlySelected) = True Then
                    .Step3dButton.Enabled = True
                    If PD.Step_3d_complete Then
                        .pbCheckMarkStep3d.Visible = True
                    End If

                End If
                ' Colors are applied after all the Enabled decisions, so the yellow or gray images
                ' match the final button state. For example, 3d turns yellow only when its button
                ' ended enabled.
                setControlTypeColor(Step3CombinedPanel.pbStep3b, .Step3bButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.pbStep3c, .Step3cButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.pbStep3d, .Step3dButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.LabelStep3b, .Step3bButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.LabelStep3c, .Step3cButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.LabelStep3d, .Step3dButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.LabelStep3bText, .Step3bButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.LabelStep3cText, .Step3cButton.Enabled)
                setControlTypeColor(Step3CombinedPanel.LabelStep3dText, .Step3dButton.Enabled)
            End With
            setStep3CombinedPanelStates = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setStep3CombinedPanelStates", ex.Message)
        End Try
Original_End:

    End Function

    ''' <summary>
    ''' Sets a yellow or gray rectangle as the Image of any object passed in. The property is bound
    ''' late because Option Strict is off. An object without an Image property fails at run time and
    ''' the error is reported through the Catch. Despite its name, the path variable holds a
    ''' rectangle in both cases.
    ''' </summary>
    Public Function setControlTypeColor(ByVal localControl As Object, ByVal bEnabling As Boolean) As Boolean

        Try
            Dim theFilePath_YellowSquare As String
            If bEnabling Then
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Yellow Rectangle Lg.gif")
            Else
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Gray Rectangle Lg.gif")
            End If
            localControl.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setControlTypeColor", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets Step_4Human_complete or Step_4Eco_Complete to True when the sub-steps required for the
    ''' current choice are done. It never sets them to False; CheckForStep2Changes clears them. Both
    ''' branches of the radio-state test apply the same checks. A choice other than "Human" or
    ''' "Ecological" shows a message and returns False.
    ''' </summary>
    Public Function setStep4CompletedFlag() As Boolean
        Dim test As Boolean = False
        Try
            setStep4CompletedFlag = False

            If PD.Step2Choice = "Human" Then
                If PD.Step4bHumanDeterministicRBstate = 0 Or PD.Step4bHumanDeterministicRBstate = 1 Then
                    If PD.Step_4a_complete _
                            And PD.Step_4b_complete _
                            And PD.Step_4c_complete Then

                        ' Uses index 10 of PD.Routes with ExposureMediaGW and index 3 with
                        ' ExposureMediaSoil. When either pair holds, step 4d is also required.
                        ' Example: Human with 4a, 4b and 4c complete, GW with Routes(10) True, and
                        ' 4d incomplete leaves the flag unchanged.
                        If (PD.ExposureMediaGW = True And PD.Routes(10) = True) _
                            Or (PD.ExposureMediaSoil = True And PD.Routes(3) = True) Then
                            ' PlantUptakeModelUsed is only raised here. It is cleared in
                            ' setStep4HumanImagePanelsColorYellow.
                            PD.PlantUptakeModelUsed = True
                            If PD.Step_4d_complete Then
                                test = True
                            End If
                        Else
                            test = True
                        End If
                    End If

                Else
                    If PD.Step_4a_complete _
                            And PD.Step_4b_complete _
                            And PD.Step_4c_complete _
                    Then

                        If (PD.ExposureMediaGW = True And PD.Routes(10) = True) _
                            Or (PD.ExposureMediaSoil = True And PD.Routes(3) = True) Then
                            PD.PlantUptakeModelUsed = True
                            If PD.Step_4d_complete Then
                                test = True
                            End If
                        Else
                            test = True
                        End If
                    End If

                End If

            ElseIf PD.Step2Choice = "Ecological" Then
                If PD.Step_4aEco_Complete _
                        And PD.Step_4bEco_Complete Then
                    If (PD.ExposureMediaGW = True And PD.Routes(10) = True) _
                        Or (PD.ExposureMediaSoil = True And PD.Routes(3) = True) Then
                        If PD.Step_4d_complete Then
                            test = True
                        End If
                    Else
                        test = True
                    End If
                End If
            Else
                MsgBox("Invalid selection in setStep5EnabledFlags in MainSteps", MsgBoxStyle.OkOnly, Nothing)
                Exit Function
            End If

            ' test stays False unless a branch above found all the required sub-steps complete, so
            ' reaching here with test False changes no flag.
            If test = True Then
                If (PD.Step2Choice = "Human") Then

                    PD.Step_4Human_complete = True

                ElseIf (PD.Step2Choice = "Ecological") Then

                    PD.Step_4Eco_Complete = True

                End If
            End If


            setStep4CompletedFlag = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "setStep4CompletedFlag", ex.Message)
        End Try
Original_End:

    End Function


    ''' <summary>
    ''' Rebuilds the human Step4 panel. It starts with 4a enabled and 4b to 4d gray and unchecked,
    ''' then unlocks from the PD flags. Each gray or yellow call for Step4bHuman also resets the 4d
    ''' panel visibility and PlantUptakeModelUsed, so those follow the current routes on every call.
    ''' </summary>
    Public Function setStep4HumanPanelStates(ByRef Step4MasterPanel As Step4Master) As Boolean
        Try
            setStep4HumanPanelStates = False
            With Step4MasterPanel
                .Step4aHuman.Enabled = True
                .Step4bHuman.Enabled = False
                .Step4cHuman.Enabled = False
                .Step4dHuman.Enabled = False
                .pbCheckMarkStep4a.Visible = False
                .pbCheckMarkStep4b.Visible = False
                .pbCheckMarkStep4c.Visible = False
                .pbCheckMarkStep4d.Visible = False

                'set empty image panels
                setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4bHuman", "Gray")
                setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4cHuman", "Gray")
                setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4dHuman", "Gray")

                'set visibility and enabling for Page 4d
                If (PD.ExposureMediaGW = True And PD.Routes(10) = True) _
                    Or (PD.ExposureMediaSoil = True And PD.Routes(3) = True) Then
                    ' 4d opens early when the route condition needs it. It is also enabled below
                    ' once 4a and 4b are complete, even when the route condition does not apply.
                    setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4dHuman", "Yellow")
                    Step4MasterPanel.Step4dHuman.Enabled = True
                    If PD.Step_4d_complete Then
                        Step4MasterPanel.pbCheckMarkStep4d.Visible = True
                    Else
                        Step4MasterPanel.pbCheckMarkStep4d.Visible = False
                    End If
                End If

                ' Completing 4a opens both 4b and 4c. The block after this one enables 4c again,
                ' which is harmless because both blocks set the same value.
                If PD.Step_4a_complete Then
                    .pbCheckMarkStep4a.Visible = True
                    .Step4bHuman.Enabled = True
                    .Step4cHuman.Enabled = True
                    setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4bHuman", "Yellow")
                    setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4cHuman", "Yellow")
                End If
                If PD.Step_4a_complete And
                         PD.Step_4b_complete Then
                    .pbCheckMarkStep4b.Visible = True
                    .Step4cHuman.Enabled = True
                    .Step4dHuman.Enabled = True
                    setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4cHuman", "Yellow")
                    setStep4HumanImagePanelsColorYellow(Step4MasterPanel, "Step4dHuman", "Yellow")
                End If
                If PD.Step_4a_complete And
                             PD.Step_4b_complete And
                             PD.Step_4c_complete Then
                    .pbCheckMarkStep4c.Visible = True
                End If

                ' When the route condition is false, the 4d checkmark appears only here, and only
                ' when all four sub-steps are complete.
                If PD.Step_4a_complete And
                            PD.Step_4b_complete And
                            PD.Step_4c_complete And
                            PD.Step_4d_complete Then
                    .pbCheckMarkStep4d.Visible = True
                    'set Step5 checkmark later after you know the states of the step4b and step5 radio buttons
                End If
            End With

            ' Placed last, so a False showDetOrMCSelection hides the deterministic and Monte Carlo
            ' buttons even if the Step4bHuman painting made them visible.
            If showDetOrMCSelection = False Then
                Step4MasterPanel.Step4bHumanDeterministic.Visible = False
                Step4MasterPanel.Step4bHumanMonteCarlo.Visible = False
            End If
            setStep4HumanPanelStates = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setStep4HumanPanelStates", ex.Message)
        End Try
Original_End:

    End Function

    ''' <summary>
    ''' Paints one human step 4 sub-panel yellow or gray using the edged square images. For
    ''' Step4bHuman it also manages the deterministic and Monte Carlo radio buttons when direct
    ''' media exist, and sets the 4d panel visibility and PD.PlantUptakeModelUsed from the route
    ''' condition. Unknown names or colors do nothing and still return True.
    ''' </summary>
    Private Function setStep4HumanImagePanelsColorYellow(ByRef Step4MasterPanel As Step4Master,
                                                    ByVal argStep4n As String, ByVal argColor As String) As Boolean
        Dim theFilePath_Image1 As String
        Dim theFilePath_Image2 As String
        Dim theFilePath_GraySquare As String
        Dim theFilePath_YellowSquare As String
        Try
            setStep4HumanImagePanelsColorYellow = False
            theFilePath_Image1 = UIrisc5Path & ("\Bitmaps\Gray Rectangle Lg.gif")
            theFilePath_Image2 = UIrisc5Path & ("\Bitmaps\Yellow Rectangle Lg.gif")
            theFilePath_GraySquare = UIrisc5Path & ("\Bitmaps\GraySquare Lighter.gif")
            theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Yellowsquare lighter.gif")

            If argStep4n = "Step4bHuman" Then
                If argColor = "Yellow" Then
                    Step4MasterPanel.pbStep4bHuman.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                    Step4MasterPanel.LabelStep4bHumanText.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                    ' With direct media, a deterministic choice shows both radio buttons. Without
                    ' that choice, Monte Carlo is forced checked, both buttons are hidden and the
                    ' label is retitled. With no direct media, radio visibility is left as it is.
                    If PD.nDirectMedia > 0 Then
                        If PD.Step3HumanDCdeterministicChosen = True Then
                            Step4MasterPanel.Step4bHumanDeterministic.Visible = True
                            Step4MasterPanel.Step4bHumanMonteCarlo.Visible = True
                        Else
                            Step4MasterPanel.LabelStep4bHumanText.Text = "Enter Monte Carlo Exposure Parameters"
                            Step4MasterPanel.Step4bHumanDeterministic.Checked = False
                            Step4MasterPanel.Step4bHumanMonteCarlo.Checked = True
                            Step4MasterPanel.Step4bHumanDeterministic.Visible = False
                            Step4MasterPanel.Step4bHumanMonteCarlo.Visible = False
                        End If
                    End If

                ElseIf argColor = "Gray" Then
                    Step4MasterPanel.pbStep4bHuman.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                    Step4MasterPanel.LabelStep4bHumanText.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                    If PD.nDirectMedia > 0 Then
                        Step4MasterPanel.Step4bHumanDeterministic.Visible = False
                        Step4MasterPanel.Step4bHumanMonteCarlo.Visible = False
                    End If
                End If
                ' Runs for either color, and sets and clears PlantUptakeModelUsed to match the
                ' current routes, unlike setStep4CompletedFlag, which only raises it.
                If (PD.ExposureMediaGW = True And PD.Routes(10) = True) _
                    Or (PD.ExposureMediaSoil = True And PD.Routes(3) = True) Then
                    Step4MasterPanel.PanelStep4dHuman.Visible = True
                    PD.PlantUptakeModelUsed = True
                Else
                    Step4MasterPanel.PanelStep4dHuman.Visible = False
                    PD.PlantUptakeModelUsed = False
                End If
            ElseIf argStep4n = "Step4cHuman" Then
                If argColor = "Yellow" Then
                    Step4MasterPanel.pbStep4cHuman.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                    Step4MasterPanel.LabelStep4cHumanText.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                ElseIf argColor = "Gray" Then
                    Step4MasterPanel.pbStep4cHuman.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                    Step4MasterPanel.LabelStep4cHumanText.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                End If
            ElseIf argStep4n = "Step4dHuman" Then
                If argColor = "Yellow" Then
                    Step4MasterPanel.pbStep4dHuman.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image2))
                    Step4MasterPanel.LabelStep4dHumanText.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                ElseIf argColor = "Gray" Then
                    Step4MasterPanel.pbStep4dHuman.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_Image1))
                    Step4MasterPanel.LabelStep4dHumanText.Image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_GraySquare))
                End If
            End If

            setStep4HumanImagePanelsColorYellow = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setStep4HumanImagePanelsColorYellow", ex.Message)
        End Try
Original_End:
    End Function
    ''' <summary>
    ''' Drives the ecological step 4 panel from the PD flags. Everything belonging to 4b (panel
    ''' children, picture, label and button) follows Step_4aEco_Complete, so the toxicity entry
    ''' opens only after 4a is complete. The two checkmarks mirror their completion flags directly.
    ''' </summary>
    Public Function setStep4EcoPanelsColorYellowArgs(ByRef Step4MasterPanel As Step4Master) As Boolean
        Try

            setStep4EcoPanelsColorYellowArgs = False
            '**********************************************
            'first need to set or unset the toxicity checklist entry procedure and data
            'based on the state of step4a
            setControlColor(Step4MasterPanel.Panel4bEco, PD.Step_4aEco_Complete)
            setControlTypeColor(Step4MasterPanel.pbEcoStep4b, PD.Step_4aEco_Complete)
            setControlTypeColor(Step4MasterPanel.ToxicityParametersLabel, PD.Step_4aEco_Complete)
            Step4MasterPanel.Step4b_eco_toxicity.Enabled = PD.Step_4aEco_Complete
            '**********************************************
            If PD.Step_4aEco_Complete Then
                Step4MasterPanel.pbCheckMarkEcoStep4a.Visible = True
            Else
                Step4MasterPanel.pbCheckMarkEcoStep4a.Visible = False
            End If
            If PD.Step_4bEco_Complete Then
                Step4MasterPanel.pbCheckMarkEcoStep4b.Visible = True
            Else
                Step4MasterPanel.pbCheckMarkEcoStep4b.Visible = False
            End If
            ' The human deterministic and Monte Carlo buttons live on the same Step4Master panel,
            ' so they are hidden here as well when showDetOrMCSelection is False.
            If showDetOrMCSelection = False Then
                Step4MasterPanel.Step4bHumanDeterministic.Visible = False
                Step4MasterPanel.Step4bHumanMonteCarlo.Visible = False
            End If
            setStep4EcoPanelsColorYellowArgs = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setStep4EcoPanelsColorYellowArgs", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets the yellow or gray rectangle on each direct child of the parent whose type is exactly
    ''' Panel. Derived types fail the Is comparison and nested children are not visited. The first
    ''' failure stops the loop and is reported, so later children keep their old image.
    ''' </summary>
    Public Function setControlColor(ByVal theParentControl As Control, ByVal bEnabling As Boolean) As Boolean
        Try
            Dim localControl As Object
            Dim theFilePath_YellowSquare As String
            If bEnabling Then
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Yellow Rectangle Lg.gif")
            Else
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Gray Rectangle Lg.gif")
            End If
            For Each localControl In theParentControl.Controls
                If localControl.GetType Is GetType(Panel) Then
                    localControl.image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                End If
            Next localControl
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setControlColor", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Steps through the ecological pre-master stages, where each stage opens only after the
    ''' previous one is complete. The screening checklist opens first criteria, and then either
    ''' first or second criteria opens building the food web. Each stage's checkmark shows when its
    ''' completion flag is True, and the food web checkmark follows Step_4Eco_Complete.
    ''' </summary>
    Public Function setStep4EcoPreMasterPanelsColorYellowArgs(ByRef Step4EcoPreMasterPanel As Step4EcoPreMaster) As Boolean
        Try

            setStep4EcoPreMasterPanelsColorYellowArgs = False

            With Step4EcoPreMasterPanel

                Dim bEnabling As Boolean

                bEnabling = PD.Step_4_EcoPre_EcologicalScreeningChecklist_Complete
                .cmEcologicalScreeningChecklist.Visible = bEnabling
                ' The Panel children of the container are painted first, then the container's own
                ' Image and its label, and finally the button's Enabled is set from the same
                ' bEnabling value.
                setControlEcoPreMasterColor(.pboxViewFirstCriteria, bEnabling)
                setControlTypeColor(.pboxViewFirstCriteria, bEnabling)
                setControlTypeColor(.lbViewFirstCriteria, bEnabling)
                .pbViewFirstCriteria.Enabled = bEnabling

                ' A terrestrial food web, or media that are not both SW and Sed, takes a shorter
                ' chain. Example: terrestrialFoodWeb False with SW True and Sed False gives
                ' Not(False) = True, and building the food web waits only on first criteria. With
                ' both SW and Sed and no terrestrial web, the Else branch requires second criteria
                ' in between.
                If PD.terrestrialFoodWeb Or Not (PD.ExposureMediaSW And PD.ExposureMediaSed) Then
                    If Not PD.ExposureMediaSed Then
                        bEnabling = PD.Step_4_EcoPre_ViewFirstCriteria_Complete
                        .cmViewFirstCriteria.Visible = bEnabling
                    Else
                        ' With Sed present on the short chain, the food web stage depends on
                        ' second criteria completion, even though this branch never enables the
                        ' second criteria controls.
                        bEnabling = PD.Step_4_EcoPre_ViewSecondCriteria_Complete
                        .cmViewSecondCriteria.Visible = bEnabling
                    End If
                    setControlEcoPreMasterColor(.pboxBuildFoodWeb, bEnabling)
                    setControlTypeColor(.pboxBuildFoodWeb, bEnabling)
                    setControlTypeColor(.lbBuildFoodWeb, bEnabling)
                    .pbBuildFoodWeb.Enabled = bEnabling
                Else
                    bEnabling = PD.Step_4_EcoPre_ViewFirstCriteria_Complete
                    .cmViewFirstCriteria.Visible = bEnabling
                    setControlEcoPreMasterColor(.pboxViewSecondCriteria, bEnabling)
                    setControlTypeColor(.pboxViewSecondCriteria, bEnabling)
                    setControlTypeColor(.lbViewSecondCriteria, bEnabling)
                    .pbViewSecondCriteria.Enabled = bEnabling
                    bEnabling = PD.Step_4_EcoPre_ViewSecondCriteria_Complete
                    .cmViewSecondCriteria.Visible = bEnabling
                    setControlEcoPreMasterColor(.pboxBuildFoodWeb, bEnabling)
                    setControlTypeColor(.pboxBuildFoodWeb, bEnabling)
                    setControlTypeColor(.lbBuildFoodWeb, bEnabling)
                    .pbBuildFoodWeb.Enabled = bEnabling
                End If
                ' The build food web checkmark follows Step_4Eco_Complete, the flag that
                ' setStep4CompletedFlag sets for the ecological path.
                .cmBuildFoodWeb.Visible = PD.Step_4Eco_Complete
            End With

            setStep4EcoPreMasterPanelsColorYellowArgs = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setStep4EcoPreMasterPanelsColorYellowArgs", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same logic as setControlColor: only direct children whose type is exactly Panel get
    ''' the yellow or gray rectangle, and the first failure ends the loop.
    ''' </summary>
    Public Function setControlEcoPreMasterColor(ByVal theParentControl As Control, ByVal bEnabling As Boolean) As Boolean
        Try
            Dim localControl As Object
            Dim theFilePath_YellowSquare As String
            If bEnabling Then
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Yellow Rectangle Lg.gif")
            Else
                theFilePath_YellowSquare = UIrisc5Path & ("\Bitmaps\Gray Rectangle Lg.gif")
            End If
            For Each localControl In theParentControl.Controls
                If localControl.GetType Is GetType(Panel) Then
                    localControl.image = System.Drawing.Image.FromStream(IO.File.OpenRead(theFilePath_YellowSquare))
                End If
            Next localControl
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleSetPanelStates", "setControlEcoPreMasterColor", ex.Message)
        End Try

    End Function

End Module
