' Drives steps 4 through 6 of the main step workflow and the file menu of the main form. Each GoTo
' routine records the form's position and size in shared fields, checks the project state held in
' PD, and opens the modal dialog for the human or ecological path. It then restores the geometry
' and repaints the step panels. Step 5 first validates the step 3 and step 4b choices through
' legalCombinations, and step 6 picks a results view from what step 5 completed. The file menu
' opens a .PRJ project and records its folder in the registry, or resets the project after an
' optional save.
#Region " Option Statements "

Option Strict On

#End Region

#Region " Imports Statements "

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports system.Math
Imports System.Globalization.CultureInfo
Imports System.IO
Imports System.Array
#End Region

Partial Public Class MainSteps
    Inherits MainStepsForm

#Region " Declarations "

#End Region 'Declarations

#Region " Main Methods "

    '''<summary>
    'Initializes data
    '''</summary>
    Private Sub GoToStep4()
        ' Any exit from this Try still runs the Finally, which restores the saved geometry and
        ' makes the form visible; this includes the early Exit Sub taken when step 4 data cannot
        ' be loaded.
        Try
            Dim Step4MasterPtr As Step4Master

            'save sizes so next step is always same size as mainsteps when mainsteps is shrunk
            FormLeft = Left
            FormTop = Top
            FormHeight = Height
            FormWidth = Width

            ' A False result from GetCSdataStep4 stops here before any dialog opens, so the
            ' completed flag and panel colours are left unchanged.
            If Not GetCSdataStep4() Then Exit Sub


            If PD.Step2Choice = "Human" Then

                Step4MasterPtr = New Step4Master

                ' With no direct media entered and model concentrations in use, only the
                ' deterministic choice is offered: state 1 is stored and both radio buttons are
                ' hidden, so the user cannot switch to Monte Carlo.
                If PD.nDirectMedia = 0 And PD.UsingSomeModelConcentrations Then
                    PD.Step4bHumanDeterministicRBstate = 1
                    Step4MasterPtr.Step4bHumanDeterministic.Checked = True
                    Step4MasterPtr.Step4bHumanMonteCarlo.Checked = False
                    Step4MasterPtr.Step4bHumanDeterministic.Visible = False
                    Step4MasterPtr.Step4bHumanMonteCarlo.Visible = False
                Else
                    ' State 0 and state 1 both show deterministic; any other value, such as 2,
                    ' selects Monte Carlo.
                    If PD.Step4bHumanDeterministicRBstate = 0 Or PD.Step4bHumanDeterministicRBstate = 1 Then
                        Step4MasterPtr.Step4bHumanDeterministic.Checked = True
                        Step4MasterPtr.Step4bHumanMonteCarlo.Checked = False
                    Else
                        Step4MasterPtr.Step4bHumanDeterministic.Checked = False
                        Step4MasterPtr.Step4bHumanMonteCarlo.Checked = True
                    End If
                End If

                Step4MasterPtr.PanelStep4dHuman.Visible = False

                ' Cleared at the start of each human step 4 session, so a value left by an earlier
                ' session does not carry into this one.
                PD.PlantUptakeModelUsed = False

                ' Hands the dialog a reference to this form and marks the call as coming from
                ' here.
                Step4MasterPtr.MainStepsPtr = Me
                Step4MasterPtr.MainstepsCall = True

                If Step4MasterPtr.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    'figure out if we are returning from step5 or going to step5
                    Dim allFalse As Boolean = False    'none true yet 
                    For j As Integer = 1 To 17     ' all of the Routes(True/false)
                        If PD.Routes(j) Then
                            allFalse = True
                            Exit For
                        End If
                    Next
                End If

            ElseIf PD.Step2Choice = "Ecological" Then
                Dim Eco_Step4Pre_Ptr As Step4EcoPreMaster = New Step4EcoPreMaster

                ' The ecological dialog's result is not acted on; both outcomes continue to the
                ' completion flag below.
                If Eco_Step4Pre_Ptr.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                End If
            End If
            ' Runs after either branch whatever the dialog returned, so the step flags and panel
            ' colours reflect the state the dialog left in PD.
            setStep4CompletedFlag()
            setMainstepsPanelImageColors(Me)
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GoToStep4", ex.Message)
        Finally
            ' one way to restore form, but when form not visible then setting in form, does nothing
            Left = MainSteps.FormLeft
            Top = MainSteps.FormTop
            Height = MainSteps.FormHeight
            Width = MainSteps.FormWidth
            Visible = True
        End Try
    End Sub


    Private Sub GoToStep5()
        Dim msg As String
        Dim Step_5_risk_ptr As Step5_Risk
        Dim Step_5_CleanupLevels_Ptr As Step5_CleanupLevels

        Try
            ' Set before validation, so it stays True even when the step is refused.
            ProcessTimerEvents = True

            ' Refused step 3/4b or ecological combinations stop here, and on this path the
            ' geometry restore at the end of the method is not reached.
            If Not legalCombinations() Then Exit Sub

            'save sizes so next step is always same size as mainsteps when mainsteps is shrunk
            FormLeft = Left
            FormTop = Top
            FormHeight = Height
            FormWidth = Width

            ' Risk analysis is taken when its radio button is checked or when the button is
            ' hidden, so a hidden selector means risk (state 1).
            If Step5Risk.Checked Or Not Step5Risk.Visible Then
                PD.Step5RiskRadioBState = 1

                If PD.Step2Choice = "Ecological" Then
                    Step_5_risk_ptr = New Step5_Risk
                    Step_5_risk_ptr.Step5RiscPtr = Me     ' tells form which class to call to unhide it
                    ' On OK the back button is swapped for the continue button; the form is made
                    ' visible whatever the result.
                    If Step_5_risk_ptr.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        '  code to return backbutton is in step5form
                        GoBackB.Visible = False
                        ContinueB.Visible = True
                    End If
                    Me.Visible = True
                    If PD.Step_5CalcType_Complete = 1 Then
                    Else
                    End If

                Else
                    ' Human risk analysis needs step 3d done unless no model concentrations are
                    ' used. For example, Step_3d_complete False with model concentrations in use
                    ' shows the message and opens nothing.
                    If PD.Step_3d_complete Or Not PD.UsingSomeModelConcentrations Then
                        Step_5_risk_ptr = New Step5_Risk
                        Step_5_risk_ptr.Step5RiscPtr = Me     ' tells form which class to call to unhide it
                        If Step_5_risk_ptr.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            '  code to return backbutton is in step5form
                            GoBackB.Visible = False
                            ContinueB.Visible = True
                        End If
                        Me.Visible = True
                        If PD.Step_5CalcType_Complete = 1 Then
                        Else
                        End If
                    Else
                        msg = "Problem in function 'GoToStep5' in Mainsteps process"
                        MsgBox(msg)
                    End If
                End If


            ElseIf Not Step5Risk.Checked And Step5Risk.Visible Then
                If PD.Step2Choice = "Ecological" Then
                    MsgBox("'Clean-up Levels' analysis not available with Ecological analysis" & vbLf & "Unable to proceed")
                    Exit Sub
                Else
                    PD.Step5RiskRadioBState = 2
                    Step_5_CleanupLevels_Ptr = New Step5_CleanupLevels
                    ' The sEXL value is handed to the clean-up dialog and read back after it
                    ' closes, so whatever the dialog leaves in tEXL becomes the form's value for
                    ' the next run.
                    Step_5_CleanupLevels_Ptr.tEXL = sEXL
                    Step_5_CleanupLevels_Ptr.Step5RiscPtr = Me
                    Step_5_CleanupLevels_Ptr.ShowDialog()       'recycle window
                    sEXL = Step_5_CleanupLevels_Ptr.tEXL

                    If PD.Step_5CalcType_Complete = 2 Or PD.Step_5CalcType_Complete = 3 Then
                    Else
                    End If
                End If
            End If

            setMainstepsPanelImageColors(Me)

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "GoToStep5", ex.Message)

        End Try

        ' one way to restore form, but when form not visible then setting in form, does nothing
        Left = MainSteps.FormLeft
        Top = MainSteps.FormTop
        Height = MainSteps.FormHeight
        Width = MainSteps.FormWidth
        Visible = True
    End Sub

    ''' <summary>
    ''' Returns True only when the step 3 deterministic/Monte Carlo choice and the step 4b choice
    ''' can run together. Each refused case shows a message and returns False, and an exception also
    ''' yields False.
    ''' </summary>
    Private Function legalCombinations() As Boolean
        Try
            legalCombinations = False
            ' For human analysis only Monte Carlo in step 3 with deterministic (state 1) in step
            ' 4b is refused. Deterministic step 3 with Monte Carlo 4b passes, and a 4b state of 0
            ' passes with either step 3 choice.
            If PD.Step2Choice = "Human" Then
                'both MC 5 and 4b
                If PD.Step3HumanDCdeterministicChosen And PD.Step4bHumanDeterministicRBstate = 2 Then
                    'now check illegal 
                ElseIf Not PD.Step3HumanDCdeterministicChosen And PD.Step4bHumanDeterministicRBstate = 1 Then
                    Dim msg As String = "Monte Carlo selection made in step3 , and Deterministic selection made in step4b" & vbLf &
                                        vbLf & "Monte Carlo selection MUST be made in step4b IF Monte Carlo selection made in step3"
                    MsgBox(msg)
                    Exit Function
                End If
            ElseIf PD.Step2Choice = "Ecological" Then
                'cleanup and mc not valid for eco
                If Step5CleanUpLevels.Checked And Step5CleanUpLevels.Visible Then
                    ' Ecological analysis supports neither clean-up levels (when that option is
                    ' shown) nor a Monte Carlo step 3. The clean-up check comes first, so when
                    ' both apply only the clean-up message appears.
                    Dim msg As String = "Clean-up Levels selection not valid with Ecological analysis." & vbLf & vbLf & "Unable to proceed."
                    MsgBox(msg)
                    Exit Function

                ElseIf Not PD.Step3HumanDCdeterministicChosen Then
                    Dim msg As String = "Monte Carlo selected in step3" & vbLf & vbLf &
                                        "Monte Carlo not supported for Ecological analysis." & vbLf & vbLf & "Unable to proceed."
                    MsgBox(msg)
                    Exit Function
                End If
            End If
            legalCombinations = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "legalCombinations", ex.Message)
            Exit Function
        End Try
    End Function

    Private Sub Step5Risk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step5Risk.CheckedChanged
        ' Once step 4 is complete for the current analysis type, step 5 stays marked complete only
        ' when the new selection matches the calculation last run: type 1 for risk, 2 or 3 for
        ' clean-up levels. For example, switching to clean-up after a type 1 run clears
        ' Step_5_complete.
        If (PD.Step2Choice = "Human" And PD.Step_4Human_complete) Or
            (PD.Step2Choice = "Ecological" And PD.Step_4Eco_Complete) Then

            If (Step5Risk.Checked Or Not Step5Risk.Visible) And PD.Step_5CalcType_Complete = 1 Then
            ElseIf (Not Step5Risk.Checked And Step5Risk.Visible) And (PD.Step_5CalcType_Complete = 2 Or PD.Step_5CalcType_Complete = 3) Then
            Else
                PD.Step_5_complete = False
            End If
        End If

        ' Same hidden-means-risk rule as GoToStep5; the radio state and the Risk flag are kept in
        ' step with each other.
        If Step5Risk.Checked Or Not Step5Risk.Visible Then

            PD.Step5RiskRadioBState = 1
            PD.Step5Risk = True
        Else
            PD.Step5RiskRadioBState = 2
            PD.Step5Risk = False
        End If
        ' Panel colours are only redrawn once the form has been activated.
        If MainActivated Then setMainstepsPanelImageColors(Me)
    End Sub

    Private Sub Step5CleanUpLevels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step5CleanUpLevels.CheckedChanged

    End Sub

    Private Sub GoToStep6()
        Dim multiPleKeepDCvals As Boolean = False
        Const Step5StateErrMsg As String = "Step 5  Clean-up Levels analysis needs to be run again."
        'resume (already run) risk assessment for DC  vals 

        Try

            Dim New_ViewAllResults_Ptr As New ViewAllResults

            ' Checks run in order, so a Monte Carlo step 4b (state 2) shows the Monte Carlo view
            ' even if a forward or backward calculation is also recorded, and forward (type 1) is
            ' chosen before backward.
            If PD.Step4bHumanDeterministicRBstate = 2 Then 'one Model Conc.nd
                'step 5 risk analysis also run
                New_ViewAllResults_Ptr.viewIt(multiPleKeepDCvals, "Step6MC")
            ElseIf PD.Step_5CalcType_Complete = 1 Then
                New_ViewAllResults_Ptr.viewIt(multiPleKeepDCvals, "Step6Fwd")
            ElseIf PD.BackCalcComplete Then
                New_ViewAllResults_Ptr.viewIt(multiPleKeepDCvals, "Step6Bkw")
            ElseIf Not PD.BackCalcComplete Then
                MsgBox(Step5StateErrMsg)
            End If

            If multiPleKeepDCvals Then
            Else
            End If

        Catch ex As Exception  'safety net 
            GlobalCatchMessage("", "MainSteps", "GoToStep6", ex.Message)
        End Try

    End Sub


#End Region 'Main Methods

#Region "File Menu"

    ''' <summary>
    ''' The menu item and the main button both route to the same open routine.
    ''' </summary>
    Protected Overrides Sub FILE_OPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyFile_Open()
    End Sub

    Protected Overrides Sub MainOpen_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        MyFile_Open()
    End Sub

    Private Sub MyFile_Open()
        Dim index As Integer
        Try

            ' The extension taken from the last opened file is reused as the dialog's default.
            OpenFileDialog1.DefaultExt = PDNS.DefaultExt
            OpenFileDialog1.AddExtension = True
            OpenFileDialog1.Filter = "Project Files (*.PRJ)|*.PRJ"
            OpenFileDialog1.InitialDirectory = ProjectPath
            OpenFileDialog1.FileName = ProjectPath & "\Project"
            If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' The extension is taken from the last dot onward. For example, C:\Data\Site.prj
                ' gives .prj, which ToUpper turns into .PRJ. A name with no dot gives index 0,
                ' which Mid rejects with an exception handled by the Catch.
                index = InStrRev(OpenFileDialog1.FileName, ".")
                ' parse the name and extension
                PDNS.DefaultExt = Mid(OpenFileDialog1.FileName, index)
                If PDNS.DefaultExt.ToUpper = ".PRJ" Then
                    ' Only a .PRJ file updates the project folder, which is written to the
                    ' registry so later dialogs start there.
                    ProjectPath = Path.GetDirectoryName(OpenFileDialog1.FileName)
                    WriteRegistryKey("RISC5", "ProjectPath", "Value", ProjectPath)

                    ' When Chemical_Specific_Eco_used is False, the time limit is checked for the
                    ' folder first and the file is read only if that check passes; otherwise the
                    ' file is read without the check.
                    If Not Chemical_Specific_Eco_used Then
                        If freeFileTimeExceededCheck(ProjectPath) Then
                            MsgBox("Unable to open this file without a valid RISC5 License Key" & vbLf & vbLf &
                                   "If you HAVE ALREADY requested a License Key, contact your license provider at " & licenseProviderEmail & vbLf & vbLf &
                                   "If you HAVE NOT yet requested a valid License Key:" & vbLf &
                                   "   1) Return to main screen" & vbLf &
                                   "   2) Use the  'Help/Accept New License Key'  command to request a valid  License Key")
                        Else
                            read_prj_bin_file(OpenFileDialog1.FileName)
                        End If
                    ElseIf Chemical_Specific_Eco_used Then   ' even CNTP files used take this path
                        read_prj_bin_file(OpenFileDialog1.FileName)
                    End If
                Else
                    MsgBox("Unable to open file: " & " " & PDNS.DefaultExt & " is invalid file extension")
                End If
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            GlobalCatchMessage("", "MainSteps", "MyFile_Open", ex.Message)

        Finally
            ' Runs after success, cancel or failure, so the Excel flag is always back at No.
            PD.EXCELfilesIncluded = "No"    '  set back to default state
        End Try

    End Sub

    Protected Overrides Sub FILE_NEW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        myFile_new()
    End Sub
    Protected Overrides Sub MainNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        myFile_new()
    End Sub
    ''' <summary>
    ''' Resets the project to its initial state, first offering to save when
    ''' PDNS.NeedToSaveProjectFile is set.
    ''' </summary>
    Private Sub myFile_new()
        Dim okay As Boolean = True
        Try

            If PDNS.NeedToSaveProjectFile Then
                If MsgBox("Would you like to save your data to a project file?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' A False result from the save leaves okay False, so the current project is
                    ' kept and nothing is reset. Answering No leaves okay True, and the project
                    ' resets without saving.
                    okay = myFile_SaveAs(False)
                    If okay Then
                        PDNS.NeedToSaveProjectFile = True
                    End If
                End If
            End If
            If okay Then
                ' The reset runs only after a successful save or when no save was wanted; the file
                ' name, save date and description boxes are cleared with it.
                SetInitialStates(False, "  Loading RISC5 Software")
                tbCurrentShortFileName.Text = ""
                lbSaveDate.Text = ""
                tbProjectDesc.Text = ""
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "myFile_new", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Step menu items delegate to the same routines as the step buttons, except that step 4 goes
    ''' through GoToStep4SubCall rather than GoToStep4 directly.
    ''' </summary>
    Protected Overrides Sub FILE_Step_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GoToStep1()
    End Sub

    Protected Overrides Sub FILE_Step_2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        GoToStep2()
    End Sub

    Protected Overrides Sub FILE_Step_3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        GoToStep3()
    End Sub

    Protected Overrides Sub FILE_Step_4_Click(ByVal sender As Object, ByVal e As EventArgs)
        GoToStep4SubCall()
    End Sub

    Protected Overrides Sub FILE_Step_5_Click(ByVal sender As Object, ByVal e As EventArgs)
        GoToStep5()
    End Sub

    Protected Overrides Sub FILE_Step_6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        GoToStep6()
    End Sub

    ''' <summary>
    ''' The step 5 and step 6 buttons share the menu routines, so both paths validate and restore
    ''' the form the same way.
    ''' </summary>
    Private Sub Step5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step5.Click
        GoToStep5()
    End Sub

    Private Sub Step6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step6.Click
        GoToStep6()
    End Sub

#End Region 'File Menu

End Class
