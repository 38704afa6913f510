' Lets the user pick one of five Excel database sheets, checks that the workbook opens and holds
' that sheet, then shows a CombinedEditor dialog in a mode matching the sheet. Each click handler
' sets SheetName and tbFilename.Text, then calls btEditViewFun, which calls fileContainsSheet with
' that shared state. btEditViewFun keeps reopening the editor, and rereading the database between
' passes, for as long as MainSteps.exitAndReloadFlag stays True. Window position and size pass
' both ways through the shared MainSteps fields, and Excel work runs under an en-US culture when
' MainSteps.EXCELcultureOverrideOn is "True".
Imports Microsoft.Office.Interop
Imports System.Globalization
Imports System.Threading
Imports System.IO

Public Class ExcelFilesMasterProcessor
    Inherits MainStepsForm


    ''' <summary>
    ''' Main form that OnLoad hides once this form is shown; it must be assigned before the form
    ''' loads.
    ''' </summary>
    Public MainStepsPtr As MainSteps
    '----------------------------------------------------------------------
    Public needToUpdateEXCELfiles As Boolean


    '----------------------------------------------------------------------
    Private fileSelected As Boolean = False
    ''' <summary>
    ''' Only the two human receptor handlers assign this; the other handlers take their path from
    ''' project-level full-path variables.
    ''' </summary>
    Private ExcelShortFilename As String    '----------------------------
    Private ExcelFullPathFilename As String '----------------------------
    ''' <summary>
    ''' Chosen by the click handlers and read by fileContainsSheet and btEditViewFun to pick the
    ''' open password and the editor mode.
    ''' </summary>
    Private SheetName As String '-----------------------------------------

    '----------------------------------------------------------------------

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Try
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
            ' The form stays invisible while geometry and fields are set, and is shown only at the
            ' end of the Try.
            Me.Visible = False

            EnableRequiredObjects()
            EnableCancelOnly()

            initializeScreen()
            needToUpdateEXCELfiles = False

            Me.Visible = True
            MainStepsPtr.Visible = False
        Catch ex As Exception
            GlobalCatchMessage("", "ExcelFilesMasterProcessor", "OnLoad", ex.Message)
        End Try
    End Sub
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    Private Sub initializeScreen()
        ' Starts on the chemical sheet, with the path built as InputsPath\ExcelShortFilename.XLS.
        fileSelected = True
        SheetName = "Chemical DB"
        tbFilename.Text = MainSteps.InputsPath & "\" & ExcelShortFilename & ".XLS"
    End Sub
    '----------------------------------------------------------------------
    Private Function fileContainsSheet(ByVal tSheetName As String) As Boolean
        ' Returns True only when binding Excel, opening the workbook, finding the worksheet and
        ' selecting it all succeed. Any exception in the inner Try is swallowed, so the result
        ' stays False.
        Dim EXL As MainSteps.structEXL
        fileContainsSheet = False
        ' The thread culture is saved before any override so the Finally block can put it back.
        Dim saveCultureInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            End If
            Try
                ' Leaving with Exit Function still runs the Finally block, so the workbook is
                ' closed and the culture restored.
                If bindEXL(EXL) = False Then Exit Function
                EXL.EXLwkbs = DirectCast(EXL.EXLapp, Excel._Application).Workbooks
                ' Chemical DB and Eco Receptor DB are opened with a password argument, and the
                ' other three sheets with an empty one. A sheet name outside these five opens no
                ' workbook here.
                If tSheetName = "Chemical DB" Then
                    If openWithPassword("", EXL, tbFilename.Text, "YOUR_DB_PASSWORD") = False Then
                        Exit Function
                    End If
                ElseIf tSheetName = "Receptor DB" Then
                    If openWithPassword("", EXL, tbFilename.Text, "") = False Then
                        Exit Function
                    End If
                ElseIf tSheetName = "Receptor DB MC" Then
                    If openWithPassword("", EXL, tbFilename.Text, "") = False Then
                        Exit Function
                    End If
                ElseIf tSheetName = "Eco Receptor DB" Then
                    If openWithPassword("", EXL, tbFilename.Text, "YOUR_DB_PASSWORD") = False Then
                        Exit Function
                    End If
                ElseIf tSheetName = "F&T DB" Then
                    If openWithPassword("", EXL, tbFilename.Text, "") = False Then
                        Exit Function
                    End If
                End If
                ' Looking up a worksheet name that the workbook does not contain throws, which the
                ' inner Catch turns into a False result.
                EXL.EXLsheet = DirectCast(EXL.EXLwkb, Excel._Workbook).Worksheets(tSheetName)
                DirectCast(EXL.EXLapp, Excel._Application).Sheets(tSheetName).select()
                fileContainsSheet = True
            Catch ex As Exception
            End Try
        Catch ex As Exception
            GlobalCatchMessage("", "ExcelFilesMasterProcessor", "fileContainsSheet", ex.Message)
        Finally
            Try
                ' Alerts are turned off before closing so Excel shows no prompt. Closing happens
                ' on every path, because the check only probes the file and leaves nothing open.
                DirectCast(EXL.EXLapp, Excel._Application).DisplayAlerts = False
                GFcloseMyWorkbook(EXL, False)
            Catch ex As Exception
            End Try
            ' The culture is restored under the same condition that set it, so it is left alone
            ' when no override was applied.
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = saveCultureInfo
            End If
        End Try
    End Function

    Private Sub EditChemical_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditChemical.Click
        ' The chemical sheet's path comes from a project-level variable rather than InputsPath.
        SheetName = "Chemical DB"
        tbFilename.Text = project_fullPath_RISC_Chem_Properties_Database
        btEditViewFun()
    End Sub

    Private Sub EditHumanReceptorDeterministic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditHumanReceptorDeterministic.Click
        ' Both human receptor handlers point at the same workbook and differ only in sheet name,
        ' deterministic versus MC.
        ExcelShortFilename = "Human receptor database"
        SheetName = "Receptor DB"
        tbFilename.Text = MainSteps.InputsPath & "\" & ExcelShortFilename & ".xls"
        btEditViewFun()
    End Sub
    Private Sub EditHumanReceptorMC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditHumanReceptorMC.Click
        ExcelShortFilename = "Human receptor database"
        SheetName = "Receptor DB MC"
        tbFilename.Text = MainSteps.InputsPath & "\" & ExcelShortFilename & ".xls"
        btEditViewFun()
    End Sub
    Private Sub EditEcologicalParameters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditEcologicalParameters.Click
        SheetName = "Eco Receptor DB"
        tbFilename.Text = project_fullPath_Eco_Receptor_database
        btEditViewFun()
    End Sub
    Private Sub EditSoil_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditSoil.Click
        ' The soil editor works on the F&T database sheet.
        SheetName = "F&T DB"               'Soil is now stored in a F&T database of soils
        tbFilename.Text = project_fullPath_Soil_properties_database
        btEditViewFun()
    End Sub
    '----------------------------------------------------------------------
    Private Sub btEditViewFun()
        Try
            ' Geometry is stored into MainSteps before editing, and the Finally block reapplies
            ' whatever MainSteps holds afterwards.
            MainSteps.FormLeft = Me.Left
            MainSteps.FormTop = Me.Top
            MainSteps.FormHeight = Me.Height
            MainSteps.FormWidth = Me.Width
            needToUpdateEXCELfiles = True
            ' Every editor branch runs only after the workbook has been opened and closed again as
            ' a probe.
            If fileContainsSheet(SheetName) = True Then
                ' Chemical and eco sheets share one loop and differ only in edit type and reload
                ' routine.
                If SheetName = "Chemical DB" Or SheetName = "Eco Receptor DB" Then
                    Dim objCombinedReceptorEditor As CombinedEditor
                    MainSteps.exitAndReloadFlag = True
                    ' The loop repeats while the flag stays True. It ends when something clears
                    ' the flag during the dialog, or when a bind or reload returns False and the
                    ' method exits.
                    While MainSteps.exitAndReloadFlag = True
                        '------------------------------------------------------------------------
                        objCombinedReceptorEditor = New CombinedEditor
                        If SheetName = "Chemical DB" Then
                            ' Editor modes by sheet are 3 chemical, 4 eco receptor, 5 receptor DB,
                            ' 6 receptor DB MC and 7 soil.
                            objCombinedReceptorEditor.CombinedEditType = 3  'New 3x3 form
                        ElseIf SheetName = "Eco Receptor DB" Then
                            objCombinedReceptorEditor.CombinedEditType = 4  'New 3x3 form
                        End If
                        ' The editor receives a back-reference to this form, plus the sheet name
                        ' for both of its sheet properties and the file path.
                        objCombinedReceptorEditor.ExcelFilesMasterProcessorPtr = Me
                        objCombinedReceptorEditor.SheetNamePRJ = SheetName
                        objCombinedReceptorEditor.SheetNameChemEco = SheetName
                        objCombinedReceptorEditor.fullPathFileName = tbFilename.Text
                        If objCombinedReceptorEditor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        End If
                        ' The dialog result is not used in this branch; only the flag decides
                        ' whether to loop.
                        objCombinedReceptorEditor.Dispose()
                        '---------------------------------------------------------------------
                        If MainSteps.exitAndReloadFlag = True Then
                            If SheetName = "Chemical DB" Then
                                ' The database is reread only when needToRead_Chem_DB_names is
                                ' True; otherwise the loop reopens the editor without reading. The
                                ' eco and soil branches test the same chemical flag.
                                If MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True Then
                                    objCombinedReceptorEditor.Close()
                                    ' The value 100 is handed to the reader by reference, so the
                                    ' reader can change it.
                                    Dim xline As Integer = 100 'to be passed in by reference
                                    Dim EXL As MainSteps.structEXL
                                    ' Only the chemical reload binds Excel and its Workbooks
                                    ' collection itself and passes "Initial". The other branches
                                    ' pass a new EXL with "Reload".
                                    If bindEXL(EXL) = False Then Exit Sub
                                    EXL.EXLwkbs = DirectCast(EXL.EXLapp, Excel._Application).Workbooks
                                    If readChemicalDBFile("Initial", EXL, xline) = False Then
                                        Exit Sub
                                    End If
                                End If

                            ElseIf SheetName = "Eco Receptor DB" Then
                                If MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True Then
                                    objCombinedReceptorEditor.Close()
                                    Dim xline As Integer = 100 'to be passed in by reference
                                    Dim EXL As MainSteps.structEXL
                                    If readEcoReceptorDBFile("Reload", EXL, xline) = False Then Exit Sub

                                End If
                            End If
                        End If
                    End While
                    '---------------------------------------------------
                ElseIf SheetName = "Receptor DB" Then
                    ' RDBorRDBMC records which receptor sheet is being edited, 0 for deterministic
                    ' and 1 for MC. Both branches reload through readReceptorDB_MC.
                    RDBorRDBMC = 0
                    Dim objCombinedReceptorEditor As CombinedEditor
                    MainSteps.exitAndReloadFlag = True
                    While MainSteps.exitAndReloadFlag = True
                        objCombinedReceptorEditor = New CombinedEditor
                        objCombinedReceptorEditor.CombinedEditType = 5
                        objCombinedReceptorEditor.ExcelFilesMasterProcessorPtr = Me
                        ' An OK result swaps the navigation buttons, hiding GoBackB and showing
                        ' ContinueB.
                        If objCombinedReceptorEditor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            GoBackB.Visible = False
                            ContinueB.Visible = True
                        End If
                        objCombinedReceptorEditor.Dispose()
                        ' Unlike the chemical, eco and soil branches, the receptor branches reload
                        ' whenever the flag is still True, without checking
                        ' needToRead_Chem_DB_names.
                        If MainSteps.exitAndReloadFlag = True Then
                            objCombinedReceptorEditor.Close()
                            Dim xline As Integer = 100 'to be passed in by reference
                            Dim EXL As MainSteps.structEXL
                            If readReceptorDB_MC("Reload", EXL, xline) = False Then Exit Sub
                        End If
                    End While

                ElseIf SheetName = "Receptor DB MC" Then
                    RDBorRDBMC = 1
                    Dim objCombinedReceptorEditor As CombinedEditor
                    MainSteps.exitAndReloadFlag = True
                    While MainSteps.exitAndReloadFlag = True
                        objCombinedReceptorEditor = New CombinedEditor
                        objCombinedReceptorEditor.CombinedEditType = 6
                        objCombinedReceptorEditor.ExcelFilesMasterProcessorPtr = Me
                        If objCombinedReceptorEditor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            GoBackB.Visible = False
                            ContinueB.Visible = True
                        End If
                        objCombinedReceptorEditor.Dispose()
                        If MainSteps.exitAndReloadFlag = True Then
                            objCombinedReceptorEditor.Close()
                            Dim xline As Integer = 100 'to be passed in by reference
                            Dim EXL As MainSteps.structEXL
                            If readReceptorDB_MC("Reload", EXL, xline) = False Then Exit Sub
                        End If
                    End While
                ElseIf SheetName = "F&T DB" Then
                    Dim objCombinedS As CombinedEditor
                    MainSteps.exitAndReloadFlag = True
                    While MainSteps.exitAndReloadFlag = True
                        objCombinedS = New CombinedEditor
                        objCombinedS.CombinedEditType = 7
                        objCombinedS.ExcelFilesMasterProcessorPtr = Me
                        ' An error in the soil editor or its reload is reported and not thrown, and
                        ' exitAndReloadFlag is cleared so the loop ends.
                        Try
                            ' The soil dialog's result is ignored; only the flag and
                            ' needToRead_Chem_DB_names decide what happens next.
                            objCombinedS.ShowDialog() 'NOTE: There were no change values
                            objCombinedS.Dispose()
                            If MainSteps.exitAndReloadFlag = True Then
                                If MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True Then
                                    objCombinedS.Close()
                                    Dim xline As Integer = 100 'to be passed in by reference
                                    Dim EXL As MainSteps.structEXL
                                    ' Exit Sub here leaves the loop and the method, and the outer
                                    ' Finally still restores the form.
                                    If readFandTDB("Reload", EXL, xline) = False Then Exit Sub
                                End If
                            End If
                        Catch ex As Exception
                            MsgBox("Fatal error trying to edit Soil DB sheet values. " & vbLf & ex.Message)
                            MainSteps.exitAndReloadFlag = False
                        End Try
                    End While
                Else
                    ' Reached for a sheet name outside the five handled ones; the message names
                    ' both the sheet and the file.
                    MsgBox("Invalid Sheetname = " & SheetName & vbLf & "  in file " & tbFilename.Text)
                End If
                '---------------------------------------------------
            Else
                ' A missing file, an unreadable file and a missing sheet all produce the same
                ' message, because fileContainsSheet reports only True or False.
                MsgBox("File '" & tbFilename.Text & "' either does not exist, is invalid, or does not contain sheet '" & SheetName & "'" & vbLf & vbLf & "Unable to continue.")
                Exit Sub
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "ExcelFilesMasterProcessor", "btEditViewFun", ex.Message)
        Finally
            ' The Finally block runs on every exit path, including each Exit Sub, so the form is
            ' always reshown with the MainSteps geometry.
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
            Me.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows a message naming the current SheetName and changes no sheet data; the two handlers
    ''' below behave the same way.
    ''' </summary>
    Private Sub btAddRow_Click(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox("Code to add row to sheet '" & SheetName & "' is still under construction.")
    End Sub

    Private Sub btRemoveLine_Click(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox("Code to remove row to sheet '" & SheetName & "' is still under construction.")
    End Sub

    Private Sub btCopyData_Click(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox("Code to copy row of sheet '" & SheetName & "' data to project is still under construction.")
    End Sub

End Class
