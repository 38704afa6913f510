' Dialog offering a period or comma number format through radio buttons. Both change handlers are
' empty, so the checked button is the only record of the choice.
Imports System.Windows.Forms

Public Class SelectNumberFormat

    Private Sub rbPeriodNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPeriodNumber.CheckedChanged

    End Sub

    Private Sub rbCommaNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCommaNumber.CheckedChanged

    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Setting DialogResult makes ShowDialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
