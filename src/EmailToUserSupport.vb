''' <summary>
''' A confirmation dialog: Continue closes it with OK, while Cancel closes it without setting any
''' DialogResult.
''' </summary>
Public Class EmailToUserSupport

    Private Sub btContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btContinue.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

End Class
