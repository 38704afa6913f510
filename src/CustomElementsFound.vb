' Lists mismatched names in a dialog and records the user's choice in returnState: 0 means
' continue, 1 means update and continue, and 2 means cancel.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Public Class CustomElementsFound
    Inherits System.Windows.Forms.Form
    Public numMismatches As Integer
    Public uniqueNames() As String
    Public returnState As Integer
    ''' <summary>
    ''' Stays True unless OK was clicked, so closing the form any other way forces returnState to 2
    ''' in OnClosing.
    ''' </summary>
    Private setStateTwo As Boolean = True

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            LBunique.Items.Clear()
            Dim i As Integer
            ' Reads the first numMismatches entries, so uniqueNames must hold at least that many
            ' or the Catch reports the error.
            For i = 0 To numMismatches - 1
                LBunique.Items.Add(uniqueNames(i))
            Next

            rbContinueOnly.Checked = False
            rbUpdateAndContinue.Checked = False
            rbCancel2.Checked = True

        Catch ex As Exception
            GlobalCatchMessage("", "CustomElementsFound", "OnLoad", ex.Message)
        End Try
    End Sub

    Private Sub OKbutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKbutton.Click
        If rbContinueOnly.Checked = True Then
            returnState = 0
        ElseIf rbUpdateAndContinue.Checked = True Then
            returnState = 1
        ElseIf rbCancel2.Checked = True Then
            returnState = 2
        End If
        setStateTwo = False
        Me.Close()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If setStateTwo Then returnState = 2
    End Sub


End Class
