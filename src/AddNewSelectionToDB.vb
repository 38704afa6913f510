''' <summary>
''' Takes the name of a new chemical, eco receptor, human receptor or soil for the database
''' editors, and the CAS number of a new chemical. The editors read NewSelectionName and
''' NewCASnumber after an OK and then add the item to sheetName.
''' </summary>
Public Class AddNewSelectionToDB

    Public sheetName As String
    ''' <summary>
    ''' The sheet as the editor read it, holding the names already in the database.
    ''' </summary>
    Public DB_XLS As MainSteps.DBchemEcoData

    ''' <summary>
    ''' The CAS number is asked for only on the chemical sheet, the only one the editor writes it to.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            LabelTitle.Text = "Add new item to database sheet  '" & sheetName & "'"
            If sheetName.ToUpper <> "Chemical DB".ToUpper Then
                LabelCASnumber.Visible = False
                NewCASnumber.Visible = False
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "AddNewSelectionToDB", "OnLoad", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' OK is offered only while a name is given.
    ''' </summary>
    Private Sub NewSelectionName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewSelectionName.TextChanged
        btOK.Enabled = (Trim(NewSelectionName.Text) <> "")
    End Sub

    ''' <summary>
    ''' A name already in the sheet is refused and the dialog stays open; otherwise it closes with OK.
    ''' </summary>
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Try
            If nameInDatabase(NewSelectionName.Text) Then
                MsgBox("'" & Trim(NewSelectionName.Text) & "' is already in the database." & vbLf & "Please enter another name.")
                Exit Sub
            End If
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            GlobalCatchMessage("", "AddNewSelectionToDB", "btOK_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Names are compared trimmed and in any case, as the editors sort them. The chemical and eco
    ''' receptor sheets hold one item a row (Sheet_rowNames); the human receptor and soil sheets
    ''' one item a column block (Sheet_variableNames).
    ''' </summary>
    Private Function nameInDatabase(ByVal newName As String) As Boolean
        Dim names() As String
        nameInDatabase = False
        If sheetName.ToUpper = "Chemical DB".ToUpper Or sheetName.ToUpper = "Eco Receptor DB".ToUpper Then
            names = DB_XLS.Sheet_rowNames
        Else
            names = DB_XLS.Sheet_variableNames
        End If
        For Each existingName As String In names
            If Trim(existingName).ToUpper = Trim(newName).ToUpper Then
                nameInDatabase = True
                Exit Function
            End If
        Next
    End Function

End Class
