Imports System.IO

Public Class Step4EcoPreMaster
    Inherits MainStepsForm

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Try
            ' Kept hidden while its bounds are set so it appears only once, at the saved position.
            Visible = False
            EnableRequiredObjects()
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

            ' Position the step 4 form at the position that was used when it was last visible
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth

            Me.Visible = True
            ' The step selector is hidden only after this form is shown.
            My.Forms.MainSteps.Visible = False
            If Not (setInitialStatesOnScreen()) Then Exit Sub
        Catch ex As Exception
            GlobalCatchMessage("", "Step4EcoPreMaster", "OnLoad", ex.Message)
        End Try
    End Sub

    Private Function setInitialStatesOnScreen() As Boolean
        Dim isOK As Boolean
        Try
            isOK = False

            ' Set the default states for the panels that are selected when the user clicks on the other interfaces
            panelEcoScreeningChecklist.SendToBack()
            ' The screen always opens on the criteria panel, never on the checklist.
            panelEcoScreeningChecklist.Visible = False

            ' Set the default state for whether or not the checklist has been completed
            cmEcologicalScreeningChecklist.Visible = MainSteps.PD.EcoScreenChecklistDone

            ' Decide what conc. panels to show on the screen
            lbSWsedSoil.Text = ""
            ' With neither surface water nor sediment selected, both panels are hidden and the
            ' heading stays empty.
            If MainSteps.PD.aquaticFoodWeb Then ' If the receptors are aquatic biota then show either SWQ or Sed or both conc. panels

                If MainSteps.PD.ExposureMediaSW Then
                    pnlViewFirstCriteria.Visible = True
                    lbSWsedSoil.Text = "Surface Water"
                    Dim Str As String = MainSteps.UIrisc5Path & "\Bitmaps\b fish trans.gif"
                    ' Changes the image on the step selector form, not on this form.
                    My.Forms.MainSteps.Step4.Image = Image.FromStream(IO.File.OpenRead(Str))
                Else
                    pnlViewFirstCriteria.Visible = False
                End If

                If MainSteps.PD.ExposureMediaSed Then
                    pnlViewSecondCriteria.Visible = True
                    ' Relies on pnlViewFirstCriteria.Visible having just been set above to join
                    ' the two media names.
                    If pnlViewFirstCriteria.Visible Then lbSWsedSoil.Text &= " and "
                    lbSWsedSoil.Text &= "Sediment"
                Else
                    pnlViewSecondCriteria.Visible = False
                End If

                ' Both criteria buttons need the wider panel. With one button, the narrower panel
                ' is shifted right.
                If MainSteps.PD.ExposureMediaSed And MainSteps.PD.ExposureMediaSW Then                    ' If both buttons are visible, adjust the panel size
                    SWQPanel.Size = New Size(984, 375)
                    SWQPanel.Location = New Point(25, 170)
                Else
                    SWQPanel.Size = New Size(747, 375)
                    SWQPanel.Location = New Point(123, 170)
                End If
            Else    ' Else if the receptors are soil dwelling biota, change the button criteria selection buttons
                SWQPanel.Size = New Size(747, 375)
                SWQPanel.Location = New Point(123, 170)
                lbSWsedSoil.Text = "Soil"
                pnlViewFirstCriteria.Visible = True
                pnlViewSecondCriteria.Visible = False
                lbViewFirstCriteria.Text = "View Soil Criteria"
                Dim Str As String = MainSteps.UIrisc5Path & "\Bitmaps\soil w grass profile.jpg"
                ' The soil picture replaces the surface water button image, so the one button
                ' serves both food web types.
                pbViewFirstCriteria.Image = Image.FromStream(IO.File.OpenRead(Str))
            End If

            setStep4EcoPreMasterPanelsColorYellowArgs(Me)

            isOK = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4EcoPreMaster", "SetInitialStatesOnScreen", ex.Message)
        End Try
        Return isOK
    End Function

    Private Sub Step4aBuildFoodWebButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBuildFoodWeb.Click
        Dim Step4Form As New Step4Master
        Dim step4Constant As Boolean
        Dim i As Integer
        Try
            Step4Form.PanelStep4dHuman.Visible = False

            ' Set the plant uptake model used flag to false whenever a user clicks on the build food web button 
            MainSteps.PD.PlantUptakeModelUsed = False

            Step4Form.Step4EcoPreMasterPtr = Me
            Step4Form.MainstepsCall = False
            If Step4Form.ShowDialog() <> DialogResult.OK Then
                step4Constant = False
                For i = 1 To 17
                    If (MainSteps.PD.Routes(i) = True) Then step4Constant = True : Exit For
                Next
            End If
            ' Runs whether or not the food web dialog returned OK.
            setStep4CompletedFlag()

            ' Reset the state of the screen objects
            setStep4EcoPreMasterPanelsColorYellowArgs(Me)

            Visible = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4EcoPreMaster", "Step4aBuildFoodWebButton_Click", ex.Message)
        End Try
    End Sub

    Private Sub Step4aSWQButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbViewFirstCriteria.Click
        If MainSteps.PD.terrestrialFoodWeb Then
            If Step4CriteriaData("Soil") = False Then
            End If
        Else
            If Step4CriteriaData("SW") = False Then
            End If
        End If

        ' Marked complete whatever Step4CriteriaData returned.
        MainSteps.PD.Step_4_EcoPre_ViewFirstCriteria_Complete = True

        ' Reset the state of the screen objects
        setStep4EcoPreMasterPanelsColorYellowArgs(Me)
    End Sub

    Private Sub Step4aSedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbViewSecondCriteria.Click
        If Step4CriteriaData("Sediment") = False Then
        End If

        MainSteps.PD.Step_4_EcoPre_ViewSecondCriteria_Complete = True

        ' Reset the state of the screen objects
        setStep4EcoPreMasterPanelsColorYellowArgs(Me)
    End Sub

    ''' <summary>
    ''' Returns False without showing a dialog when readMaxConc fails. Any type other than SW,
    ''' Sediment or Soil still returns True and shows no dialog.
    ''' </summary>
    Private Function Step4CriteriaData(ByVal type As String) As Object
        Dim isOK As Object
        Dim DynamicInputForm As New DynamicInputFormStep4Criteria
        Dim maxConc(,) As String
        Try
            isOK = False
            ' First read in the maxConc values
            If readMaxConc(type, maxConc) = False Then Return isOK

            If type = "SW" Then
                DynamicInputForm.menuType = "SW"
                DynamicInputForm.SWQ_SED_SOIL_CD = MainSteps.PDNS.SWQ_CD
                DynamicInputForm.XLS_SWQ_SED_SOIL = MainSteps.PDNS.XLS_SWQcriteria
                DynamicInputForm.maxConc = maxConc

                Visible = False
                If DynamicInputForm.ShowDialog() = DialogResult.OK Then
                End If
            ElseIf type = "Sediment" Then
                DynamicInputForm.menuType = "Sediment"
                DynamicInputForm.SWQ_SED_SOIL_CD = MainSteps.PDNS.SED_CD
                DynamicInputForm.XLS_SWQ_SED_SOIL = MainSteps.PDNS.XLS_SedimentCriteria
                DynamicInputForm.maxConc = maxConc

                Visible = False
                If DynamicInputForm.ShowDialog() = DialogResult.OK Then
                End If
            ElseIf type = "Soil" Then
                ' Soil never passes maxConc to the dialog, unlike SW and Sediment.
                DynamicInputForm.menuType = "Soil"
                DynamicInputForm.SWQ_SED_SOIL_CD = MainSteps.PDNS.SOIL_CD
                DynamicInputForm.XLS_SWQ_SED_SOIL = MainSteps.PDNS.XLS_SoilCriteria

                Visible = False
                If DynamicInputForm.ShowDialog() = DialogResult.OK Then
                End If
            End If
            ' This form takes the dialog's bounds so it reappears where the user left the dialog.
            Left = DynamicInputForm.Left
            Top = DynamicInputForm.Top
            Height = DynamicInputForm.Height
            Width = DynamicInputForm.Width
            Visible = True
            isOK = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4EcoPreMaster", "Step4CriteriaData", ex.Message)
        End Try
        Return isOK
    End Function

    Private Function readMaxConc(ByVal type As String, ByRef maxConc(,) As String) As Object
        Dim ReadInTextFileMaxConc As String
        Dim FileIn As FileStream
        Dim FileReading As StreamReader
        Dim isOK As Object
        Dim datain As String
        Dim fields() As String
        Dim NoMedChem As Integer
        Dim reading As Boolean
        Dim i As Integer
        Try
            isOK = False
            reading = False
            ' When no model concentrations are in use, no file is read, maxConc is left as passed
            ' in and the result is still True.
            If MainSteps.PD.UsingSomeModelConcentrations Then
                If type = "SW" Then
                    ReadInTextFileMaxConc = MainSteps.RISC5userDirPath & "\FOR_temp\Fwd\Step3\SW_max_conc.txt"
                ElseIf type = "Sediment" Then
                    ReadInTextFileMaxConc = MainSteps.RISC5userDirPath & "\FOR_temp\Fwd\Step3\Sed_max_conc.txt"
                ElseIf type = "Soil" Then
                    ReadInTextFileMaxConc = MainSteps.RISC5userDirPath & "\FOR_temp\Fwd\Step3\Soil_max_conc.txt"
                End If

                ' The path stays Nothing for any type other than SW, Sediment or Soil, and opening
                ' then fails into the catch.
                FileIn = New FileStream(ReadInTextFileMaxConc, FileMode.Open)
                FileReading = New StreamReader(FileIn)
                reading = True
                datain = FileReading.ReadLine()
                fields = Split(datain, ",")
                ' The first line holds the count of following lines, and each of those must have
                ' at least two comma-separated fields. A missing file, a short line or a
                ' non-numeric count ends in the catch and returns False.
                NoMedChem = CInt(fields(0))
                For i = 0 To NoMedChem - 1
                    datain = FileReading.ReadLine()
                    fields = Split(datain, ",")
                    ' ReDim Preserve can only grow the last dimension, so rows stay fixed at two
                    ' (0 and 1) and columns grow by one per line. For example, a count of 3 ends
                    ' as maxConc(1, 2). A count of 0 or less leaves maxConc untouched.
                    ReDim Preserve maxConc(1, i)          ' Dimension the array per i input and preserve the past data
                    maxConc(0, i) = fields(0)
                    maxConc(1, i) = fields(1)
                Next
                FileReading.Close()
                FileIn.Close()
                reading = False
            End If
            isOK = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4EcoPreMaster", "readMaxConc", ex.Message)
        Finally
            ' reading is True here only if an exception came after opening. It is cleared after
            ' the normal close so the streams are not closed twice.
            If reading Then
                FileReading.Close()
                FileIn.Close()
            End If
        End Try
        Return isOK
    End Function

    Private Sub bEcoExitChecklist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEcologicalScreeningChecklist.Click
        ' Set the back and fore colors for the checklist and the criteria panels
        SWQPanel.SendToBack()
        SWQPanel.Visible = False
        panelEcoScreeningChecklist.Visible = True
        labTitleEco.Text = "Ecological Screening Checklist"

        ' update the eco screen checklist answers
        rbQ1yes.Checked = MainSteps.PD.rbQ1yes
        rbQ2Yes.Checked = MainSteps.PD.rbQ2yes
        rbQ3Yes.Checked = MainSteps.PD.rbQ3yes
        rbQ4Yes.Checked = MainSteps.PD.rbQ4yes
        rbQ5Yes.Checked = MainSteps.PD.rbQ5yes

        ' Make sure to show the correct labels since the user may have changed some of the answers
        CheckForYeses()
    End Sub

    ''' <summary>
    ''' The two result labels sit on the same spot, so exactly one of them must be visible at a
    ''' time. An unchecked Yes counts as No.
    ''' </summary>
    Private Sub CheckForYeses()

        ' If any of the answers are yes then check if the ERA is required to be done
        If rbQ1yes.Checked Or rbQ2Yes.Checked Or rbQ3Yes.Checked Or rbQ4Yes.Checked Or rbQ5Yes.Checked Then
            labERA_needed.Visible = True
            labERA_NOT_needed.Visible = False

        Else        ' If not, end the eco risk analysis
            labERA_needed.Visible = False
            labERA_NOT_needed.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Only the Yes buttons are handled. Each pair shares a panel, so picking No unchecks Yes and
    ''' still raises this event.
    ''' </summary>
    Private Sub rbQ1yes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQ1yes.CheckedChanged
        CheckForYeses()
    End Sub

    Private Sub rbQ2Yes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQ2Yes.CheckedChanged
        CheckForYeses()
    End Sub

    Private Sub rbQ3Yes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQ3Yes.CheckedChanged
        CheckForYeses()
    End Sub

    Private Sub rbQ4Yes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQ4Yes.CheckedChanged
        CheckForYeses()
    End Sub

    Private Sub rbQ5Yes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQ5Yes.CheckedChanged
        CheckForYeses()
    End Sub

    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' Depending on where the user is then make that the screen that they see upon exiting to the step selector form
            ' If the user is looking at the checklist then set the checklist compete flag
            If panelEcoScreeningChecklist.Visible Then
                MainSteps.PD.EcoScreenChecklistDone = True
                MainSteps.PD.rbQ1yes = rbQ1yes.Checked
                MainSteps.PD.rbQ2yes = rbQ2Yes.Checked
                MainSteps.PD.rbQ3yes = rbQ3Yes.Checked
                MainSteps.PD.rbQ4yes = rbQ4Yes.Checked
                MainSteps.PD.rbQ5yes = rbQ5Yes.Checked
                ' If the user needs to do the risk evaluation then show the concentration buttons again, else end with OK
                If labERA_needed.Visible = True Then
                    panelEcoScreeningChecklist.SendToBack()
                    panelEcoScreeningChecklist.Visible = False
                    labTitleEco.Text = "Evaluating Ecological Risk"
                    SWQPanel.Visible = True
                    MainSteps.PD.Step_4_EcoPre_EcologicalScreeningChecklist_Complete = True

                    ' Reset the state of the screen objects
                    setStep4EcoPreMasterPanelsColorYellowArgs(Me)
                    Exit Sub
                End If
                ' All answers are No, so the step ends with OK without visiting the criteria
                ' panel.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ElseIf SWQPanel.Visible Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step4EcoPreMaster", "ContinueB_Click", ex.Message)
        End Try

    End Sub

End Class
