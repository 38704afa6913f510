' Keeps the editor's current entry in step with the list the user picks from, and reorders and
' prints that list, for each kind of data the form can edit. The selection handlers share one
' pattern. They find where the picked row lives in the backing data and compare it with the stored
' previous selection. If it changed, they run the matching MoveData routine for the old entry,
' optionally save its edits to the database, then load the new entry and retitle the label. The
' fields recursiveCallFlag and skipLVorLBselectionChangedCode, and the current and previous
' selection indexes and names, carry state between these handlers and the column-click handlers.
' The previous values must only be overwritten after the old entry has been handled. Errors in
' every routine are passed to GlobalCatchMessage rather than raised.
Partial Public Class CombinedEditor
    Inherits MainStepsForm

    ''' <summary>
    ''' Project-mode selection handler: clears row highlighting, resolves the selected chemical, and
    ''' shuffles data only when the chemical actually differs from the one being edited.
    ''' </summary>
    Private Sub LVselections_SelectedIndexChangedPRJ(ByRef sender As Object, ByRef e As System.EventArgs)

        Try
            Dim i As Integer
            Dim listItemCoColl As System.Windows.Forms.ListView.SelectedListViewItemCollection

            ' Colours are reset before the empty-selection exit, so a pass with nothing selected
            ' still clears highlighting left by an earlier pass.
            For i = 0 To LVselections.Items.Count - 1
                LVselections.Items(i).BackColor = Color.FromArgb(255, 255, 255)
                LVselections.Items(i).ForeColor = Color.Black
            Next

            listItemCoColl = LVselections.SelectedItems

            ' When the selection moves between rows, a ListView raises this event once with
            ' nothing selected; this exit skips that pass.
            If listItemCoColl.Count = 0 Then Exit Sub

            ' Passing lvSelectionIndex ByRef lets the lookup set the row position; the
            ' chemical-set index comes back through the second argument. On a miss the flag set by
            ' a column click is cleared so it cannot affect a later shuffle.
            If Not findLVselections_DataIndex(lvSelectionIndex, lvSelectionIndexIntoFullChemSet) Then

                recursiveCallFlag = False
                Exit Sub

            End If

            ' The comparison is on the index into the full chemical set, not the row position. A
            ' sort that moves the same chemical to another row therefore does not reload it.
            If lvSelectionIndexIntoFullChemSet <> lvSelectionIndexPreviousIntoFullChemSet Then
                linkDataFlag = False
                linkedTextbox.Text = ""

                ' The link flag and linked text box are cleared first, so the link to the old
                ' chemical is not shown against the new one.
                Call shuffleDataPRJ()
                ' Cleared after the shuffle so the column-click state only steers this one pass.
                recursiveCallFlag = False
            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LVselections_SelectedIndexChanged", ex.Message)
        End Try
    End Sub 'LVselections_SelectedIndexChanged


    ''' <summary>
    ''' Saves the previous chemical's data and loads the newly selected one. recursiveCallFlag, set
    ''' by a column click, picks which branch runs. In each branch, modes 5 and 1 act on the
    ''' previous chemical-set index, then mode 0 acts on the index mapped from the new row.
    ''' </summary>
    Private Sub shuffleDataPRJ()


        ' Scratch values handed to MoveDataPRJ; nothing here reads them afterwards.
        Dim foundationLengthCm, foundationWidthCm As String
        Dim numberOfFoundationPieces As Integer
        Dim itemName As String


        Try


            If recursiveCallFlag = True Then


                ' A False from mode 5 leaves silently, with the previous indices untouched, so the
                ' next selection is still compared against the old chemical.
                If MoveDataPRJ(5, itemName, False, foundationLengthCm, foundationWidthCm, lvSelectionIndexPreviousIntoFullChemSet) = False Then Exit Sub

                If MoveDataPRJ(1, itemName, False, foundationLengthCm, foundationWidthCm, lvSelectionIndexPreviousIntoFullChemSet) = True Then
                    ' Rolling current into previous must happen before the map lookup below, which
                    ' reads lvSelectionIndexPrevious.
                    lvSelectionIndexPrevious = lvSelectionIndex
                    lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet
                    Dim temp = LVselections.Items(0).Text

                    ' lvSelectionIndexPrevious now equals the new row position, so this maps that
                    ' row into the chemical data. For example, if row 2 maps to 17, the current
                    ' index becomes 17. This replaces the value found by name in
                    ' findLVselections_DataIndex.
                    lvSelectionIndexIntoFullChemSet = CInt(MainSteps.PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(lvSelectionIndexPrevious))
                    ' The result of the mode 0 call is not acted on.
                    If MoveDataPRJ(0, itemName, False, foundationLengthCm, foundationWidthCm, MainSteps.PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(lvSelectionIndexPrevious)) = False Then

                    End If
                    TitleLVLB.Text = "Edit Parameters For " & LVselections.Items(lvSelectionIndex).Text
                Else
                    MsgBox("Problem encountered moving data to project", MsgBoxStyle.OkOnly, "Apply")
                    ' Only the row position is rolled back on failure; the chemical-set indices
                    ' keep their values.
                    lvSelectionIndex = lvSelectionIndexPrevious
                    Exit Sub
                End If

            Else


                ' Same sequence as the branch above, used when no column click is in progress.
                If MoveDataPRJ(5, itemName, False, foundationLengthCm, foundationWidthCm, lvSelectionIndexPreviousIntoFullChemSet) = False Then Exit Sub

                If MoveDataPRJ(1, itemName, False, foundationLengthCm, foundationWidthCm, lvSelectionIndexPreviousIntoFullChemSet) = True Then
                    lvSelectionIndexPrevious = lvSelectionIndex
                    lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet
                    lvSelectionIndexIntoFullChemSet = CInt(MainSteps.PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(lvSelectionIndexPrevious))

                    If MoveDataPRJ(0, itemName, False, foundationLengthCm, foundationWidthCm, MainSteps.PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(lvSelectionIndexPrevious)) = False Then

                    End If

                    TitleLVLB.Text = "Edit Parameters For " & LVselections.Items(lvSelectionIndex).Text
                Else
                    MsgBox("Problem encountered moving data to project", MsgBoxStyle.OkOnly, "Apply")
                    lvSelectionIndex = lvSelectionIndexPrevious
                    Exit Sub
                End If

            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "ShuffleData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the selected row's position by matching its text against every row, and stores it in
    ''' lvSelectionIndex and the ByRef indexLeft. In chemical mode it then finds the first in-use
    ''' chemical with that name and returns its index with True. Otherwise the result is False.
    ''' </summary>
    Private Function findLVselections_DataIndex(ByRef indexLeft As Integer, ByRef lvSelectionIndexIntoFullChemSetArg As Integer) As Boolean

        Try
            Dim selectedItem As ListViewItem
            Dim i As Integer
            Dim listItemCoColl As System.Windows.Forms.ListView.SelectedListViewItemCollection

            ' Defaulting to False makes every early exit and the catch report no match.
            findLVselections_DataIndex = False


            listItemCoColl = LVselections.SelectedItems
            If listItemCoColl.Count = 0 Then Exit Function

            For Each selectedItem In listItemCoColl
                For indexLeft = 0 To LVselections.Items.Count - 1
                    ' Rows are matched by text, so when two rows share a name the first one is
                    ' taken.
                    If selectedItem.Text = LVselections.Items(indexLeft).Text Then
                        lvSelectionIndex = indexLeft
                        Exit For
                    End If
                Next

                ' Both sides are upper-cased, so the mode test ignores case.
                If DataName.ToUpper = "Chemical DB".ToUpper Then '28 May 2010 project modes


                    For i = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                        ' Only in-use entries count, and the name comparison is case-sensitive;
                        ' the first in-use match in array order wins.
                        If MainSteps.PDNS.CHEM.Chem_inUse(i) AndAlso selectedItem.Text = MainSteps.PDNS.CHEM.Chem_names(i) Then 'rev 20090630
                            findLVselections_DataIndex = True
                            lvSelectionIndexIntoFullChemSetArg = i
                            Exit Function
                        End If
                    Next
                    MsgBox("Fatal error trying to find chemical name match in  findLVselections_DataIndex() in EditViewProjDataProces() ")
                    ' On a miss the chemical index is set to 0 and the function returns False, so
                    ' the caller exits without shuffling.
                    lvSelectionIndexIntoFullChemSetArg = 0
                    Exit Function
                Else
                    MsgBox("Need more code here in findLVselections_DataIndex() in EditViewProjDataProces()")
                    MsgBox("Fatal error trying to find receptor name match in  findLVselections_DataIndex() in EditViewProjDataProces() ")
                End If
            Next

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "findLVselections_DataIndex", ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Sorts the project list by the clicked column, rebuilds the row-to-chemical map, and
    ''' reselects the first row. The first row is selected under recursiveCallFlag so the nested
    ''' selection handler saves and reloads data.
    ''' </summary>
    Private Sub LVselections_ColumnClickPRJ(ByRef sender As Object, ByRef e As System.Windows.Forms.ColumnClickEventArgs)

        ' Static locals keep their value between clicks on the same form instance.
        Static sortAscendingFlagCol0 As Boolean = True
        Static sortAscendingFlagCol1 As Boolean = True

        Try
            Dim i As Integer

            ' With fewer than two rows there is nothing to order, and the column 0 test below
            ' reads Items(1).
            If LVselections.Items.Count < 2 Then Exit Sub

            Select Case e.Column

                Case 0
                    ' The column 0 direction is inferred from the first two rows. For example, "B"
                    ' above "A" means the list is descending now, so it is sorted ascending;
                    ' otherwise it is sorted descending.
                    If (LVselections.Items(0).Text.ToUpper > LVselections.Items(1).Text.ToUpper) Then
                        LVselections.ListViewItemSorter = New ListColumn0SorterAsc()
                        sortAscendingFlagCol0 = False
                    Else
                        LVselections.ListViewItemSorter = New ListColumn0SorterDesc()
                        sortAscendingFlagCol0 = True
                    End If


                Case 1

                    ' Column 1 alternates on a stored flag, so the first click sorts ascending and
                    ' the next sorts descending.
                    If sortAscendingFlagCol1 Then
                        LVselections.ListViewItemSorter = New ListColumn1SorterAsc()
                        sortAscendingFlagCol1 = False
                    Else
                        LVselections.ListViewItemSorter = New ListColumn1SorterDesc()
                        sortAscendingFlagCol1 = True
                    End If

            End Select

            ' Sorting moves rows, so the map from list position to chemical data must be rebuilt
            ' before any lookup through it.
            updateSelectedChemicalsMapIntoChemicalData(LVselections)

            ' Current becomes previous here so the triggered handler saves the chemical that was
            ' being edited before row 0 replaces it.
            lvSelectionIndexPrevious = lvSelectionIndex
            lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet

            Dim lvCoListItem As ListViewItem = CType(LVselections.Items(0), ListViewItem)
            ' Set before selecting so shuffleDataPRJ, reached through the nested event, runs its
            ' recursive branch; cleared again once that event has returned.
            recursiveCallFlag = True
            lvCoListItem.Selected = True 'Triggers LVselections_SelectedIndexChanged() sub.

            MsgBox("Update the data in the numberTextBoxes here (Column click)")
            recursiveCallFlag = False
            ' Row 0 is the row just selected, so the title names it.
            TitleLVLB.Text = "Edit Chemical Parameters For:  " + LVselections.Items(0).Text

            ' Highlighting is cleared again after the nested handler, which ran while the list was
            ' being reselected.
            For i = 0 To LVselections.Items.Count - 1
                LVselections.Items(i).BackColor = Color.FromArgb(255, 255, 255)
                LVselections.Items(i).ForeColor = Color.Black
            Next

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LVselections_ColumnClick", ex.Message)
        End Try
    End Sub 'LVselections_ColumnClick

#Region "ChemEco"

    ''' <summary>
    ''' Spreadsheet chemical and eco selection handler. It tracks selections by name and looks each
    ''' name up in DB_XLS_ChemEco. When the name changes and mode 3 returns False, the user chooses
    ''' whether the previous entry's edits are written to the database before the new entry loads.
    ''' </summary>
    Private Sub LVselections_SelectedIndexChangedChemEco(ByRef sender As Object, ByRef e As System.EventArgs)

        Dim tempUnits As String
        Dim i, k As Integer
        Dim itemName As String
        Dim msgFlag As Boolean
        Dim myDialog As SaveEditsToEXCEL
        Dim SaveEditsToEXCELresult As Integer
        Dim foundationLengthCm, foundationWidthCm As String
        Dim tempEXL As MainSteps.structEXL

        Try
            ' The skip flag lets a reselection made from inside this handler, in the Cancel path,
            ' pass through without running again; Finally clears the flag afterwards.
            If skipLVorLBselectionChangedCode = True Then Exit Sub
            If recursiveCallFlag = True Then Exit Sub

            For i = 0 To LVselections.Items.Count - 1
                LVselections.Items(i).BackColor = Color.FromArgb(255, 255, 255)
            Next


            LV.LVselectionIndex = getIndexOfLVselection(LV.LVselectionCount)
            LV.LVselectionIndexIntoDB_XLS = getIndexIntoDB_XLS(LVselections.Items(LV.LVselectionIndex).Text, DB_XLS_ChemEco)
            LV.LVselectedName = LVselections.Items(LV.LVselectionIndex).Text
            ' The previous entry's database index is recomputed from its stored name, so it stays
            ' correct after the list is re-sorted.
            LV.LVselectionIndexPreviousIntoDB_XLS = getIndexIntoDB_XLS(LV.LVselectedNamePrevious, DB_XLS_ChemEco)


            ' Names are compared rather than positions, so a re-sort that moves the selected row
            ' is not treated as a change.
            If LV.LVselectedName <> LV.LVselectedNamePrevious Then
                ' Mode 3 on the previous entry decides the path. True loads the new entry without
                ' storing anything; False leads to the save-or-discard question.
                If MoveDataEditChemEco(tempEXL, DB_XLS_ChemEco, 3, itemName, tempUnits, True, foundationLengthCm, foundationWidthCm, getIndexIntoDB_XLS(LV.LVselectedNamePrevious, DB_XLS_ChemEco)) = False Then
                    ' msgFlag is False here, so the OK/Cancel message box in the Else branch is
                    ' the prompt that runs.
                    msgFlag = False

                    If msgFlag Then
                        ' k ends on the row holding the previous name, or on the row count when
                        ' that name is absent.
                        For k = 0 To LVselections.Items.Count - 1
                            If LVselections.Items(k).Text = LV.LVselectedNamePrevious Then Exit For
                        Next
                        myDialog = New SaveEditsToEXCEL()
                        myDialog.lbMsg.Text = "Save edits to '" + LV.LVselectedNamePrevious + "' ?"
                        SaveEditsToEXCELresult = myDialog.ShowDialog()
                        ' Update copies the edits and then stores and loads, Discard only loads,
                        ' and Cancel reselects the previous row and restores the LV fields from
                        ' the previous values.
                        If myDialog.result = "Update" Then
                            If CopyEditsToDB_ClickChemEco(sender, e, LV.LVselectedNamePrevious) = False Then Exit Sub
                            shuffleDataChemEco(True)

                        ElseIf myDialog.result = "Discard" Then
                            shuffleDataChemEco(False)
                        ElseIf myDialog.result = "Cancel" Then
                            skipLVorLBselectionChangedCode = True
                            setSelectedChemEco(k)
                            LV.LVselectedName = LV.LVselectedNamePrevious
                            LV.LVselectionIndex = k
                            LV.LVselectionIndexIntoDB_XLS = LV.LVselectionIndexPreviousIntoDB_XLS
                            Exit Sub
                        End If

                    Else
                        SaveEditsToEXCELresult = MsgBox("Select OK to update the database file with the edits for  '" _
                        + LV.LVselectedNamePrevious + "'" + ControlChars.Lf + "Select Cancel to discard your edits.", MsgBoxStyle.OkCancel, " ")

                        ' MsgBox returns 1 for OK; any other result, such as Cancel, discards the
                        ' edits.
                        If SaveEditsToEXCELresult = 1 Then
                            ' If copying fails the handler leaves before shuffling, so
                            ' LVselectedNamePrevious still names the old entry and the next change
                            ' asks again.
                            If CopyEditsToDB_ClickChemEco(sender, e, LV.LVselectedNamePrevious) = False Then Exit Sub
                            shuffleDataChemEco(True)
                        Else
                            shuffleDataChemEco(False)
                        End If

                    End If

                Else

                    shuffleDataChemEco(False)

                End If

            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LVselections_SelectedIndexChanged", ex.Message)

        Finally
            ' Runs on every exit, including the Cancel path after its nested reselection event has
            ' returned.
            skipLVorLBselectionChangedCode = False


        End Try
    End Sub 'LVselections_SelectedIndexChangedChemEco

    ''' <summary>
    ''' Selects the given row, which raises the list's SelectedIndexChanged event, and returns True.
    ''' An out-of-range row ends in the catch and returns False.
    ''' </summary>
    Private Function setSelectedChemEco(ByVal LVdesiredRow As Integer) As Boolean

        Try
            setSelectedChemEco = False

            ' Select the desired row.
            Dim lvItem As ListViewItem = LVselections.Items(LVdesiredRow)
            lvItem.Selected = True
            setSelectedChemEco = True
            Exit Function


        Catch ex As Exception ' just in case...
            Call GlobalCatchMessage("", "CombinedEditor", "setSelectedChemEco", ex.Message)

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Optionally stores the edits of the entry being left, then loads the newly named entry with
    ''' mode 0 and makes its name the previous name. Under recursiveCallFlag only mode 5 is used,
    ''' with LV.LVselectionIndex, a list position; otherwise mode 4 must succeed before mode 5, both
    ''' with the previous entry's database index.
    ''' </summary>
    Private Sub shuffleDataChemEco(ByVal storeEditChanges As Boolean)

        Dim foundationLengthCm, foundationWidthCm As String
        Dim itemName, tempUnits As String
        Dim tempEXL As MainSteps.structEXL

        Try

            If recursiveCallFlag = True Then

                If storeEditChanges = True Then
                    MoveDataEditChemEco(tempEXL, DB_XLS_ChemEco, 5, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, LV.LVselectionIndex)
                End If

                MoveDataEditChemEco(tempEXL, DB_XLS_ChemEco, 0, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco))

                ' The previous name is updated only after loading, so later comparisons are made
                ' against the entry now shown.
                LV.LVselectedNamePrevious = LV.LVselectedName

                TitleLVLB.Text = "Edit Parameters For " & LV.LVselectedName

            Else

                If storeEditChanges = True Then
                    ' A False from mode 4 leaves before anything loads, so the old entry stays
                    ' current.
                    If MoveDataEditChemEco(tempEXL, DB_XLS_ChemEco, 4, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, getIndexIntoDB_XLS(LV.LVselectedNamePrevious, DB_XLS_ChemEco)) = False Then Exit Sub
                    MoveDataEditChemEco(tempEXL, DB_XLS_ChemEco, 5, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, getIndexIntoDB_XLS(LV.LVselectedNamePrevious, DB_XLS_ChemEco))
                End If

                MoveDataEditChemEco(tempEXL, DB_XLS_ChemEco, 0, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco))

                LV.LVselectedNamePrevious = LV.LVselectedName

                TitleLVLB.Text = "Edit Parameters For " & LV.LVselectedName

            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "ShuffleData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the spreadsheet list with the same direction rules as the project handler. No map is
    ''' rebuilt and no row is reselected; the selected row is scrolled into view and row colours are
    ''' reset.
    ''' </summary>
    Private Sub LVselections_ColumnClickChemEco(ByRef sender As Object, ByRef e As System.Windows.Forms.ColumnClickEventArgs)

        Static sortAscendingFlagCol0 As Boolean = True
        Static sortAscendingFlagCol1 As Boolean = True

        Try
            Dim i As Integer

            If LVselections.Items.Count < 2 Then Exit Sub

            Select Case e.Column

                Case 0
                    If (LVselections.Items(0).Text.ToUpper > LVselections.Items(1).Text.ToUpper) Then
                        LVselections.ListViewItemSorter = New CombinedEditor.ListColumn0SorterAsc
                        sortAscendingFlagCol0 = False
                    Else
                        LVselections.ListViewItemSorter = New CombinedEditor.ListColumn0SorterDesc
                        sortAscendingFlagCol0 = True
                    End If

                Case 1
                    If sortAscendingFlagCol1 Then
                        LVselections.ListViewItemSorter = New CombinedEditor.ListColumn1SorterAsc
                        sortAscendingFlagCol1 = False
                    Else
                        LVselections.ListViewItemSorter = New CombinedEditor.ListColumn1SorterDesc
                        sortAscendingFlagCol1 = True
                    End If

            End Select

            ' Sorting can move the selected row out of sight, so it is looked up again and
            ' scrolled into view.
            LVselections.Items(getIndexOfLVselection(LV.LVselectionCount)).EnsureVisible()
            For i = 0 To LVselections.Items.Count - 1
                LVselections.Items(i).BackColor = Color.FromArgb(255, 255, 255)
            Next

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LVselections_ColumnClickChemEco", ex.Message)
        End Try
    End Sub 'LVselections_ColumnClickChemEco
#End Region

    ''' <summary>
    ''' Routes list box selection changes by edit type: detail and MC share one handler, soil has
    ''' its own, and other types do nothing.
    ''' </summary>
    Private Sub LBselections_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBselections.SelectedIndexChanged

        Try

            If CombinedEditType = CombinedEditTypeList.EXCEL_DET Or CombinedEditType = CombinedEditTypeList.EXCEL_MC Then
                LBselection_SelectedIndexChangedDetMC(sender, e)
            ElseIf CombinedEditType = CombinedEditTypeList.EXCEL_SOIL Then
                LBSoilType_SelectedIndexChangedSoil(sender, e)
            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LBselections_SelectedIndexChanged", ex.Message)
        End Try
    End Sub

#Region "DetMC"

    ''' <summary>
    ''' Detail and MC list box selection. It resolves the sheet row for the picked item. When the
    ''' list position changes and mode 3 returns False, it offers to copy the previous item's edits
    ''' to the database, then loads the new item with mode 0.
    ''' </summary>
    Private Sub LBselection_SelectedIndexChangedDetMC(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim SaveEditsToEXCELresult As Integer
        Dim foundationLengthCm, foundationWidthCm As String
        Dim itemName, tempUnits As String

        Try

            ' Runs before the comparison because the lookup also sets lbSelectionsIndex, which is
            ' used below for the new previous index and the title.
            lbDataSelectionsIndex = findLBselections_DataIndexDetMC(DB_XLS_DetMC, LBselections.SelectedIndex)


            If LBselections.SelectedIndex <> lbPreviousSelectionIndex Then

                If MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 3, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm) = False Then

                    SaveEditsToEXCELresult = MsgBox("Select OK to update the database file with the edits for  '" + LBselections.Items(lbPreviousSelectionIndex) + "'" _
                + ControlChars.Lf + "Select Cancel to discard your edits.", MsgBoxStyle.OkCancel, " ")

                    If SaveEditsToEXCELresult = 1 Then
                        ' A failed copy leaves before the previous indices move, so the old item
                        ' is still treated as current.
                        If CopyEditsToDB_ClickDetMC(sender, e, LBselections.Items(lbPreviousSelectionIndex)) = False Then Exit Sub


                        MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 5, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm)
                    End If

                End If

                ' The previous-index fields are updated before mode 0 so that they name the item
                ' about to be shown.
                lbPreviousSelectionIndex = lbSelectionsIndex
                lbDataPreviousSelectionIndex = lbDataSelectionsIndex

                MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 0, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm)
                TitleLVLB.Text = "Edit Parameters For " + LBselections.Items(lbSelectionsIndex)

            End If


        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LBselections_SelectedIndexChangedDetMC", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the list box text, case-insensitively, against the sheet's row parameter names from
    ''' 0 through Sheet_data_packets_count inclusive. It returns the first matching row, or 0 after
    ''' a message when none matches. indexLeft only sets lbSelectionsIndex.
    ''' </summary>
    Private Function findLBselections_DataIndexDetMC(ByRef DB_XLS_detMC As MainSteps.DBchemEcoData, ByRef indexLeft As Integer) As Integer

        Dim i As Integer

        Try
            lbSelectionsIndex = indexLeft

            For i = 0 To DB_XLS_detMC.Sheet_data_packets_count
                If LBselections.Text.ToUpper = DB_XLS_detMC.Sheet_rowParameterNames(i).ToUpper Then
                    findLBselections_DataIndexDetMC = i
                    Exit Function
                End If
            Next

            MsgBox("Fatal error trying to find name match in  findLVselections_DataIndex() in EditViewExcelChemEcoDataProcessor() ")
            findLBselections_DataIndexDetMC = 0

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "findLBselections_DataIndexDetMC", ex.Message)
        End Try


    End Function
#End Region

#Region "Soil"

    ''' <summary>
    ''' Soil list box selection. It follows the same steps as the detail and MC handler but uses
    ''' MoveDataFTDBPsoil, and after a successful copy runs mode 6 rather than 5.
    ''' </summary>
    Private Sub LBSoilType_SelectedIndexChangedSoil(ByRef sender As Object, ByRef e As System.EventArgs)
        Dim SaveEditsToEXCELresult As Integer
        Dim foundationLengthCm, foundationWidthCm As String
        Dim itemName, tempUnits As String
        Dim tempEXL As MainSteps.structEXL

        Try

            lbDataSelectionsIndex = findLBselections_DataIndexSoil(DB_XLS_Soil, LBselections.SelectedIndex)


            If LBselections.SelectedIndex <> lbPreviousSelectionIndex Then

                ' Mode 3 decides whether the user is asked about the previous soil's edits; True
                ' skips the question.
                If MoveDataFTDBPsoil(tempEXL, 3, itemName, tempUnits, True, foundationLengthCm, foundationWidthCm, 0) = False Then

                    SaveEditsToEXCELresult = MsgBox("Select OK to update the database file with the edits for  '" + LBselections.Items(lbPreviousSelectionIndex) + "'" _
                + ControlChars.Lf + "Select Cancel to discard your edits.", MsgBoxStyle.OkCancel, " ")

                    If SaveEditsToEXCELresult = 1 Then
                        If CopyEditsToDB_ClickSoil(sender, e, LBselections.Items(lbPreviousSelectionIndex)) = False Then Exit Sub

                        MoveDataFTDBPsoil(tempEXL, 6, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, 0)
                    End If

                End If

                lbPreviousSelectionIndex = lbSelectionsIndex
                lbDataPreviousSelectionIndex = lbDataSelectionsIndex

                MoveDataFTDBPsoil(tempEXL, 0, itemName, tempUnits, False, foundationLengthCm, foundationWidthCm, 0)
                ' lbPreviousSelectionIndex has just been set to the new position, so this reads
                ' the newly selected soil's name.
                addRemoveSoilName = CStr(LBselections.Items(lbPreviousSelectionIndex))
                TitleLVLB.Text = "Edit Parameters For " + addRemoveSoilName

            End If


        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "LBSoilType_SelectedIndexChanged", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the detail and MC version, against the soil sheet: case-insensitive,
    ''' inclusive upper bound, first match, and 0 on a miss.
    ''' </summary>
    Private Function findLBselections_DataIndexSoil(ByRef DB_XLS_Soil As MainSteps.DBchemEcoData, ByRef indexLeft As Integer) As Integer

        Dim i As Integer

        Try
            lbSelectionsIndex = indexLeft

            For i = 0 To DB_XLS_Soil.Sheet_data_packets_count
                If LBselections.Text.ToUpper = DB_XLS_Soil.Sheet_rowParameterNames(i).ToUpper Then
                    findLBselections_DataIndexSoil = i
                    Exit Function
                End If
            Next


            MsgBox("Fatal error trying to find name match in  findLBselections_DataIndexSoil() in CombinedEditor()")
            findLBselections_DataIndexSoil = 0

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "findLBselections_DataIndexSoil", ex.Message)
        End Try


    End Function
#End Region

    ''' <summary>
    ''' Prints using the routine for the current edit type, with a wait cursor shown meanwhile.
    ''' </summary>
    Private Sub PrintButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            If CombinedEditType = CombinedEditTypeList.STEP3C Or CombinedEditType = CombinedEditTypeList.STEP4C Or CombinedEditType = CombinedEditTypeList.STEP1 Then
                PrintButtonPRJ()
            ElseIf CombinedEditType = CombinedEditTypeList.EXCEL_CHEM Or CombinedEditType = CombinedEditTypeList.EXCEL_ECO Then
                PrintButtonChemEco()
            ElseIf CombinedEditType = CombinedEditTypeList.EXCEL_DET Then
                ' Detail and MC share one print routine, so RDBorRDBMC is set just before calling
                ' it to say which one it serves.
                RDBorRDBMC = RDorRDBMC.RDB
                PrintButtonDetMC()
            ElseIf CombinedEditType = CombinedEditTypeList.EXCEL_MC Then
                RDBorRDBMC = RDorRDBMC.RDB_MC
                PrintButtonDetMC()
            ElseIf CombinedEditType = CombinedEditTypeList.EXCEL_SOIL Then
                PrintButtonSoil()
            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "CombinedEditor", "PrintButton_Click", ex.Message)
        Finally
            ' Restored in Finally so that a failed print still returns the cursor to normal.
            Cursor.Current = Cursors.Default
        End Try

    End Sub
End Class
