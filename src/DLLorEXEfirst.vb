''' <summary>
''' Dialog form whose OK button closes it, reporting OK when shown modally.
''' </summary>
Public Class DLLorEXEfirst

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Set before Close so a modal caller sees OK.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
