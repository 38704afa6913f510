''' <summary>
''' Lets the user choose whether to view data differences and, if so, which of four categories to
''' view. On load it applies the shared FormLeft, FormTop, FormHeight and FormWidth fields and locks
''' the category radio buttons. Checking rbShowMe calls setRbStates, which reads mismatch counts
''' from PDNS to label, enable and preselect categories. OK, or Continue while rbShowMe is checked,
''' opens a WinDiffComparisons dialog with a selection string for the checked category, hiding this
''' form meanwhile and passing its geometry through the same shared fields.
''' </summary>
Public Class PostFileOpen
    Inherits MainStepsForm

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Applies the position and size held in the shared fields, which showTheDiffs also
            ' writes before and reads back after the diffs dialog.
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth

            ' The form is hidden while controls are set up; Catch and Finally both make it visible
            ' again, so an error cannot leave it hidden.
            Me.Visible = False

            ' OK stays disabled until rbShowMe is checked.
            OKbutton.Enabled = False
            EnableRequiredObjects()


            ' rbStep1 starts checked but disabled; the category buttons only become usable through
            ' setRbStates.
            rbStep1.Checked = True
            rbStep1.Enabled = False
            rbStep4bHumDet.Enabled = False
            rbStep4bHumMC.Enabled = False
            rbStep4bEco.Enabled = False


            Me.Visible = True

        Catch ex As Exception
            Me.Visible = True
            GlobalCatchMessage("", "PostFileOpen", "OnLoad", ex.Message)
        Finally
            Me.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every step ran without an exception. The local returnVal is not
    ''' returned; it records whether Step 1 had differences and took the check.
    ''' </summary>
    Private Function setRbStates() As Boolean
        Dim returnVal As Boolean = False

        Try
            setRbStates = False

            ' All four buttons are reset to disabled with "(No differences)" labels first, so a
            ' category whose block is skipped keeps that state.
            rbStep1.Enabled = False : rbStep4bHumDet.Enabled = False : rbStep4bHumMC.Enabled = False : rbStep4bEco.Enabled = False

            rbStep1.Text = "Chemicals Step 1 (No differences)"
            rbStep4bHumDet.Text = "Step 4b Human Deterministic Data (No differences)"
            rbStep4bHumMC.Text = "Step 4b Human Monte Carlo Data (No differences)"
            rbStep4bEco.Text = "Eco Receptors Step 4b (No differences)"

            'Step 1
            If PDNS.numChemDataMismatches > 0 Then
                rbStep1.Text = "Chemical parameters"
                rbStep1.Enabled = True : rbStep1.Checked = True
                returnVal = True
            Else
                rbStep1.Text = "Chemicals parameters (No differences)"
                rbStep1.Enabled = False : rbStep1.Checked = False
            End If


            'HumanStep4b
            If Not PDNS.numRecDBMCDataMismatches Is Nothing Then
                If PDNS.numRecDBMCDataMismatches(0) > 0 Then
                    rbStep4bHumDet.Text = "Step 4b Human Deterministic Data"
                    rbStep4bHumDet.Enabled = True : rbStep4bHumDet.Checked = False : If returnVal = False Then rbStep4bHumDet.Checked = True
                Else
                    rbStep4bHumDet.Text = "Step 4b Human Deterministic Data (No differences)"
                    rbStep4bHumDet.Enabled = False : rbStep4bHumDet.Checked = False
                End If

                If PDNS.numRecDBMCDataMismatches(1) > 0 Then
                    rbStep4bHumMC.Text = "Step 4b Human Monte Carlo Data"
                    rbStep4bHumMC.Enabled = True : rbStep4bHumMC.Checked = False : If returnVal = False Then rbStep4bHumMC.Checked = True
                Else
                    rbStep4bHumMC.Text = "Step 4b Human Monte Carlo Data (No differences)"
                    rbStep4bHumMC.Enabled = False : rbStep4bHumMC.Checked = False
                End If
            End If


            'EcoStep4b
            If PDNS.numEcoDataMismatches > 0 Then
                rbStep4bEco.Text = "Ecological Receptors Step 4b"
                rbStep4bEco.Enabled = True : rbStep4bEco.Checked = False : If returnVal = False Then rbStep4bEco.Checked = True
            Else
                rbStep4bEco.Enabled = False
                rbStep4bEco.Checked = False
                rbStep4bEco.Text = "Eco Receptors Step 4b (No differences)"
            End If

            setRbStates = True
        Catch ex As Exception
            GlobalCatchMessage("", "PostFileOpen", "setRbStates", ex.Message)
        End Try
    End Function


    Private Sub rbShowMe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbShowMe.CheckedChanged
        ' Each time rbShowMe is checked the states are recomputed from the current PDNS counts.
        If rbShowMe.Checked Then
            Panel2.Enabled = True

            setRbStates()


            OKbutton.Enabled = True

        Else
            ' Unchecking disables the panel, OK and all four category buttons.
            Panel2.Enabled = False
            OKbutton.Enabled = False

            rbStep1.Enabled = False : rbStep4bHumDet.Enabled = False : rbStep4bHumMC.Enabled = False : rbStep4bEco.Enabled = False
        End If
    End Sub

    Private Sub rbLater_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLater.CheckedChanged
        ' Panel2 is left enabled, but all four category buttons are disabled.
        Panel2.Enabled = True
        rbStep1.Enabled = False : rbStep4bHumDet.Enabled = False : rbStep4bHumMC.Enabled = False : rbStep4bEco.Enabled = False
    End Sub


    Private Sub OKbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKbutton.Click
        showTheDiffs()
    End Sub

    ''' <summary>
    ''' Maps the checked category to the string read by WinDiffComparisons; if none is checked,
    ''' winnDiffSelection is left unset. Geometry is saved to the shared fields before the modal
    ''' dialog and reapplied after it.
    ''' </summary>
    Private Function showTheDiffs() As Boolean

        Dim diffsForm As New WinDiffComparisons
        If rbStep1.Checked Then
            diffsForm.winnDiffSelection = "Step1_Diff"
        ElseIf rbStep4bHumDet.Checked Then
            diffsForm.winnDiffSelection = "Step4bHumDet"
        ElseIf rbStep4bHumMC.Checked Then
            diffsForm.winnDiffSelection = "Step4bHumMC"
        ElseIf rbStep4bEco.Checked Then
            diffsForm.winnDiffSelection = "Step4bEco"
        End If

        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
        Me.Visible = False
        ' ShowDialog blocks until the dialog closes; a form shown this way is not disposed on
        ' close, hence the explicit Dispose.
        diffsForm.ShowDialog()
        diffsForm.Dispose()
        Me.Left = FormLeft
        Me.Top = FormTop
        Me.Height = FormHeight
        Me.Width = FormWidth
        Me.Visible = True

    End Function

    ''' <summary>
    ''' With rbShowMe checked this opens the differences dialog as OK does; otherwise it closes the
    ''' form.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If rbShowMe.Checked Then
            showTheDiffs()
        Else
            Me.Close()
        End If
    End Sub


    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    Private Sub rbStep4bEco_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStep4bEco.CheckedChanged

    End Sub

    Private Sub rbStep4bHumMC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStep4bHumMC.CheckedChanged

    End Sub

    Private Sub rbStep4bHumDet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStep4bHumDet.CheckedChanged

    End Sub

    Private Sub rbStep1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStep1.CheckedChanged

    End Sub
End Class
