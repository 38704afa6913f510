' Runs step 4 of the assessment as a hub form. Each button saves this form's position and size,
' hides it, opens a modal sub-editor (routes, receptor data, chemical data, plant uptake, food
' web, ecological toxicity), and on return restores the form and rereads the project header
' fields. The shared MainSteps.PD project record carries choices and completion flags between this
' form and the editors. MainSteps.PDNS holds sheet data that is loaded only when its needToRead
' flag is set. MainstepsCall decides whether geometry goes to the shared MainSteps fields or to
' the Step4EcoPreMaster form, and OnLoad picks the human or ecological panel from PD.Step2Choice.
Imports numberTextBox
Imports RISC5.ModuleGlobalVariables
Imports RISC5.ModuleGlobalFuncs
Public Class Step4Master
    Inherits MainStepsForm

    ''' <summary>
    ''' Hidden by OnLoad when MainstepsCall is True. Geometry in that case is kept in the shared
    ''' MainSteps fields, not read through this reference.
    ''' </summary>
    Public MainStepsPtr As MainSteps
    ''' <summary>
    ''' Used when MainstepsCall is False. Its Left, Top, Height and Width hold this form's geometry
    ''' while a sub-editor is open, and OnLoad hides it.
    ''' </summary>
    Public Step4EcoPreMasterPtr As Step4EcoPreMaster

    Public EcologicalFirstStep As Boolean
    ''' <summary>
    ''' Must be set before the form is shown, because OnLoad reads it. It chooses where geometry is
    ''' saved and restored and which caller form is hidden.
    ''' </summary>
    Public MainstepsCall As Boolean

    Private string2, string3 As String
    Private HumanRoutesDone, HumanParametersDone As Boolean
    ''' <summary>
    ''' Copied from PD in OnLoad.
    ''' </summary>
    Private EcoTerrestrialWebDone, EcoParametersDone As Boolean
    Private theFormName As String = "Step4"
    ''' <summary>
    ''' True while setInitialStatesOnScreen assigns the toxicity radio buttons from PD. This lets
    ''' the CheckedChanged handlers tell a change made by code from a change made by the user, so
    ''' loading the screen does not clear completion flags.
    ''' </summary>
    Private setInitialStatesFlag As Boolean

    '================================End Data statements here ========================================

    '===================================================================================================================================
    '======================================== BEGIN CODE SECTION  =======================================================================
    Private Sub Step4aHumanButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4aHuman.Click
        GoToStep4aHuman()
    End Sub

    Private Sub Step4bHumanButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4bHuman.Click
        Dim flag As String
        ' Deterministic maps to "Receptor DB" and Monte Carlo to "Receptor DB MC". GoToStep4bHuman
        ' shows a message for any other value, including when neither button is checked.
        If Step4bHumanDeterministic.Checked = True Then
            flag = "Receptor DB"
        ElseIf Step4bHumanMonteCarlo.Checked = True Then
            flag = "Receptor DB MC"
        End If
        GoToStep4bHuman(flag)
    End Sub

    Private Sub Step4dHuman_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4dHuman.Click
        ' Uses the same plant uptake path as the ecological plant uptake handler.
        Step4_c_or_d_PlantUptake()
    End Sub

    Private Sub Step4a_eco_web_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4a_eco_web.Click
        GoToStep4a_eco()
        ' Recolours the ecological panels after the food web editor returns, so the completion
        ' state shown matches PD.
        setStep4EcoPanelsColorYellowArgs(Me)
    End Sub

    Private Sub Step4cHuman_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4cHuman.Click
        ' Opens the combined chemical-data editor. The URF and RfC radio choices are copied into
        ' PD first, so the editor sees the current selection even though ContinueB has not been
        ' pressed.
        Try
            'EXCEL: chemical data
            Dim CED As CombinedEditor
            'Switch between parameter set screens without saving prior screen input and 
            'the edit boxes will be set with last saved values (or default values).
            MainSteps.PD.rbUseURF = rbUseURF.Checked
            MainSteps.PD.rbUseRfC = rbUseRfC.Checked

            ' If either call returns False the handler ends before geometry is saved or the form
            ' is hidden, so the screen stays as it was.
            If Not getChemicalSpecificData() Then Exit Sub
            If Not buildChemicalSpecificData("Step4") Then Exit Sub
            ' Reached only after a successful build. Marks the chemical-specific data as read, and
            ' then copies the selected chemicals into it.
            MainSteps.PDNS.CS.needToRead_ChemicalSpecific = False
            updateSelectedChemicalsMapIntoChemicalData()
            'save screen sizes for form return
            If MainstepsCall Then
                ' Geometry is saved to whichever owner MainstepsCall names and read back from the
                ' same owner after the dialog closes, so the form reappears where and at the size
                ' it was.
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
            Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
            End If
            'holds new edit boxes
            CED = New CombinedEditor()
            ' The editor gets a back reference to this form, the caller name "Step4" and the data
            ' name before ShowDialog. Type 2 is fixed for this caller.
            CED.step4Ptr = Me
            CED.parentProcess = "Step4"
            CED.DataName = "Chemical DB"

            CED.CombinedEditType = 2

            ' The dialog result is not acted on. Panel states and header fields are refreshed
            ' whether the user pressed OK or not.
            If CED.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'not used at present
            End If
            setStep4HumanPanelStates(Me)

            ' Header fields are reread from PD after every sub-editor, so any project change made
            ' there shows on this form.
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

            If MainstepsCall Then
                Me.Left = MainSteps.FormLeft
                Me.Top = MainSteps.FormTop
                Me.Height = MainSteps.FormHeight
                Me.Width = MainSteps.FormWidth
            Else
                Me.Left = Step4EcoPreMasterPtr.Left
                Me.Top = Step4EcoPreMasterPtr.Top
                Me.Height = Step4EcoPreMasterPtr.Height
                Me.Width = Step4EcoPreMasterPtr.Width
            End If
            Me.Visible = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "Step4cHuman_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the exposure route editor. Only an OK result hides Go Back, shows Continue and
    ''' recomputes panel states. The inhalation toxicity panel is reset in either case, from
    ''' whatever PD.Routes now holds.
    ''' </summary>
    Private Sub GoToStep4aHuman()
        Try
            Dim Step4aCover As New Step4aHuman
            ''-------- Save form size and placement prior to car-tii editor
            If MainstepsCall Then
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
            Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
            End If
            ' Hidden while the modal editor is open so only one step form is visible at a time.
            Me.Visible = False
            If Step4aCover.ShowDialog = Windows.Forms.DialogResult.OK Then       'Enables next step button
                GoBackB.Visible = False
                ContinueB.Visible = True
                setStep4HumanPanelStates(Me)
            End If
            ' If any of the five inhalation routes is now selected, the panel with the URF/slope
            ' factor and RfC/reference dose choices is shown; otherwise it is hidden.
            panelInhalationToxicityValues.Visible = gotInhalationRoutes()       ' control visibility of inhalation toxicity values 

            Me.Visible = True
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "GoToStep4aHuman", ex.Message)
        End Try
        ' Placed after the Try so the form is restored and shown again even when the editor or the
        ' refresh threw.
        If MainstepsCall Then
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
        Else
            Me.Left = Step4EcoPreMasterPtr.Left
            Me.Top = Step4EcoPreMasterPtr.Top
            Me.Height = Step4EcoPreMasterPtr.Height
            Me.Width = Step4EcoPreMasterPtr.Width
        End If
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' Reads the receptor sheets and checks that their calculated-variable descriptions agree with
    ''' the chemical data. Then it opens the deterministic or Monte Carlo receptor editor named by
    ''' flag. A read failure or mismatch skips the editor entirely.
    ''' </summary>
    Private Sub GoToStep4bHuman(ByVal flag As String)
        Try
            Dim OKflag As Boolean
            If flag = "Receptor DB" Then
                Dim Step4bHumanDet As New Step4bHumanDetEditViewReceptorDB

                If MainstepsCall Then     'Save form size and placement prior to car-tii editor
                    MainSteps.FormLeft = Me.Left
                    MainSteps.FormTop = Me.Top
                    MainSteps.FormHeight = Me.Height
                    MainSteps.FormWidth = Me.Width
                Else
                    Step4EcoPreMasterPtr.Left = Me.Left
                    Step4EcoPreMasterPtr.Top = Me.Top
                    Step4EcoPreMasterPtr.Height = Me.Height
                    Step4EcoPreMasterPtr.Width = Me.Width
                End If

                ' Sets the global RDBorRDBMC to 0 for the deterministic path. Finally resets it to
                ' 0 on every exit, so the Monte Carlo value 1 is in effect only while that branch
                ' runs.
                RDBorRDBMC = 0

                ' The deterministic and Monte Carlo branches pass the same arguments except the
                ' last two, which are swapped: True, False here and False, True in the Monte Carlo
                ' branch.
                OKflag = ReadEXCELsheets(False, False, False, True, True, False)
                ' AndAlso skips the description comparison when the sheet read already failed.
                If OKflag AndAlso Not DescriptionsSetsMatch() Then
                    OKflag = False 'conflict in calculated variables between Chemical Data and Static Receptor DB
                End If
                ' Leaves without hiding the form or showing the editor. The jump goes through
                ' exitpt to finale, which is outside the Try, so Finally runs first.
                If Not OKflag Then GoTo exitpt

                Me.Visible = False
                If Step4bHumanDet.ShowDialog = Windows.Forms.DialogResult.OK Then           'Enables next step button
                    GoBackB.Visible = False
                    ContinueB.Visible = True
                    setStep4HumanPanelStates(Me)
                End If
                Me.Visible = True

                tbProjectDesc.Text = MainSteps.PD.ProjectDesc
                tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
                lbSaveDate.Text = MainSteps.PD.SaveDate
                labVersionHead.Text = MainSteps.VersionPanel
            ElseIf flag = "Receptor DB MC" Then
                Dim Step4bHumanMC As New Step4bHumanMCEditViewReceptorDBMC

                If MainstepsCall Then     'Save form size and placement prior to car-tii editor
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
                Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
                End If

                RDBorRDBMC = 1
                OKflag = ReadEXCELsheets(False, False, False, True, False, True)
                If OKflag AndAlso Not DescriptionsSetsMatch() Then
                    OKflag = False 'conflict in calculated variables between Chemical Data and Static Receptor DB
                End If

                If Not OKflag Then GoTo exitpt

                Me.Visible = False
                If (Step4bHumanMC.ShowDialog = Windows.Forms.DialogResult.OK) Then        'Enables next step button
                    GoBackB.Visible = False
                    ContinueB.Visible = True
                    setStep4HumanPanelStates(Me)
                End If
                Me.Visible = True
                tbProjectDesc.Text = MainSteps.PD.ProjectDesc
                tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
                lbSaveDate.Text = MainSteps.PD.SaveDate
                labVersionHead.Text = MainSteps.VersionPanel
            Else
                ' Reached when flag is neither value, which happens when no radio button was
                ' checked.
                MsgBox("Unable to continue:" & vbLf & vbLf & "Select either Deterministic or " & "Monte Carlo")
                GoTo exitpt
            End If
            ' The normal path and the early-exit path both leave the Try by jumping to finale.
            ' Finally therefore resets RDBorRDBMC before the geometry is restored.
            GoTo finale
exitpt:
            GoTo finale
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "setStep4HumanPanelsColorYellowArgs", ex.Message)
        Finally
            'return ot menu mode

            RDBorRDBMC = 0
        End Try
finale:
        ' Restores only the geometry. Each branch already made the form visible again after its
        ' dialog.
        If MainstepsCall Then
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
        Else
            Me.Left = Step4EcoPreMasterPtr.Left
            Me.Top = Step4EcoPreMasterPtr.Top
            Me.Height = Step4EcoPreMasterPtr.Height
            Me.Width = Step4EcoPreMasterPtr.Width
        End If
    End Sub

    ''' <summary>
    ''' Fires on both check and uncheck. If deterministic data is complete, it shows the 4b check
    ''' mark and stores 1 when Deterministic is checked or 2 when it is not. Otherwise it hides the
    ''' mark and clears overall human step 4 completion.
    ''' </summary>
    Private Sub Step4bHumanDeterministic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4bHumanDeterministic.CheckedChanged
        If MainSteps.PD.Step_4bHumanDet_Complete Then
            pbCheckMarkStep4b.Visible = True
            If Step4bHumanDeterministic.Checked Then
                MainSteps.PD.Step4bHumanDeterministicRBstate = 1
            Else
                MainSteps.PD.Step4bHumanDeterministicRBstate = 2
            End If
        ElseIf Not MainSteps.PD.Step_4bHumanDet_Complete Then
            pbCheckMarkStep4b.Visible = False
            MainSteps.PD.Step_4Human_complete = False
        End If
    End Sub

    ''' <summary>
    ''' Same logic keyed on Monte Carlo completion. The stored state is still read from
    ''' Step4bHumanDeterministic, so 1 always means deterministic is selected and 2 means Monte
    ''' Carlo.
    ''' </summary>
    Private Sub Step4bHumanMonteCarlo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step4bHumanMonteCarlo.CheckedChanged
        If MainSteps.PD.Step_4bHumanMC_Complete Then
            pbCheckMarkStep4b.Visible = True
            If Step4bHumanDeterministic.Checked Then
                MainSteps.PD.Step4bHumanDeterministicRBstate = 1
            Else
                MainSteps.PD.Step4bHumanDeterministicRBstate = 2
            End If
        ElseIf Not MainSteps.PD.Step_4bHumanMC_Complete Then
            pbCheckMarkStep4b.Visible = False
            MainSteps.PD.Step_4Human_complete = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the plant uptake table if needed, then opens the plant uptake editor with this form
    ''' hidden. Geometry is restored after the Try even when something threw.
    ''' </summary>
    Private Sub Step4_c_or_d_PlantUptake()
        Try

            ' Returns False after showing its own message for bad sheet data, so the editor is
            ' never opened on a table that failed to parse.
            If Not getPlantUptakeData() Then Exit Sub

            Dim Step4d_Cover As New Step4d()
            'save screen sizes for form return
            If MainstepsCall Then
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
            Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
            End If
            Me.Visible = False
            If Step4d_Cover.ShowDialog = Windows.Forms.DialogResult.OK Then           'Enables next step button
                GoBackB.Visible = False
                ContinueB.Visible = True
                ' And on Booleans gives True only when both are set. Soil True with food web False
                ' gives Not False = True, so the mark shows. Both True gives Not True = False, so
                ' the mark stays hidden and panel states are left unchanged.
                If (Not (MainSteps.PD.ExposureMediaSoil And MainSteps.PD.terrestrialFoodWeb)) Then
                    pbCheckMarkStep4d.Visible = True
                    setStep4HumanPanelStates(Me)
                Else 'soil and food web has to wait until next step to complete process of soil and plant uptake
                End If

            End If

            Me.Visible = True
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "Step4_c_d_PlanrUptake", ex.Message)
        End Try
        If MainstepsCall Then
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
        Else
            Me.Left = Step4EcoPreMasterPtr.Left
            Me.Top = Step4EcoPreMasterPtr.Top
            Me.Height = Step4EcoPreMasterPtr.Height
            Me.Width = Step4EcoPreMasterPtr.Width
        End If
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' Copies the plant uptake sheet rows from PDNS.XLS_PlantUptake into parallel arrays in PD.PU,
    ''' one entry per row from Plant_Uptake_first_row to Plant_Uptake_last_row inclusive. A bad Min,
    ''' Max or default cell returns False after a message. In that case needToRead_PlantUpdate is
    ''' left set, so the next call reads the whole sheet again.
    ''' </summary>
    Private Function getPlantUptakeData() As Boolean
        Dim cellValue As String
        Dim j, lastIndex, row As Integer
        Dim sheetName As String = "Plant Uptake"
        Try
            getPlantUptakeData = False
            ' Skips the read only when no reread is flagged and Count is positive. A table that
            ' was never loaded still has Count 0 and is read.
            If Not MainSteps.PD.PU.needToRead_PlantUpdate And MainSteps.PD.PU.Count > 0 Then
                getPlantUptakeData = True
                Exit Function
            End If
            ' The title comes from the description column one row above the first data row.
            MainSteps.PD.PU.Title = MainSteps.PDNS.XLS_PlantUptake(Plant_Uptake_first_row - 1, Plant_Uptake_descriptions_col)
            ' The range is inclusive. For first row 10 and last row 14, lastIndex is 4, Count is
            ' 5, and each New String(lastIndex) array has indices 0 to 4.
            lastIndex = Plant_Uptake_last_row - Plant_Uptake_first_row
            MainSteps.PD.PU.Count = 1 + lastIndex
            ' Every array is replaced, not resized, so values from an earlier read are discarded.
            ' The AccessibleNames arrays, Top and InputValuesStr are only allocated here; the loop
            ' does not fill them.
            MainSteps.PD.PU.AccessibleNamesNlbl = New String(lastIndex) {}
            MainSteps.PD.PU.AccessibleNamesNtb = New String(lastIndex) {}
            MainSteps.PD.PU.Descriptions = New String(lastIndex) {}
            MainSteps.PD.PU.AccessibleNamesRangeNlbl = New String(lastIndex) {}
            MainSteps.PD.PU.Top = New Integer(lastIndex) {}
            MainSteps.PD.PU.Units = New String(lastIndex) {}
            MainSteps.PD.PU.InputValuesStr = New String(lastIndex) {}
            MainSteps.PD.PU.VariableName = New String(lastIndex) {}
            MainSteps.PD.PU.Min = New Double(lastIndex) {}
            MainSteps.PD.PU.Max = New Double(lastIndex) {}
            MainSteps.PD.PU.ToolTipText = New String(lastIndex) {}
            MainSteps.PD.PU.Calculated = New String(lastIndex) {}
            MainSteps.PD.PU.InitialDefault = New Double(lastIndex) {}

            For j = 0 To lastIndex
                ' Sheet row for entry j. Every PU array uses the same index j for this row.
                row = Plant_Uptake_first_row + j
                MainSteps.PD.PU.Descriptions(j) = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_descriptions_col))
                MainSteps.PD.PU.Units(j) = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_units_col))
                MainSteps.PD.PU.VariableName(j) = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_variable_name_col))

                'Min
                cellValue = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_min_col))
                ' Min accepts a number or the marker NOT_ZERO. NOT_ZERO is stored as 1.0E-32, a
                ' positive lower bound just above zero. A blank cell or any other text stops the
                ' read with a message naming the row and column.
                If Not myIsNumeric(cellValue) Then
                    If cellValue = "NOT_ZERO" Then
                        MainSteps.PD.PU.Min(j) = 1.0E-32
                    ElseIf cellValue = "" Then
                        MsgBox("Illegal data in sheet '" & sheetName & "'" & vbLf & "Variable description = " & MainSteps.PD.PU.Descriptions(j) & vbLf & "Min specification at row " & Str(row) & ", col " & Str(Plant_Uptake_min_col) & vbLf & "Cell value = BLANK" & vbLf & vbLf & "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    Else
                        MsgBox("Illegal data in sheet '" & sheetName & "'" & vbLf & "Variable description = " & MainSteps.PD.PU.Descriptions(j) & vbLf & "Min specification at row " & Str(row) & ", col " & Str(Plant_Uptake_min_col) & vbLf & "Cell value = '" & cellValue & "'" & vbLf & vbLf & "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    End If
                Else
                    ' Val converts the raw cell text that myIsNumeric accepted in its trimmed
                    ' form.
                    MainSteps.PD.PU.Min(j) = Val(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_min_col))
                End If

                'Max
                cellValue = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_max_col))
                If Not myIsNumeric(cellValue) Then
                    ' BIG_NUMBER stands for an open upper bound and becomes 1.0E+32. As with Min,
                    ' a blank cell or other text stops the read.
                    If cellValue = "BIG_NUMBER" Then
                        MainSteps.PD.PU.Max(j) = 1.0E+32
                    ElseIf cellValue = "" Then
                        MsgBox("Illegal data in sheet '" & sheetName & "'" & vbLf & "Variable description = " & MainSteps.PD.PU.Descriptions(j) & vbLf & "Max specification at row " & Str(row) & ", col " & Str(Plant_Uptake_max_col) & vbLf & "Cell value = 'BLANK'" & vbLf & vbLf & "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    Else
                        MsgBox("Illegal data in sheet '" & sheetName & "'" & vbLf & "Variable description = " & MainSteps.PD.PU.Descriptions(j) & vbLf & "Max specification at row " & Str(row) & ", col " & Str(Plant_Uptake_max_col) & vbLf & "Cell value = '" & cellValue & "'" & vbLf & vbLf & "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    End If
                Else
                    MainSteps.PD.PU.Max(j) = Val(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_max_col))
                End If

                ' Tooltip text is stored as read, without trimming.
                MainSteps.PD.PU.ToolTipText(j) = MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_tooltip_col)
                MainSteps.PD.PU.Calculated(j) = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_calculated_col))

                'Initial default
                cellValue = Trim(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_initial_default_col))
                If Not myIsNumeric(cellValue) Then
                    ' Unlike Min and Max, a blank initial default is allowed and becomes 1.0E-32.
                    ' Only non-numeric text stops the read.
                    If cellValue = "" Then
                        MainSteps.PD.PU.InitialDefault(j) = 1.0E-32
                    Else
                        MsgBox("Illegal data in sheet '" & sheetName & "'" & vbLf & "Variable description = " & MainSteps.PD.PU.Descriptions(j) & vbLf & "Initial Defaults specification at row " & Str(row) & ", col " & Str(Plant_Uptake_initial_default_col) & vbLf & "Cell value = '" & cellValue & "'" & vbLf & vbLf & "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    End If
                Else
                    MainSteps.PD.PU.InitialDefault(j) = Val(MainSteps.PDNS.XLS_PlantUptake(row, Plant_Uptake_initial_default_col))
                End If
            Next
            ' Reached only when every row parsed. Default plant values are selected and the table
            ' is marked as read.
            MainSteps.PD.PU.UseDefaultPlantValuesFlag = True
            MainSteps.PD.PU.needToRead_PlantUpdate = False
            getPlantUptakeData = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "getPlantUptakeData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Loads each ecological table whose flag asks for it: receptors, mammalian and avian toxicity,
    ''' and five uptake tables. It then opens the food web editor for the web chosen in PD. A load
    ''' or create failure shows a message, but the flag is still cleared and the method moves on to
    ''' the next table.
    ''' </summary>
    Private Sub GoToStep4a_eco()
        Dim flag As String = "Eco Receptor DB"
        Try
            If MainSteps.PDNS.ECO_REC.needToRead_Eco_Receptor_DB Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None") Then
                    MsgBox("Error loading Ecological receptors data into internal EXCEL database structure")
                End If
                MainSteps.PDNS.ECO_REC.needToRead_Eco_Receptor_DB = False
            End If
            ' A False result ends the method before any toxicity or uptake table is read. Finally
            ' still refreshes the header and shows the form.
            If Not buildECO_CS(False) Then Exit Sub

            If MainSteps.PDNS.ECO_MT.needToRead_Mammalian_Toxicity Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_MammalianToxicity, MainSteps.PDNS.ECO_MT, "MammalAvian") Then
                    MsgBox("Error loading Mammalian Ecological receptors data into internal EXCEL database structure")
                End If
                If Not CreateMammalianToxicityData(False) Then
                    MsgBox("Error creating Mammalian Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_MT.needToRead_Mammalian_Toxicity = False
            End If

            If MainSteps.PDNS.ECO_AT.needToRead_Avian_Toxicity Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_AvianToxicity, MainSteps.PDNS.ECO_AT, "MammalAvian") Then
                    MsgBox("Error loading Avian Ecological receptors data into internal EXCEL database structure")
                End If
                If Not CreateAvianToxicityData(False) Then
                    MsgBox("Error creating Avian Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_AT.needToRead_Avian_Toxicity = False
            End If

            ' ECO_TOX indices 0 to 4 pair with the small mammal, worm, benthic, fish and plant
            ' uptake sheets. Toxicity_Uptakes(i) supplies the name used in each message.
            If MainSteps.PDNS.ECO_TOX(0).needToRead_Uptake Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_SmallMammalUptake, MainSteps.PDNS.ECO_TOX(0), "Uptake") Then
                    MsgBox("Error loading " & Toxicity_Uptakes(0) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                ' Only a reread of table 0 replaces both chemical uptake toxicity tables. Each
                ' becomes a two-dimensional ArrayList array with bounds 0 to Chem_dataRowsCount by
                ' 0 to 4, and its elements start as Nothing.
                MainSteps.PDNS.CHEM.Chem_uptakeToxicity = New ArrayList(MainSteps.PDNS.CHEM.Chem_dataRowsCount, 4) {}
                MainSteps.PDNS.CHEM.Chem_uptakeToxicityOrg = New ArrayList(MainSteps.PDNS.CHEM.Chem_dataRowsCount, 4) {}
                If Not CreateUptakeToxicityData(0, False) Then
                    MsgBox("Error creating " & Toxicity_Uptakes(0) & " Uptake Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_TOX(0).needToRead_Uptake = False
            End If

            If MainSteps.PDNS.ECO_TOX(1).needToRead_Uptake Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_WormUptake, MainSteps.PDNS.ECO_TOX(1), "Uptake") Then
                    MsgBox("Error loading " & Toxicity_Uptakes(1) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If Not CreateUptakeToxicityData(1, False) Then
                    MsgBox("Error creating " & Toxicity_Uptakes(1) & " Uptake Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_TOX(1).needToRead_Uptake = False
            End If

            If MainSteps.PDNS.ECO_TOX(2).needToRead_Uptake Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_BenthicUptake, MainSteps.PDNS.ECO_TOX(2), "Uptake") Then
                    MsgBox("Error loading " & Toxicity_Uptakes(2) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If Not CreateUptakeToxicityData(2, False) Then
                    MsgBox("Error creating " & Toxicity_Uptakes(2) & " Uptake Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_TOX(2).needToRead_Uptake = False
            End If

            If MainSteps.PDNS.ECO_TOX(3).needToRead_Uptake Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_FishUptake, MainSteps.PDNS.ECO_TOX(3), "Uptake") Then
                    MsgBox("Error loading " & Toxicity_Uptakes(3) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If Not CreateUptakeToxicityData(3, False) Then
                    MsgBox("Error creating " & Toxicity_Uptakes(3) & " Uptake Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_TOX(3).needToRead_Uptake = False
            End If

            If MainSteps.PDNS.ECO_TOX(4).needToRead_Uptake Then
                If Not LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_PlantUptakeEco, MainSteps.PDNS.ECO_TOX(4), "Uptake") Then
                    MsgBox("Error loading " & Toxicity_Uptakes(4) & " Uptake Ecological receptors data into internal EXCEL database structure")
                End If
                If Not CreateUptakeToxicityData(4, False) Then
                    MsgBox("Error creating " & Toxicity_Uptakes(4) & " Uptake Toxicity data structure")
                End If
                MainSteps.PDNS.ECO_TOX(4).needToRead_Uptake = False
            End If

            'save screen sizes for form return
            If MainstepsCall Then
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
            Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
            End If

            ' Aquatic is checked first, so it wins when both webs are set. Aquatic needs surface
            ' water or sediment; terrestrial needs surface water or soil. Otherwise a message is
            ' shown and no editor opens.
            If MainSteps.PD.aquaticFoodWeb Then
                If MainSteps.PD.ExposureMediaSW Or MainSteps.PD.ExposureMediaSed Then
                    GoToStep4aEcoTerrAqu(1)
                Else
                    MsgBox("Exposure media for 'surface water' or 'sed' must be selected" & vbLf & "Unable to continue because neither one is selected")
                End If
            ElseIf MainSteps.PD.terrestrialFoodWeb Then
                If MainSteps.PD.ExposureMediaSW Or MainSteps.PD.ExposureMediaSoil Then
                    GoToStep4aEcoTerrAqu(0)
                Else
                    MsgBox("Exposure media for 'surface water' or 'soil' must be selected" & vbLf & "Unable to continue because neither one is selected")
                End If
            Else
                MsgBox("Problem in Step4,  GoToStep4a_eco():  Neither MainSteps.PD.aquaticFoodWeb or MainSteps.PD.terrestrialFoodWeb set to True ")
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "GoToStep4a_eco", ex.Message)
        Finally
            ' Runs on every exit from the Try, including the early Exit Sub. The form is shown
            ' again with refreshed header fields and the saved geometry.
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel
            If MainstepsCall Then
                Me.Left = MainSteps.FormLeft
                Me.Top = MainSteps.FormTop
                Me.Height = MainSteps.FormHeight
                Me.Width = MainSteps.FormWidth
            Else
                Me.Left = Step4EcoPreMasterPtr.Left
                Me.Top = Step4EcoPreMasterPtr.Top
                Me.Height = Step4EcoPreMasterPtr.Height
                Me.Width = Step4EcoPreMasterPtr.Width
            End If
            Me.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Hides this form and opens the food web editor; an OK result shows the ecological 4a check
    ''' mark. Finally restores the header fields, the geometry and the visibility.
    ''' </summary>
    Private Sub GoToStep4aEcoTerrAqu(ByVal rbSelection As Integer)
        Try
            Dim Step4a As New Step4aFoodWeb
            'save screen sizes for form return
            If MainstepsCall Then
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
            Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
            End If
            Me.Visible = False

            If Step4a.ShowDialog = Windows.Forms.DialogResult.OK Then
                pbCheckMarkEcoStep4a.Visible = True
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "GoToStep4aEcoTerrAqu", ex.Message)
        Finally
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel
            If MainstepsCall Then
                Me.Left = MainSteps.FormLeft
                Me.Top = MainSteps.FormTop
                Me.Height = MainSteps.FormHeight
                Me.Width = MainSteps.FormWidth
            Else
                Me.Left = Step4EcoPreMasterPtr.Left
                Me.Top = Step4EcoPreMasterPtr.Top
                Me.Height = Step4EcoPreMasterPtr.Height
                Me.Width = Step4EcoPreMasterPtr.Width
            End If
            Me.Visible = True
        End Try
    End Sub

    Private Sub Step4aBuildFoodWebButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.Visible = False
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "Step4aBuildFoodWebButton_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the ecological toxicity editor with a back reference to this form. The check mark
    ''' follows only an OK result, but the step is marked complete in PD whatever the dialog
    ''' returns.
    ''' </summary>
    Private Sub Step4b_eco_toxicity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Step4b_eco_toxicity.Click
        Try

            'save screen sizes for form return
            If MainstepsCall Then
                MainSteps.FormLeft = Me.Left
                MainSteps.FormTop = Me.Top
                MainSteps.FormHeight = Me.Height
                MainSteps.FormWidth = Me.Width
            Else
                Step4EcoPreMasterPtr.Left = Me.Left
                Step4EcoPreMasterPtr.Top = Me.Top
                Step4EcoPreMasterPtr.Height = Me.Height
                Step4EcoPreMasterPtr.Width = Me.Width
            End If

            Dim flag As String = "Eco Receptor DB"
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

            Dim step4b As New Step4bNewEco
            step4b.step4cEcoPtr = Me
            If step4b.ShowDialog = Windows.Forms.DialogResult.OK Then
                pbCheckMarkEcoStep4b.Visible = True
            End If

            If MainstepsCall Then
                Me.Left = MainSteps.FormLeft
                Me.Top = MainSteps.FormTop
                Me.Height = MainSteps.FormHeight
                Me.Width = MainSteps.FormWidth
            Else
                Me.Left = Step4EcoPreMasterPtr.Left
                Me.Top = Step4EcoPreMasterPtr.Top
                Me.Height = Step4EcoPreMasterPtr.Height
                Me.Width = Step4EcoPreMasterPtr.Width
            End If

            Me.Visible = True
            ' Set after every close of the editor, so the panel recolouring that follows treats 4b
            ' as done.
            MainSteps.PD.Step_4bEco_Complete = True
            setStep4EcoPanelsColorYellowArgs(Me)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "Step4b_eco_toxicity_Click", ex.Message)
        End Try

    End Sub

    Private Sub Step4c_eco_plant_update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Step4_c_or_d_PlantUptake()


    End Sub

    ''' <summary>
    ''' A user change to the URF/slope factor choice clears human step 4, step 4c and step 5
    ''' completion, then redraws the panels. The handler does nothing while setInitialStatesFlag is
    ''' True.
    ''' </summary>
    Private Sub rbUseURF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUseURF.CheckedChanged

        If Not setInitialStatesFlag Then
            MainSteps.PD.Step_4Human_complete = False
            MainSteps.PD.Step_4c_complete = False
            MainSteps.PD.Step_5_complete = False
            setStep4HumanPanelStates(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same clearing for the RfC/reference dose choice, guarded by the same flag.
    ''' </summary>
    Private Sub rbUseRfC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUseRfC.CheckedChanged

        If Not setInitialStatesFlag Then
            MainSteps.PD.Step_4c_complete = False
            MainSteps.PD.Step_4Human_complete = False
            MainSteps.PD.Step_5_complete = False
            setStep4HumanPanelStates(Me)
        End If
    End Sub

    Private Sub enableHuman()
        MsgBox("Should not need this code  function enableHuman()")
        humanPanel.BringToFront()

    End Sub

    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.Visible = False
            DialogResult = Windows.Forms.DialogResult.Cancel
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "GoBackB_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For human runs, records the screen choices in PD and checks that the selected 4b method has
    ''' its data. It then calls Apply and closes with OK. Ecological runs skip the checks and go
    ''' straight to Apply.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The toxicity choices are copied into PD before the checks, so they are kept even
            ' when a check below exits early.
            If MainSteps.PD.Step2Choice = "Human" Then
                MainSteps.PD.rbUseURF = rbUseURF.Checked
                MainSteps.PD.rbUseRfC = rbUseRfC.Checked
            End If
            ' Routes are done but 4b is not yet complete. Only the radio state is recorded, as 1
            ' for deterministic or 2 for Monte Carlo; there is nothing to validate yet.
            If MainSteps.PD.Step2Choice = "Human" And MainSteps.PD.Step_4a_complete And Not MainSteps.PD.Step_4b_complete Then
                If Step4bHumanDeterministic.Checked Then
                    MainSteps.PD.Step4bHumanDeterministicRBstate = 1
                Else
                    MainSteps.PD.Step4bHumanDeterministicRBstate = 2
                End If
            End If
            ' Once 4b is complete, the selected method must have its own data. A missing set hides
            ' the check mark, shows a message and leaves the form open without calling Apply.
            If MainSteps.PD.Step2Choice = "Human" And MainSteps.PD.Step_4b_complete Then
                If Step4bHumanDeterministic.Checked Then
                    If Not MainSteps.PD.Step_4bHumanDet_Complete Then
                        pbCheckMarkStep4b.Visible = False
                        MsgBox("Deterministic data not set.  Click button to enter Deterministic data")
                        Exit Sub
                    End If
                    MainSteps.PD.Step4bHumanDeterministicRBstate = 1
                Else
                    If Not MainSteps.PD.Step_4bHumanMC_Complete Then
                        pbCheckMarkStep4b.Visible = False
                        MsgBox("Monte Carlo data not set.  Click button to enter Monte Carlo data")
                        Exit Sub
                    End If
                    MainSteps.PD.Step4bHumanDeterministicRBstate = 2
                End If
            End If
            ' DialogResult OK closes the modal form only after Apply succeeds.
            If Not Apply() Then Exit Sub
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "ContinueB_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The screen's own choices (toxicity values, deterministic or Monte Carlo) are already in PD
    ''' when ContinueB_Click calls this; the sub-editors keep their own data. Apply marks the
    ''' project as needing to be saved, and returns False only when an exception occurs.
    ''' </summary>
    Private Function Apply() As Boolean
        Apply = False
        Try
            'makes sure project file data will be saved
            MainSteps.PDNS.NeedToSaveProjectFile = True
            Apply = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Hides the form while geometry and header fields are set, then shows it and hides the caller,
    ''' so only one step form is visible. setInitialStatesOnScreen runs last, after the form is
    ''' visible.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Try
            Me.Visible = False
            EnableRequiredObjects()
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel
            If MainstepsCall Then
                Me.Left = MainSteps.FormLeft
                Me.Top = MainSteps.FormTop
                Me.Height = MainSteps.FormHeight
                Me.Width = MainSteps.FormWidth
            Else
                Me.Left = Step4EcoPreMasterPtr.Left
                Me.Top = Step4EcoPreMasterPtr.Top
                Me.Height = Step4EcoPreMasterPtr.Height
                Me.Width = Step4EcoPreMasterPtr.Width
            End If

            EcoTerrestrialWebDone = MainSteps.PD.EcoTerrestrialWebDone
            EcoParametersDone = MainSteps.PD.EcoParametersDone
            Me.Visible = True

            ' The caller hidden here is the same owner whose geometry was just used.
            If MainstepsCall Then
                MainStepsPtr.Visible = False
            Else
                Step4EcoPreMasterPtr.Visible = False
            End If
            ' Exit Try only skips the rest of the Try, and nothing follows it, so a False result
            ' has no further effect in OnLoad.
            If Not setInitialStatesOnScreen() Then Exit Try
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "OnLoad", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the panels from PD.Step2Choice. Human loads the toxicity radio pairs and the
    ''' inhalation panel; Ecological shows the ecological panel and sets the step's background
    ''' bitmap. It returns False for any other choice or when an exception occurs.
    ''' </summary>
    Private Function setInitialStatesOnScreen() As Boolean
        Try
            setInitialStatesOnScreen = False
            If MainSteps.PD.Step2Choice = "Human" Then
                humanPanel.BringToFront()
                PanelEco.Visible = False
                ' Set before the radio buttons are assigned so their CheckedChanged handlers do
                ' not clear completion flags, and cleared once the panel states are drawn.
                setInitialStatesFlag = True

                ' Both buttons of each pair are assigned from one PD flag, so the pair matches PD
                ' whatever state the buttons had before.
                rbUseURF.Checked = MainSteps.PD.rbUseURF
                rbUseSlopeFactor.Checked = Not MainSteps.PD.rbUseURF
                rbUseRfC.Checked = MainSteps.PD.rbUseRfC
                rbUseReferenceDose.Checked = Not MainSteps.PD.rbUseRfC

                ' While routes are not yet chosen (4a incomplete), the inhalation panel stays
                ' hidden regardless of what PD.Routes holds.
                If MainSteps.PD.Step_4a_complete Then
                    panelInhalationToxicityValues.Visible = gotInhalationRoutes()        ' control visibility of inhalation toxicity values
                Else
                    panelInhalationToxicityValues.Visible = False        ' control inhalation toxicity values: slopefactor or URF
                End If

                'Sets RadioButtons to disabled and box checked with blue box if step completed
                setStep4HumanPanelStates(Me)

                setInitialStatesFlag = False
            ElseIf MainSteps.PD.Step2Choice = "Ecological" Then
                humanPanel.Visible = False
                panelHumanWithOutPlants.Visible = False
                PanelEco.BringToFront()
                PanelEco.Visible = True

                ' Reset Background image if aquatic or terrestrial is chosen. 
                Dim fileName As String
                ' An aquatic web without surface water keeps the existing background image.
                ' File.OpenRead throws if the bitmap is absent, and the Catch below handles it.
                If MainSteps.PD.aquaticFoodWeb Then
                    If MainSteps.PD.ExposureMediaSW Then
                        fileName = MainSteps.UIrisc5Path & "\Bitmaps\b fish trans.gif"
                        MainSteps.Step4.Image = Image.FromStream(IO.File.OpenRead(fileName))
                    End If

                Else

                    ' Any choice other than the aquatic web, including the terrestrial web, gets
                    ' this image.
                    fileName = MainSteps.UIrisc5Path & "\Bitmaps\justworms.jpg"
                    MainSteps.Step4.Image = Image.FromStream(IO.File.OpenRead(fileName))

                End If
            Else
                MsgBox("Invalid choice in function setInitialStatesOnScreen() in Process Step4")
                Exit Function
            End If
            'Sets RadioButtons to disabled and box checked with color if step completed
            setStep4EcoPanelsColorYellowArgs(Me)
            setInitialStatesOnScreen = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "SetInitialStatesOnScreen", ex.Message)
        End Try
    End Function

    '======================================================================================================================================


    ''' <summary>
    ''' The five inhalation routes by their route numbers, the PD.Routes indices. The numbers are the
    ''' route constants of ModuleConsts (SOIL_ING = 1 to SED_DERMAL = 17), which follow the rows of
    ''' the "Route Defns" sheet and the Step4aHuman check boxes (routes(1) to routes(17)). Of the 17
    ''' routes five are inhalation routes: groundwater (6, cbGWinh), irrigation water (9,
    ''' cbIrrigInh), indoor air (11), outdoor air (12) and particulates (15). AmbAirInhal,
    ''' IndoorAirInhal and SprayInhal (irrigation spray) name theirs; CropTrimInhal (dust) and
    ''' IgnoreInhal take the other two. gotInhalationRoutes tests all five together.
    ''' </summary>
    Private Enum Routes
        IgnoreInhal = ModuleConsts.GW_INH
        SprayInhal = ModuleConsts.IRRIG_INH
        IndoorAirInhal = ModuleConsts.IAIR
        AmbAirInhal = ModuleConsts.OAIR
        CropTrimInhal = ModuleConsts.PARTICULATES
    End Enum

    ''' <summary>
    ''' True when any of the five inhalation entries in PD.Routes is True. For example, only outdoor
    ''' air selected gives True, and the toxicity choice panel is shown.
    ''' </summary>
    Private Function gotInhalationRoutes() As Boolean
        ' control visibility of inhalation toxicity values
        gotInhalationRoutes = False
        If MainSteps.PD.Routes(Val(Routes.AmbAirInhal)) Or
            MainSteps.PD.Routes(Val(Routes.CropTrimInhal)) Or
            MainSteps.PD.Routes(Val(Routes.IgnoreInhal)) Or
            MainSteps.PD.Routes(Val(Routes.IndoorAirInhal)) Or
            MainSteps.PD.Routes(Val(Routes.SprayInhal)) Then

            gotInhalationRoutes = True

        End If

    End Function

    ''' <summary>
    ''' Returns True when a chemical-specific parameter in use for step 4 is named URF, with case
    ''' ignored. fillInUseStep4Flags fills PDNS.CS.Parameters_inUseStep4 first; if it fails, the
    ''' result stays False.
    ''' </summary>
    Private Function unitRiskFactorUsed() As Boolean

        Try
            unitRiskFactorUsed = False
            Dim numberRows As Integer
            Dim patternNumberColms As Integer

            ' Last row minus first row, which is one less than the row count. This matches the
            ' lastIndex convention in getPlantUptakeData.
            numberRows = Chemical_Specific_last_row - Chemical_Specific_first_row
            ' The loop runs from 0 to this upper bound inclusive and uses the same j to index
            ' Parameters_inUseStep4.
            patternNumberColms = MainSteps.PDNS.CHEM.Chem_variableNames.GetUpperBound(0)
            If Not fillInUseStep4Flags(numberRows, patternNumberColms) Then GoTo finale2

            For j As Integer = 0 To patternNumberColms
                If MainSteps.PDNS.CS.Parameters_inUseStep4(j) = True Then
                    ' The comparison is upper-cased, so "urf" or "Urf" also match. The first match
                    ' ends the search.
                    If (MainSteps.PDNS.CHEM.Chem_variableNames(j).ToUpper = "URF") Then  'Unit Risk Factor
                        unitRiskFactorUsed = True
                        GoTo finale2
                    End If
                End If
            Next
            GoTo finale2

        Catch ex As Exception
            GlobalCatchMessage("", "Step4Master", "unitRiskFactorUsed", ex.Message)
        End Try
finale2:

    End Function

End Class
