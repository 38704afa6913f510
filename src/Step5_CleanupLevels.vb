' Lets the user set per-chemical cleanup targets or cumulative risk and hazard totals per
' receptor, then runs a chain of external calculations and reports their progress in ProgressLB.
' OnLoad builds one row of number boxes per in-use chemical. Apply verifies the enabled values and
' copies them into PD before any run and before leaving with Continue. myStartSimulation runs
' RiskCalcV5 in Clean-up mode, then a backward GWFT run when fate and transport models exist, then
' RiskCalcV5 again for the final risk. Before each stage it sets the shared fileNameIn,
' fileNameMsg and simulationCount1to3, which the shared timer and checkMsgFile read to interpret
' that stage's message file.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports RISC5.MainSteps

Partial Public Class Step5_CleanupLevels
    Inherits MainStepsForm
    Public tEXL As MainSteps.structEXL

    Dim GWFTretYesNoCancel As Integer = 2
    ''' <summary>
    ''' Only program is assigned here. OnLoad sets it to riskCalcV5.exe under
    ''' TopLevelPathRiskcalcV5Exe, and each RiskCalcV5 stage receives it as the executable to start.
    ''' </summary>
    Dim programQW, programDll, program As String
    ''' <summary>
    ''' myStartSimulation fills the RiskCalcV5 and backward GWFT input and message paths, then
    ''' copies one pair into fileNameIn and fileNameMsg before each stage. BuildFortranInputFile
    ''' writes fileNameIn and checkMsgFile reads fileNameMsg, so the pair must be switched before
    ''' the stage starts.
    ''' </summary>
    Dim fileNameInRiskCalcV5, fileNameMsgRiskCalcV5, fileNameInGwftBkw, fileNameMsgGwftBkw, fileNameIn, fileNameMsg As String
    Dim mytextbox As TextBox
    ''' <summary>
    ''' Names of the in-use chemicals in row order; Apply uses them to label its verification
    ''' messages.
    ''' </summary>
    Dim Step5ChemicalNames() As String
    ''' <summary>
    ''' One checkbox per row, created only when model_SW_GW is not "None". Otherwise its elements
    ''' stay Nothing, and Apply does not touch them.
    ''' </summary>
    Dim Step5CheckBox() As CheckBox
    ''' <summary>
    ''' Indexed (column, row): column 0 is the concentration target, 1 the carcinogenic risk target
    ''' and 2 the hazard quotient target. The row is the position among in-use chemicals, not the
    ''' chemical's index in PDNS.CHEM. Column 0 exists only when a model is run.
    ''' </summary>
    Dim Step5NumberTextBoxes(,) As numberTextBox.numberTextBox
    ''' <summary>
    ''' Subtracted from the header positions when the row controls are placed horizontally.
    ''' </summary>
    Dim HorizontalAlignmentOffset, VerticalAlignmentOffset As Integer
    ''' <summary>
    ''' The main steps form, hidden while this form is shown.
    ''' </summary>
    Public Step5RiscPtr As MainSteps
    ''' <summary>
    ''' Holds "None", "GW" or "SW" and is set in OnLoad. It decides whether rows get a checkbox and
    ''' a concentration box, what the concentration defaults to, and which columns Apply verifies
    ''' and saves.
    ''' </summary>
    Dim model_SW_GW As String

    ''' <summary>
    ''' 1 for the individual option, 2 for cumulative. The radio handlers set it only once Step 4 is
    ''' complete, and moveData sets it after a successful Apply. ContinueB_Click writes the
    ''' persisted PD.Step5CleanupRadioBState separately.
    ''' </summary>
    Dim Step5CleanupRadioBState As Integer
    ''' <summary>
    ''' Set when a RiskCalcV5 stage starts; TimerEventProcessor takes the seconds elapsed since then
    ''' on each tick.
    ''' </summary>
    Dim StartTime As Date
    Dim CurrentTime As Date

    ''' <summary>
    ''' Stage of the current run: 1 is the initial Clean-up RiskCalcV5 pass, 2 the backward GWFT
    ''' run, 3 the final risk pass. checkMsgFile picks its success message from this value.
    ''' TimerEventProcessor calls checkMsgFile on a tick only during stage 2, under QuickWin, or
    ''' while the progress list is empty.
    ''' </summary>
    Dim simulationCount1to3 As Integer
    ''' <summary>
    ''' Message file in the forward Step 5 directory, deleted before a run so that a stale status is
    ''' not read.
    ''' </summary>
    Dim RiskCalcV5_msg_FileName As String
    ' The status checkMsgFile last read from the message file.
    Dim simulationStatus As String

    ''' <summary>
    ''' White for enabled number boxes and silver for disabled ones, as applied by
    ''' setBackgroundColor.
    ''' </summary>
    Dim numTextBoxEnabledTrueColor As Color = Color.White
    Dim numTextBoxEnabledFalseColor As Color = Color.Silver
    ''' <summary>
    ''' Shared by every instance of the form: OnLoad adds TimerEventProcessor to its Tick and
    ''' OnClosing removes it. myStartRiscCalcV5Simulation sets it to tick every five seconds, and it
    ''' is also handed to the GWFT run helper.
    ''' </summary>
    Private Shared myTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Ends the wait loop in myStartRiscCalcV5Simulation. It is cleared as a RiskCalcV5 stage
    ''' starts. It is set by checkMsgFile on success or when the message file is missing, or by the
    ''' loop itself after the process exits.
    ''' </summary>
    Private Shared exitFlag As Boolean = False


    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Restores the geometry saved by OnClosing, decides model_SW_GW, builds the chemical rows and
    ''' fills the cumulative boxes. model_SW_GW must be set before buildrbIndividualOptionEditSets
    ''' runs, because the rows it creates depend on it.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            ' position the form:
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth

            ' "None" when no fate and transport model is run: the rows then have no concentration
            ' target. With models, "GW" offers each chemical's MCL as its target concentration.
            If PD.noModelNames = 0 Then
                model_SW_GW = "None"
            ElseIf PD.GWmodel <> "None" Then
                model_SW_GW = "GW"
            Else
                model_SW_GW = "SW"
            End If
            ' Full path of the RiskCalcV5 executable; myStartRiscCalcV5Simulation checks that it
            ' exists before starting it.
            program = TopLevelPathRiskcalcV5Exe + "\riskCalcV5.exe"
            EnableRequiredObjects()
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            labVersionHead.Text = VersionPanel
            lbSaveDate.Text = PD.SaveDate

            GoBackB.Visible = True
            Me.ContinueB.Visible = False

            ' Fills the four cumulative target boxes with saved totals or defaults and attaches
            ' their tooltips.
            BuildTheToolTips()
            ' Rows start 26 pixels below a top of 0. On failure the error has already been
            ' reported, and the load stops before the timer handler is attached and before the
            ' main steps form is hidden.
            If buildrbIndividualOptionEditSets(0) = False Then Exit Sub
            ' Checks the cumulative option only when the saved state is 2; otherwise the radio
            ' buttons keep their designer state.
            rbCumulativeOption.Checked = (PD.Step5CleanupRadioBState = 2)

            ' Paired with the RemoveHandler in OnClosing. Because the timer is shared, each load
            ' would otherwise add one more handler.
            AddHandler myTimer.Tick, AddressOf TimerEventProcessor

            Me.Visible = True
            Step5RiscPtr.Visible = False

        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "OnLoad", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the global EXCELcompareOn and GWFTfortranCode settings onto the debug menu
    ''' checkmarks, with exactly one GWFT item checked for each recognised mode. An unrecognised
    ''' GWFTfortranCode leaves the GWFT items as they are. Returns True unless an exception was
    ''' reported.
    ''' </summary>
    Public Function setDebugCheckmarks_Step5_CleanupLevels() As Boolean
        setDebugCheckmarks_Step5_CleanupLevels = False
        Try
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
            setDebugCheckmarks_Step5_CleanupLevels = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step3dGWFT", "setDebugCheckmarks_Step5_CleanupLevels", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Gives each of the four cumulative boxes the same treatment. Each gets a default (1.0e-5 for
    ''' carcinogenic risk, 1 for hazard) and the saved total when PD.Step5CumDataEntered is set. It
    ''' turns blue when the shown value differs from the default, and it gets a tooltip listing its
    ''' range and default.
    ''' </summary>
    Private Sub BuildTheToolTips()
        'CarcinogenicRisk From Individual Chemicals
        txtCarcRisk1.DefaultValueStr = fromProgNum_toNtb("1.0e-5")
        If PD.Step5CumDataEntered = True Then
            ' PD.Step5TotalCarcRisk1 holds the box text stored by Apply, converted back here for
            ' display.
            txtCarcRisk1.Text = fromProgNum_toNtb(PD.Step5TotalCarcRisk1)
        Else
            txtCarcRisk1.Text = txtCarcRisk1.DefaultValueStr
        End If
        ' Compared as numbers through Val rather than as text. For example, a saved 2.0e-5 against
        ' the default 1.0e-5 turns the box blue.
        If (Val(fromNtb_toProgNum(txtCarcRisk1.Text)) <> Val(fromNtb_toProgNum(txtCarcRisk1.DefaultValueStr))) Then
            txtCarcRisk1.BackColor = myBlueBackColor
        End If
        ' The tooltip shows after 100 ms, stays for 10 s, and appears even when the form is
        ' inactive.
        Dim MyToolTipCarcRisk1 As New ToolTip()
        MyToolTipCarcRisk1.InitialDelay = 100
        MyToolTipCarcRisk1.AutoPopDelay = 10000
        MyToolTipCarcRisk1.ReshowDelay = 100
        MyToolTipCarcRisk1.ShowAlways = True
        MyToolTipCarcRisk1.SetToolTip(txtCarcRisk1, expandedToolTip("", txtCarcRisk1.Min, txtCarcRisk1.Max, txtCarcRisk1.DefaultValueStr, "None"))

        'CarcinogenicRisk From Individual Chemicals for Receptor 2
        txtCarcRisk2.DefaultValueStr = fromProgNum_toNtb("1.0e-5")
        If PD.Step5CumDataEntered = True Then
            txtCarcRisk2.Text = fromProgNum_toNtb(PD.Step5TotalCarcRisk2)
        Else
            txtCarcRisk2.Text = txtCarcRisk2.DefaultValueStr
        End If
        If (Val(fromNtb_toProgNum(txtCarcRisk2.Text)) <> Val(fromNtb_toProgNum(txtCarcRisk2.DefaultValueStr))) Then
            txtCarcRisk2.BackColor = myBlueBackColor
        End If
        Dim MyToolTipCarcRisk2 As New ToolTip()
        MyToolTipCarcRisk2.InitialDelay = 100
        MyToolTipCarcRisk2.AutoPopDelay = 10000
        MyToolTipCarcRisk2.ReshowDelay = 100
        MyToolTipCarcRisk2.ShowAlways = True
        MyToolTipCarcRisk2.SetToolTip(txtCarcRisk2, expandedToolTip("", txtCarcRisk2.Min, txtCarcRisk2.Max, txtCarcRisk2.DefaultValueStr, "None"))

        'Hazard Quotient From Individual Chemicals
        txtHazard1.DefaultValueStr = fromProgNum_toNtb("1.")
        If PD.Step5CumDataEntered = True Then
            txtHazard1.Text = fromProgNum_toNtb(PD.Step5TotalHazard1)
        Else
            txtHazard1.Text = txtHazard1.DefaultValueStr
        End If
        If (Val(fromNtb_toProgNum(txtHazard1.Text)) <> Val(fromNtb_toProgNum(txtHazard1.DefaultValueStr))) Then
            txtHazard1.BackColor = myBlueBackColor
        End If
        Dim MyToolTipHazard As New ToolTip()
        MyToolTipHazard.InitialDelay = 100
        MyToolTipHazard.AutoPopDelay = 10000
        MyToolTipHazard.ReshowDelay = 100
        MyToolTipHazard.ShowAlways = True
        MyToolTipHazard.SetToolTip(txtHazard1, expandedToolTip("", txtHazard1.Min, txtHazard1.Max, txtHazard1.DefaultValueStr, "None"))

        'Hazard Quotient From Individual Chemicals for Receptor 2
        txtHazard2.DefaultValueStr = fromProgNum_toNtb("1.")
        If PD.Step5CumDataEntered = True Then
            txtHazard2.Text = fromProgNum_toNtb(PD.Step5TotalHazard2)
        Else
            txtHazard2.Text = txtHazard2.DefaultValueStr
        End If
        If (Val(fromNtb_toProgNum(txtHazard2.Text)) <> Val(fromNtb_toProgNum(txtHazard2.DefaultValueStr))) Then
            txtHazard2.BackColor = myBlueBackColor
        End If
        Dim MyToolTipHazard2 As New ToolTip()
        MyToolTipHazard2.InitialDelay = 100
        MyToolTipHazard2.AutoPopDelay = 10000
        MyToolTipHazard2.ReshowDelay = 100
        MyToolTipHazard2.ShowAlways = True
        MyToolTipHazard2.SetToolTip(txtHazard2, expandedToolTip("", txtHazard2.Min, txtHazard2.Max, txtHazard2.DefaultValueStr, "None"))
    End Sub

    ''' <summary>
    ''' Makes two passes over PDNS.CHEM. The first counts the in-use chemicals to size the row
    ''' arrays; the second creates a label and number boxes for each in-use chemical. topControlLast
    ''' is ByRef and ends at the Top of the last row. With no chemicals in use the arrays are empty
    ''' and no rows are made. Returns True unless an exception was reported.
    ''' </summary>
    Private Function buildrbIndividualOptionEditSets(ByRef topControlLast As Integer) As Boolean
        buildrbIndividualOptionEditSets = False
        Dim newChemicalLabel As New Label
        Dim chemNum As Integer
        Dim useNumber As Integer
        Dim VerticalSpacing As Integer
        Dim MyToolTip As New ToolTip
        Try
            VerticalSpacing = 26

            ' This counter is reused below as the running row number, so row r holds the r-th
            ' in-use chemical.
            Dim totalChemicals As Integer = 0
            For chemNum = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(chemNum) = True Then
                    totalChemicals += 1
                End If

            Next
            ' Sized to the in-use count; ReDim with -1 yields empty arrays when no chemical is in
            ' use.
            ReDim Step5ChemicalNames(totalChemicals - 1)
            ReDim Step5CheckBox(totalChemicals - 1)
            ReDim Step5NumberTextBoxes(2, totalChemicals - 1)
            ' Reset so the second pass numbers rows from 1; the row index is totalChemicals - 1.
            totalChemicals = 0

            'Loop for Each Chemical. Create a label and text boxes for chemical concentraion, carcinogenic risk and hazard quotient
            For chemNum = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(chemNum) = True Then
                    totalChemicals += 1
                    useNumber = chemNum
                    ' Rows are 26 pixels apart: starting from 0, the first row sits at 26 and the
                    ' second at 52.
                    topControlLast = topControlLast + VerticalSpacing

                    'create a new chemical namc definition and add it to the screen
                    newChemicalLabel = New Label

                    With newChemicalLabel
                        .Left = ChemicalLabel.Left - Me.HorizontalAlignmentOffset
                        ' Three header widths leave room for long chemical names.
                        .Width = 3 * ChemicalLabel.Width
                        .Top = topControlLast
                        .Text = PDNS.CHEM.Chem_names(chemNum)
                        Step5ChemicalNames(totalChemicals - 1) = .Text
                    End With
                    PanelChemicals.Controls.Add(newChemicalLabel)

                    ' Without a model there is no concentration target, so the row gets no
                    ' checkbox and no concentration box.
                    If model_SW_GW <> "None" Then

                        'create a new check box used to indicate if the concentration should be use for 
                        '=============================================================================
                        Step5CheckBox(totalChemicals - 1) = New System.Windows.Forms.CheckBox
                        With Step5CheckBox(totalChemicals - 1)
                            ' Centred under the header, less 16 pixels. For example, a header at
                            ' Left 100 with Width 60 gives 100 + 30 - 16 = 114.
                            .Left = CInt((labelCheckbox.Left + labelCheckbox.Width / 2) - 2.0 * 8)
                            .Width = VerticalSpacing

                            .Top = topControlLast
                            ' Saved rows keep their checkbox state. New rows start checked, which
                            ' enables the concentration box and disables the other two.
                            If PD.Step5IndDataEntered = True Then
                                .Checked = PD.Step5IndCBstate(totalChemicals - 1)
                            Else
                                .Checked = True
                            End If
                            ' Str puts a leading space before non-negative numbers, and Trim
                            ' removes it, so row 3 becomes "TextBoxRow_3".
                            ' DynamicChkBox_CheckedChanged parses the row back from this name.
                            .AccessibleName = "TextBoxRow_" + Trim(Str(totalChemicals - 1))
                        End With
                        PanelChemicals.Controls.Add(Step5CheckBox(totalChemicals - 1))
                        ' Keeps the enabled columns of the row in step with the checkbox.
                        AddHandler Step5CheckBox(totalChemicals - 1).CheckedChanged, AddressOf DynamicChkBox_CheckedChanged

                        'create a new text box concentration entry box in the third column and add it to the screen
                        Step5NumberTextBoxes(0, totalChemicals - 1) = New numberTextBox.numberTextBox
                        With Step5NumberTextBoxes(0, totalChemicals - 1)
                            .Left = CInt((labelConcentration.Left + labelConcentration.Width / 2) - 2.0 * 8)
                            .Width = CInt(ChemicalLabel.Width)

                            .Top = topControlLast
                            ' Restores the saved value; its enabled state follows the saved
                            ' checkbox.
                            If PD.Step5IndDataEntered = True Then
                                .Text = fromProgNum_toNtb(PD.Step5IndTBvaluesStr(0, totalChemicals - 1))
                                If model_SW_GW = "None" Then        'for these values, the column is enabled if checkbox is not checked
                                    .Enabled = True
                                Else
                                    .Enabled = PD.Step5IndCBstate(totalChemicals - 1)
                                End If
                                .ValueCheck = "None"
                                .DefaultValueStr = ""
                            Else
                                ' For groundwater the default target is the chemical's MCL, which
                                ' also becomes the box's default. For surface water the box starts
                                ' blank.
                                If model_SW_GW = "GW" Then
                                    .Text = fromProgNum_toNtb(PDNS.CHEM.Chem_parameterMCL(chemNum))
                                    .ValueCheck = "Default"
                                    .DefaultValueStr = .Text
                                Else
                                    .Text = ""
                                    .ValueCheck = "None"
                                    .DefaultValueStr = ""
                                End If
                                .Enabled = True
                            End If
                            ' Row-tagged name matching the checkbox's "TextBoxRow_" scheme.
                            .AccessibleName = "First_" + Trim(Str(totalChemicals - 1))

                            .UseCommaInNumber = NR.UseCommaInNumber
                            ' Min and Max are the bounds DataVerified enforces; 0 and 1.0E+32
                            ' themselves are both accepted.
                            .Min = 0.0
                            .Max = 1.0E+32
                            .ComboBoxDependent = False
                            .ComboBoxItemSelected = False

                        End With
                        PanelChemicals.Controls.Add(Step5NumberTextBoxes(0, totalChemicals - 1))
                        MyToolTip = New ToolTip()
                        MyToolTip.InitialDelay = 100
                        MyToolTip.AutoPopDelay = 10000
                        MyToolTip.ReshowDelay = 100
                        MyToolTip.ShowAlways = True
                        MyToolTip.SetToolTip(Step5NumberTextBoxes(0, totalChemicals - 1), expandedToolTip("", Step5NumberTextBoxes(0, totalChemicals - 1).Min, Step5NumberTextBoxes(0, totalChemicals - 1).Max, Step5NumberTextBoxes(0, totalChemicals - 1).DefaultValueStr, Step5NumberTextBoxes(0, totalChemicals - 1).ValueCheck))
                    End If

                    'create a new text box carcinogenic risk entry box in the fourth column and add it to the screen
                    Step5NumberTextBoxes(1, totalChemicals - 1) = New numberTextBox.numberTextBox
                    With Step5NumberTextBoxes(1, totalChemicals - 1)
                        ' Placed 20 percent into the header's width, less the alignment offset.
                        .Left = CInt(CarcinogenicTarget.Left - Me.HorizontalAlignmentOffset + 0.2 * CarcinogenicTarget.Width)
                        .Width = CInt(ChemicalLabel.Width)
                        .Top = topControlLast
                        ' The risk target is enabled exactly when the row's checkbox is cleared.
                        ' New rows default to 1e-5 and start disabled to match their checked
                        ' checkbox.
                        If PD.Step5IndDataEntered = True Then
                            .Text = fromProgNum_toNtb(PD.Step5IndTBvaluesStr(1, totalChemicals - 1))
                            .Enabled = Not (PD.Step5IndCBstate(totalChemicals - 1))
                        Else
                            .Text = fromProgNum_toNtb("1e-5")
                            .Enabled = False
                        End If
                        ' With no model there is no checkbox to clear, so the box is enabled for
                        ' entry.
                        If (model_SW_GW = "None") Then
                            .Enabled = True
                        End If
                        .AccessibleName = "Second_" + Trim(Str(totalChemicals - 1))

                        .UseCommaInNumber = NR.UseCommaInNumber
                        .Min = 0.0
                        .Max = 1.0E+32
                        .ComboBoxDependent = False
                        .ComboBoxItemSelected = False
                        .ValueCheck = "None"
                        ' The default stays 1e-5 even when a saved value was restored, and the
                        ' tooltip shows this default.
                        .DefaultValueStr = fromProgNum_toNtb("1e-5")
                    End With
                    PanelChemicals.Controls.Add(Step5NumberTextBoxes(1, totalChemicals - 1))
                    MyToolTip = New ToolTip()
                    MyToolTip.InitialDelay = 100
                    MyToolTip.AutoPopDelay = 10000
                    MyToolTip.ReshowDelay = 100
                    MyToolTip.ShowAlways = True
                    MyToolTip.SetToolTip(Step5NumberTextBoxes(1, totalChemicals - 1), expandedToolTip("", Step5NumberTextBoxes(1, totalChemicals - 1).Min, Step5NumberTextBoxes(1, totalChemicals - 1).Max, Step5NumberTextBoxes(1, totalChemicals - 1).DefaultValueStr, "Default"))

                    'create a new text box hazard quotient entry box in the fifth column and add it to the screen
                    Step5NumberTextBoxes(2, totalChemicals - 1) = New numberTextBox.numberTextBox
                    ' Same rules as the risk column, with a default of 1.
                    With Step5NumberTextBoxes(2, totalChemicals - 1)
                        .Left = CInt(TargetHazardQuotient.Left - Me.HorizontalAlignmentOffset + 0.2 * TargetHazardQuotient.Width)
                        .Width = CInt(ChemicalLabel.Width)
                        .Top = topControlLast
                        If PD.Step5IndDataEntered = True Then
                            .Text = fromProgNum_toNtb(PD.Step5IndTBvaluesStr(2, totalChemicals - 1))
                            .Enabled = Not (PD.Step5IndCBstate(totalChemicals - 1))
                        Else
                            .Text = fromProgNum_toNtb("1")
                            .Enabled = False
                        End If
                        If (model_SW_GW = "None") Then
                            .Enabled = True
                        End If
                        .AccessibleName = "Third_" + Trim(Str(totalChemicals - 1))

                        .UseCommaInNumber = NR.UseCommaInNumber
                        .Min = 0.0
                        .Max = 1.0E+32
                        .ComboBoxDependent = False
                        .ComboBoxItemSelected = False
                        .ValueCheck = "None"
                        .DefaultValueStr = fromProgNum_toNtb("1")


                    End With

                    PanelChemicals.Controls.Add(Step5NumberTextBoxes(2, totalChemicals - 1))
                    MyToolTip = New ToolTip()
                    MyToolTip.InitialDelay = 100
                    MyToolTip.AutoPopDelay = 10000
                    MyToolTip.ReshowDelay = 100
                    MyToolTip.ShowAlways = True
                    MyToolTip.SetToolTip(Step5NumberTextBoxes(2, totalChemicals - 1), expandedToolTip("", Step5NumberTextBoxes(2, totalChemicals - 1).Min, Step5NumberTextBoxes(2, totalChemicals - 1).Max, Step5NumberTextBoxes(2, totalChemicals - 1).DefaultValueStr, "Default"))

                End If
            Next
            buildrbIndividualOptionEditSets = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "buildrbIndividualOptionEditSets", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' A row's checkbox chooses its individual target: checked, the concentration box (column 0)
    ''' is used; cleared, the carcinogenic risk and hazard quotient boxes (columns 1 and 2) are.
    ''' Only the boxes in use are enabled, as the rows are built, and Apply verifies just those.
    ''' The row number follows "TextBoxRow_" in the checkbox's AccessibleName.
    ''' </summary>
    Private Sub DynamicChkBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim chkBox As CheckBox
        Dim row As Integer
        Try
            chkBox = CType(sender, CheckBox)
            ' Reads after the prefix's 11 characters: for "TextBoxRow_12", Mid from position 12
            ' gives "12", and Val turns it into row 12.
            row = CInt(Val(Mid(chkBox.AccessibleName, Len("TextBoxRow_") + 1)))
            Step5NumberTextBoxes(0, row).Enabled = chkBox.Checked
            Step5NumberTextBoxes(1, row).Enabled = Not chkBox.Checked
            Step5NumberTextBoxes(2, row).Enabled = Not chkBox.Checked
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "DynamicChkBox_CheckedChanged", ex.Message)
        End Try
    End Sub

    Private Sub setInitialStatesOnScreen()
    End Sub

    ''' <summary>
    ''' Panel visibility comes from PD.AveragingTimeUse, which Apply sets when any checked row's
    ''' concentration is verified.
    ''' </summary>
    Private Sub setAveragingTimePanel(ByVal bshowpanel As Boolean)
        Try
            If PD.AveragingTimeUse = True Then
                PanelAveragingTime.Visible = True
            Else
                PanelAveragingTime.Visible = False
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "setAveragingTimePanel", ex.Message)
        End Try
    End Sub

    Private Sub setTolerancePanel(ByVal bShowPanel As Boolean)
        If bShowPanel Then
            PanelTolerance.Visible = True
        Else
            PanelTolerance.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. When checked, it brings the individual panel forward; when
    ''' cleared with one receptor, it hides the second receptor's panel. The form-level state is
    ''' recorded only once Step 4 is complete.
    ''' </summary>
    Private Sub rbIndividualOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbIndividualOption.CheckedChanged
        If (rbIndividualOption.Checked) Then
            PanelIndividual.BringToFront()
        Else

            If (PD.rbReceptorCountTwo = False) Then
                PanelforReceptor2.Visible = False
            End If

        End If

        If (PD.Step_4Human_complete = True) Then
            If rbIndividualOption.Checked = True And PD.Step_5CalcType_Complete = 1 Then
            End If

            If rbIndividualOption.Checked = True Then
                Step5CleanupRadioBState = 1
            Else
                Step5CleanupRadioBState = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the individual handler. It brings the cumulative panel forward and hides the second
    ''' receptor's panel for a single receptor, then records state 2 or 1 once Step 4 is complete.
    ''' </summary>
    Private Sub rbCumulativeOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCumulativeOption.CheckedChanged
        If (rbCumulativeOption.Checked) Then
            PanelCumulative.BringToFront()
            If (PD.rbReceptorCountTwo = False) Then
                PanelforReceptor2.Visible = False
            End If
        End If

        If (PD.Step_4Human_complete = True) Then
            If rbCumulativeOption.Checked = True And PD.Step_5CalcType_Complete = 2 Then
            End If

            If rbCumulativeOption.Checked = True Then
                Step5CleanupRadioBState = 2
            Else
                Step5CleanupRadioBState = 1
            End If
        End If
    End Sub

    Private Sub ClearListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearListbox.Click
        ProgressLB.Items.Clear()
    End Sub

    Private Sub StartSimulation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartSimulation.Click
        myStartSimulation()
    End Sub

    ''' <summary>
    ''' Validates and saves the screen, clears old outputs from the forward and backward Step 5
    ''' directories, then runs the stages in order, stopping at the first one that fails.
    ''' PD.BackCalcComplete and PD.Step_5CalcType_Complete record the run, and Continue replaces Go
    ''' Back, only after the last stage succeeds.
    ''' </summary>
    Private Function myStartSimulation()
        Dim generateRiskCalcV5Answer As Boolean
        Dim screenReference As Step3dGWFT
        Dim cleanupOrRiskString, analysisName, indOrCummString As String
        Dim indOrCumm As Integer

        Dim foruploadfile, testStr As String
        Try

            ' Cleared first, so any early exit leaves the back-calculation marked incomplete.
            PD.BackCalcComplete = False
            ' Apply verifies the inputs and stores them in PD. BuildFortranInputFile runs after
            ' this, so a failed check must stop here.
            If moveData() = False Then
                Exit Function
            End If

            ' indOrCumm, 2 for individual or 3 for cumulative, is the value
            ' PD.Step_5CalcType_Complete receives on success.
            If rbIndividualOption.Checked Then
                indOrCummString = "Individual"
                indOrCumm = 2
            ElseIf rbCumulativeOption.Checked Then
                indOrCummString = "Cumulative"
                indOrCumm = 3
            End If

            fileNameInRiskCalcV5 = fortranOutBkwStep5Dir + "\RiskCalcV5.in" '   RISC_output path from main form
            fileNameMsgRiskCalcV5 = fortranOutBkwStep5Dir + "\RiskCalc.msg"
            fileNameInGwftBkw = RISC5userDirPath + "\FOR_temp\Bkw\Step5\GWFT.IN"
            fileNameMsgGwftBkw = RISC5userDirPath + "\FOR_temp\Bkw\Step5\GWFT_msg.dat"

            RiskCalcV5_msg_FileName = fortranOutFwdStep5Dir + "\RiskCalc.msg"

            ChDir(fortranOutFwdStep5Dir)

            ' Mid from Length - 17 returns the last 18 characters, which is the length of
            ' "FOR_temp\Fwd\Step5". The wildcard deletes below therefore run only when the working
            ' directory really is that folder.
            If Mid(System.IO.Directory.GetCurrentDirectory, System.IO.Directory.GetCurrentDirectory.Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Fwd\Step5".ToUpper Then
                Try
                    ' Each delete has its own Try because Kill raises when nothing matches, and
                    ' one missing file must not stop the rest.
                    Kill(RiskCalcV5_msg_FileName)
                Catch ex As Exception
                End Try
                Try
                    Kill("logfileStep5.log")
                Catch ex As Exception
                End Try
                Try
                    Kill("logfileStep5.txt")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.out")
                Catch ex As Exception
                End Try
                Try
                    Kill("RiskMCstatistics.txt")
                Catch ex As Exception
                End Try
                Try
                    Kill("Riskcoefv5.txt")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.in")
                Catch ex As Exception
                End Try
                Try
                    Kill("fort.*")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.dat")
                Catch ex As Exception
                End Try
                Try
                    Kill("Step6.XLS")
                Catch ex As Exception
                End Try
            End If
            ' Same guarded cleanup in the backward folder; its first delete removes the forward
            ' message file by its full path.
            ChDir(fortranOutBkwStep5Dir)


            If Mid(System.IO.Directory.GetCurrentDirectory, System.IO.Directory.GetCurrentDirectory.Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Bkw\Step5".ToUpper Then
                Try
                    Kill(fortranOutFwdStep5Dir + "\RiskCalc.msg")
                Catch ex As Exception
                End Try
                Try
                    Kill("logfileStep5.log")
                Catch ex As Exception
                End Try
                Try
                    Kill("logfileStep5.txt")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.out")
                Catch ex As Exception
                End Try
                Try
                    Kill("RiskMCstatistics.txt")
                Catch ex As Exception
                End Try
                Try
                    Kill("Riskcoefv5.txt")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.in")
                Catch ex As Exception
                End Try
                Try
                    Kill("fort.*")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.dat")
                Catch ex As Exception
                End Try
                Try
                    Kill("Step6.XLS")
                Catch ex As Exception
                End Try
            End If

            ' Reset before the stages; myStartRiscCalcV5Simulation and checkMsgFile also write
            ' this flag.
            PD.Step_5CalcType_Complete = 0
            ' With models, the forward Step 3 .OUT results are copied into the backward Step 5
            ' folder for the GWFT stage. Without models, deleteFilesInFWDStep3 runs instead.
            If PD.noModelNames > 0 Then
                If CopyDotOutFiles() = False Then
                    Exit Function

                End If
            Else
                If deleteFilesInFWDStep3() = False Then
                    Exit Function
                End If
            End If

            fileNameIn = fileNameInRiskCalcV5
            fileNameMsg = fileNameMsgRiskCalcV5
            ' Stage 1 works on the RiskCalcV5 input and message files.
            simulationCount1to3 = 1
            If myStartRiscCalcV5Simulation("Clean-up", "One", indOrCummString, False, model_SW_GW, program, "Forward") = True Then
                ' Copies RiskCalcV5.in to RiskCalcV5_1.in beside it, because stage 3 rebuilds the
                ' same input path and would overwrite it.
                foruploadfile = Mid(fileNameIn, 1, InStrRev(fileNameIn, ".") - 1) + "_1.in"
                FileCopy(fileNameIn, foruploadfile)
                If PD.noModelNames > 0 Then
                    ' Stage 2 switches the shared paths to the backward GWFT files before handing
                    ' over.
                    fileNameIn = fileNameInGwftBkw
                    fileNameMsg = fileNameMsgGwftBkw
                    simulationCount1to3 = 2
                    If StartGWFTcleanupSimulation() = True Then
                        ' The paths are switched back so that stage 3 rewrites and reads the
                        ' RiskCalcV5 files.
                        fileNameIn = fileNameInRiskCalcV5
                        fileNameMsg = fileNameMsgRiskCalcV5
                        simulationCount1to3 = 3
                        If myStartRiscCalcV5Simulation("Risk", "Three", indOrCummString, False, model_SW_GW, program, "Forward") = True Then
                            PD.BackCalcComplete = True
                            PD.Step_5CalcType_Complete = indOrCumm
                            GoBackB.Visible = False
                            ContinueB.Visible = True
                        Else
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If
                Else    'only data runs involved
                    ' Without models there is no GWFT stage. Stage 3 runs in BackCalc mode only
                    ' when readBackcalculationDataFile succeeds, and the run is marked complete
                    ' whenever stage 3 did not fail.
                    If readBackcalculationDataFile() = True Then
                        If myStartRiscCalcV5Simulation("Risk", "Three", indOrCummString, False, model_SW_GW, program, "BackCalc") = False Then
                            Exit Function
                        End If
                    End If

                    PD.BackCalcComplete = True
                    PD.Step_5CalcType_Complete = indOrCumm
                    GoBackB.Visible = False
                    ContinueB.Visible = True
                End If
            Else
                Exit Function
            End If

            If PD.BackCalcComplete = True Then
                ' Tells later steps to show the back-calculation data.
                PD.ShowBackCalculationDataRequest = True
            End If
            ' Selecting and then clearing the last item scrolls the list to the newest message.
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)

        Catch ex As Exception
            GlobalCatchMessage("Fatal error trying to run program RiskCalcV5.EXE with file RiskCalcV5.in", "Step5_CleanupLevels", "myStartSimulation", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies every .OUT file from the forward Step 3 folder into the backward Step 5 folder. Mid
    ''' from the last backslash keeps that backslash, so "...\Step3\A.OUT" becomes "\A.OUT" and can
    ''' be appended straight to the target folder. An empty folder copies nothing and returns True.
    ''' </summary>
    Public Function CopyDotOutFiles() As Boolean
        Try
            CopyDotOutFiles = False
            Dim CombinedFormFileNames() As String
            Dim j, i As Integer
            Dim combinedfileName As String

            CombinedFormFileNames = System.IO.Directory.GetFiles(fortranOutFwdStep3Dir, "*.OUT")
            For j = 0 To UBound(CombinedFormFileNames)
                combinedfileName = Mid(CombinedFormFileNames(j), InStrRev(CombinedFormFileNames(j), "\"))
                FileCopy(CombinedFormFileNames(j), fortranOutBkwStep5Dir + combinedfileName)
            Next j
            CopyDotOutFiles = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "CopyDotOutFiles", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Hands the backward GWFT run to StartGWFTstep3dAndCleanupSimulations with "Step5", this form,
    ''' the current fileNameIn and fileNameMsg, the shared timer and exitFlag. Returns True only if
    ''' that call succeeds.
    ''' </summary>
    Private Function StartGWFTcleanupSimulation() As Boolean
        Dim generateGWFTAnswer As Boolean
        Dim screenReference As Step3dGWFT

        Try
            StartGWFTcleanupSimulation = False
            If StartGWFTstep3dAndCleanupSimulations(True, "Step5", screenReference, Me, fileNameIn, fileNameMsg, myTimer, exitFlag) = False Then
                Exit Function
            End If

            StartGWFTcleanupSimulation = True
        Catch ex As Exception
            GlobalCatchMessage("Fatal error trying to run program GWFT.EXE with file GWFT.IN", "Step5_CleanupLevels", "StartSimulation_Click", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Runs on every timer tick. A span too large for CInt raises, which resets StartTime and skips
    ''' the tick. While the list has items and neither QuickWin nor GWFT (stage 2) is in use, a tick
    ''' only scrolls the progress list and leaves the message file to the wait loop. Otherwise
    ''' checkMsgFile is called when ProcessTimerEvents is True.
    ''' </summary>
    Public Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        Dim simulationComplete As Boolean

        Try
            CurrentTime = Now()

            Dim span As Integer
            Try
                span = CInt(DateDiff(DateInterval.Second, StartTime, CurrentTime)) 'duration validates that span is not too large
            Catch ex As Exception
                StartTime = CurrentTime
                Exit Sub
            End Try

            If (GWFTfortranCode <> "QuickWin" And simulationCount1to3 <> 2) And ProgressLB.Items.Count > 0 Then
                ProgressLB.Update()
                ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                Exit Sub
            End If

            If ProcessTimerEvents = True Then


                checkMsgFile(False)

            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "TimerEventProcessor", ex.Message)
        End Try

    End Sub

    Friend Function checkMsgFile(ByVal alwaysCheckMsgFile As Boolean) As Boolean
        Dim line1, line2, line3 As String
        Dim secondLineExits As Boolean

        Try
            checkMsgFile = False
            Try
                If GWFTfortranCode = "QuickWin" Or alwaysCheckMsgFile Then
                    If System.IO.File.Exists(fileNameMsg) Then

                        Dim KEfileStream As New System.IO.FileStream(fileNameMsg, System.IO.FileMode.Open)
                        Dim KEstreamReader As New System.IO.StreamReader(KEfileStream)

                        line1 = KEstreamReader.ReadLine()

                        secondLineExits = False
                        Try
                            ' At end of file ReadLine gives Nothing, which Trim turns into an
                            ' empty string, so a one-line file yields an empty line2.
                            line2 = Trim(KEstreamReader.ReadLine)
                            secondLineExits = True
                        Catch ex As Exception
                        End Try

                        KEstreamReader.Close()
                        KEfileStream.Close()
                        line1 = Trim(line1)
                        ' Matched after trimming and upper-casing. An empty file gives an empty
                        ' line1, which falls to the last branch as a failure.
                        If Trim(line1).ToUpper = "Simulation not yet complete".ToUpper Or Trim(line1).ToUpper = "Riskcalc NOT yet complete".ToUpper Then
                            simulationStatus = "Simulation not yet complete"
                            ProgressLB.Items.Add(simulationStatus)

                            If secondLineExits Then
                                ProgressLB.Items.Add(line2)
                            End If
                            ProgressLB.Update()
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                        ElseIf Trim(line1).ToUpper = "Completed successfully".ToUpper Then
                            copyLogfileStep5(ProgressLB)
                            exitFlag = True
                            If PD.noModelNames > 0 Then
                                If simulationCount1to3 = 1 Then
                                    simulationStatus = "Making initial risk calculations"
                                    ProgressLB.Items.Add(simulationStatus)
                                ElseIf simulationCount1to3 = 2 Then
                                    simulationStatus = "Fate and transport calculations completed"
                                    ProgressLB.Items.Add(simulationStatus)
                                ElseIf simulationCount1to3 = 3 Then
                                    simulationStatus = "Process completed"
                                    ProgressLB.Items.Add(simulationStatus)
                                End If
                            End If
                            ProgressLB.Update()
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                            PD.Step_5CalcType_Complete = 1
                            PD.Step_5_complete = True
                        ElseIf Trim(line1).ToUpper = "Riskcalc did not complete successfully".ToUpper Then
                            simulationStatus = "Simulation NOT completed successfully"
                            ProgressLB.Items.Add("")
                            ProgressLB.Items.Add(simulationStatus)
                            ProgressLB.Items.Add("")
                            ProgressLB.Update()
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                            PD.Step_5CalcType_Complete = 1
                            PD.Step_5_complete = True
                        ElseIf Trim(line1).ToUpper = "GWFT did NOT complete successfully".ToUpper Then
                            simulationStatus = "Simulation NOT completed successfully"
                            If line2 <> "" Then
                                simulationStatus = simulationStatus + "    " + line2
                            End If
                            DLLfunctionReturnCode = -1
                            ProgressLB.Items.Add("")
                            ProgressLB.Items.Add(simulationStatus)
                            ProgressLB.Items.Add("")
                            ProgressLB.Update()
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                            Exit Function
                        Else
                            copyLogfileStep5(ProgressLB)
                            simulationStatus = "Simulation NOT completed successfully"
                            ProgressLB.Items.Add("")
                            ProgressLB.Items.Add(simulationStatus)
                            ProgressLB.Items.Add("")
                        End If
                    Else
                        ' With no message file, the timer stops and exitFlag ends the wait loop.
                        myTimer.Enabled = False
                        exitFlag = True
                    End If
                Else
                    ' Without QuickWin and when not forced, the step is marked complete without
                    ' reading the file.
                    PD.Step_5CalcType_Complete = 1
                    PD.Step_5_complete = True
                End If

                checkMsgFile = True

                Exit Function

            Catch ex As Exception
                GlobalCatchMessage("Error code 1", "ModuleBuildRiskCalcV5in", "checkMsgFile", ex.Message)
                Exit Function
            End Try

        Catch ex As Exception
            GlobalCatchMessage("Error code 2", "ModuleBuildRiskCalcV5in", "checkMsgFile", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes the GWFT input at the full path fileNameIN by passing it and 1 to CreateGWFTINfile,
    ''' and returns that call's success.
    ''' </summary>
    Public Function CreateGWFTstep5SimulationDataInputFile(ByVal fileNameINshort As String, ByVal fileNameIN As String) As Boolean
        Try
            CreateGWFTstep5SimulationDataInputFile = False

            If CreateGWFTINfile(fileNameIN, 1) = False Then
                Exit Function
            End If

            CreateGWFTstep5SimulationDataInputFile = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "CreateGWFTstep5SimulationDataInputFile", ex.Message)
        End Try

        Exit Function
    End Function

    ''' <summary>
    ''' Runs one RiskCalcV5 stage. It builds fileNameIn, records its path, checks that the
    ''' executable and input exist, clears the old message and log files, starts the process, then
    ''' pumps events until exitFlag is set. RiskOrCleanup and passOneTwoThree select what
    ''' BuildFortranInputFile writes, and passOneTwoThree also picks the progress messages. Returns
    ''' True when the wait ends without a failure status.
    ''' </summary>
    Private Function myStartRiscCalcV5Simulation(ByVal RiskOrCleanup As String, ByVal passOneTwoThree As String, ByVal analysisName As String,
                                              ByRef monteCarloFlag As Boolean, ByVal model_SW_GW As String, ByVal program As String, ByVal UseForwardOrBackCalcConc As String) As Boolean
        Dim foruploadingFile As String
        Dim DirSelection As Integer
        Try
            myStartRiscCalcV5Simulation = False

            ' Cleared so that an interrupted stage leaves Step 5 not complete.
            PD.Step_5CalcType_Complete = 0

            If BuildFortranInputFile(RiskOrCleanup, passOneTwoThree, fileNameIn, ProgressLB, GoBackB,
                            ContinueB, False, False, 0, monteCarloFlag, 1, analysisName, model_SW_GW, UseForwardOrBackCalcConc) = False Then
                Exit Function
            End If

            If saveFortranPath("RISKcalcV5", fileNameIn) = False Then
                Exit Function
            End If

            If System.IO.File.Exists(program) = False Then
                MsgBox("Data analysis executable program file " + program + " does not exist:  Unable to continue", MsgBoxStyle.Critical)

                Exit Function
            End If
            If System.IO.File.Exists(fileNameIn) = False Then
                MsgBox("Data analysis input file " + fileNameIn + " does not exist:  Unable to continue", MsgBoxStyle.Critical)

                Exit Function
            End If

            StartTime = Now

            Dim OutDirectory As String
            ' PD.Step5RiskRadioBState 1 selects the forward folder and any other value the
            ' backward folder. The same directory guard as in myStartSimulation protects the
            ' deletes.
            If PD.Step5RiskRadioBState = 1 Then

                ChDir(fortranOutFwdStep5Dir)
                OutDirectory = "FOR_temp\Fwd\Step5"
            Else
                ChDir(fortranOutBkwStep5Dir)
                OutDirectory = "FOR_temp\Bkw\Step5"
            End If

            If Mid(System.IO.Directory.GetCurrentDirectory, System.IO.Directory.GetCurrentDirectory.Length - 17).Replace("/", "\").ToUpper = OutDirectory.ToUpper Then
                Try
                    ' Removing the old message file keeps a previous stage's status from being
                    ' read as this stage's.
                    Kill(fileNameMsg)
                Catch ex As Exception
                End Try
                Try
                    Kill("logfileStep5.log")
                Catch ex As Exception
                End Try
            End If

            myProcess.StartInfo.FileName = program
            myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            ' myProcess runs program minimized; the loop below polls for its exit.
            myProcess.Start()
            If passOneTwoThree = "One" Then
                ProgressLB.Items.Add("Starting Risk Calculations")
            ElseIf passOneTwoThree = "Three" Then
                ProgressLB.Items.Add("Calculating final risk")
            End If

            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
            ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
            ' Ticks every five seconds.
            myTimer.Interval = 5000 '1 sec = 1000
            myTimer.Start()
            ' A Windows Forms Timer ticks on the UI thread only while messages are pumped, so no
            ' tick can set the flag between Start and this reset.
            exitFlag = False

            simulationStatus = ""
            While exitFlag = False  'breaks when exit code is sent, window closed or stop button is clicked
                ' Keeps the form responsive and lets timer ticks run during the wait.
                Application.DoEvents()
                ' After the process exits, the timer stops and the message file decides the
                ' outcome. A False from checkMsgFile or a failure status returns False; anything
                ' else ends the loop.
                If myProcess.HasExited Then
                    myTimer.Stop()
                    If checkMsgFile(False) = False Then
                        Exit Function
                    End If
                    If simulationStatus = "Simulation NOT completed successfully" Then
                        Exit Function
                    End If
                    exitFlag = True
                    ' The final stage also copies the log and reports completion.
                    If passOneTwoThree = "Three" Then
                        copyLogfileStep5(ProgressLB)
                        ProgressLB.Items.Add("Analysis complete")
                        ProgressLB.Items.Add("")
                        ProgressLB.Update()
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, True)
                        ProgressLB.SetSelected(ProgressLB.Items.Count - 1, False)
                    End If

                End If
            End While

            myStartRiscCalcV5Simulation = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "myStartRiscCalcV5Simulation", ex.Message)
        End Try
        Exit Function

    End Function

    ''' <summary>
    ''' Colours a number box according to its Enabled state.
    ''' </summary>
    Public Sub setBackgroundColor(ByRef nTB As numberTextBox.numberTextBox)
        If (nTB.Enabled) Then
            nTB.BackColor = numTextBoxEnabledTrueColor
        Else
            nTB.BackColor = numTextBoxEnabledFalseColor
        End If
    End Sub
    ''' <summary>
    ''' Saves the geometry for the next OnLoad and detaches the handler, because the shared timer
    ''' outlives this form.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
        RemoveHandler myTimer.Tick, AddressOf TimerEventProcessor
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it with Cancel.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Verifies and saves again, then stores the chosen option in PD before closing with OK.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If moveData() = False Then Exit Sub

            If rbIndividualOption.Checked Then
                PD.Step5CleanupRadioBState = 1
            ElseIf rbCumulativeOption.Checked Then
                PD.Step5CleanupRadioBState = 2
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "ContinueB_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Apply runs first; the form-level option state changes only when the data passed.
    ''' </summary>
    Private Function moveData() As Boolean
        moveData = False
        Try
            If Apply() = False Then Exit Function

            If rbIndividualOption.Checked Then
                Step5CleanupRadioBState = 1
            ElseIf rbCumulativeOption.Checked Then
                Step5CleanupRadioBState = 2
            End If
            moveData = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "moveData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Verifies the enabled inputs of the chosen option, stopping at the first bad one, then stores
    ''' every row and the cumulative totals in PD. The rows are looped over
    ''' Chem_selectedActiveCount, which must match the number of in-use chemicals the rows were
    ''' built from.
    ''' </summary>
    Private Function Apply() As Boolean
        Apply = False
        Dim valueDescriptors() As String = {"Concentration", "Carcinogenic Target", "Target Hazard Quotient"}

        Try
            ' Reset here and set again when any checked row's concentration passes, so it reflects
            ' the current rows.
            PD.AveragingTimeUse = False
            If rbIndividualOption.Checked Then
                Dim i As Integer
                Dim j As Integer
                ' For Concentration (j = 0), it must be specified if the checkbox is checked
                For i = 0 To PDNS.CHEM.Chem_selectedActiveCount - 1
                    ' With no model, only the risk and hazard columns exist.
                    If model_SW_GW = "None" Then
                        For j = 1 To 2
                            If DataVerified(Step5ChemicalNames(i) + "  " + valueDescriptors(j), Trim(Step5NumberTextBoxes(j, i).Text), Step5NumberTextBoxes(j, i).Min, Step5NumberTextBoxes(j, i).Max) = False Then
                                Exit Function
                            End If
                        Next j
                    Else
                        ' A checked row is judged on its concentration; a cleared row is judged on
                        ' its risk and hazard targets.
                        If Step5CheckBox(i).Checked = True Then
                            If DataVerified(Step5ChemicalNames(i) + "  " + valueDescriptors(0), Trim(Step5NumberTextBoxes(0, i).Text), Step5NumberTextBoxes(0, i).Min, Step5NumberTextBoxes(0, i).Max) = False Then
                                Exit Function
                            End If
                            PD.AveragingTimeUse = True
                        Else
                            For j = 1 To 2
                                If DataVerified(Step5ChemicalNames(i) + "  " + valueDescriptors(j), Trim(Step5NumberTextBoxes(j, i).Text), Step5NumberTextBoxes(j, i).Min, Step5NumberTextBoxes(j, i).Max) = False Then
                                    Exit Function
                                End If
                            Next j
                        End If
                    End If
                Next i
            ElseIf rbCumulativeOption.Checked Then
                If cumulativeDataVerified() = False Then
                    Exit Function
                End If

            End If


            ' ReDim without Preserve discards the earlier saved values. With no model, the
            ' checkbox states stay False and column 0 stays Nothing.
            ReDim PD.Step5IndCBstate(PDNS.CHEM.Chem_selectedActiveCount - 1)
            ReDim PD.Step5IndTBvaluesStr(2, PDNS.CHEM.Chem_selectedActiveCount - 1)
            Dim k As Integer
            For k = 0 To PDNS.CHEM.Chem_selectedActiveCount - 1
                If model_SW_GW = "None" Then
                    Dim j As Integer
                    For j = 1 To 2
                        ' Stored through fromNtb_toProgNum in the program's number format;
                        ' buildrbIndividualOptionEditSets converts it back with fromProgNum_toNtb.
                        PD.Step5IndTBvaluesStr(j, k) = fromNtb_toProgNum(Trim(Step5NumberTextBoxes(j, k).Text))
                    Next
                Else
                    PD.Step5IndCBstate(k) = Step5CheckBox(k).Checked
                    Dim j As Integer
                    For j = 0 To 2
                        PD.Step5IndTBvaluesStr(j, k) = fromNtb_toProgNum(Trim(Step5NumberTextBoxes(j, k).Text))
                    Next

                End If
            Next k
            ' Parsed every time, but checked only when a concentration target is used. Values
            ' below 0 are rejected; 0 itself passes.
            PD.AveragingTime = Val(fromNtb_toProgNum(tbAveragingTime.Text))
            PD.ZBRENTconvergeTol = Val(fromNtb_toProgNum(tbConvergenceTol.Text))
            If PD.AveragingTimeUse = True Then  '*** 1/28/2013
                If PD.AveragingTime < 0.0 Then
                    MsgBox("Averaging Time set to " + Str(PD.AveragingTime) + vbLf + vbLf + "Averaging Time must be set > 0")
                    Exit Function
                End If
                If PD.ZBRENTconvergeTol < 0.0 Then
                    MsgBox("Convergence tolerance set to " + Str(PD.ZBRENTconvergeTol) + vbLf + vbLf + "Convergence tolerance must be set > 0")
                    Exit Function
                End If
            End If

            ' The cumulative totals are saved as the boxes' text whichever option is chosen, and
            ' BuildTheToolTips restores them.
            PD.Step5TotalCarcRisk1 = txtCarcRisk1.Text
            PD.Step5TotalCarcRisk2 = txtCarcRisk2.Text
            PD.Step5TotalHazard1 = txtHazard1.Text
            PD.Step5TotalHazard2 = txtHazard2.Text

            ' Both flags are set so that the next load restores both panels from PD.
            PD.Step5IndDataEntered = True
            PD.Step5CumDataEntered = True

            Apply = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Receptor 1 totals are verified every time; receptor 2 totals only when two receptors are
    ''' used. The first failure returns False.
    ''' </summary>
    Private Function cumulativeDataVerified() As Boolean
        cumulativeDataVerified = False
        Try
            If DataVerified("Total Carciogenic Risk for Receptor #1", Trim(txtCarcRisk1.Text), txtCarcRisk1.Min, txtCarcRisk1.Max) = False Then
                Exit Function
            End If
            If DataVerified("Total Hazard Index for Receptor #1", Trim(txtHazard1.Text), txtHazard1.Min, txtHazard1.Max) = False Then
                Exit Function
            End If
            If PD.rbReceptorCountTwo Then
                If DataVerified("Total Carciogenic Risk for Receptor #2", Trim(txtCarcRisk2.Text), txtCarcRisk2.Min, txtCarcRisk2.Max) = False Then
                    Exit Function
                End If
                If DataVerified("Total Hazard Index for Receptor #2", Trim(txtHazard2.Text), txtHazard2.Min, txtHazard2.Max) = False Then
                    Exit Function
                End If
            End If
            cumulativeDataVerified = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "cumulativeDataVerified", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Numeric input must lie between valueMin and valueMax inclusive. For example, "-1" against a
    ''' minimum of 0 shows the too-small message and returns False. Blank input gets its own
    ''' message. Returns True when no check failed.
    ''' </summary>
    Private Function DataVerified(ByVal Description As String, ByVal valueStrNtb As String,
     ByVal valueMin As Double, ByVal valueMax As Double) As Boolean
        Dim messageStr As String
        DataVerified = False
        Dim value As Double
        Try
            ' The text is converted from box format before both the numeric test and Val.
            If myIsNumeric(fromNtb_toProgNum(valueStrNtb)) Then
                value = Val(fromNtb_toProgNum(valueStrNtb))
                If value < valueMin Then
                    messageStr = Description + " = " + valueStrNtb + "   is less than minimum allowable value of " + Str(valueMin) + vbLf + "Please correct"
                    MsgBox(messageStr)
                    Exit Function   '*** 11/29/2012 changed to Exit Function from GoTo
                ElseIf value > valueMax Then
                    messageStr = Description + " = " + valueStrNtb + "   is greater than maximum allowable value of " + Str(valueMax) + vbLf + "Please correct"
                    MsgBox(messageStr)
                    Exit Function   '*** 11/29/2012 changed to Exit Function from GoTo
                End If
            Else
                If valueStrNtb = "" Then
                    messageStr = Description + " Specification is BLANK" + vbLf + "Please enter data into Concentration column above."
                    MsgBox(messageStr)
                    Exit Function   '*** 11/29/2012 changed to Exit Function from GoTo
                End If
            End If   '*** 11/30/2012 changed from GoTo to Exit Function to escape everything at this level and below

            DataVerified = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step5_CleanupLevels", "DataVerified", ex.Message)
        End Try
        Exit Function

    End Function

End Class
