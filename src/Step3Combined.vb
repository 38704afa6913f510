''' <summary>
''' The Step 3 screen for every modelled case and for two direct media. MainSteps shows one of its
''' two panels: Fate and Transport (Steps 3a to 3d) or Direct Concentrations (one button per
''' medium). Each button opens its form, and the screen comes back with its buttons and check marks
''' refreshed from the PD step flags. Continue and Go Back are the base form's: both close the
''' screen, and MainSteps then works out from the step flags what Step 3 has completed.
''' </summary>
Public Class Step3Combined
    Inherits RISC5.MainStepsForm

    ''' <summary>
    ''' DynamicInputFormStep3b keeps here the source values it opened with.
    ''' </summary>
    Public Shared Concentrations_Source_TPH_MWStr_Org(,,) As String
    Public Shared MWinclude_Org() As Boolean
    Public Shared MolecularWeightStr_Org() As String
    Public Shared DataSaved_Org_Nothing As Boolean

    Public tBitMapsPath As String                              'Path where all bitmaps are stored
    Public MainStepsptr As MainSteps

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Try
            ' The form is hidden while it is positioned and filled, then shown again below.
            Me.Visible = False
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            EnableRequiredObjects()
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            ' Read through a stream: under Mono, Image.FromFile does not take a path with backslashes.
            Dim checkImage As Image = Image.FromStream(IO.File.OpenRead(tBitMapsPath & "\Check_bmp.gif"))
            pbCheckMarkStep3a.Image = checkImage
            pbCheckMarkStep3b.Image = checkImage
            pbCheckMarkStep3c.Image = checkImage
            pbCheckMarkStep3d.Image = checkImage
            pbCheckMarkDCStep3a.Image = checkImage
            pbCheckMarkDCStep3b.Image = checkImage
            ' Step 3a is always open, so its tile is always yellow. The other tiles follow their
            ' buttons in setStep3CombinedPanelStates.
            setControlTypeColor(pbStep3a, True)
            setControlTypeColor(LabelStep3a, True)
            setControlTypeColor(LabelStep3aText, True)

            setStep3CombinedStates()
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "OnLoad", ex.Message)
        Finally
            ' The form is shown even when loading failed part way, and MainSteps is hidden behind
            ' it until this form closes.
            Me.Visible = True
            MainStepsptr.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the Step 3a-3d buttons and check marks, the direct-concentration check marks and
    ''' the navigation button. Continue shows once this screen's work is done: the fate and
    ''' transport run (3d) when models are used, otherwise the concentrations of every direct
    ''' medium. Go Back shows until then.
    ''' </summary>
    Private Sub setStep3CombinedStates()
        Dim DCcompleted() As Boolean
        Dim step3Done As Boolean
        Try
            If Not setStep3CombinedPanelStates(Me) Then Exit Sub

            ' The completion flags of the method chosen for direct concentrations (DetOrMC) count.
            If PD.Step3HumanDCdeterministicChosen Then
                DCcompleted = PD.DCsourcesInUseCompleted
            Else
                DCcompleted = PD.DCMCsourcesInUseCompleted
            End If
            pbCheckMarkDCStep3a.Visible = DCcompleted(0)
            pbCheckMarkDCStep3b.Visible = DCcompleted(1)

            If PD.UsingSomeModelConcentrations Then
                step3Done = PD.Step_3d_complete
            Else
                step3Done = DCcompleted(0) And (PD.nDirectMedia = 1 Or DCcompleted(1))
            End If
            GoBackB.Visible = Not step3Done
            ContinueB.Visible = step3Done
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "setStep3CombinedStates", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Step 3 forms open where this one is; they read the place from MainSteps.
    ''' </summary>
    Private Sub saveFormPlace()
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
    End Sub

    ''' <summary>
    ''' Brings this form back after a Step 3 form has closed, in the place that form left, with the
    ''' header and the states refreshed. The Step 3 forms hide this one while they are open.
    ''' </summary>
    Private Sub showAfterStep3Form()
        Try
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            setStep3CombinedStates()
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "showAfterStep3Form", ex.Message)
        End Try
        Me.Visible = True
    End Sub

    Private Sub Step3aButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Step3aButton.Click
        Try
            Dim Step3aForm As New Step3a
            Step3aForm.tBitMapsPath = tBitMapsPath
            saveFormPlace()
            ' Step3a does not hide the form that opened it.
            Me.Visible = False
            Step3aForm.ShowDialog()
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "Step3aButton_Click", ex.Message)
        End Try
        showAfterStep3Form()
    End Sub

    Private Sub Step3bButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Step3bButton.Click
        Try
            Dim Step3bForm As New DynamicInputFormStep3b
            Step3bForm.Step3bPtr = Me
            saveFormPlace()
            Step3bForm.ShowDialog()
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "Step3bButton_Click", ex.Message)
        End Try
        showAfterStep3Form()
    End Sub

    ''' <summary>
    ''' Opens the chemical properties editor on the Step 3 parameters. Continue in the editor
    ''' accepts them and completes Step 3c.
    ''' </summary>
    Private Sub Step3cButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Step3cButton.Click
        Try
            Dim CED As CombinedEditor
            ' The chemical sheet must be read and built for Step 3 before the editor opens. On
            ' failure the screen stays as it is.
            If Not getChemicalSpecificData() Then Exit Sub
            If Not buildChemicalSpecificData("Step3") Then Exit Sub
            PDNS.CS.needToRead_ChemicalSpecific = False
            updateSelectedChemicalsMapIntoChemicalData()
            saveFormPlace()
            CED = New CombinedEditor()
            CED.step3Ptr = Me
            CED.parentProcess = "Step3"
            CED.DataName = "Chemical DB"
            CED.CombinedEditType = 1      ' 1 = Step 3c (CombinedEditTypeList.STEP3C)
            If CED.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PD.Step_3c_complete = True
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "Step3cButton_Click", ex.Message)
        End Try
        showAfterStep3Form()
    End Sub

    Private Sub Step3dButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Step3dButton.Click
        Try
            Dim Step3dForm As New Step3dGWFT
            saveFormPlace()
            ' Step3dGWFT does not hide the form that opened it.
            Me.Visible = False
            Step3dForm.ShowDialog()
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "Step3dButton_Click", ex.Message)
        End Try
        showAfterStep3Form()
    End Sub

    Private Sub bDC1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bDC1.Click
        GoToStep3DC(0)
    End Sub

    Private Sub bDC2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bDC2.Click
        GoToStep3DC(1)
    End Sub

    ''' <summary>
    ''' Opens the direct-concentration entry for medium 0 or 1 of those chosen in Step 2, as
    ''' MainSteps does for a single medium. The entry form hides this one while it is open.
    ''' </summary>
    Private Sub GoToStep3DC(ByVal DCindex0to1 As Integer)
        Try
            Dim Step3DCfm As New Step3DC
            Step3DCfm.DCindex0to1 = DCindex0to1
            PD.RDC.DCindexCurrentlySelected = PD.DCsourcesInUse(Step3DCfm.DCindex0to1)
            Step3DCfm.Step3CombinedPtr = Me
            saveFormPlace()
            Step3DCfm.GetDCmain("Step3CombinedPtr")
        Catch ex As Exception
            GlobalCatchMessage("", "Step3Combined", "GoToStep3DC", ex.Message)
        End Try
        showAfterStep3Form()
    End Sub

    ''' <summary>
    ''' Stores the geometry so MainSteps comes back in the same place.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
    End Sub

End Class
