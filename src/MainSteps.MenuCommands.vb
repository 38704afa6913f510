' Menu and button handlers for the main steps form. They export the selected receptors' exposure
' parameters to a new Excel worksheet, and open the master database editor, re-reading data and
' resetting the form when the editor reports changed files. They let the user pick the number
' format, the Excel culture override and the DLL/EXE order, each stored in the registry. They also
' ask whether to save the project when the form closes. The handlers share project state through
' PD, PDNS and NR, plus the string settings EXCELcultureOverrideOn and DLLorEXEfirst. The culture
' setting decides whether the Excel export runs under en-US.
Option Strict Off
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Imports Diagnostics = System.Diagnostics
Imports System.IO
Imports System.Globalization
Imports System.Threading

Partial Public Class MainSteps
    Inherits RISC5.MainStepsForm


    ''' <summary>
    ''' Builds a fixed layout on a new sheet: a title on row 2, receptor labels on row 4 and names
    ''' on row 5, column headers on row 6, and one parameter per row from row 7 down. Column C holds
    ''' the first receptor and column F the optional second. It then formats, shows and closes
    ''' Excel.
    ''' </summary>
    Protected Overloads Overrides Sub CopyRecpToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Kept so the Finally block can put back the thread culture after the temporary en-US
        ' switch.
        Dim CultInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim IndexToExp As Integer
        Dim N As Integer
        Dim r As Integer
        Dim c As Integer
        Dim j As Integer
        Dim k As Integer
        Dim sEXL As structEXL
        Dim ReceptorSelect As String
        Dim CurrentHora As String
        Dim RecTableRow As Integer
        Dim i As Integer


        Try
            ' The setting is the string "True" or "False", as written by the culture override
            ' handler below; any other value leaves the culture alone.
            If EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            End If

            ' An enabled Step5 is taken as proof that receptors were picked in step 4. Exit Sub
            ' still runs the Finally block, so the culture switched just above is restored.
            If Step5.Enabled = False Then
                MsgBox("Need to select receptors in step4 first")
                Exit Sub
            End If

            ' r is the receptor header row (4), j is the first data row (7) and c is column C; row
            ' r+2 (6) carries the column headers.
            ReceptorSelect = "Receptor Parameters"
            RecTableRow = 2
            r = 4
            j = 7
            c = 3

            'Open EXCEL workbook, add a page, put in column headers, and autofit
            If Not ModuleXPorVista.bindEXL(sEXL) Then Exit Try ' exit on failure
            ' Adds a workbook and a sheet inside it; every later cell write targets this sheet.
            sEXL.EXLsheet = sEXL.EXLapp.Workbooks.Add.Worksheets.Add
            CurrentHora = "Exposure Parameters Selected"

            sEXL.EXLsheet.Cells(RecTableRow, 1) = CurrentHora
            ' The title is merged across columns A to F of row 2 and centred.
            sEXL.EXLsheet.Range(sEXL.EXLsheet.Cells(RecTableRow, 1), sEXL.EXLsheet.Cells(RecTableRow, 6)).Select()
            With sEXL.EXLapp.Selection
                .HorizontalAlignment = Excel.Constants.xlCenter
                .merge()
                .font.size = 16
                .font.colorindex = 53 'dark blue
            End With


            sEXL.EXLsheet.Cells(r, c) = "Receptor 1"
            sEXL.EXLsheet.Cells(r, c).HorizontalAlignment = Excel.Constants.xlCenter
            sEXL.EXLsheet.Cells(r + 1, c) = PD.RecComboBoxReceptorSelection(0)
            sEXL.EXLsheet.Cells(r + 1, c).HorizontalAlignment = Excel.Constants.xlCenter
            ' Column F is filled only in two-receptor mode; the additive check box changes only
            ' its header text.
            If PD.rbReceptorCountTwo Then
                'Horizontal EXCEL values
                If PD.RecCheckBoxAdditiveState = False Then
                    sEXL.EXLsheet.Cells(r, 6) = "Receptor 2"
                Else
                    sEXL.EXLsheet.Cells(r, 6) = "Receptor 2 (Additive)"
                End If
                sEXL.EXLsheet.Cells(r, 6).HorizontalAlignment = Excel.Constants.xlCenter
                sEXL.EXLsheet.Cells(r + 1, 6) = PD.RecComboBoxReceptorSelection(1)
                sEXL.EXLsheet.Cells(r + 1, 6).HorizontalAlignment = Excel.Constants.xlCenter
            End If


            sEXL.EXLsheet.Cells(r + 2, 1) = "Exposure Parameters"
            sEXL.EXLsheet.Cells(r + 2, 2) = "Units"

            ' Display row i maps through RecTB_Descriptions_IndexIntoRecDefns to a column of
            ' RecData_UserDataStr, whose first index is receptor 0 or 1. For example, with three
            ' rows the data lands on rows 7, 8 and 9, and k ends at 9.
            For i = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                IndexToExp = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(i)
                k = j + i
                sEXL.EXLsheet.Cells(k, 1) = PD.RecTb.RecTB_Descriptions(i)
                sEXL.EXLsheet.Cells(k, 2) = PD.RecTb.RecTB_Units(i)
                ' Values are written as the stored strings and right-aligned, whatever their
                ' content.
                sEXL.EXLsheet.Cells(k, 3) = PD.RecTb.RecData_UserDataStr(0, IndexToExp)

                ''Check difference between number entering foramt and string entering formt
                sEXL.EXLsheet.Cells(k, 3).HorizontalAlignment = Excel.Constants.xlRight

                If PD.rbReceptorCountTwo Then
                    sEXL.EXLsheet.Cells(k, 6) = PD.RecTb.RecData_UserDataStr(1, IndexToExp)
                    sEXL.EXLsheet.Cells(k, 6).HorizontalAlignment = Excel.Constants.xlRight
                End If
            Next


            'Horizontal EXCEL values
            With sEXL.EXLsheet
                ' The header band spans rows 4 to 6, over A:G with two receptors or A:C with one.
                If PD.rbReceptorCountTwo Then
                    .Range(.Cells(r, 1), .Cells(r + 2, 7)).Select()
                Else
                    .Range(.Cells(r, 1), .Cells(r + 2, 3)).Select()
                End If
                With sEXL.EXLapp.Selection
                    'format background color
                    .interior.colorindex = 9
                    .interior.pattern = Excel.Constants.xlSolid
                    .interior.patterncolorindex = 17
                    .font.bold = True
                    .font.italic = True
                    .font.color = RGB(255, 255, 255)
                End With

                If PD.rbReceptorCountTwo Then
                    ' k is the last data row left by the loop. With zero rows the loop never runs
                    ' and k stays 0, so Cells(0, 1) is not a valid cell and the exception goes to
                    ' the Catch below.
                    .Range(.Cells(j, 1), .Cells(k, 7)).Select()
                Else
                    .Range(.Cells(j, 1), .Cells(k, 3)).Select()
                End If
                With sEXL.EXLapp.Selection.interior
                    .colorindex = 6
                    .pattern = Excel.Constants.xlGray75
                    .patterncolorindex = 2
                End With
                ' Columns D, E and G only act as narrow spacers around the second receptor's
                ' column F.
                .Columns("A:A").columnwidth = 50
                .Columns("B:B").columnwidth = 12
                .Columns("C:C").columnwidth = 20
                If PD.rbReceptorCountTwo Then
                    .Columns("D:D").columnwidth = 5
                    .Columns("E:E").columnwidth = 5
                    .Columns("F:F").columnwidth = 20
                    .Columns("G:G").columnwidth = 5
                End If
                ' Selecting A1 leaves the cursor at the top of the sheet instead of on the shaded
                ' block.
                .Range("A1:A1").Select()
            End With


            'rename the selected sheet as ReceptorSelect (but no more than 31 characters)
            sEXL.EXLapp.Sheets.Item(sEXL.EXLapp.Sheets(1).name).Name = Mid(ReceptorSelect, 1, 31)

            'create the new spreadsheet with an alert-off switch
            Try
                sEXL.EXLapp.DisplayAlerts = False
            Finally
                sEXL.EXLapp.DisplayAlerts = True
            End Try
            sEXL.EXLapp.Visible = True


            Try
                ' Errors while closing or quitting are swallowed by the empty Catch, so they never
                ' reach GlobalCatchMessage.
                sEXL.EXLapp.Workbooks.Close()
                sEXL.EXLapp.Quit()

                ' Collecting twice with finalizer waits lets the runtime callable wrappers over
                ' Excel objects be finalized, so the Excel process can exit.
                GC.Collect()
                GC.WaitForPendingFinalizers()
                GC.Collect()
                GC.WaitForPendingFinalizers()
            Catch
            End Try

        Catch ex As Exception
            ' Any failure above is reported with this form and method name; the Finally block
            ' still runs.
            GlobalCatchMessage("", "MainSteps", "CopyRecpToExcel_Click", ex.Message)
        Finally
            'and massage the .Net garbage collecttor (to force the delation)
            For N = 1 To 2
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
            Next

            ' The setting is read again here, so the culture is restored only if the override is
            ' still on at this point.
            If EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = CultInfo
            End If


        End Try


    End Sub

    ''' <summary>
    ''' The menu item and the button below both route to EditDatabase.
    ''' </summary>
    Protected Overloads Overrides Sub EditViewDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EditDatabase()
    End Sub

    Private Sub bAddNewElements_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bAddNewElements.Click
        EditDatabase()
    End Sub

    ''' <summary>
    ''' Opens the ImageTest form, which shows the same pictures loaded from the Bitmaps files and
    ''' from the image lists side by side.
    ''' </summary>
    Private Sub btImageTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImageTest.Click
        ' Shows ImageTest as a modal dialog; errors go to GlobalCatchMessage.
        Try
            Dim r As New ImageTest
            r.ShowDialog()
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "btImageTest_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The database editor is only opened with no project in use. If Step2 is enabled, the user
    ''' chooses to save and reset, to reset without saving, or to go back. A failed save or reset
    ''' abandons the call. After the editor closes, changed files trigger a full reload.
    ''' </summary>
    Private Sub EditDatabase()

        'open the ElementSelect form to allow user to enter data to selected element

        Dim rslt As Integer

        If Step2.Enabled = True Then
            rslt = MsgBox("Open project files are not permitted while editing/viewing the databases" & vbLf & _
                          "Would you like to save your project to a file?" & vbLf & vbLf & _
                          "Select Yes to save your current choices to a project file" & _
                          " and continue to the Master Database Editor" & vbLf & _
                          "Select No to discard your current choices and continue to the Master Database Editor" & _
                          vbLf & "Select Cancel to return to your active project", MsgBoxStyle.YesNoCancel)
            If rslt = MsgBoxResult.Yes Then

                ' When myFile_SaveAs returns False, the editor is not opened and the project stays
                ' as it is.
                If myFile_SaveAs(False) = False Then

                    Exit Sub
                Else
                    Dim CalledFromReload As Boolean = False
                    Dim ReloadingMessage As String = "  Loading RISC5 Software"
                    Dim loadingSuccess As Boolean
                    ' CalledFromReload False resets the form to its starting state before the
                    ' editor opens.
                    loadingSuccess = SetInitialStates(CalledFromReload, ReloadingMessage)
                    If loadingSuccess = False Then
                        Exit Sub
                    End If
                End If

            ElseIf rslt = MsgBoxResult.No Then

                ' Same reset as the Yes branch, but the current choices are discarded unsaved.
                Dim CalledFromReload As Boolean = False
                Dim ReloadingMessage As String = "  Loading RISC5 Software"
                Dim loadingSuccess As Boolean
                loadingSuccess = SetInitialStates(CalledFromReload, ReloadingMessage)
                If loadingSuccess = False Then
                    Exit Sub
                End If

            Else
                Exit Sub
            End If
        End If

        ' Bounds are stored here and reapplied after the editor and any reload, so the window
        ' keeps its place and size.
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width

        Dim r As New ExcelFilesMasterProcessor
        ' MainStepsPtr gives the editor a reference back to this form.
        r.MainStepsPtr = Me
        r.ShowDialog()

        ' Only when the editor reports changed Excel files are the read flags on PD and PDNS set;
        ' then SetInitialStates runs with CalledFromReload True.
        If r.needToUpdateEXCELfiles = True Then

            ''force reading fom excel (a memebr of project_data)
            PD.needToRead_EXCELDataFlag = True

            PD.needToRead_Map_for_Step_3a = True

            PD.needToRead_FandTdefns = True

            PD.needToRead_Map_for_Step_3b = True

            PD.needToRead_Route_Defns = True

            PD.needToRead_Receptor_Defns = True

            ' The array is resized to exactly two entries (indexes 0 and 1), and both are set
            ' True.
            ReDim PD.needToReadDCMCfromDefaultData(2 - 1)
            PD.needToReadDCMCfromDefaultData(0) = True
            PD.needToReadDCMCfromDefaultData(1) = True

            PD.NeedToReadStep4bDetFromDefaultData = True
            PD.NeedToReadStep4bMCfromDefaultData = True


            ''force reading fom excel (members of PDNS = projectdata_nonser
            PDNS.CHEM.needToRead_Chem_DB_names = True 'new implementation
            PDNS.CHEM.needToRead_Chem_DB = True '23 Jan 2014
            PDNS.ECO_AT.needToRead_Avian_Toxicity = True
            PDNS.ECO_AT.needToRead_Eco_Receptor_DB = True
            PDNS.ECO_AT.needToRead_Mammalian_Toxicity = True
            PDNS.ECO_AT.needToRead_Uptake = True

            PDNS.ECO_CS.needToRead_ChemicalSpecific = True

            PDNS.ECO_MT.needToRead_Avian_Toxicity = True
            PDNS.ECO_MT.needToRead_Eco_Receptor_DB = True
            PDNS.ECO_MT.needToRead_Mammalian_Toxicity = True
            PDNS.ECO_MT.needToRead_Uptake = True

            PDNS.ECO_REC.needToRead_Avian_Toxicity = True
            PDNS.ECO_REC.needToRead_Eco_Receptor_DB = True
            PDNS.ECO_REC.needToRead_Mammalian_Toxicity = True
            PDNS.ECO_REC.needToRead_Uptake = True

            Dim CalledFromReload As Boolean = True
            Dim ReloadingMessage As String = "  Reloading RISC5 Software"
            Dim loadingSuccess As Boolean
            ' If the reload fails, Exit Sub skips restoring the bounds and visibility below.
            loadingSuccess = SetInitialStates(CalledFromReload, ReloadingMessage)
            If loadingSuccess = False Then
                Exit Sub
            End If
        End If

        Me.Left = FormLeft
        Me.Top = FormTop
        Me.Height = FormHeight
        Me.Width = FormWidth

        Me.Visible = True

    End Sub

    ''' <summary>
    ''' Reads the active sheet through the form's sEXL field, not the local one used by the export;
    ''' errors are reported through GlobalCatchMessage.
    ''' </summary>
    Private Sub DatabaseTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            Dim MyRange As Object
            MyRange = sEXL.EXLsheet.Application.ActiveSheet

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "DatabaseTest_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Presets the dialog from NR.UseCommaInNumber. On OK it stores the choice and writes "TRUE" or
    ''' "FALSE" under Risc5/UseCommaInNumber/FirstKey. When the comma is chosen, warningMsg is shown
    ''' afterwards.
    ''' </summary>
    Protected Overloads Overrides Sub SelectNumberFormatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s As SelectNumberFormat
        Dim regValue As String
        Try
            s = New SelectNumberFormat

            ' Each right-hand side is a Boolean comparison, so exactly one radio button starts
            ' checked.
            s.rbPeriodNumber.Checked = NR.UseCommaInNumber = False
            s.rbCommaNumber.Checked = NR.UseCommaInNumber = True

            If s.ShowDialog = Windows.Forms.DialogResult.OK Then
                NR.UseCommaInNumber = s.rbCommaNumber.Checked

                If NR.UseCommaInNumber = True Then
                    regValue = "TRUE"
                ElseIf NR.UseCommaInNumber = False Then
                    regValue = "FALSE"
                Else
                    regValue = "FALSE"
                End If
                WriteRegistryKey("Risc5", "UseCommaInNumber", "FirstKey", regValue)

            End If

            If regValue = "TRUE" Then
                warningMsg()
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "SelectNumberFormatToolStripMenuItem_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Presets the dialog from the stored string. On OK it sets EXCELcultureOverrideOn to "True" or
    ''' "False" and writes it to the registry. The Excel export reads that value on its next run.
    ''' </summary>
    Protected Overloads Overrides Sub SetEXCELCultureOverrideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s As SetEXCELCultureOverride
        Try
            s = New SetEXCELCultureOverride

            'default
            If EXCELcultureOverrideOn = "True" Then
                s.rbSetOverrideOn.Checked = True
                s.rbSetOverrideOff.Checked = False
            Else
                s.rbSetOverrideOn.Checked = False
                s.rbSetOverrideOff.Checked = True
            End If

            If s.ShowDialog = Windows.Forms.DialogResult.OK Then
                If s.rbSetOverrideOn.Checked = True Then
                    EXCELcultureOverrideOn = "True"
                Else
                    EXCELcultureOverrideOn = "False"
                End If
                WriteRegistryKey("Risc5", "SetEXCELcultureOverride", "FirstKey", EXCELcultureOverrideOn)

            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "SetEXCELCultureOverrideToolStripMenuItem_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the three radio buttons to "DLLfirst", "EXEfirst" or the empty string for the default.
    ''' On OK the choice is saved under Risc5/DLLorEXEfirst/Value.
    ''' </summary>
    Protected Overloads Overrides Sub SelectDLLOrEXEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s As DLLorEXEfirst
        Try
            s = New DLLorEXEfirst

            'default
            If DLLorEXEfirst = "DLLfirst" Then
                s.rbDLLfirst.Checked = True
            ElseIf DLLorEXEfirst = "EXEfirst" Then
                s.rbEXEfirst.Checked = True
            ElseIf DLLorEXEfirst = "" Then
                s.rbDefault.Checked = True
            End If

            If s.ShowDialog = Windows.Forms.DialogResult.OK Then
                If s.rbDLLfirst.Checked = True Then
                    DLLorEXEfirst = "DLLfirst"
                ElseIf s.rbEXEfirst.Checked = True Then
                    DLLorEXEfirst = "EXEfirst"
                ElseIf s.rbDefault.Checked = True Then
                    DLLorEXEfirst = ""
                End If

                WriteRegistryKey("Risc5", "DLLorEXEfirst", "Value", DLLorEXEfirst)
                DLLorEXEfirst = DLLorEXEfirst
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "SelectDLLOrEXEToolStripMenuItem_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Offers to save the project; after a successful save, NeedToSaveProjectFile is set True. The
    ''' return value is set False at the start, and no path here changes it.
    ''' </summary>
    Private Function RemindToSaveProjectFile() As Boolean
        Try

            RemindToSaveProjectFile = False

            If MsgBox("Would you like to save your data to a project file?", (MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then

                If myFile_SaveAs(False) = False Then
                    Exit Function
                Else
                    PDNS.NeedToSaveProjectFile = True
                End If

            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "RemindToSaveProjectFile", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Closes the workbook held in sEXL, then asks about saving only if NeedToSaveProjectFile is
    ''' set. Cancel, or a failed save after Yes, stops the form from closing. No lets it close.
    ''' </summary>
    Protected Overloads Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim result As Integer
        Try

            GFcloseMyWorkbook(sEXL, False)

            If PDNS.NeedToSaveProjectFile = True Then
                result = MsgBox("Would you like to save your data to a project file?", (MsgBoxStyle.YesNoCancel))
                If result = MsgBoxResult.Yes Then

                    ' A failed or abandoned save keeps the form open, so unsaved data is not lost.
                    If myFile_SaveAs(False) = False Then
                        e.Cancel = True
                    End If
                    ' The flag stays True after this branch, so the question is asked again on the
                    ' next close attempt.
                    PDNS.NeedToSaveProjectFile = True

                ElseIf result = MsgBoxResult.Cancel Then
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "OnClosing", ex.Message)
        End Try

    End Sub

End Class
