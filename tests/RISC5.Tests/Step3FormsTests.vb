Imports RISC5

Public Class Step3FormsTests
    Inherits TestSupport

    ' The database editors add an item only after an OK from AddNewSelectionToDB; with no name
    ' (or only spaces) given, OK must not close the dialog.
    <Fact>
    Public Sub AddNewSelectionToDB_RefusesOKWithoutAName()
        Dim db As New MainSteps.DBchemEcoData
        db.Sheet_rowNames = New String() {"Benzene", "Toluene"}
        Using dialog As New AddNewSelectionToDB
            dialog.sheetName = "Chemical DB"
            dialog.DB_XLS = db
            dialog.Show()
            Dim nameBox = CType(dialog.Controls.Find("NewSelectionName", True)(0), TextBox)
            Dim okButton = CType(dialog.Controls.Find("btOK", True)(0), Button)

            nameBox.Text = "   "
            okButton.PerformClick()
            Assert.NotEqual(DialogResult.OK, dialog.DialogResult)
            Assert.True(dialog.Visible)

            nameBox.Text = "Xylene"
            okButton.PerformClick()
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
        End Using
    End Sub

End Class
