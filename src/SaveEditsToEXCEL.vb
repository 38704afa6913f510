''' <summary>
''' Dialog that stores the user's choice in the public result field as "Update", "Discard" or
''' "Cancel". OnLoad checks the Update option before the base Load handler runs, and only the OK
''' button changes result from its default.
''' </summary>
Public Class SaveEditsToEXCEL
    Public result As String
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Me.rbUpdateEXCEL.Checked = True ' Sets 1)  as default selection
        MyBase.OnLoad(e)
    End Sub

    Private Sub SaveEditsToEXCEL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults to Cancel, so closing the form any way other than OK reports Cancel.
        Me.result = "Cancel"
    End Sub

    Private Sub cbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOK.Click
        ' If no option is checked, result keeps its earlier value.
        If Me.rbUpdateEXCEL.Checked Then
            Me.result = "Update"
        ElseIf Me.rbDiscardEdits.Checked Then
            Me.result = "Discard"
        ElseIf Me.rbCancel.Checked Then
            Me.result = "Cancel"
        End If
        Me.Close()
    End Sub
End Class
