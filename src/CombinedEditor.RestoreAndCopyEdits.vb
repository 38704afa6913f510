' Handles the editor's restore, copy-to-workbook and add/remove buttons, routing each click by the
' shared CombinedEditType value: 0 to 2 go to CopyEditsToDB_ClickPRJ, 3 and 4 to the ChemEco
' routines, 5 and 6 to DetMC, and 7 to soil. Restore handlers call a MoveData routine in a restore
' mode and report by message box. Most copy handlers first stage edits with a mode 4 MoveData call
' while no workbook is open. They then bind Excel, open the workbook, select the target sheet, run
' MoveData again in mode 2, save without prompts and close. Thread culture may be forced to en-US
' around the Excel work and is put back in Finally.
Imports System.Math
Imports VB = Microsoft.VisualBasic


Partial Public Class CombinedEditor
    Inherits MainStepsForm


#Region "Reset buttons and ComboBox"

#Region "RestoreButtons"

    ''' <summary>
    ''' Resets linkDataFlag and empties linkedTextbox before reloading, then asks MoveDataPRJ in
    ''' mode 3 to restore the entry at lvSelectionIndexPreviousIntoFullChemSet; the three dummy
    ''' strings only fill its output parameters and are never read afterwards.
    ''' </summary>
    Private Sub RestoreExcelButton_ClickChemEco(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim dummy1 As String
        Dim dummy2 As String
        Dim dummy3 As String

        Try
            linkDataFlag = False
            linkedTextbox.Text = ""

            MoveDataPRJ(3, dummy1, False, dummy2, dummy3, lvSelectionIndexPreviousIntoFullChemSet)
            MsgBox("Restoration of 'Values' and 'References' from EXCEL file data complete.")
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RestoreExcelButton_Click", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Restores the selected list-view entry in mode 6, using the row index that getIndexIntoDB_XLS
    ''' finds for LV.LVselectedName in DB_XLS_ChemEco; no workbook is opened, so the empty structEXL
    ''' and the local strings serve only as arguments.
    ''' </summary>
    Private Sub RestoreButton_ClickChemEco(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim textboxPaneTextHold As String
        Dim textboxDataTextHold As String
        Dim dummyEXL As structEXL

        Try
            MoveDataEditChemEco(dummyEXL, DB_XLS_ChemEco, 6, textboxDataText, textboxPaneText, True, textboxPaneTextHold, textboxDataTextHold, getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco))
            MsgBox("Data restored")
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RestoreButton_ClickChemEco", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same mode 6 restore for the DetMC data, but on the shared sEXL_DetMC field and with no row
    ''' index argument.
    ''' </summary>
    Private Sub RestoreButton_ClickDetMC(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim textboxPaneTextHold As String
        Dim textboxDataTextHold As String

        Try
            MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 6, textboxDataText, textboxPaneText, True, textboxPaneTextHold, textboxDataTextHold)
            MsgBox("Data restored")
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RestoreButton_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Soil restore uses mode 7 rather than 6 and a fixed index of 0, whereas the soil copy path
    ''' passes lbPreviousSelectionIndex.
    ''' </summary>
    Private Sub RestoreButton_ClickSoil(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim textboxPaneTextHold As String
        Dim textboxDataTextHold As String
        Dim dummyEXL As structEXL

        Try
            MoveDataFTDBPsoil(dummyEXL, 7, textboxDataText, textboxPaneText, True, textboxPaneTextHold, textboxDataTextHold, 0)
            MsgBox("Data restored")
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RestoreButton_Click", ex.Message)
        End Try
    End Sub

#End Region ' for restore button

#End Region


#Region "Copy Edits to Excel Database"

    Private Sub CopyEditsToDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEditsToDatabase.Click
        Try
            ' Types 3 and 4 name the row by the list-view selection, 5 to 7 by the list box text;
            ' a CombinedEditType outside 0 to 7 falls through with no action, and the Boolean
            ' results of the three functions are not used here.
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then
                CopyEditsToDB_ClickPRJ(sender, e)
            ElseIf CombinedEditType = 3 Or CombinedEditType = 4 Then
                CopyEditsToDB_ClickChemEco(sender, e, LV.LVselectedName)
            ElseIf CombinedEditType = 5 Or CombinedEditType = 6 Then
                CopyEditsToDB_ClickDetMC(sender, e, LBselections.Text)
            ElseIf CombinedEditType = 7 Then
                CopyEditsToDB_ClickSoil(sender, e, LBselections.Text)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "CopyEditsToDB_Click", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Serves types 0 to 2, yet stages and writes through the ChemEco data, sheet and file exactly
    ''' as CopyEditsToDB_ClickChemEco does, taking the row from LV.LVselectedName and returning no
    ''' result.
    ''' </summary>
    Private Sub CopyEditsToDB_ClickPRJ(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim EXLtypeOfChange As String
        Dim tmpstring As String
        Dim oldCult As System.Globalization.CultureInfo

        Dim dummy1 As String
        Dim dummy2 As String

        Dim dummyEXL As structEXL


        ' Captured before the Try so Finally can put the thread culture back even after an early
        ' Exit Sub or an exception.
        oldCult = System.Threading.Thread.CurrentThread.CurrentCulture

        Try
            ' EXCELcultureOverrideOn is a string compared with "True"; when set, all Excel calls
            ' below run under en-US number and date formatting.
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                EXLtypeOfChange = "chemical"
            Else
                EXLtypeOfChange = "receptor"
            End If
            ' Mode 4 runs before Excel is bound, so a False result abandons the copy with nothing
            ' opened; the same textboxDataText and textboxPaneText locals are handed to the mode 2
            ' call below.
            If MoveDataEditChemEco(dummyEXL, DB_XLS_ChemEco, 4, dummy2, dummy1, True, textboxDataText, textboxPaneText, getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco)) = False Then Exit Sub

            ' bindEXL must succeed before Workbooks can be read from EXLapp; the collection is
            ' stored on the structure before openWithPassword receives it.
            If bindEXL(dummyEXL) = False Then Exit Sub
            dummyEXL.EXLwkbs = dummyEXL.EXLapp.Workbooks


            ' Names are compared case-insensitively by upper-casing both sides; both branches open
            ' the same fullPathFileName with the same arguments, and no open happens for any other
            ' sheet name.
            If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                tmpstring = ""
                If openWithPassword(tmpstring, dummyEXL, fullPathFileName, "yapok27") = False Then
                    Exit Sub
                End If
            ElseIf SheetNameChemEco.ToUpper = "Eco Receptor DB".ToUpper Then
                tmpstring = ""
                If openWithPassword(tmpstring, dummyEXL, fullPathFileName, "yapok27") = False Then
                    Exit Sub
                End If
            End If
            ' EXLwkb is read here, so it has to have been set by openWithPassword; the sheet is
            ' stored on the structure and selected before the write.
            dummyEXL.EXLsheet = dummyEXL.EXLwkb.Worksheets.Item(SheetNameChemEco)
            dummyEXL.EXLapp.Sheets(SheetNameChemEco).select()

            ' Mode 2 writes into the open sheet; its result only picks the message text, and the
            ' workbook is saved either way.
            If MoveDataEditChemEco(dummyEXL, DB_XLS_ChemEco, 2, dummy2, dummy1, True, textboxDataText, textboxPaneText, getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco)) Then
                tmpstring = "Modifications to Excel database file complete"
            Else
                tmpstring = "Problem encountered moving data to Excel file  '" & fullPathFileName & "',   sheet  '" & SheetNameChemEco & "'  completed."
            End If

            ' Alerts are switched off so Save runs without stopping on an Excel prompt.
            dummyEXL.EXLapp.DisplayAlerts = False
            dummyEXL.EXLapp.ActiveWorkbook.Save()

            ' Closed here before the message box, and again in Finally, which also covers early
            ' exits and exceptions.
            GFcloseMyWorkbook(dummyEXL, False)

            MsgBox(tmpstring, MsgBoxStyle.OkOnly, "RISC5")


        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "CopyEditsToDB_Click", ex.Message)

        Finally
            GFcloseMyWorkbook(dummyEXL, False)

            ' The culture is restored only under the same flag that changed it on entry.
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = oldCult
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every step through the message box completes; an early exit or a
    ''' caught exception leaves the False set on entry. The failure message also names the item
    ''' passed in LVselectedNameArg.
    ''' </summary>
    Private Function CopyEditsToDB_ClickChemEco(ByRef sender As Object, ByRef e As System.EventArgs, ByVal LVselectedNameArg As String) As Boolean
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim EXLtypeOfChange As String
        Dim tmpstring As String
        Dim oldCult As System.Globalization.CultureInfo

        Dim dummy1 As String
        Dim dummy2 As String
        Dim dummyEXL As structEXL


        CopyEditsToDB_ClickChemEco = False
        oldCult = System.Threading.Thread.CurrentThread.CurrentCulture

        Try
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                EXLtypeOfChange = "chemical"
            Else
                EXLtypeOfChange = "receptor"
            End If
            If MoveDataEditChemEco(dummyEXL, DB_XLS_ChemEco, 4, dummy2, dummy1, True, textboxDataText, textboxPaneText, getIndexIntoDB_XLS(LVselectedNameArg, DB_XLS_ChemEco)) = False Then Exit Function

            If bindEXL(dummyEXL) = False Then Exit Function
            dummyEXL.EXLwkbs = dummyEXL.EXLapp.Workbooks


            If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                tmpstring = ""
                If openWithPassword(tmpstring, dummyEXL, fullPathFileName, "yapok27") = False Then
                    Exit Function
                End If
            ElseIf SheetNameChemEco.ToUpper = "Eco Receptor DB".ToUpper Then
                tmpstring = ""
                If openWithPassword(tmpstring, dummyEXL, fullPathFileName, "yapok27") = False Then
                    Exit Function
                End If
            End If
            dummyEXL.EXLsheet = dummyEXL.EXLwkb.Worksheets.Item(SheetNameChemEco)
            dummyEXL.EXLapp.Sheets(SheetNameChemEco).select()

            If MoveDataEditChemEco(dummyEXL, DB_XLS_ChemEco, 2, dummy2, dummy1, True, textboxDataText, textboxPaneText, getIndexIntoDB_XLS(LVselectedNameArg, DB_XLS_ChemEco)) Then
                tmpstring = "Modifications to Excel database file complete"
            Else
                tmpstring = "Problem encountered moving data to Excel file  '" & fullPathFileName & "'" & vbLf & "   sheet  '" & SheetNameChemEco & "'" & vbLf & "   item '" & LVselectedNameArg & "'"
            End If

            dummyEXL.EXLapp.DisplayAlerts = False
            dummyEXL.EXLapp.ActiveWorkbook.Save()

            GFcloseMyWorkbook(dummyEXL, False)

            MsgBox(tmpstring, MsgBoxStyle.OkOnly, "RISC5")
            CopyEditsToDB_ClickChemEco = True

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "CopyEditsToDB_ClickChemEco", ex.Message)

        Finally
            GFcloseMyWorkbook(dummyEXL, False)

            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = oldCult
            End If
        End Try
    End Function

    ''' <summary>
    ''' Works on the shared sEXL_DetMC field instead of a local structure, so the binding, workbook
    ''' and sheet set here remain on that field after the call; RDBorRDBMC selects both the file
    ''' path and the sheet name from their arrays.
    ''' </summary>
    Private Function CopyEditsToDB_ClickDetMC(ByRef sender As Object, ByRef e As System.EventArgs, ByVal LBselectedItemArg As String) As Boolean
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim tmpstring As String
        Dim oldCult As System.Globalization.CultureInfo

        Dim dummy1 As String
        Dim dummy2 As String

        CopyEditsToDB_ClickDetMC = False

        oldCult = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            ' Staging in mode 4 takes no row index, unlike the ChemEco path, and a False result
            ' exits before Excel is bound.
            If MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 4, dummy2, dummy1, True, textboxDataText, textboxPaneText) = False Then Exit Function

            If bindEXL(sEXL_DetMC) = False Then Exit Function
            sEXL_DetMC.EXLwkbs = sEXL_DetMC.EXLapp.Workbooks

            tmpstring = ""
            ' Opens the human receptor database chosen by RDBorRDBMC; a failed open exits, and
            ' Finally still closes and restores culture.
            If openWithPassword(tmpstring, sEXL_DetMC, project_fullPath_Human_Receptor_database(RDBorRDBMC), "yapok27") = False Then
                Exit Function
            End If
            sEXL_DetMC.EXLsheet = sEXL_DetMC.EXLwkb.Worksheets.Item(SheetNameDetMC(RDBorRDBMC))
            sEXL_DetMC.EXLapp.Sheets(SheetNameDetMC(RDBorRDBMC)).select()

            ' Mode 2 writes into the selected DetMC sheet; as in the other copy paths, the result
            ' only chooses the message, and the save still follows.
            If MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 2, dummy2, dummy1, True, textboxDataText, textboxPaneText) Then
                tmpstring = "Modifications to Excel database file complete"
            Else
                tmpstring = "Problem encountered moving data to Excel file  '" & project_fullPath_Human_Receptor_database(RDBorRDBMC) & "',   sheet  '" & SheetNameDetMC(RDBorRDBMC) & "'  completed."
            End If

            sEXL_DetMC.EXLapp.DisplayAlerts = False
            sEXL_DetMC.EXLapp.ActiveWorkbook.Save()

            GFcloseMyWorkbook(sEXL_DetMC, False)

            MsgBox(tmpstring, MsgBoxStyle.OkOnly, "RISC5")
            CopyEditsToDB_ClickDetMC = True

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "CopyEditsToDB_ClickDetMC", ex.Message)

        Finally
            GFcloseMyWorkbook(sEXL_DetMC, False)
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = oldCult
            End If
        End Try

    End Function

    ''' <summary>
    ''' Has no mode 4 staging call: Excel is bound and the soil workbook opened first, and the mode
    ''' 2 write takes lbPreviousSelectionIndex as the row rather than the LBselectedItemArg text,
    ''' which appears only in the failure message.
    ''' </summary>
    Private Function CopyEditsToDB_ClickSoil(ByRef sender As Object, ByRef e As System.EventArgs, ByVal LBselectedItemArg As String) As Boolean
        Dim textboxPaneText As String
        Dim textboxDataText As String
        Dim tmpstring As String
        Dim dummyEXL As structEXL
        Dim oldCult As System.Globalization.CultureInfo

        Dim dummy1 As String
        Dim dummy2 As String

        CopyEditsToDB_ClickSoil = False

        oldCult = System.Threading.Thread.CurrentThread.CurrentCulture

        Try
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            If bindEXL(dummyEXL) = False Then Exit Function
            dummyEXL.EXLwkbs = dummyEXL.EXLapp.Workbooks

            ' The soil workbook is opened with empty strings for both the first argument and the
            ' password argument.
            If openWithPassword("", dummyEXL, project_fullPath_Soil_properties_database, "") = False Then
                Exit Function
            End If
            dummyEXL.EXLsheet = dummyEXL.EXLwkb.Worksheets.Item(SheetNameSoil)
            dummyEXL.EXLapp.Sheets(SheetNameSoil).select()

            ' The result of the write only decides the message; the save and close below run
            ' either way.
            If MoveDataFTDBPsoil(dummyEXL, 2, dummy2, dummy1, True, textboxDataText, textboxPaneText, lbPreviousSelectionIndex) Then
                tmpstring = "Modifications to Excel database file complete"
            Else
                tmpstring = "Problem encountered moving data to Excel file  '" & project_fullPath_Soil_properties_database & "'" & vbLf & "   sheet  '" & SheetNameSoil & "'" & vbLf & "   soil type '" & LBselectedItemArg
            End If

            dummyEXL.EXLapp.DisplayAlerts = False
            dummyEXL.EXLapp.ActiveWorkbook.Save()
            GFcloseMyWorkbook(dummyEXL, False)

            MsgBox(tmpstring, MsgBoxStyle.OkOnly, "Excel database copy complete.")

            ' Set only after save, close and message box have all completed.
            CopyEditsToDB_ClickSoil = True
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "CopyEditsToDB_ClickSoil", ex.Message)

        Finally
            GFcloseMyWorkbook(dummyEXL, False)

            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = oldCult
            End If
        End Try
    End Function

#End Region


#Region "Add/Remove Editor items from Excel Database"

    ''' <summary>
    ''' Add is offered only for types 3 to 7; types 0 to 2 fall through doing nothing.
    ''' </summary>
    Private Sub AddItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddItemButton.Click
        Try
            If CombinedEditType = 3 Or CombinedEditType = 4 Then
                AddRemoveItemToExcel_ClickChemEco("Add", sender, e)
            ElseIf CombinedEditType = 5 Or CombinedEditType = 6 Then
                AddRemoveItemToExcel_ClickDetMC("Add", sender, e)
            ElseIf CombinedEditType = 7 Then
                AddRemoveItemToExcel_ClickSoil("Add", sender, e)
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "AddItemButton_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same dispatch as AddItemButton_Click, passing "Remove" instead of "Add".
    ''' </summary>
    Private Sub RemoveItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveItemButton.Click
        Try
            If CombinedEditType = 3 Or CombinedEditType = 4 Then
                AddRemoveItemToExcel_ClickChemEco("Remove", sender, e)
            ElseIf CombinedEditType = 5 Or CombinedEditType = 6 Then
                AddRemoveItemToExcel_ClickDetMC("Remove", sender, e)
            ElseIf CombinedEditType = 7 Then
                AddRemoveItemToExcel_ClickSoil("Remove", sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "RemoveItemButton_Click", ex.Message)
        End Try
    End Sub



    ' Add and Remove ChemEco database items

    Private Sub AddRemoveItemToExcel_ClickChemEco(ByVal addRemoveFlag As String, ByRef sender As Object, ByRef e As System.EventArgs)
        ' A False from addRemoveChemEcoToDatabaseFile only triggers an Exit Sub at what is already
        ' the end of the method, so a failed add or remove is not reported from here.
        Try
            If addRemoveFlag = "Add" Then
                ' The dialog receives the current sheet name and DB_XLS_ChemEco before it is
                ' shown.
                Dim addNewForm As New AddNewSelectionToDB
                addNewForm.sheetName = SheetNameChemEco
                addNewForm.DB_XLS = DB_XLS_ChemEco

                If addNewForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' The chosen name goes into the form field addRemoveRowName, and newCASnumber
                    ' is set only for the chemical sheet, before the database file routine runs;
                    ' any dialog result other than OK exits without calling it.
                    addRemoveRowName = addNewForm.NewSelectionName.Text
                    If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                        newCASnumber = addNewForm.NewCASnumber.Text
                    End If
                    If addRemoveChemEcoToDatabaseFile("Add", DB_XLS_ChemEco, addRemoveRowName) = False Then
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If

            ElseIf addRemoveFlag = "Remove" Then

                ' Remove needs no dialog: the row is the current list-view selection. The type
                ' check repeats the one in RemoveItemButton_Click, so calls from there always pass
                ' it.
                If CombinedEditType = 3 Or CombinedEditType = 4 Then
                    addRemoveRowName = LV.LVselectedName
                    If addRemoveChemEcoToDatabaseFile("Remove", DB_XLS_ChemEco, addRemoveRowName) = False Then
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "AddChemEcoToExcel_Click", ex.Message)
        End Try
    End Sub

#End Region

End Class
