' Runs the GWFT step 3d simulation from a form. OnLoad fills the simulation time, time step and
' pulse time boxes from PD and records their starting values. StartSimulation_Click checks those
' values, deletes earlier run files from three temp folders and passes control to
' StartGWFTstep3dAndCleanupSimulations. While that runs, the shared timer calls
' TimerEventProcessor, which in QuickWin mode polls the status file through checkMsgFile;
' checkMsgFile then sets exitFlag, rerunFlag and the PD completion flags. ContinueB_Click compares
' rerunFlag and the recorded values to decide whether step 5 results must be marked incomplete.
Imports System.Windows.Forms
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Public Class Step3dGWFT
    Inherits RISC5.MainStepsForm

    ''' <summary>
    ''' Set to Now on every timer tick.
    ''' </summary>
    Private CurrentTime As Date
    ''' <summary>
    ''' Values of the three boxes at load, in program number form, compared in ContinueB_Click to
    ''' spot edits made without a new run.
    ''' </summary>
    Private SimTimeStep3D_Org, TimeStepStep3d_Org, PulseTimeStep3d_Org As String
    ''' <summary>
    ''' True after a run has ended (successfully or not); any edit to the three boxes, or a "not yet
    ''' complete" status, sets it back to False.
    ''' </summary>
    Private rerunFlag As Boolean = False
    ''' <summary>
    ''' Shared by every instance of this form: OnLoad attaches this form's handler to it and
    ''' OnClosing detaches it, so a closed form no longer receives ticks.
    ''' </summary>
    Private Shared myTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Shared with the run routine, which receives it in StartSimulation_Click; checkMsgFile sets
    ''' it True once a final status is read or the status file is gone.
    ''' </summary>
    Private Shared exitFlag As Boolean = False
    ''' <summary>
    ''' fileNameMsg is the status file checkMsgFile reads. Neither field is assigned in this class
    ''' except through the call to the run routine.
    ''' </summary>
    Private fileNameInput, fileNameMsg As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        Try
            ' The form stays hidden while geometry and field values are applied and is shown only
            ' after the timer handler is attached.
            Me.Visible = False
            ' Geometry comes from the shared FormLeft/FormTop/FormHeight/FormWidth values that
            ' OnClosing writes, so successive step forms open at the same place.
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth


            EnableRequiredObjects()
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            GoBackB.Visible = True
            ContinueB.Visible = False

            SimulationTime.UseCommaInNumber = NR.UseCommaInNumber
            PulseTime.UseCommaInNumber = NR.UseCommaInNumber
            TimeStep.UseCommaInNumber = NR.UseCommaInNumber


            ' Pulse time applies only when the first model name is "Dissolved", compared without
            ' regard to case; StartSimulation_Click makes the same test before validating it.
            If PD.ModelNames(0).ToUpper = "Dissolved".ToUpper Then
                PulseTime.Visible = True
                PulseTimeLabel.Visible = True
            Else
                PulseTime.Visible = False
                PulseTimeLabel.Visible = False
            End If

            SimulationTime.Text = fromProgNum_toNtb(Str(PD.SimTimeStep3C))
            TimeStep.Text = fromProgNum_toNtb(Str(PD.TimeStepStep3c))
            PulseTime.Text = fromProgNum_toNtb(Str(PD.PulseTimeStep3c))
            AddHandler Step3dGWFT.myTimer.Tick, AddressOf TimerEventProcessor
            Me.Visible = True
            ' The starting values are read back from the boxes rather than from PD, so they carry
            ' the same formatting round trip that later comparisons see.
            SimTimeStep3D_Org = fromNtb_toProgNum(SimulationTime.Text)
            TimeStepStep3d_Org = fromNtb_toProgNum(TimeStep.Text)
            PulseTimeStep3d_Org = fromNtb_toProgNum(PulseTime.Text)
            ' 10000 is the same upper limit that StartSimulation_Click enforces on the simulation
            ' time and on the number of time steps.
            MaxTime.Text = "(Maximum = " & Str(10000) & " time steps)"
            If PD.Step_3Model_complete = True Then ViewResultsButton.Enabled = True
            If setDebugCheckmarks_Step3dGWFT() = False Then Exit Sub
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "OnLoad", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Ticks the debug menu items to match EXCELcompareOn and GWFTfortranCode. Each recognised
    ''' GWFTfortranCode value ticks exactly one of the four GWFT items. An unrecognised value leaves
    ''' those items unchanged. The result is False only when an exception is caught.
    ''' </summary>
    Function setDebugCheckmarks_Step3dGWFT() As Boolean
        Try
            setDebugCheckmarks_Step3dGWFT = False
            With Me
                If EXCELcompareOn Then
                    .Debug_EXCEL_On.Checked = True
                    .Debug_EXCEL_Off.Checked = False
                Else
                    .Debug_EXCEL_On.Checked = False
                    .Debug_EXCEL_Off.Checked = True
                End If
                If GWFTfortranCode = "QuickWin" Then
                    .Debug_GWFT_Quickwin.Checked = True
                    .Debug_GWFT_DLLrelativePath.Checked = False
                    .Debug_GWFT_DLLfixedPath.Checked = False
                    .Debug_GWFT_SelectAtRunTime.Checked = False
                ElseIf GWFTfortranCode = "DLLrelative" Then
                    .Debug_GWFT_Quickwin.Checked = False
                    .Debug_GWFT_DLLrelativePath.Checked = True
                    .Debug_GWFT_DLLfixedPath.Checked = False
                    .Debug_GWFT_SelectAtRunTime.Checked = False
                ElseIf GWFTfortranCode = "DLLfixed" Then
                    .Debug_GWFT_Quickwin.Checked = False
                    .Debug_GWFT_DLLrelativePath.Checked = False
                    .Debug_GWFT_DLLfixedPath.Checked = True
                    .Debug_GWFT_SelectAtRunTime.Checked = False
                ElseIf GWFTfortranCode = "FortranSelect" Then
                    .Debug_GWFT_Quickwin.Checked = False
                    .Debug_GWFT_DLLrelativePath.Checked = False
                    .Debug_GWFT_DLLfixedPath.Checked = False
                    .Debug_GWFT_SelectAtRunTime.Checked = True
                End If
            End With
            setDebugCheckmarks_Step3dGWFT = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "setDebugCheckmarks_Step3dGWFT", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Enables or disables, as a group, the run, navigation, view and file-saving controls around a
    ''' simulation run. SimulationTime is not in this group.
    ''' </summary>
    Private Sub enableObjects(ByVal flag As Boolean)
        'turn off objects 
        Try
            StartSimulation.Enabled = flag
            GoBackB.Enabled = flag
            ViewResultsButton.Enabled = flag
            TimeStep.Enabled = flag
            PulseTime.Enabled = flag
            FILE_CLOSE.Enabled = flag
            FILE_SAVE.Enabled = flag
            FILE_SAVE_AS.Enabled = flag
            MainSave.Enabled = flag
            MainSaveAs.Enabled = flag
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "enableObjects", ex.Message)
        End Try
    End Sub

    Protected Overrides Sub MainSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myFile_Save(False)
    End Sub

    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myFile_Save(False)
    End Sub

    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myFile_SaveAs(False)
    End Sub
    Private Sub ClearListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearListbox.Click
        ProgressLB.Items.Clear()
    End Sub

    ''' <summary>
    ''' Validates the inputs, clears earlier run output and starts the simulation. The completion
    ''' flags are cleared first, so even input that is then rejected leaves step 3 marked
    ''' incomplete.
    ''' </summary>
    Private Sub StartSimulation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartSimulation.Click
        Dim startStep As Step5_CleanupLevels

        Try
            PD.Step_5CalcType_Complete = 0
            PD.Step_3d_complete = False
            PD.Step_3Model_complete = False

            'check for "bad" numbers
            If myIsNumeric(fromNtb_toProgNum(SimulationTime.Text)) Then
                ' Simulation time must lie in (0, 10000]; for example 0 or 12000 is rejected with
                ' a message and nothing else happens.
                If fromNtb_toProgNum(SimulationTime.Text) <= 0 Or fromNtb_toProgNum(SimulationTime.Text) > 10000 Then
                    MsgBox("Simulation time must be greater than 0 and <= " & fromProgNum_toNtb(Str(10000)) & " years")
                    Exit Sub
                End If
            Else
                MsgBox("Non numeric simulation time specified. Please correct")
                Exit Sub
            End If

            If myIsNumeric(fromNtb_toProgNum(TimeStep.Text)) Then
                ' Time step must lie in (0, simulation time]; with a simulation time of 50, a time
                ' step of 60 is rejected and 50 is accepted.
                If Val(fromNtb_toProgNum(TimeStep.Text)) <= 0 Or Val(fromNtb_toProgNum(TimeStep.Text)) > Val(fromNtb_toProgNum(SimulationTime.Text)) Then
                    MsgBox("Time step must be greater than 0 and <= Simulation time in years")
                    Exit Sub
                End If
            Else
                MsgBox("Non numeric time step specified. Please correct")
                Exit Sub
            End If
            If PD.ModelNames(0).ToUpper = "Dissolved".ToUpper Then
                If myIsNumeric(fromNtb_toProgNum(PulseTime.Text)) Then
                    If Val(fromNtb_toProgNum(PulseTime.Text)) <= 0 Or Val(fromNtb_toProgNum(PulseTime.Text)) > Val(fromNtb_toProgNum(SimulationTime.Text)) Then
                        MsgBox("Time step must be greater than 0 and <= Simulation time in years")
                        Exit Sub
                    End If
                    ' Only a pulse time that passes the check is written to PD here; the other two
                    ' values reach PD when the input file is created or when Continue is pressed.
                    PD.PulseTimeStep3c = Val(fromNtb_toProgNum(PulseTime.Text))
                Else
                    MsgBox("Non numeric pulse time specified. Please correct")
                    Exit Sub
                End If
            End If

            ' Assigning the Double quotient to an Integer rounds it: 100 / 0.3 gives 333. 10000 /
            ' 0.5 gives 20000, which is refused by the next check.
            Dim TimeSteps As Integer = Val(fromNtb_toProgNum(SimulationTime.Text)) / Val(fromNtb_toProgNum(TimeStep.Text))
            If TimeSteps > 10000 Then
                MsgBox("Number of data points (Simulation Time / Time Step) = " & Str(TimeSteps) & vbLf & vbLf & "Maximum allowed is 10,000")
                Exit Sub
            End If

            enableObjects(False)
            ' Each cleanup block first changes into its folder, then checks that the last 18
            ' characters of the current directory (slashes normalised, case ignored) match the
            ' expected folder before any wildcard delete. If ChDir fails, the exception skips
            ' every delete.
            ChDir(fortranOutFwdStep5Dir)

            If Mid(CurDir(), CurDir().Length() - 17).Replace("/", "\").ToUpper = "FOR_temp\Fwd\Step5".ToUpper Then
                ' Kill raises an error when a pattern matches no file, so each pattern has its own
                ' empty Try. That way one pattern with no matches does not stop the others.
                Try : Kill(fortranOutFwdStep5Dir & "\" & "*.dat") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "*.out") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "*.msg") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "*.in") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "*.log") : Catch : End Try
                ' This name has no folder prefix, so it is deleted from the current directory,
                ' which at this point is the forward step 5 folder.
                Try : Kill("logfileStep3D.txt") : Catch : End Try

                'GWFT Files
                Try : Kill(fortranOutFwdStep5Dir & "\" & "RiskCalcV5*.in") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "RiskCoefV5*.in") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "RiskCoefV5*.txt") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "logfileStep3d.log") : Catch : End Try
                Try : Kill(fortranOutFwdStep5Dir & "\" & "*.XLS") : Catch : End Try

            End If

            ChDir(fortranOutBkwStep5Dir)

            If Mid(CurDir(), CurDir().Length() - 17).Replace("/", "\").ToUpper = "FOR_temp\Bkw\Step5".ToUpper Then
                Try : Kill(fortranOutBkwStep5Dir & "\" & "*.dat") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "*.out") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "*.msg") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "*.in") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "*.log") : Catch : End Try

                'GWFT Files
                Try : Kill(fortranOutBkwStep5Dir & "\" & "RiskCalcV5*.in") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "RiskCoefV5*.in") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "RiskCoefV5*.txt") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "logfileStep3d.log") : Catch : End Try
                Try : Kill(fortranOutBkwStep5Dir & "\" & "*.XLS") : Catch : End Try
            End If


            ' This folder is changed into last, so it is still the current directory when the run
            ' routine starts.
            ChDir(fortranOutFwdStep3Dir)
            'get rid of previous run files
            If Mid(CurDir(), CurDir().Length() - 17).Replace("/", "\").ToUpper = "FOR_temp\Fwd\Step3".ToUpper Then
                Try : Kill(fortranOutFwdStep3Dir & "\" & "*.out") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "*.msg") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "*.in") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "*.log") : Catch : End Try

                'GWFT Files
                Try : Kill(fortranOutFwdStep3Dir & "\" & "RiskCalcV5*.in") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "RiskCoefV5*.in") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "RiskCoefV5*.txt") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "logfileStep3d.log") : Catch : End Try
                Try : Kill(fortranOutFwdStep3Dir & "\" & "*.XLS") : Catch : End Try

            End If

            Dim runModel As Boolean = False
            ' myTimer and exitFlag are handed to the run routine, which shares them with
            ' TimerEventProcessor and checkMsgFile. A False result restores the controls, with
            ' View Results disabled, and leaves the method.
            If StartGWFTstep3dAndCleanupSimulations(runModel, "Step3d", Me, startStep, fileNameInput, fileNameMsg, myTimer, exitFlag) = False Then
                enableObjects(True)
                ViewResultsButton.Enabled = False
                Exit Sub
            End If


        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "StartSimulation_Click", ex.Message)
            enableObjects(True)
        End Try
        ' Reached after a completed run and after a caught exception alike. enableObjects(True)
        ' always enables View Results, so the Else branch disables it again when it was disabled
        ' before.
        GoBackB.Visible = False
        ContinueB.Visible = True
        If ViewResultsButton.Enabled = True Then
            enableObjects(True)
        Else
            enableObjects(True)
            ViewResultsButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared results viewer for step 3d, then rereads the project header fields from PD
    ''' and restores this form's geometry and visibility even when the viewer raised an error.
    ''' </summary>
    Private Sub ViewResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewResultsButton.Click
        Dim sendFormToBack As Boolean = False
        Try
            Dim viewResults As New ViewAllResults
            viewResults.viewIt(sendFormToBack, "Step3d")
            ' The form is moved behind other windows only when sendFormToBack is True after viewIt
            ' returns.
            If sendFormToBack Then
                Me.SendToBack()
            End If
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "ViewResults_Click", ex.Message)
        End Try
        Me.Left = FormLeft
        Me.Top = FormTop
        Me.Height = FormHeight
        Me.Width = FormWidth
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Copies the three box values into PD, then builds the input file with CreateGWFTINfile.
    ''' CreateGWFTINfile receives only the path and 0, so any of these values it uses must come
    ''' through PD. On success it swaps Go Back for Continue and returns True. fileNameINshort is
    ''' not read.
    ''' </summary>
    Function CreateGWFTstep3dSimulationDataInputFile(ByVal fileNameINshort As String, ByVal fileNameIN As String) As Boolean
        Try
            CreateGWFTstep3dSimulationDataInputFile = False

            PD.SimTimeStep3C = Val(fromNtb_toProgNum(SimulationTime.Text))
            PD.TimeStepStep3c = Val(fromNtb_toProgNum(TimeStep.Text))
            PD.PulseTimeStep3c = Val(fromNtb_toProgNum(PulseTime.Text))
            If Not CreateGWFTINfile(fileNameIN, 0) Then Exit Function
            GoBackB.Visible = False
            ContinueB.Visible = True
            CreateGWFTstep3dSimulationDataInputFile = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "CreateGWFTstep3dSimulationDataInputFile", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs on each tick of the shared timer. The status file is polled only in QuickWin mode, only
    ''' while ProcessTimerEvents is True, and only once the progress list has at least one line.
    ''' </summary>
    Friend Sub TimerEventProcessor(ByVal myObject As Object,
        ByVal myEventArgs As EventArgs)

        'This function checks a status file literated at each time step
        'at the same time it forces the listbox to display the most recent literation
        'of the status file
        Try
            CurrentTime = Now

            'update the list box
            ProgressLB.Update()

            If ProgressLB.Items.Count > 0 Then
                'force an update of the progress listbox
                ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)

                If GWFTfortranCode = "QuickWin" Then
                    If ProcessTimerEvents = True Then checkMsgFile(False)
                End If
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "TimerEventProcessor", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the status file: its first line is the status and its second line is an optional
    ''' description. Three statuses are recognised, with spaces trimmed and case ignored. Any other
    ''' first line changes nothing. When not in QuickWin mode and alwaysCheckMsgFile is False, the
    ''' file is not read and the step is marked complete directly.
    ''' </summary>
    Friend Sub checkMsgFile(ByVal alwaysCheckMsgFile As Boolean)
        Try
            If GWFTfortranCode = "QuickWin" Or alwaysCheckMsgFile Then
                If System.IO.File.Exists(fileNameMsg) Then
                    Dim msgStr As String, msgDesc As String, fs As New FileStream(fileNameMsg, FileMode.Open),
                        sr As StreamReader = New StreamReader(fs),
                        found As Boolean
                    msgStr = sr.ReadLine
                    found = False
                    ' The description read is wrapped separately so that a failure on the second
                    ' line still keeps the status from the first.
                    Try : msgDesc = Trim(sr.ReadLine) : found = True : Catch ex As Exception : End Try
                    sr.Close()
                    fs.Close()
                    msgStr = Trim(msgStr)
                    If Trim(msgStr).ToUpper = "Simulation not yet complete".ToUpper Then
                        'progress file not up to date
                        'or simulation not running
                        msgStr = "Simulation not yet complete"
                        ProgressLB.Items.Add(msgStr)
                        If found Then ProgressLB.Items.Add(msgDesc)
                        ProgressLB.Update()

                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                        ' An unfinished run is not a finished run, so Continue will again compare
                        ' the boxes with their starting values.
                        rerunFlag = False
                        Exit Sub
                    End If
                    If Trim(msgStr).ToUpper = "Completed successfully".ToUpper Then
                        'completed
                        'status has ended
                        exitFlag = True
                        msgStr = "Simulation complete"
                        ProgressLB.Items.Add(msgStr)
                        ProgressLB.Update()

                        'force an update of the progress listbox
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)

                        PD.Step_3d_complete = True
                        PD.Step_3Model_complete = True
                        PD.Step_5_complete = False
                        rerunFlag = True


                        Exit Sub
                    End If

                    If Trim(msgStr).ToUpper = "GWFT did NOT complete successfully".ToUpper Then
                        'completed
                        'status has ended
                        exitFlag = True
                        msgStr = "Simulation did NOT complete successfully"
                        ' Failure also sets DLLfunctionReturnCode to -1 and leaves steps 3d, 3 and
                        ' 5 all incomplete; rerunFlag is still set because the run has ended.
                        DLLfunctionReturnCode = -1
                        ProgressLB.Items.Add(msgStr)
                        ProgressLB.Update()

                        'force an update of the progress listbox
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)

                        PD.Step_3d_complete = False
                        PD.Step_3Model_complete = False
                        PD.Step_5_complete = False
                        rerunFlag = True
                        Exit Sub
                    End If
                Else
                    'no Msg file must be done 
                    '=> stop simulation
                    myTimer.Enabled = False
                    ' A missing status file is taken as the end of the run: the shared timer is
                    ' stopped and exitFlag is raised.
                    exitFlag = True
                End If
            Else
                PD.Step_3d_complete = True
                PD.Step_3Model_complete = True
                PD.Step_5_complete = False
                rerunFlag = True

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The three TextChanged handlers clear rerunFlag, so any edit after a run makes Continue check
    ''' the values again.
    ''' </summary>
    Private Sub PulseTime2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseTime.TextChanged
        rerunFlag = False
    End Sub
    Private Sub SimulationTime2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimulationTime.TextChanged
        rerunFlag = False
    End Sub
    Private Sub TimeStep2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeStep.TextChanged
        rerunFlag = False
    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Detaching is needed because the timer is Shared: without it, the timer would keep
        ' calling this closed form's handler. The geometry saved here is what OnLoad and
        ' ViewResults_Click read back.
        RemoveHandler Step3dGWFT.myTimer.Tick, AddressOf TimerEventProcessor
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
    End Sub

    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Cancel tells the caller the user went back; ContinueB_Click returns OK instead.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
        Exit Sub
    End Sub

    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK

            ' Step 5 is marked incomplete only when no run has ended since the last edit and at
            ' least one of the three values differs from its starting value under
            ' TwoValuesUnEqual. For example, changing the time step from 1 to 2 and pressing
            ' Continue without running clears step 5.
            If Not rerunFlag AndAlso (TwoValuesUnEqual(SimTimeStep3D_Org, fromNtb_toProgNum(SimulationTime.Text)) Or
                    TwoValuesUnEqual(TimeStepStep3d_Org, fromNtb_toProgNum(TimeStep.Text)) Or
                    TwoValuesUnEqual(PulseTimeStep3d_Org, fromNtb_toProgNum(PulseTime.Text))) Then
                PD.Step_5_complete = False
            End If
            ' The current box values are stored in PD whether or not they changed, so the next
            ' load of this form shows them.
            PD.SimTimeStep3C = Val(fromNtb_toProgNum(SimulationTime.Text))
            PD.TimeStepStep3c = Val(fromNtb_toProgNum(TimeStep.Text))
            PD.PulseTimeStep3c = Val(fromNtb_toProgNum(PulseTime.Text))
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "ContinueB_Click", ex.Message)
        End Try
    End Sub
End Class
