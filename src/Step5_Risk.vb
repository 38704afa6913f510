' Runs the step-five risk calculation. The form loads saved Monte Carlo settings and clears old
' output from the forward and backward Step5 work folders. BuildFortranInputFile then writes
' RiskCalcV5.in, and riskCalcV5.exe is started through MainSteps.myProcess. While it runs,
' StartSimulation_Click spins a DoEvents loop and a shared five-second timer calls
' TimerEventProcessor; both reach checkMsgFile, which reads the status line of RiskCalc.msg and
' sets the shared exitFlag that ends the loop. OnLoad decides between Monte Carlo and
' deterministic mode and records it as the visibility of lbMCruns, which the start handler and
' writeExposureDataSummedToSingleColumn test later; processMCfile turns a tab-separated Monte
' Carlo output file into a two-row table for OUTFOR_RER.
Imports System.IO
Imports System.Windows.Forms

Public Class Step5_Risk
    Inherits MainStepsForm
    ''' <summary>
    ''' Must be assigned before OnLoad runs, which reads its Step5Risk member to pick the mode and
    ''' hides it once this form is shown.
    ''' </summary>
    Public Step5RiscPtr As MainSteps

    Private program As String
    ''' <summary>
    ''' Set in OnLoad and again before each run to RiskCalcV5.in in the forward Step5 folder; the
    ''' msg file name is set at the start of each run.
    ''' </summary>
    Private RiskCalcV5_IN_FileName As String
    Private RiskCalcV5_msg_FileName As String

    ''' <summary>
    ''' Shared, so one timer and one flag serve every instance; each load adds a Tick handler and
    ''' OnClosing removes it, otherwise a closed form would keep receiving ticks.
    ''' </summary>
    Private Shared myTimer As New Timer
    Private Shared exitFlag As Boolean = False
    ''' <summary>
    ''' StartTime is taken when the executable starts; TimerEventProcessor measures elapsed seconds
    ''' from it.
    ''' </summary>
    Private StartTime As Date
    Private CurrentTime As Date

    ''' <summary>
    ''' Captured from the boxes at the start of a Monte Carlo run; in deterministic mode they are
    ''' not refreshed and keep earlier values, zero or False on a fresh form.
    ''' </summary>
    Private NumMCruns As Integer
    Private MCselectKeyChecked As Boolean
    Private MCkey As Integer

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Restores the shared form geometry and saved Monte Carlo inputs, picks the mode from the Step
    ''' 2 choice and wires the timer; an exception is reported through GlobalCatchMessage and leaves
    ''' the rest of the setup undone.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            ' position the form:
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth

            tbMCruns.Text = MainSteps.PD.tbMCruns

            If MainSteps.PD.rbMCselectKeyChecked Then
                rbMCselectKey.Checked = True
            Else
                rbMCgenerateKey.Checked = True
            End If

            tbMCkey.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            tbMCruns.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            tbMCkey.Text = fromProgNum_toNtb(MainSteps.PD.tbMCkey)

            ' Allowed ranges are 1 to 1000 for the key and 3 to 10000 for the run count.
            tbMCkey.Min = 1.0#
            tbMCkey.Max = 1000.0#
            tbMCruns.Min = 3.0#
            tbMCruns.Max = 10000.0#

            Dim meToolTip As Object = New ToolTip
            meToolTip.InitialDelay = 100
            meToolTip.AutoPopDelay = 10000
            meToolTip.ReshowDelay = 100
            meToolTip.ShowAlways = True
            ' The tooltip text is built from the Min and Max values, so the ranges must be
            ' assigned before this call.
            meToolTip.SetToolTip(tbMCruns, expandedToolTip("No ToolTip available for this control", fromProgNum_toNtb(CStr(tbMCruns.Min)), fromProgNum_toNtb(CStr(tbMCruns.Max)), CStr(20), "Default"))

            tbMCkey.Min = 1.0#
            tbMCkey.Max = 1000.0#

            Dim meToolTip2 As Object = New ToolTip
            meToolTip2.InitialDelay = 100
            meToolTip2.AutoPopDelay = 10000
            meToolTip2.ReshowDelay = 100
            meToolTip2.ShowAlways = True
            meToolTip2.SetToolTip(tbMCkey, expandedToolTip("No ToolTip available for this control", fromProgNum_toNtb(CStr(tbMCkey.Min)), fromProgNum_toNtb(CStr(tbMCkey.Max)), CStr(101), "Default"))

            ' Human with Step5Risk visible on the other form, and every Ecological run, is
            ' deterministic; hiding lbMCruns is what later code tests to skip Monte Carlo input.
            ' Human otherwise keeps the Monte Carlo controls, and any other choice leaves the
            ' label and controls as designed.
            If MainSteps.PD.Step2Choice = "Human" Then
                If Step5RiscPtr.Step5Risk.Visible Then
                    LabelStep5_Risk.Text = "Step 5:  Run Deterministic Risk Simulation"
                    lbMCruns.Visible = False
                    tbMCruns.Visible = False
                    panelMCruns.Visible = False
                Else
                    LabelStep5_Risk.Text = "Step 5:  Run Monte Carlo Risk Simulation"
                End If
            ElseIf MainSteps.PD.Step2Choice = "Ecological" Then
                LabelStep5_Risk.Text = "Step 5:  Run Deterministic Risk Simulation"
                lbMCruns.Visible = False
                tbMCruns.Visible = False
                panelMCruns.Visible = False
            End If

            ' Both buttons sit 20 pixels below GroupBox2; a GroupBox2 at top 100 with height 200
            ' puts them at 320.
            StartSimulation.Top = GroupBox2.Top + GroupBox2.Height + 20
            ClearListbox.Top = GroupBox2.Top + GroupBox2.Height + 20

            program = MainSteps.TopLevelPathRiskcalcV5Exe + "\riskCalcV5.exe"
            EnableRequiredObjects()
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            labVersionHead.Text = MainSteps.VersionPanel
            lbSaveDate.Text = MainSteps.PD.SaveDate

            GoBackB.Visible = True
            Me.ContinueB.Visible = False


            RiskCalcV5_IN_FileName = MainSteps.fortranOutFwdStep5Dir + "\RiskCalcV5.in"

            ' Attaches to the shared timer; OnClosing removes this same handler.
            AddHandler myTimer.Tick, AddressOf TimerEventProcessor

            ' This form takes over from the Step5RiscPtr form, which is hidden rather than closed.
            Me.Visible = True
            Step5RiscPtr.Visible = False

        Catch ex As Exception
            GlobalCatchMessage("", "Step5_Risk", "OnLoad", ex.Message)
        End Try

    End Sub

    Protected Overrides Sub MainSave_Click(sender As Object, e As EventArgs)
        myFile_Save(False)
    End Sub

    Protected Overrides Sub FILE_SAVE_Click(sender As Object, e As EventArgs)
        myFile_Save(False)
    End Sub

    Protected Overrides Sub FILE_SAVE_AS_Click(sender As Object, e As EventArgs)
        myFile_SaveAs(False)
    End Sub

    Private Sub ClearListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearListbox.Click
        ProgressLB.Items.Clear()
    End Sub

    ''' <summary>
    ''' Clears old output, writes the input file, runs riskCalcV5.exe and polls until it reports.
    ''' Each early Exit Sub leaves GoBackB and ContinueB as they were; reaching the end, including
    ''' after a reported exception, swaps them so the user can continue.
    ''' </summary>
    Private Sub StartSimulation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartSimulation.Click
        Try
            Dim msg As String
            Dim BuildExposureDataRiskCalc As Boolean

            ' These markers are cleared first; checkMsgFile sets Step_5CalcType_Complete back to 1
            ' only on a successful status.
            MainSteps.PD.BackCalcComplete = False

            ' Visible only in Monte Carlo mode; Val takes the leading number, so "250 runs" gives
            ' 250 and non-numeric text gives 0.
            If lbMCruns.Visible Then
                NumMCruns = Val(tbMCruns.Text)
                MCselectKeyChecked = rbMCselectKey.Checked
                MCkey = Val(fromNtb_toProgNum(tbMCkey.Text))
            End If
            MainSteps.PD.Step_5CalcType_Complete = 0
            ' Exposure data is built only for Human runs with at least one direct medium and with
            ' Step3HumanDCdeterministicChosen False.
            If MainSteps.PD.Step2Choice = "Human" And MainSteps.PD.nDirectMedia > 0 And Not MainSteps.PD.Step3HumanDCdeterministicChosen Then
                BuildExposureDataRiskCalc = True
            Else
                BuildExposureDataRiskCalc = False
            End If

            RiskCalcV5_msg_FileName = MainSteps.fortranOutFwdStep5Dir + "\RiskCalc.msg"

            ChDir(MainSteps.fortranOutFwdStep5Dir)
            ' Mid is 1-based, so starting at Length - 17 keeps the last 18 characters, the length
            ' of FOR_temp\Fwd\Step5; the wildcard deletes run only when the current folder ends in
            ' that path, compared case-insensitively with forward slashes turned to backslashes.
            If Mid(System.IO.Directory.GetCurrentDirectory(), System.IO.Directory.GetCurrentDirectory().Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Fwd\Step5".ToUpper Then
                Try
                    ' Each delete has its own empty Catch because Kill throws when nothing
                    ' matches, and one missing file must not stop the others.
                    Kill(RiskCalcV5_msg_FileName)
                Catch
                End Try
                Try
                    Kill("logfileStep5.log")
                Catch
                End Try
                Try
                    Kill("logfileStep5.txt")
                Catch
                End Try
                Try
                    Kill("*.out")
                Catch
                End Try
                Try
                    Kill("RiskMCstatistics.txt")
                Catch
                End Try
                Try
                    Kill("Riskcoefv5.txt")
                Catch
                End Try
                Try
                    Kill("*.in")
                Catch
                End Try
                Try
                    Kill("fort.*")
                Catch
                End Try
                Try
                    Kill("*.dat")
                Catch
                End Try
                Try
                    Kill("Step6.XLS")
                Catch
                End Try
            End If

            ' Same cleanup in the backward Step5 folder, checked against FOR_temp\Bkw\Step5; the
            ' msg file here is removed by its full forward path, the same file as in the block
            ' above.
            ChDir(MainSteps.fortranOutBkwStep5Dir)
            If Mid(System.IO.Directory.GetCurrentDirectory(), System.IO.Directory.GetCurrentDirectory().Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Bkw\Step5".ToUpper Then
                Try
                    Kill(MainSteps.fortranOutFwdStep5Dir + "\RiskCalc.msg")
                Catch
                End Try
                Try
                    Kill("logfileStep5.log")
                Catch
                End Try
                Try
                    Kill("logfileStep5.txt")
                Catch
                End Try
                Try
                    Kill("*.out")
                Catch
                End Try
                Try
                    Kill("RiskMCstatistics.txt")
                Catch
                End Try
                Try
                    Kill("Riskcoefv5.txt")
                Catch
                End Try
                Try
                    Kill("*.in")
                Catch
                End Try
                Try
                    Kill("fort.*")
                Catch
                End Try
                Try
                    Kill("*.dat")
                Catch
                End Try
                Try
                    Kill("Step6.XLS")
                Catch
                End Try
            End If

            ' With no model names, deleteFilesInFWDStep3 must succeed or the run stops before any
            ' input is written.
            If MainSteps.PD.noModelNames = 0 Then
                If Not deleteFilesInFWDStep3() Then
                    Exit Sub
                End If
            End If

            ' The cleanup left the current folder at the backward directory, so it is set back to
            ' the forward one before the input file is built.
            ChDir(MainSteps.fortranOutFwdStep5Dir)

            ' lbMCruns.Visible passes the mode, with the key, key choice and run count captured
            ' above; a False result stops the run.
            If Not BuildFortranInputFile("Risk", "One", RiskCalcV5_IN_FileName, ProgressLB, GoBackB, ContinueB, BuildExposureDataRiskCalc, lbMCruns.Visible, MCkey, MCselectKeyChecked, NumMCruns, "Risk", "Risk", "Forward") Then
                Exit Sub
            End If

            RiskCalcV5_IN_FileName = MainSteps.fortranOutFwdStep5Dir + "\RiskCalcV5.in"
            If saveFortranPath("RISKcalcV5", RiskCalcV5_IN_FileName) = False Then
                Exit Sub
            End If

            ' Both files are checked just before launch and after the input file has been written,
            ' so a failed write is caught here.
            If Not File.Exists(program) Then
                MsgBox("Data analysis executable program file " + program + " does not exist:  Unable to continue", MsgBoxStyle.Critical)
                Exit Sub
            End If

            If Not File.Exists(RiskCalcV5_IN_FileName) Then
                MsgBox("Data analysis input file " + RiskCalcV5_IN_FileName + " does not exist:  Unable to continue", MsgBoxStyle.Critical)
                Exit Sub
            End If

            StartTime = Now()

            MainSteps.myProcess.StartInfo.FileName = program
            MainSteps.myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            MainSteps.myProcess.Start()

            ProgressLB.Items.Add("")
            ProgressLB.Items.Add("Calculating risk...")
            ' Selecting then deselecting the last item scrolls the list to it without leaving a
            ' highlight.
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)

            ' Ticks every 5000 ms; exitFlag is cleared after Start, so a flag left True by an
            ' earlier run cannot end this loop at once.
            myTimer.Interval = 5000
            myTimer.Start()
            exitFlag = False

            ' DoEvents lets timer ticks and other UI events run on this thread; the loop ends when
            ' a tick's checkMsgFile sets exitFlag or when the process has exited and its msg file
            ' has been read once more.
            Do While exitFlag = False
                Application.DoEvents()

                ' After exit the msg file is read a final time; a failure returns at once with the
                ' buttons unchanged, while any other status, even NOT yet complete, ends the loop
                ' and shows Continue.
                If MainSteps.myProcess.HasExited Then
                    myTimer.Stop()
                    checkMsgFile(RiskCalcV5_msg_FileName, ProgressLB, myTimer, exitFlag, msg)
                    If exitFlag Then myTimer.Stop()
                    If msg = "Simulation NOT completed successfully" Then
                        Exit Sub
                    End If
                    exitFlag = True
                End If
            Loop
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_Risk", "StartSimulation_Click", ex.Message)
        End Try
        GoBackB.Visible = False
        ContinueB.Visible = True
    End Sub

    ''' <summary>
    ''' The key box is editable only while the user chooses the key; the generate-key handler below
    ''' mirrors this.
    ''' </summary>
    Private Sub rbMCselectKey_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbMCselectKey.CheckedChanged
        If sender.checked = True Then
            tbMCkey.Enabled = True
        Else
            tbMCkey.Enabled = False
        End If
    End Sub

    Private Sub rbMCgenerateKey_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbMCgenerateKey.CheckedChanged
        If sender.checked = True Then
            tbMCkey.Enabled = False
        Else
            tbMCkey.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on each tick of the shared timer; the msg file is polled only while
    ''' MainSteps.ProcessTimerEvents is set.
    ''' </summary>
    Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        Try
            Dim ElapsedTime As String
            Dim TimeIncrement As Integer

            CurrentTime = Now()
            Try
                ' DateDiff counts whole seconds, so 10:00:00 to 10:00:25 gives 25; if it throws,
                ' the start is reset to now and this tick is skipped.
                TimeIncrement = DateDiff(DateInterval.Second, StartTime, CurrentTime, vbSunday, FirstWeekOfYear.Jan1)
            Catch ex As Exception
                StartTime = CurrentTime
                Exit Sub
            End Try

            ' Str puts a leading space before positive numbers, so 25 becomes " 25"; the text goes
            ' to checkMsgFile as its ByRef msg, which is replaced only on a final status.
            ElapsedTime = "Elapsed RiscCalc Processing time = " & Str(TimeIncrement) & " seconds"
            If MainSteps.ProcessTimerEvents Then
                checkMsgFile(RiskCalcV5_msg_FileName, ProgressLB, myTimer, exitFlag, ElapsedTime)
            End If

            If exitFlag Then
                myTimer.Stop()
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step5_Risk", "TimerEventProcessor", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first line of the msg file and maps it, trimmed and case-insensitive, to one of
    ''' four outcomes: failure or success text stops polling, NOT yet complete keeps it going, and
    ''' any other text, including an empty file, reports a failure. A missing file stops the timer
    ''' and ends polling; the parameters shadow the fields of the same names, and ByRef exitFlag
    ''' updates the shared flag.
    ''' </summary>
    Private Sub checkMsgFile(ByVal RiskCalcV5_msg_FileName As String, ByRef ProgressLB As ListBox, ByRef myTimer As Timer, ByRef exitFlag As Boolean, ByRef msg As String)
        Try
            If File.Exists(RiskCalcV5_msg_FileName) Then  'If a risk analysis has been done, there will be a msg file telling the status of the analysis     
                ' Any error opening or reading falls to the empty Catch at the end and leaves the
                ' flags as they were for the next poll.
                Dim fs As New FileStream(RiskCalcV5_msg_FileName, FileMode.Open)
                Dim sr As New StreamReader(fs)
                Dim msgLine As String
                Dim numMc As String
                Dim success As Boolean

                ' The first line carries the status compared below.
                msgLine = sr.ReadLine
                Try
                    numMc = Trim(sr.ReadLine)
                    success = True
                Catch ex As Exception
                End Try
                sr.Close()
                fs.Close()

                msgLine = Trim(msgLine)
                If Trim(msgLine).ToUpper = "Riskcalc did not complete successfully".ToUpper Then
                    copyLogfileStep5(ProgressLB)
                    exitFlag = True
                    msg = "Simulation NOT completed successfully"
                    ProgressLB.Items.Add(msg)
                ElseIf Trim(msgLine).ToUpper = "Completed successfully".ToUpper Then
                    copyLogfileStep5(ProgressLB)
                    exitFlag = True
                    msg = "Risk calculations completed"
                    ProgressLB.Items.Add(msg)
                    ProgressLB.Update()
                    ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                    ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                    ' Only this branch marks Step 5 done and raises Step_5CalcType_Complete from
                    ' the 0 set at start.
                    MainSteps.PD.Step_5CalcType_Complete = 1
                    MainSteps.PD.Step_5_complete = True
                ElseIf Trim(msgLine).ToUpper = "Riskcalc NOT yet complete".ToUpper Then
                    ' Keeps polling; msg is left as passed in.
                    exitFlag = False
                Else
                    ' Unrecognised status: the log is copied and failure shown, but exitFlag is
                    ' not changed here, so polling goes on until the process exits.
                    copyLogfileStep5(ProgressLB)
                    msg = "Simulation NOT completed successfully"
                    ProgressLB.Items.Add(msg)
                End If
            Else
                myTimer.Enabled = False
                exitFlag = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line per exposure row to SW, Monte Carlo rows when lbMCruns is visible and
    ''' deterministic rows otherwise; returns True only when every row is written, and on error
    ''' reports it and returns False.
    ''' </summary>
    Friend Function writeExposureDataSummedToSingleColumn(ByRef SW As StreamWriter) As Boolean
        Try
            writeExposureDataSummedToSingleColumn = False
            Dim eJ_ As String
            Dim eU_ As String
            Dim eMin_ As String
            Dim eMax_ As String
            Dim eStringValue_ As String
            Dim mcRowCount As Integer
            Dim detRowCount As Integer

            If lbMCruns.Visible Then
                For mcRowCount = 0 To MainSteps.PD.RecTb.RecTB_MC_RowCount - 1
                    eJ_ = MainSteps.PD.RecTb.RecTB_MC_UserDataStr(0, mcRowCount)
                    eU_ = MainSteps.PD.RecTb.RecTB_MC_UserDataStr(1, mcRowCount)
                    eMin_ = MainSteps.PD.RecTb.RecTB_MC_UserDataStr(2, mcRowCount)
                    eMax_ = MainSteps.PD.RecTb.RecTB_MC_UserDataStr(3, mcRowCount)
                    eStringValue_ = MainSteps.PD.RecTb.RecTB_MC_UserDataStr(4, mcRowCount)

                    ' Per distribution name, some columns are written as 0: Constant keeps only
                    ' column 1, Uniform zeroes columns 1 and 2, Triangular zeroes column 2, Normal
                    ' and Log-normal pass all through, and any other name is written unchanged.
                    If MainSteps.PD.RecTb.RecTB_MC_UserDataStr(0, mcRowCount).ToUpper = "Constant".ToUpper Then
                        eU_ = MainSteps.PD.RecTb.RecTb_MC_UserDataStr(1, mcRowCount)
                        eMin_ = "0"
                        eMax_ = "0"
                        eStringValue_ = "0"
                    ElseIf MainSteps.PD.RecTb.RecTB_MC_UserDataStr(0, mcRowCount).ToUpper = "Normal".ToUpper Then
                    ElseIf MainSteps.PD.RecTb.RecTB_MC_UserDataStr(0, mcRowCount).ToUpper = "Log-normal".ToUpper Then
                    ElseIf MainSteps.PD.RecTb.RecTB_MC_UserDataStr(0, mcRowCount).ToUpper = "Uniform".ToUpper Then
                        eU_ = "0"
                        eMin_ = "0"
                    ElseIf MainSteps.PD.RecTb.RecTB_MC_UserDataStr(0, mcRowCount).ToUpper = "Triangular".ToUpper Then
                        eMin_ = "0"
                    End If
                    ' For example a Uniform row holding 5, 1, 10, x becomes 'Uniform',0,0,10,x
                    ' followed by the quoted tag, description and units; only the name and those
                    ' last three are quoted.
                    SW.WriteLine("'{0}',{1},{2},{3},{4},          '{5}',   '{6}',   '{7}'", eJ_, eU_, eMin_, eMax_, eStringValue_, MainSteps.PD.RecTb.RecTb_MC_Tag(mcRowCount), MainSteps.PD.RecTB.RecTB_MC_Descriptions(mcRowCount), MainSteps.PD.RecTB.RecTB_MC_Units(mcRowCount))
                Next
            Else
                ' One line per deterministic row: the value, then the tag, description and units
                ' in quotes.
                For detRowCount = 0 To MainSteps.PD.RecTb.RecTB_Det_RowCount - 1
                    ' With one numeric operand, + converts the string from Str to Double and adds,
                    ' so with two receptors the two user columns are written as one sum. For
                    ' example, "2" and "3.5" give Str(5.5), which is " 5.5" with the leading space
                    ' Str gives positive numbers. With one receptor, column 2 holds defaults the
                    ' user did not choose, so receptor 1's value is written alone.
                    SW.WriteLine("{0},   '{1}',   '{2}',   '{3}'", Str(Val(MainSteps.PD.RecTb.RecTB_UserDataStr(0, detRowCount)) + Str(If(MainSteps.PD.rbReceptorCountOne, 0, CDbl(Val(MainSteps.PD.RecTb.RecTB_UserDataStr(1, detRowCount)))))), MainSteps.PD.RecTB.RecTB_Tag(detRowCount), MainSteps.PD.RecTB.RecTB_Descriptions(detRowCount), MainSteps.PD.RecTB.RecTB_Units(detRowCount))
                Next
            End If

            writeExposureDataSummedToSingleColumn = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_Risk", "writeExposureDataSummedToSingleColumn ", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the geometry so the next step form opens in the same place, and detaches the shared
    ''' timer handler added in OnLoad.
    ''' </summary>
    Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
        MainSteps.FormLeft = Me.Left
        MainSteps.FormTop = Me.Top
        MainSteps.FormHeight = Me.Height
        MainSteps.FormWidth = Me.Width
        RemoveHandler myTimer.Tick, AddressOf TimerEventProcessor
    End Sub

    ''' <summary>
    ''' Returns Cancel without saving the Monte Carlo inputs.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the Monte Carlo inputs to PD in both modes so the next OnLoad shows them, then closes
    ''' with OK.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(sender As Object, e As EventArgs)
        Try
            MainSteps.PD.tbMCruns = fromNtb_toProgNum(tbMCruns.Text)
            MainSteps.PD.rbMCselectKeyChecked = rbMCselectKey.Checked
            MainSteps.PD.tbMCkey = fromNtb_toProgNum(tbMCkey.Text)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_Risk", "ContinueB_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs processMCfile on the fixed RiskMCexcel_risk.out with 10 bins, ICDF 0 and the 95th
    ''' percentile; a False result returns without a message.
    ''' </summary>
    Private Sub PlotMCdist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim filenameIn As String
            '--------------------------------
            'Test risk.2 plotting program
            '----------------------------------
            filenameIn = "RiskMCexcel_risk.out"
            If Not processMCfile(
                   "RiskMCexcel_risk.out test case:  Arsenic, Route 1",
                   filenameIn,
                   "RAW_DATA_dist.txt",
                   "PDF_risk_table.txt",
                   "PDF_risk_plot.txt",
                   10,
                   1,  '* TABOPT 1=Combination July 1998 version (RISKPD.FOR)
                   3,  '* PLTOPT 3=annotated PDF + CDF
                   "Risk Display:  Arsenic, Route 1",
                   95.0,
                   0) Then
                Exit Sub
            End If

            MsgBox("'Temporary Plot MC Distributions' processing complete", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_Risk", "PlotMCdist_Click", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Loads two numeric columns from a tab-separated file in the forward Step5 folder and passes
    ''' them as a 2 by C table to OUTFOR_RER with the file names and options; returns True only if
    ''' that call returns True, and the Finally closes the streams on every path.
    ''' </summary>
    Private Function processMCfile(ByVal TITLE As String, ByVal filenameIn As String, ByVal fileNameRawData As String, ByVal fileNameTable As String, ByVal fileNamePlot As String, ByVal NumBins As Integer, ByVal TABOPT As Integer, ByVal PLTOPT As Integer, ByVal XNAME As String, ByVal PALPHU As Double, ByVal ICDF As Integer) As Boolean
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            processMCfile = False

            Dim str As String()
            Dim A As Double()
            Dim B As Double()
            Dim K As Integer
            Dim L, N1, C As Integer
            Dim J As Integer
            Dim sJ As String

            Try
                fs = New FileStream(MainSteps.fortranOutFwdStep5Dir & "\" & filenameIn, FileMode.Open)
                sr = New StreamReader(fs)

                ' The first six lines are skipped as a header.
                sJ = sr.ReadLine
                sJ = sr.ReadLine
                sJ = sr.ReadLine
                sJ = sr.ReadLine
                sJ = sr.ReadLine
                sJ = sr.ReadLine
                C = 0
                ' Rows are read until the first field trims to "/"; fields 2 and 3, the third and
                ' fourth, go to A and B, so a row a, b, 0.5, 0.25 adds 0.5 and 0.25. A row with
                ' fewer than four fields, or text CDbl cannot convert under the current culture,
                ' throws and the function returns False.
                Do
                    sJ = sr.ReadLine
                    str = Split(sJ, vbTab, -1)
                    If Trim(str(0)) = "/" Then Exit Do
                    N1 = UBound(str)
                    ' The arrays grow by one element per row, so C always equals their length.
                    ReDim Preserve A(C)
                    A(C) = CDbl(str(2))
                    ReDim Preserve B(C)
                    B(C) = CDbl(str(3))
                    C = C + 1

                Loop
                L = C
                K = 2

                ' With C = 3, DT is (0 To 1, 0 To 2), row 0 holding A and row 1 holding B; if "/"
                ' is the first row, C is 0 and the table is empty.
                Dim DT(0 To K - 1, 0 To L - 1) As Double

                For J = 1 To C
                    DT(0, J - 1) = A(J - 1)
                    DT(1, J - 1) = B(J - 1)
                Next

                Dim OUTFILE As String
                Dim OUTFILE_data As String

                ' The table and plot files get full paths in the forward Step5 folder, while
                ' fileNameRawData is passed as given.
                OUTFILE = MainSteps.fortranOutFwdStep5Dir & "\" & fileNameTable
                OUTFILE_data = MainSteps.fortranOutFwdStep5Dir & "\" & fileNamePlot

                'Call RISKPD routine

                If OUTFOR_RER(
                             C, DT,
                             TITLE,
                             fileNameRawData,
                             OUTFILE,
                             OUTFILE_data,
                             NumBins,  '*  NumBins = Number of histogram bins
                             TABOPT,  '*  TABOPT 1=Combination July 1998 version (RISKPD.FOR)
                        PLTOPT,  '*  PLTOPT 1=Annotated PDF with upper PCL falling within 1-3%
                        XNAME,  '*  Xname'= X-axis label
                        L,  '*  ND_in = L = Number of input data points for one variable (C)
                        K,  '*  LT1_in = K = Number of variable in table (2= 2 column table)
                        ICDF,  '*  CDF_in = 0 if PDF is to be output; 1 if CDF is to be output
                        PALPHU  '*  PALPHU = Upper Percentile of interest (95.0 or 5.0)
                             ) = False Then
                    Exit Function
                End If

                processMCfile = True

            Catch ex As Exception
                GlobalCatchMessage("", "Step5_Risk", "PlotMCdist_Click", ex.Message)
            End Try

        Finally
            If sr IsNot Nothing Then sr.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

    End Function

End Class
