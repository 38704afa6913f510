' Adds or removes a named row in a chemical or eco-receptor Excel database workbook, keeping the
' sheet's sorted order, its range label cells, and the editor's list view and internal data in
' step. addRemoveChemEcoToDatabaseFile drives the work: it binds Excel, opens the
' password-protected workbook for the current sheet, uses findAlphabeticLocation to find the
' selected item's row, inserts or deletes a row, rewrites the labels and saves. On Add it then
' reloads the sheet into PDNS and rebuilds the internal structures, calling updateTB_CASnumber for
' chemicals; on Remove it sets exitAndReloadFlag and closes the form instead. The thread culture
' can be switched to en-US for the Excel session and is restored in Finally.
' AddRemoveItemToExcel_ClickDetMC is a separate dialog-driven entry point for the DetMC sheet.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System
Imports System.Math
Imports Microsoft.Office.Interop
Imports System.Globalization.CultureInfo
Imports Microsoft.Win32.Registry
Imports System.Configuration.Install
Imports numberTextBox
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class CombinedEditor
    Inherits MainStepsForm

    ''' <summary>
    ''' Returns True only when every step finishes; each Exit Function leaves the result False. With
    ''' a flag other than "Add" or "Remove", DB_XLS_RowCounter keeps its default 0, so the labels
    ''' are rewritten unchanged and the workbook is saved.
    ''' </summary>
    Private Function addRemoveChemEcoToDatabaseFile(ByVal addRemoveFlag As String, ByRef DB_XLS_ChemEco As DBchemEcoData, ByVal addRemoveRowName As String) As Boolean
        Dim tableOffset As Integer
        Dim CurrentEXLdataRowLength As String
        Dim DBdataRowDim1Index As Integer
        Dim DB_XLS_RowCounterForAreaChange As Integer
        Dim DB_XLS_ColCounterForAreaChange As Integer
        Dim newDimChar As String
        Dim NEWvarR_firstColOrFirstRow As String
        Dim PDNS_dataTypes() As DataPacketFlags
        Dim FPEnumSelectIndex As Integer
        Dim PreviousPDNScontentLVindex As Integer
        Dim XLSpathExcel As structEXL
        Dim X_ChemEcoSheetColumnOffset As Integer
        ' Captured before any override so the Finally block can put the caller's culture back.
        Dim cultInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Dim DB_XLS_RowCounter As Integer
        Dim ElementExistInLV As Boolean
        Dim LVdataIndex As Integer
        Dim LVelement As System.Windows.Forms.ListViewItem
        Dim CurrentText As String
        Dim LVtext As String
        Dim newSelectionLoc As Integer
        Dim row As String
        Dim containsComma As String

        ElementExistInLV = False
        addRemoveChemEcoToDatabaseFile = False
        Try
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            PreviousPDNScontentLVindex = LV.LVselectionIndexPreviousIntoDB_XLS
            ' If binding fails the function returns False; the Finally block still runs and closes
            ' the workbook.
            If Not bindEXL(XLSpathExcel) Then Exit Function
            XLSpathExcel.EXLwkbs = XLSpathExcel.EXLapp.Workbooks
            ' The two sheet names share the same column offset and differ only in which workbook
            ' path is opened.
            If (SheetNameChemEco.ToUpper = "Chemical DB".ToUpper) Then
                X_ChemEcoSheetColumnOffset = 2
                row = ""
                If Not openWithPassword(row, XLSpathExcel, project_fullPath_RISC_Chem_Properties_Database, "WORKBOOK_PASSWORD") Then Exit Function
                XLSpathExcel.EXLsheet = XLSpathExcel.EXLwkb.Worksheets.item(SheetNameChemEco)
            ElseIf (SheetNameChemEco.ToUpper = "Eco Receptor DB".ToUpper) Then
                X_ChemEcoSheetColumnOffset = 2
                row = ""
                If Not openWithPassword(row, XLSpathExcel, project_fullPath_Eco_Receptor_database, "WORKBOOK_PASSWORD") Then Exit Function
                XLSpathExcel.EXLsheet = XLSpathExcel.EXLwkb.Worksheets.item(SheetNameChemEco)
            End If
            XLSpathExcel.EXLapp.Sheets(SheetNameChemEco).Select()
            ' Row index of the currently selected list item in sorted order. On Add it locates the
            ' row whose formatting is copied; on Remove it is the row that is deleted.
            tableOffset = findAlphabeticLocation(DB_XLS_ChemEco, LVselections.Items.Item(LV.LVselectionIndex).Text)
            If addRemoveFlag = "Add" Then
                LVtext = addRemoveRowName.ToUpper
                ' Stops at the first row whose name sorts after the new name; with no such row the
                ' counter ends at Sheet_dataRowsCount and the row goes after the last data row.
                ' Example: rows ALPHA, GAMMA and new name BETA give index 1, so BETA lands at
                ' Sheet_data_first_row + 1 and GAMMA moves down.
                For DB_XLS_RowCounterForAreaChange = 0 To DB_XLS_ChemEco.Sheet_dataRowsCount - 1
                    If LVtext < DB_XLS_ChemEco.Sheet_rowNames(DB_XLS_RowCounterForAreaChange).ToUpper Then Exit For
                Next DB_XLS_RowCounterForAreaChange
                ' When the new name sorts before the selected item, the insert pushes the selected
                ' row down one. Example: selected GAMMA at tableOffset 1, inserting BETA gives
                ' newSelectionLoc 2.
                If addRemoveRowName.ToUpper < LVselections.Items.Item(LV.LVselectionIndex).Text.ToUpper Then
                    newSelectionLoc = tableOffset + 1
                Else
                    newSelectionLoc = tableOffset
                End If
                XLSpathExcel.EXLapp.ScreenUpdating = False
                ' A data index maps to a sheet row by adding Sheet_data_first_row, so index 0 is
                ' the first data row.
                XLSpathExcel.EXLsheet.Rows(Str(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row)).Select()
                XLSpathExcel.EXLapp.Selection.Entirerow.Insert()
                ' insert code to copy borders and interior color from adjacent row to target row
                XLSpathExcel.EXLsheet.Range(XLSpathExcel.EXLsheet.Cells(newSelectionLoc + DB_XLS_ChemEco.Sheet_data_first_row, 2), XLSpathExcel.EXLsheet.Cells(newSelectionLoc + DB_XLS_ChemEco.Sheet_data_first_row, DB_XLS_ChemEco.Sheet_data_last_col)).Select()
                XLSpathExcel.EXLapp.Selection.copy()
                XLSpathExcel.EXLsheet.Range(XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, 2), XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, DB_XLS_ChemEco.Sheet_data_last_col)).Select()
                ' Only formats are pasted, so the new row's cells stay empty until the values are
                ' written below.
                XLSpathExcel.EXLapp.Selection.pastespecial(Paste:=Excel.XlPasteType.xlPasteFormats, Operation:=Excel.Constants.xlNone, SkipBlanks:=False)
                ' Clears Excel's copy marquee so the clipboard range is not left active.
                XLSpathExcel.EXLapp.CutCopyMode = CType(False, Excel.XlCutCopyMode)
                ' Upper bound last_col - first_col gives one element per data column, indexed from
                ' 0.
                ReDim CurrentEXLdataRow(DB_XLS_ChemEco.Sheet_data_last_col - DB_XLS_ChemEco.Sheet_data_first_col)
                ReDim CurrentEXLdataColUsedFlag(DB_XLS_ChemEco.Sheet_data_last_col - DB_XLS_ChemEco.Sheet_data_first_col)
                If (SheetNameChemEco.ToUpper = "Chemical DB".ToUpper) Then
                    ' Both sheet types keep the row name in column 2.
                    XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, 2) = addRemoveRowName
                Else
                    XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, 2) = addRemoveRowName
                End If
                ' Flags are reset before MoveDataEditChemEco is called; the Eco Receptor branch
                ' below writes only columns whose flag is True afterwards.
                For DB_XLS_ColCounterForAreaChange = 0 To DB_XLS_ChemEco.Sheet_data_last_col - DB_XLS_ChemEco.Sheet_data_first_col
                    CurrentEXLdataColUsedFlag(DB_XLS_ColCounterForAreaChange) = False
                Next DB_XLS_ColCounterForAreaChange
                ' get the data for the row and put it in the new row
                MoveDataEditChemEco(XLSpathExcel, DB_XLS_ChemEco, 1, NEWvarR_firstColOrFirstRow, newDimChar, True, CurrentEXLdataRowLength, containsComma, DB_XLS_RowCounterForAreaChange)
                ' Column first_col + k - 1 takes array element k - 1, so every data column is
                ' written. Column 3 is then overwritten with newCASnumber.
                If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                    For DB_XLS_ColCounterForAreaChange = 1 To 1 + DB_XLS_ChemEco.Sheet_data_last_col - DB_XLS_ChemEco.Sheet_data_first_col
                        XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, DB_XLS_ChemEco.Sheet_data_first_col + DB_XLS_ColCounterForAreaChange - 1) = CurrentEXLdataRow(DB_XLS_ColCounterForAreaChange - 1)
                    Next DB_XLS_ColCounterForAreaChange
                    XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, 3) = newCASnumber

                ElseIf SheetNameChemEco.ToUpper = "Eco Receptor DB".ToUpper Then
                    XLSpathExcel.EXLapp.ScreenUpdating = False
                    ' The loop starts at 0 but the guard skips that pass, giving the same column
                    ' mapping as above limited to flagged columns.
                    For DB_XLS_ColCounterForAreaChange = 0 To 1 + DB_XLS_ChemEco.Sheet_data_last_col - DB_XLS_ChemEco.Sheet_data_first_col
                        If DB_XLS_ColCounterForAreaChange >= 1 AndAlso CurrentEXLdataColUsedFlag(DB_XLS_ColCounterForAreaChange - 1) Then
                            XLSpathExcel.EXLsheet.Cells(DB_XLS_RowCounterForAreaChange + DB_XLS_ChemEco.Sheet_data_first_row, DB_XLS_ChemEco.Sheet_data_first_col + DB_XLS_ColCounterForAreaChange - 1) = CurrentEXLdataRow(DB_XLS_ColCounterForAreaChange - 1)
                        End If
                    Next DB_XLS_ColCounterForAreaChange
                End If
                ' DB_XLS_RowCounter holds the change in row count, +1 on Add and -1 on Remove, and
                ' shifts the data and footnote ranges below.
                DB_XLS_RowCounter = 1
            ElseIf addRemoveFlag = "Remove" Then
                XLSpathExcel.EXLapp.ScreenUpdating = False
                ' Remove deletes the row of the current selection (tableOffset), not a row looked
                ' up by addRemoveRowName.
                XLSpathExcel.EXLsheet.Rows(Str(tableOffset + DB_XLS_ChemEco.Sheet_data_first_row)).Select()
                XLSpathExcel.EXLapp.Selection.Entirerow.Delete()
                DB_XLS_RowCounter = -1
            End If
            DB_XLS_ChemEco.Sheet_data_last_row = DB_XLS_ChemEco.Sheet_data_last_row + DB_XLS_RowCounter
            ' add the 'Data = ' label in the appropriate spot in the Excel file
            CurrentText = DB_XLS_ChemEco.Sheet_data_first_col_Alpha & Trim(Str(DB_XLS_ChemEco.Sheet_data_first_row)) & ":" & DB_XLS_ChemEco.Sheet_data_last_col_Alpha & Trim(Str(DB_XLS_ChemEco.Sheet_data_last_row))
            XLSpathExcel.EXLsheet.Cells(DB_XLS_ChemEco.Sheet_data_label_row, X_ChemEcoSheetColumnOffset + 1) = CurrentText
            ' A footnote start row of 0 or less means no footnote block. Otherwise the block sits
            ' below the data and moves by the same row count.
            If DB_XLS_ChemEco.Sheet_footnotes_first_row > 0 Then
                DB_XLS_ChemEco.Sheet_footnotes_first_row = DB_XLS_ChemEco.Sheet_footnotes_first_row + DB_XLS_RowCounter
                DB_XLS_ChemEco.Sheet_footnotes_last_row = DB_XLS_ChemEco.Sheet_footnotes_last_row + DB_XLS_RowCounter
                CurrentText = DB_XLS_ChemEco.Sheet_footnotes_first_col_Alpha & Trim(Str(DB_XLS_ChemEco.Sheet_footnotes_first_row)) & ":" & DB_XLS_ChemEco.Sheet_footnotes_last_col_Alpha & Trim(Str(DB_XLS_ChemEco.Sheet_footnotes_last_row))
                XLSpathExcel.EXLsheet.Cells(DB_XLS_ChemEco.Sheet_footnotes_label_row, X_ChemEcoSheetColumnOffset + 1) = CurrentText
            End If
            ' Alerts are turned off so Save does not stop on an Excel prompt.
            XLSpathExcel.EXLapp.DisplayAlerts = False
            CType(XLSpathExcel.EXLapp.ActiveWorkbook, Microsoft.Office.Interop.Excel.Workbook).Save()
            If addRemoveFlag = "Add" Then
                ' now get the new data into the internal data structure
                If SheetNameChemEco.ToUpper = "Chemical DB".ToUpper Then
                    ' Re-reads the saved sheet into the matching PDNS array so the new row is
                    ' present before the internal structures are rebuilt.
                    If Not GetXLS_objArray(XLSpathExcel, fullPathFileName, SheetNameChemEco, PDNS.XLS_ChemicalDB) Then Exit Function
                ElseIf (SheetNameChemEco.ToUpper = "Eco Receptor DB".ToUpper) Then
                    If Not GetXLS_objArray(XLSpathExcel, fullPathFileName, SheetNameChemEco, PDNS.XLS_Eco_ReceptorDB) Then Exit Function
                End If
                XLSpathExcel.EXLapp.ScreenUpdating = True
                GFcloseMyWorkbook(XLSpathExcel, False)
                LV.LVselectionIndex = 0
                LV.LVselectionIndex = newSelectionLoc
                REDIM_CurrentTBdataFlag = False     ' don't let buildChemEcoInternalStructures reduce the CurrentTBdataFlag array since
                ' at this time, it is being populated with data from prior to this cut from a chemical in the XLS sheet
                If Not buildChemEcoInternalStructures(REDIM_CurrentTBdataFlag, tableOffset, DB_XLS_RowCounterForAreaChange, LV.LVselectionIndex, DB_XLS_ChemEco, PDNS_dataTypes, FPEnumSelectIndex, SheetNameChemEco) Then Exit Function
                GFcloseMyWorkbook(XLSpathExcel, False)

                If (SheetNameChemEco.ToUpper = "Chemical DB".ToUpper) Then
                    ' The CAS number is stored in element (row, 0, 0) and mirrored into the
                    ' Data_0_0 text box.
                    CurrentTBdata(DB_XLS_RowCounterForAreaChange, 0, 0) = newCASnumber
                    updateTB_CASnumber(newCASnumber)
                End If
                ' Assumes the list view order matches the sheet order, so the inserted row's index
                ' is also its list position.
                LV.LVselectionIndex = DB_XLS_RowCounterForAreaChange
                LVelement = LVselections.Items(DB_XLS_RowCounterForAreaChange)
                DBdataRowDim1Index = getIndexIntoDB_XLS(addRemoveRowName, DB_XLS_ChemEco)
                MoveDataEditChemEco(XLSpathExcel, DB_XLS_ChemEco, 0, NEWvarR_firstColOrFirstRow, newDimChar, False, CurrentEXLdataRowLength, containsComma, DBdataRowDim1Index)
                ' Exact, case-sensitive text match. When it is found, LVdataIndex holds the item's
                ' position; otherwise the loop ends at Count and an error is reported.
                For LVdataIndex = 0 To LVselections.Items.Count - 1
                    If LVselections.Items.Item(LVdataIndex).Text = addRemoveRowName Then
                        ElementExistInLV = True
                        Exit For
                    End If
                Next LVdataIndex
                If ElementExistInLV Then
                    LV.LVselectedNamePrevious = addRemoveRowName
                    LV.LVselectedName = addRemoveRowName
                    LV.LVselectionIndex = LVdataIndex
                    ' Item 0 is reset to white and the new item is highlighted, and the title
                    ' shows its name.
                    LVselections.Items(0).BackColor = System.Drawing.Color.FromArgb(CType(255, System.Byte), CType(255, System.Byte), CType(255, System.Byte))
                    LVselections.Items(LVdataIndex).BackColor = System.Drawing.Color.CornflowerBlue
                    TitleLVLB.Text = "Edit Parameters For " & LVselections.Items(LVdataIndex).Text
                Else
                    GlobalCatchMessage("", "CombinedEditor", "addRemoveChemEcoToDatabaseFile ", "Unable to find new item in list of items.")
                    Exit Function
                End If
            ElseIf addRemoveFlag = "Remove" Then
                ' Remove does not refresh in place: the form closes with exitAndReloadFlag set so
                ' it can be reloaded, and for chemicals the name list is also flagged to be read
                ' again.
                If (SheetNameChemEco.ToUpper = "Chemical DB".ToUpper) Then
                    PDNS.CHEM.needToRead_Chem_DB_names = True
                    exitAndReloadFlag = True
                    Me.Close()
                ElseIf (SheetNameChemEco.ToUpper = "Eco Receptor DB".ToUpper) Then
                    exitAndReloadFlag = True
                    Me.Close()
                End If
            End If
            addRemoveChemEcoToDatabaseFile = True
        Catch ex As Exception
            ' The workbook is closed here and again in Finally.
            GlobalCatchMessage("", "CombinedEditor", "addRemoveChemEcoToDatabaseFile ", ex.Message)
            GFcloseMyWorkbook(XLSpathExcel, False)
        Finally
            ' Runs on every path, including Exit Function, so the workbook is closed and the
            ' culture is restored.
            GFcloseMyWorkbook(XLSpathExcel, False)
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = cultInfo
        End Try
    End Function
    ''' <summary>
    ''' Scans only the direct children of PanelBase, matching the exact numberTextBox type with
    ''' AccessibleName "Data_0_0". The first match receives the text; if none is found a message box
    ''' is shown.
    ''' </summary>
    Private Sub updateTB_CASnumber(ByVal newCASnumberArg As String)
        Dim PanelCtrlCounter As Integer
        Dim obj As Object
        Dim foundFlag As Boolean
        Dim textBoxX As numberTextBox.numberTextBox ' temp textbox to receive string before para is replaced in CB
        Try
            foundFlag = False
            For PanelCtrlCounter = 0 To PanelBase.Controls.Count - 1 ' base panel
                obj = PanelBase.Controls(PanelCtrlCounter)
                If (obj.GetType Is GetType(numberTextBox.numberTextBox)) Then
                    textBoxX = obj
                    If (textBoxX.AccessibleName = "Data_0_0") Then
                        foundFlag = True
                        Exit For
                    End If
                End If
            Next PanelCtrlCounter
            If foundFlag Then
                textBoxX.Text = newCASnumberArg
            Else
                MsgBox("Textbox not found")
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "updateTB_CASnumber", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of the first row whose uppercase name is greater than or equal to the
    ''' given name, so an exact match returns that row. Example: rows ALPHA, BETA, GAMMA give 1 for
    ''' "beta" and 3 for "zeta". If an exception occurs, the last assigned index is returned, or 0
    ''' when none was assigned.
    ''' </summary>
    Private Function findAlphabeticLocation(ByRef DB_XLS As DBchemEcoData, ByVal newElementName As String) As Integer
        Dim counter As Integer
        Dim newNameTrimmed As String

        Try
            newNameTrimmed = Trim(newElementName).ToUpper
            For counter = 0 To DB_XLS.Sheet_dataRowsCount - 1
                findAlphabeticLocation = counter
                If newElementName.ToUpper <= DB_XLS.Sheet_rowNames(counter).ToUpper Then
                    Exit For
                End If
            Next counter
            ' After Exit For the counter holds the matching index; after a full pass it equals
            ' Sheet_dataRowsCount.
            findAlphabeticLocation = counter
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "findAlphabeticLocation", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Add opens the AddNewSelectionToDB dialog on the DetMC sheet and data; only OK stores the
    ''' typed name and calls the DetMC add routine, and cancelling changes nothing. Remove passes
    ''' the name last stored in addRemoveReceptorDB_MCname.
    ''' </summary>
    Private Sub AddRemoveItemToExcel_ClickDetMC(ByVal addRemoveFlag As String, ByRef sender As Object, ByRef e As System.EventArgs)
        Dim AddNewSelectionToDBbox As AddNewSelectionToDB

        Try
            If addRemoveFlag = "Add" Then
                AddNewSelectionToDBbox = New AddNewSelectionToDB
                ' RDBorRDBMC picks which DetMC sheet name the dialog works against.
                AddNewSelectionToDBbox.sheetName = Me.SheetNameDetMC(RDBorRDBMC)
                AddNewSelectionToDBbox.DB_XLS = Me.DB_XLS_DetMC
                If AddNewSelectionToDBbox.ShowDialog = DialogResult.OK Then
                    addRemoveReceptorDB_MCname = AddNewSelectionToDBbox.NewSelectionName.Text
                    If Not addRemoveReceptorDB_MCtoDatabaseFile("Add", Me.DB_XLS_DetMC, addRemoveReceptorDB_MCname) Then Exit Sub
                Else
                    Exit Sub
                End If
            ElseIf addRemoveFlag = "Remove" Then
                If Not addRemoveReceptorDB_MCtoDatabaseFile("Remove", Me.DB_XLS_DetMC, addRemoveReceptorDB_MCname) Then Exit Sub
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditorC", "AddItemToExcel_ClickDetMC", ex.Message)
        End Try
    End Sub
End Class
