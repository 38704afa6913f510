''' <summary>
''' Dialog whose OK button closes it and makes ShowDialog return OK.
''' </summary>
Public Class SetEXCELCultureOverride

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
