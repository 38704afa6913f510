' Dialog that shows the current project's description, file name and save date, and lets the user
' choose between the Step3DCdet and Step3DCmc options. The Enter button closes the form with
' DialogResult.OK. Continue first checks that the data sources for the chosen option are marked
' complete, then sets PD.Step3HumanDCdeterministicChosen and closes.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Public Class DetOrMC
    Inherits MainStepsForm

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            ' Hidden while the fields are filled; it is made visible again after Try, so a load
            ' error still leaves the form shown.
            Me.Visible = False

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel
            EnableRequiredObjects()

        Catch ex As Exception
            GlobalCatchMessage("", "DetOrMC", "OnLoad", ex.Message)
        End Try
        Me.Visible = True
    End Sub

    Private Sub btEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnter.Click
        Dim button = Windows.Forms.DialogResult.OK
        Me.DialogResult = button
        Me.Close()
    End Sub

    Private Sub Step3DCdet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step3DCdet.CheckedChanged

    End Sub

    Private Sub Step3DCmc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Step3DCmc.CheckedChanged

    End Sub

    ''' <summary>
    ''' Checks the chosen option's completion flags against PD.nDirectMedia: with 1, only element 0
    ''' must be True; with 2, elements 0 and 1 must both be True. For example, nDirectMedia = 2 with
    ''' element 1 False shows the prompt and keeps the form open.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Step3DCdet.Checked Then
                'Check to see if user clicked through the enter criteria form, and required objects were completed.
                If PD.nDirectMedia = 1 Then
                    If PD.DCsourcesInUseCompleted(0) = False Then
                        MsgBox("Click the enter button to specify your data.")
                        Exit Sub
                    End If
                ElseIf PD.nDirectMedia = 2 Then
                    If (PD.DCsourcesInUseCompleted(0) = False) Or (PD.DCsourcesInUseCompleted(1) = False) Then
                        MsgBox("Click the enter button to specify your data.")
                        Exit Sub
                    End If
                Else
                    ' Any nDirectMedia other than 1 or 2 reports its value and leaves the form
                    ' open without setting the flag.
                    MsgBox("Error 1 in function ContinueB_Click in module DetOrMC,  bDirectMedia = " & Str(PD.nDirectMedia))
                    Exit Sub
                End If
                PD.Step3HumanDCdeterministicChosen = True
            Else
                'Check to see if user clicked through the enter criteria form, and required objects were completed.
                If PD.nDirectMedia = 1 Then
                    If PD.DCMCsourcesInUseCompleted(0) = False Then
                        MsgBox("Click the enter button to specify your data.")
                        Exit Sub
                    End If
                ElseIf PD.nDirectMedia = 2 Then
                    If (PD.DCMCsourcesInUseCompleted(0) = False) Or (PD.DCMCsourcesInUseCompleted(1) = False) Then
                        MsgBox("Click the enter button to specify your data.")
                        Exit Sub
                    End If
                Else
                    MsgBox("Error 2 in function ContinueB_Click in module DetOrMC,  bDirectMedia = " & Str(PD.nDirectMedia))
                    Exit Sub
                End If
                PD.Step3HumanDCdeterministicChosen = False
            End If
            ' Reached only when the completion checks passed and the flag was set.
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "DetOrMC", "Continue_Click", ex.Message)
        End Try
    End Sub
End Class
