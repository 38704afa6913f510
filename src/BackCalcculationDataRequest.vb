''' <summary>
''' Asked on the way into Step 3 after a finished back calculation: Step 3 shows either the forward
''' data or the back-calculated concentrations. The caller sets both radio buttons from
''' PD.rbForward and reads rbForward after an OK; Cancel leaves Step 3 unopened.
''' </summary>
Public Class BackCalcculationDataRequest

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
