' Runs the chemical-selection step. On load, the right-hand list is filled from the chemicals
' whose PDNS.CHEM.Chem_inUse flag is set. The select and deselect buttons then change only the
' right-hand list and the local flag array ChemInUseLocal. The project data changes only when a
' commit path runs: updateChemicalsDesired turns differences between the local and project flags
' into database reads or cleared flags. Apply then resizes and fills the per-chemical degradation
' arrays and, on a full run, compares the selection with the snapshot from saveOriginalData to
' clear completion flags of later steps. Continue, edit and summary commit the local choices
' first, while the save buttons run only the full Apply.
Imports System.Windows.Forms
Imports System.IO
Imports RISC5.ModuleGlobalFuncs
Imports RISC5.MainSteps
Partial Public Class Step1
    Inherits MainStepsForm
    ''' <summary>
    ''' Shown by OnPaint in the current-database label, which is rewritten on every repaint.
    ''' </summary>
    Public tDBname As String
    Public tInputsPath As String
    ''' <summary>
    ''' Hidden at the end of OnLoad once this form is visible, so the caller must set it before the
    ''' form is shown.
    ''' </summary>
    Public MainStepsPtr As MainSteps

    Private chemicalsChanged As Integer = 0
    ''' <summary>
    ''' Snapshot taken once in OnLoad by saveOriginalData. It holds the count and names of the
    ''' chemicals in use when the form opened. The two subset tests compare against it to decide
    ''' which later steps become invalid.
    ''' </summary>
    Private Chem_selectedActiveCount_Org As Integer
    Private Chem_selectedSorted_Org() As String

    ''' <summary>
    ''' Working copy of the in-use flag per chemical row, sized to Chem_totalCount. The select and
    ''' deselect buttons change only this array. updateChemicalsDesired and ContinueB_Click compare
    ''' it with PDNS.CHEM.Chem_inUse to find what the user changed.
    ''' </summary>
    Private ChemInUseLocal() As Boolean
    Private theForm As String = "Step 1"

    ''' <summary>
    ''' Fields rather than locals, so whatever the summary export leaves in them is still there on
    ''' the next click of bSummaryTable.
    ''' </summary>
    Private CurrentChemBufferData(,,) As String
    Private CurrentDegrBufferData(,,) As String

    ''' <summary>
    ''' Fills the right list, copies the project flags into ChemInUseLocal and takes the
    ''' original-selection snapshot. The form stays invisible while this happens.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim lvListItem As ListViewItem
        Dim ichem As Integer

        Try
            EnableRequiredObjects()
            ' The list is still empty at this point, so Go Back is shown and Continue hidden until
            ' the second call below sees the filled list.
            UpdateGoBackB()
            Me.Visible = False

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel
            ' One slot per chemical row; every row is copied, not just those in use, so the
            ' indexes match PDNS.CHEM exactly.
            ReDim ChemInUseLocal(PDNS.CHEM.Chem_totalCount - 1)
            For ichem = 0 To PDNS.CHEM.Chem_totalCount - 1
                ChemInUseLocal(ichem) = PDNS.CHEM.Chem_inUse(ichem)
                If PDNS.CHEM.Chem_inUse(ichem) Then
                    lvListItem = New ListViewItem
                    lvListItem.Text = PDNS.CHEM.Chem_names(ichem)
                    lvListItem.SubItems.Add(PDNS.CHEM.Chem_CASnumbers(ichem))
                    lvListItem.ImageIndex = 0
                    ChooseChemLVright.Items.Add(lvListItem)
                End If
            Next ichem
            ' Str puts a leading space before a positive number, so a list of 3 chemicals shows "
            ' 3".
            lab_No_CoCs.Text = Str(ChooseChemLVright.Items.Count)

            UpdateGoBackB()
            ' Must run after the list and flags are loaded and before any commit, because
            ' CheckForChemicalsSelectionChanges compares against what it records.
            saveOriginalData()
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "OnLoad", ex.Message)
        End Try

        ' Sits outside the Try, so the form is shown and MainStepsPtr hidden even when loading
        ' reported an error.
        Me.Visible = True
        Me.MainStepsPtr.Visible = False
    End Sub

    ''' <summary>
    ''' Stores the names of the in-use rows in row order. For example, flags True, False, True give
    ''' the array {name 0, name 2}. The array is sized from Chem_selectedActiveCount, so that count
    ''' must equal the number of set flags. A larger number of set flags writes past the end and is
    ''' reported through GlobalCatchMessage. A count of 0 makes an empty array.
    ''' </summary>
    Private Sub saveOriginalData()
        Dim iselected As Integer
        Dim ichem As Integer = -1

        Try
            With PDNS
                Chem_selectedActiveCount_Org = PDNS.CHEM.Chem_selectedActiveCount
                ' ReDim to -1 when the count is 0 gives a zero-length array, and both subset tests
                ' then loop zero times.
                ReDim Chem_selectedSorted_Org(PDNS.CHEM.Chem_selectedActiveCount - 1)
                For iselected = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If PDNS.CHEM.Chem_inUse(iselected) Then
                        ichem = ichem + 1
                        Chem_selectedSorted_Org(ichem) = PDNS.CHEM.Chem_names(iselected)
                    End If
                Next iselected
            End With
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "saveOriginalData", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a blue rule across the form 60 pixels from the top, with a 20-pixel margin each side.
    ''' It also refreshes the database label on every repaint.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim picture1 As Graphics
        Dim myPen As Pen

        ' such as the banner at the top of this window 
        ' and the current database information string
        Try
            picture1 = Me.CreateGraphics
            myPen = New Pen(Color.Blue)
            ' The line end is taken from the current width, so resizing and repainting moves the
            ' right end with the form edge.
            picture1.DrawLine(myPen, 20, 60, Me.Size.Width - 20, 60)
            myPen.Dispose()
            picture1.Dispose()
            CurrentDatabaseText.Text = "Current database   =   " & tDBname
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "OnPaint", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the current selection, then opens the combined editor for the chemical database as a
    ''' modal dialog. The edited names and CAS numbers are copied back into the right list.
    ''' </summary>
    Private Sub EditChemicalData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditChemicalData.Click
        Dim ichem As Integer
        Dim actualEditor As CombinedEditor
        Dim lvListItem As ListViewItem

        Try
            ' The editor works on the committed project data, so a failed commit, such as an empty
            ' list, stops here before the editor opens.
            If Not updateChemData() Then Exit Sub

            ' The geometry is saved in shared globals before the dialog opens and is restored onto
            ' this form after it closes.
            FormLeft = Me.Left
            FormTop = Me.Top
            FormHeight = Me.Height
            FormWidth = Me.Width
            actualEditor = New CombinedEditor
            actualEditor.CombinedEditType = 0
            actualEditor.step1Ptr = Me
            actualEditor.parentProcess = "Step1_Edit"
            actualEditor.DataName = "Chemical DB"
            actualEditor.ShowDialog()

            With actualEditor
                ' Copies by position, so it relies on the editor's LVselections rows matching the
                ' right list in order and count. An extra editor row makes the index go out of
                ' range, which is reported through the Catch.
                For ichem = 0 To .LVselections.Items.Count - 1
                    lvListItem = ChooseChemLVright.Items(ichem)
                    lvListItem.Text = .LVselections.Items(ichem).Text
                    lvListItem.SubItems(1) = .LVselections.Items(ichem).SubItems(1)
                Next ichem
            End With

            ' Re-reads the header fields from PD after the dialog, so any values the editor stored
            ' there are shown.
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            Me.Visible = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "EditChemicalData_Clicks", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Commit sequence shared by the edit and summary buttons. It returns False, leaving the caller
    ''' to stop, when the list is empty or when any step fails. Apply is called with True, so only
    ''' the degradation arrays are resized here. Completion flags are not touched.
    ''' </summary>
    Private Function updateChemData() As Boolean
        updateChemData = False
        Try

            If ChooseChemLVright.Items.Count = 0 Then
                MsgBox("Need to select at least one chemical first.")
                Exit Function
            End If

            If Not updateChemicalsDesired() Then Exit Function
            If Not updateInUseFlags(PDNS.CHEM, PDNS.CHEM) Then Exit Function
            ' Runs after the flags are reconciled, so it works on the updated project flags.
            updateSelectedChemicalsMapIntoChemicalData(ChooseChemLVright)

            If Not Apply(True) Then Exit Function
            updateChemData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "updateChemData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True and leaves both arguments as they are, so the failure branches at its call
    ''' sites are not taken.
    ''' </summary>
    Private Function updateInUseFlags(ByRef CHEM_EXCELDB As CHEMdata, _
                                        ByRef CHEM_PRJ As CHEMdata) As Boolean
        updateInUseFlags = False
        Try

            updateInUseFlags = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "updateInUseFlags", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Commits the selection, then hands the right list and the two buffer fields to the summary
    ''' export. The three eco-data locals, the type array and the editor reference all start as
    ''' Nothing on every click.
    ''' </summary>
    Private Sub bSummaryTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSummaryTable.Click
        Dim DBeco As DBchemEcoData
        Dim DBecoChem As DBchemEcoData
        Dim DBecoXls As DBchemEcoData
        Dim ICHEM_DATA_TYPE(,,) As String
        Dim actualEditor As CombinedEditor

        Try


            If Not updateChemData() Then Exit Sub
            CreateEXCELfileStep1_3c_4c_DB(ChooseChemLVright, "Step1_Main", CurrentChemBufferData, _
                                          CurrentDegrBufferData, _
                                          DBeco, DBecoChem, DBecoXls, ICHEM_DATA_TYPE, actualEditor, _
                                          "Dummy")

        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "bSummaryTable_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs a full Apply before writing the project file. If Apply fails, a message is shown and
    ''' nothing is saved. Local selection changes not yet committed by updateChemicalsDesired are
    ''' not part of this save.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Apply(False) Then
                MsgBox("Data not saved to file")
                Exit Sub
            End If
            myFile_Save(False)
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "File_Save_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as FILE_SAVE_Click: a full Apply, then myFile_Save(False).
    ''' </summary>
    Protected Overrides Sub MainSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Apply(False) Then
                MsgBox("Data not saved to file")
                Exit Sub
            End If
            myFile_Save(False)
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "MainSave_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' As with the plain save, but it ends in myFile_SaveAs(False).
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Apply(False) Then
                MsgBox("Data not saved to file")
                Exit Sub
            End If
            myFile_SaveAs(False)
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "FILE_SAVE_AS_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps exactly one of Go Back and Continue visible. With at least one chemical chosen,
    ''' Continue is offered; with an empty list, only Go Back is. This stops the step from being
    ''' continued with no chemicals.
    ''' </summary>
    Protected Sub UpdateGoBackB()
        Try
            If ChooseChemLVright.Items.Count > 0 Then
                GoBackB.Visible = False
                ContinueB.Visible = True
            Else
                GoBackB.Visible = True
                ContinueB.Visible = False
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "UpdateGoBackB", ex.Message)
        End Try
    End Sub

    Private Sub Hel22p_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MsgBox("Help button not implemented yet")
    End Sub

    ''' <summary>
    ''' Reconciles each row's project flag with its local flag. Newly chosen rows get default
    ''' parameters read from the chemical database. Removed rows lose their project flag. Afterwards
    ''' Chem_selectedActiveCount is recounted from the flags. It returns False if a database read
    ''' fails, leaving the later rows unprocessed.
    ''' </summary>
    Private Function updateChemicalsDesired() As Boolean
        updateChemicalsDesired = False
        Dim ichem As Integer
        Dim chemsSelected As ListView.SelectedListViewItemCollection
        Try

            chemsSelected = ChooseChemLVleft.SelectedItems
            ' Bounded by Chem_dataRowsCount, while ChemInUseLocal is sized from Chem_totalCount.
            ' Rows beyond the data-row count are not reconciled.
            For ichem = 0 To PDNS.CHEM.Chem_dataRowsCount - 1
                ' Chosen locally but not in the project, for example local True and project False:
                ' the row is marked to use defaults and its parameters are loaded. The project
                ' Chem_inUse flag for that row is not written in this branch.
                If Not PDNS.CHEM.Chem_inUse(ichem) And ChemInUseLocal(ichem) Then
                    PDNS.CHEM.Chem_inUse_UseDefaults(ichem) = True
                    If Not ReadFromDB_OneSetChemicalParametersPRJ _
                           (PDNS.XLS_ChemicalDB, ichem) Then
                        Exit Function
                    End If
                ElseIf PDNS.CHEM.Chem_inUse(ichem) And Not ChemInUseLocal(ichem) Then
                    ' Removed locally: the project flag is cleared, and the defaults flag is set
                    ' so the row starts from defaults if chosen again.
                    PDNS.CHEM.Chem_inUse(ichem) = False
                    PDNS.CHEM.Chem_inUse_UseDefaults(ichem) = True
                ElseIf PDNS.CHEM.Chem_inUse(ichem) And ChemInUseLocal(ichem) Then
                ElseIf Not PDNS.CHEM.Chem_inUse(ichem) And Not ChemInUseLocal(ichem) Then
                End If
            Next ichem

            'renormalization process for Chem_SelectedActiveCount
            PDNS.CHEM.Chem_selectedActiveCount = 0
            ' Counts over the upper bound of Chem_names, so Chem_inUse must be at least that long.
            ' For example, flags True, False, True give a count of 2.
            For ichem = 0 To PDNS.CHEM.Chem_names.GetUpperBound(0)
                If PDNS.CHEM.Chem_inUse(ichem) Then
                    PDNS.CHEM.Chem_selectedActiveCount = PDNS.CHEM.Chem_selectedActiveCount + 1
                End If
            Next ichem
            UpdateGoBackB()
            updateChemicalsDesired = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "updateChemicalsDesired", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Commits the degradation data and the step-completion flags. With shortFlag True it only
    ''' resizes the three degradation arrays and returns. With False it fills unset degradation
    ''' entries from chemical defaults, then applies the selection-change rules and marks the
    ''' project file as needing a save. It returns False if any stage fails.
    ''' </summary>
    Private Function Apply(ByVal shortFlag As Boolean) As Boolean
        Dim Count As Integer, Index As Integer

        Apply = False

        Try
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Each array has 5 rows (index 0 to 4) and one column per chemical. Preserve keeps
            ' existing entries, and it is allowed because only the last dimension can change size.
            ReDim Preserve PD.DegradationUseDefault(4, PDNS.CHEM.Chem_totalCount - 1)
            ReDim Preserve PD.DegradationValueStr(4, PDNS.CHEM.Chem_totalCount - 1)
            ReDim Preserve PD.DegradationReferenceStr(4, PDNS.CHEM.Chem_totalCount - 1)

            ' The short path leaves the step flags and the save-needed flag untouched.
            If shortFlag Then Return True
            '---------New Code 2006-01-06 to fix the degradation rate bug.---
            ' This bug is that, once chemical is deselected then selected again, the degradation
            ' values and reference will be blank in step 6.
            ' The cause and the fix:
            ' This section related to degradation was once commented out. Therefore
            ' once chemical is selected, from 1 to others, the degradation data must not
            ' saved, so the blank data in project file will not be any blank, but the blank
            ' between deselect and select again.
            ' So we need to add save new degradation data for not deselected chemicals.

            For Index = 0 To PDNS.CHEM.Chem_totalCount - 1
                ' Only chemicals in use get defaults. Rows out of use keep whatever values they
                ' already hold.
                If PDNS.CHEM.Chem_inUse(Index) Then
                    For Count = 0 To 4
                        ' A zero flag means the slot has not been filled. After filling, the flag
                        ' becomes 1, so later Apply calls leave user-entered or earlier values
                        ' alone.
                        If PD.degradationUseDefault(Count, Index) = 0 Then
                            ' Slot 4 takes the text "3", since Trim removes the leading space Str
                            ' adds. Slots 0 to 3 take element 0 of the chemical's
                            ' DEGRADE_LO_PACKET_NUMBER packet.
                            If Count = 4 Then
                                PD.degradationValueStr(Count, Index) = Trim(Str(3))
                            Else
                                PD.degradationValueStr(Count, Index) = CType(PDNS.CHEM.Chem_dataPacketsStr(Index, DEGRADE_LO_PACKET_NUMBER)(0), String)
                            End If

                            ' Every one of the five slots, including slot 4, takes its reference
                            ' text from element 1 of the same packet. For example, a new chemical
                            ' with all flags 0 ends with four packet values, one "3", five copies
                            ' of the packet reference, and all flags 1.
                            PD.degradationReferenceStr(Count, Index) = CType(PDNS.CHEM.Chem_dataPacketsStr(Index, DEGRADE_LO_PACKET_NUMBER)(1), String)
                            PD.degradationUseDefault(Count, Index) = 1
                        End If
                    Next
                    ' Runs once per in-use chemical after its five slots are settled. A failure
                    ' stops Apply and returns False.
                    If Not UpdateOneUseDefaultFlagsAndArrays(Index, False) Then Exit Function
                End If
            Next


            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Set before the change checks, so the project counts as changed even when the
            ' selection is the same as at load.
            PDNS.NeedToSaveProjectFile = True


            ' set flags to show what has changed and what is still valid and what has
            ' become invalid now that the user has changed thye Chemicals Selected
            If Not CheckForChemicalsSelectionChanges() Then
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Function
            End If
            ' These two flags are cleared on every full Apply, whether or not the selection
            ' changed.
            PD.Step5IndDataEntered = False
            PD.Step5CumDataEntered = False
            ' With model concentrations in use, any full Apply also clears all the step 3
            ' completion flags.
            If PD.UsingSomeModelConcentrations Then
                PD.Step_3b_complete = False
                PD.Step_3c_complete = False
                PD.Step_3d_complete = False
                PD.Step_3_complete = False
                PD.Step_3DC_complete = False
                PD.Step_3Model_complete = False
            End If
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Apply = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets later-step completion flags from how the current selection compares with the load-time
    ''' snapshot. Nothing is changed when the selection is the same. A pure removal invalidates step
    ''' 5 and, when model names exist, the model and 3d steps. Any addition invalidates more, as the
    ''' third branch shows.
    ''' </summary>
    Private Function CheckForChemicalsSelectionChanges() As Boolean
        Dim ichem As Integer, isource As Integer
        Dim chemSameTest As Boolean, subsetOfOldTest As Boolean
        CheckForChemicalsSelectionChanges = False

        Try
            chemSameTest = chemicalsAreSameTest()
            subsetOfOldTest = chemicalsAreSubsetOfOldTest()
            ' The sets are the same when each holds the other, so the subset branch runs only
            ' when some original chemical has been removed and none added.
            If chemSameTest And subsetOfOldTest Then
                ' do not change anything
            ElseIf subsetOfOldTest Then
                ' Removing chemicals leaves steps 3b, 3c and 4c complete and keeps the DC
                ' selection and source checks.
                PD.Step_5_complete = False
                If PD.noModelNames > 0 Then
                    PD.Step_3Model_complete = False
                    PD.Step_3d_complete = False
                End If
            ElseIf Not subsetOfOldTest Then
                ' Some chemical is new, so step 4c, the model step and step 5 are always cleared.
                ' The DC index is reset to -1 and every source type is unchecked so they must be
                ' chosen again.
                PD.Step_3Model_complete = False
                PD.Step_4c_complete = False
                PD.Step_5_complete = False
                If PD.noModelNames > 0 Then
                    PD.Step_3b_complete = False
                    PD.Step_3c_complete = False
                    PD.Step_3d_complete = False
                End If
                PD.RDC.DCindexCurrentlySelected = -1
                For isource = 0 To PD.NumberSourceTypes - 1
                    PD.SourceChecked(isource) = False
                Next isource
            End If

            CheckForChemicalsSelectionChanges = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "CheckForChemicalsSelectionChanges", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when every name in the snapshot belongs to a row whose Chem_inUse is still set,
    ''' meaning the original set is contained in the current one. Chemicals added since load do not
    ''' affect the result. An empty snapshot gives True.
    ''' </summary>
    Private Function chemicalsAreSameTest() As Boolean
        Dim ichem As Integer, isorted As Integer
        ' Test whether the chemicals selected is the same set as the list of chemicals stored in the
        ' project file previously.
        chemicalsAreSameTest = False

        Try
            ' Every row with a matching name is checked. If a name appears on two rows and either
            ' row is out of use, the result is False.
            For isorted = 0 To Chem_selectedActiveCount_Org - 1
                For ichem = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If Chem_selectedSorted_Org(isorted) = PDNS.CHEM.Chem_names(ichem) Then
                        If Not PDNS.CHEM.Chem_inUse(ichem) Then
                            Exit Function
                        End If
                    End If
                Next ichem
            Next isorted

            chemicalsAreSameTest = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "chemicalsAreSameTest", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when every in-use row's name appears in the snapshot, meaning the current set
    ''' is contained in the original one. For example, a snapshot of {A, B} with only B in use gives
    ''' True, while A and C in use gives False. No chemicals in use gives True.
    ''' </summary>
    Private Function chemicalsAreSubsetOfOldTest() As Boolean
        Dim ichem As Integer, isorted As Integer
        Dim matchFoundFlag As Boolean
        'Test if this chemicals selected is a subset of the list of chemicals stored in the
        ' project file previously.
        chemicalsAreSubsetOfOldTest = False

        Try

            ' Stops at the first in-use chemical with no match in the snapshot and returns False.
            For ichem = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(ichem) Then
                    matchFoundFlag = False
                    For isorted = 0 To Chem_selectedActiveCount_Org - 1
                        If Chem_selectedSorted_Org(isorted) = PDNS.CHEM.Chem_names(ichem) Then
                            matchFoundFlag = True
                            Exit For
                        End If
                    Next
                    If Not matchFoundFlag Then
                        Exit Function
                    End If
                End If
            Next ichem

            chemicalsAreSubsetOfOldTest = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "chemicalsAreSubsetOfOldTest", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Closes the step. If the local flags match the project flags, the existing selection is only
    ''' confirmed, with a full Apply when at least one chemical is in use. Otherwise the local
    ''' changes are committed in order and the step is marked complete only if the recount finds a
    ''' chemical in use. The Finally block closes the form on every path, including each early exit.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim changeFlag As Boolean = False
        Dim ichem As Integer
        Dim inUseCount As Integer = 0

        Try

            ' Stops at the first row whose local and project flags differ, so inUseCount is a full
            ' count only when no change is found, which is the only case where it is used.
            For ichem = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(ichem) Then
                    inUseCount = inUseCount + 1
                End If
                If ChemInUseLocal(ichem) <> PDNS.CHEM.Chem_inUse(ichem) Then
                    changeFlag = True
                    Exit For
                End If
            Next ichem
            ' Unchanged selection: with an empty selection, nothing is marked complete and no
            ' Apply runs.
            If Not changeFlag Then
                If inUseCount > 0 Then
                    PD.Step_1_complete = True
                    If Not Apply(False) Then
                        MsgBox("Error in function Apply() call from Continue_B_Click() in  module Step1()")
                        Exit Sub
                    End If
                End If
                ' Returns Cancel even after a successful Apply, so the caller can tell that the
                ' selection was not changed.
                DialogResult = DialogResult.Cancel
                Exit Sub
            End If
            ' Cleared first, so any failure in the commit below leaves step 1 marked incomplete.
            PD.Step_1_complete = False
            If Not updateChemicalsDesired() Then Exit Sub

            updateSelectedChemicalsMapIntoChemicalData(ChooseChemLVright)
            If Not updateInUseFlags(PDNS.CHEM, PDNS.CHEM) Then
                MsgBox("Error in function updateInUseFlags() call from Continue_B_Click() in  module Step1()")
                Exit Sub
            End If
            If Not Apply(False) Then
                MsgBox("Error in function Apply() call from Continue_B_Click() in  module Step1()")
                Exit Sub
            End If
            ' The recount inside updateChemicalsDesired decides completion. An all-removed
            ' selection closes the form with OK but leaves step 1 incomplete.
            If PDNS.CHEM.Chem_selectedActiveCount > 0 Then
                PD.Step_1_complete = True
            End If
            DialogResult = DialogResult.OK
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "ContinueB_Click", ex.Message)
        Finally
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Leaves without committing; the local flag changes are discarded with the form.
    ''' </summary>
    Private Sub GoBack_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Copies each highlighted left-list chemical into the right list unless one with the same name
    ''' text is already there, and sets its local flag. Project data is untouched until a commit.
    ''' </summary>
    Private Sub SelectButtonLV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectButtonLV.Click
        Dim numSelectedNow As Integer, ichem As Integer, ichemRow As Integer
        Dim lvListItem As ListViewItem
        Dim lvListItem2 As ListViewItem
        Dim listItems As ListView.SelectedListViewItemCollection
        Dim descLVleft As ListView
        Dim AlreadyInRightLVRange As Boolean

        Try
            numSelectedNow = ChooseChemLVright.Items.Count
            listItems = ChooseChemLVleft.SelectedItems
            For Each lvListItem In listItems
                AlreadyInRightLVRange = False
                ' The name match is an exact string comparison, so names that differ only in case
                ' count as different chemicals.
                For ichem = 0 To ChooseChemLVright.Items.Count - 1
                    If lvListItem.Text = ChooseChemLVright.Items(ichem).Text Then
                        AlreadyInRightLVRange = True
                        Exit For
                    End If
                Next ichem

                If Not AlreadyInRightLVRange Then
                    ' Caps the right list at 50 entries. For example, with 49 entries and three
                    ' new picks, the first is added and the second triggers the message and ends
                    ' the loop. Entries added before the cap are kept.
                    If numSelectedNow + 1 > 50 Then
                        MsgBox("Chemical count maximum of 50 reached.")
                        Exit For
                    End If
                    numSelectedNow = numSelectedNow + 1
                    lvListItem2 = New ListViewItem
                    lvListItem2.Text = lvListItem.Text
                    lvListItem2.SubItems.Add(lvListItem.SubItems(1).Text)
                    lvListItem2.ImageIndex = 0
                    ChooseChemLVright.Items.Add(lvListItem2)
                    ' Marks only the first data row with that name; the search covers
                    ' Chem_dataRowsCount rows.
                    For ichemRow = 0 To PDNS.CHEM.Chem_dataRowsCount - 1
                        If PDNS.CHEM.Chem_names(ichemRow) = lvListItem2.Text Then
                            ChemInUseLocal(ichemRow) = True
                            Exit For
                        End If
                    Next ichemRow
                End If
            Next
            UpdateGoBackB()
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "SelectButtonLV_Click", ex.Message)
        Finally
            ' In Finally, so the count label matches the list even when an exception cuts the loop
            ' short.
            lab_No_CoCs.Text = Str(ChooseChemLVright.Items.Count)
        End Try
    End Sub

    ''' <summary>
    ''' Removes each highlighted right-list chemical and clears its local flag. Project flags change
    ''' only at the next commit.
    ''' </summary>
    Private Sub DeselectButtonLV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeselectButtonLV.Click
        Dim lvlistItem As ListViewItem
        Dim listItems As ListView.SelectedListViewItemCollection
        Dim ichem As Integer
        ' remove from the selected items and return to the unselected category

        Try
            listItems = ChooseChemLVright.SelectedItems
            For Each lvlistItem In listItems
                ' Every row whose name matches is cleared, not just the first one, unlike the
                ' select handler.
                For ichem = 0 To PDNS.CHEM.Chem_totalCount - 1
                    If PDNS.CHEM.Chem_names(ichem) = lvlistItem.Text Then
                        ChemInUseLocal(ichem) = False
                    End If
                Next ichem
                lvlistItem.Remove()
            Next
            UpdateGoBackB()


            listItems = ChooseChemLVright.SelectedItems
            lab_No_CoCs.Text = Str(ChooseChemLVright.Items.Count)
        Catch ex As Exception
            GlobalCatchMessage("", "Step1", "DeselectButtonLV_Click", ex.Message)
        End Try
    End Sub

    Public Class ListChemicalLeftSorterAsc
        Implements IComparer

        ''' <summary>
        ''' Orders items by their text with both sides uppercased, so case is ignored. It returns 1
        ''' when the first item sorts after the second, giving ascending order. The Desc classes
        ''' return the opposite signs, and the Right classes repeat the Left ones exactly.
        ''' </summary>
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim p1 As String = o1.text
            Dim p2 As String = o2.text
            If p1.ToUpper > p2.ToUpper Then Return 1
            If p1.ToUpper < p2.ToUpper Then Return -1
            Return 0
        End Function
    End Class

    Public Class ListChemicalLeftSorterDesc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim p1 As String = o1.text
            Dim p2 As String = o2.text
            If p1.ToUpper > p2.ToUpper Then Return -1
            If p1.ToUpper < p2.ToUpper Then Return 1
            Return 0
        End Function
    End Class

    Public Class ListCASnumberLeftSorterAsc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            ' Compares the second column's ToString output, uppercased, in the same ascending
            ' pattern as the name sorters.
            Dim item1 As ListViewItem = CType(o1, ListViewItem)
            Dim item2 As ListViewItem = CType(o2, ListViewItem)

            If item1.SubItems(1).ToString.ToUpper > item2.SubItems(1).ToString.ToUpper Then Return 1
            If item1.SubItems(1).ToString.ToUpper < item2.SubItems(1).ToString.ToUpper Then Return -1
            Return 0
        End Function
    End Class

    Public Class ListCASnumberLeftSorterDesc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim item1 As ListViewItem = CType(o1, ListViewItem)
            Dim item2 As ListViewItem = CType(o2, ListViewItem)

            If item1.SubItems(1).ToString.ToUpper > item2.SubItems(1).ToString.ToUpper Then Return -1
            If item1.SubItems(1).ToString.ToUpper < item2.SubItems(1).ToString.ToUpper Then Return 1
            Return 0
        End Function
    End Class

    Public Class ListChemicalRightSorterAsc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim p1 As String = o1.text
            Dim p2 As String = o2.text
            If p1.ToUpper > p2.ToUpper Then Return 1
            If p1.ToUpper < p2.ToUpper Then Return -1
            Return 0
        End Function
    End Class

    Public Class ListChemicalRightSorterDesc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim p1 As String = o1.text
            Dim p2 As String = o2.text
            If p1.ToUpper > p2.ToUpper Then Return -1
            If p1.ToUpper < p2.ToUpper Then Return 1
            Return 0
        End Function
    End Class

    Public Class ListCASnumberRightSorterAsc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim item1 As ListViewItem = CType(o1, ListViewItem)
            Dim item2 As ListViewItem = CType(o2, ListViewItem)

            If item1.SubItems(1).ToString.ToUpper > item2.SubItems(1).ToString.ToUpper Then Return 1
            If item1.SubItems(1).ToString.ToUpper < item2.SubItems(1).ToString.ToUpper Then Return -1
            Return 0
        End Function
    End Class

    Public Class ListCASnumberRightSorterDesc
        Implements IComparer

        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare
            Dim item1 As ListViewItem = CType(o1, ListViewItem)
            Dim item2 As ListViewItem = CType(o2, ListViewItem)

            If item1.SubItems(1).ToString.ToUpper > item2.SubItems(1).ToString.ToUpper Then Return -1
            If item1.SubItems(1).ToString.ToUpper < item2.SubItems(1).ToString.ToUpper Then Return 1
            Return 0
        End Function
    End Class
    '-------------------------------------------------------------------------------------

    Private Sub ChooseChemLVleft_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ChooseChemLVleft.ColumnClick
        ' Static, so the value lasts between clicks and is separate for this handler and the
        ' right-list handler.
        Static chemSortAscLeftFlag As Boolean = True 'Specify the next column sort.
        Static CASnumberSortAscLeftFlag As Boolean = True 'Specify the next column sort.

        Select Case e.Column
            Case 0
                ' The name direction is taken from the current order of the first two items. If
                ' item 0 sorts after item 1, the list is treated as descending and sorted
                ' ascending. For example, "BENZENE" before "ACETONE" gives ascending. Otherwise,
                ' including lists of fewer than two items, it sorts descending.
                If ChooseChemLVleft.Items.Count > 1 AndAlso _
                        ChooseChemLVleft.Items(0).text.ToUpper > ChooseChemLVleft.Items(1).text.ToUpper Then
                    ChooseChemLVleft.ListViewItemSorter = New ListChemicalLeftSorterAsc
                    chemSortAscLeftFlag = False
                Else
                    ChooseChemLVleft.ListViewItemSorter = New ListChemicalLeftSorterDesc
                    chemSortAscLeftFlag = True
                End If
            Case 1
                ' The CAS column alternates direction on each click, starting with ascending; the
                ' static flag keeps the state between clicks.
                If CASnumberSortAscLeftFlag Then
                    ChooseChemLVleft.ListViewItemSorter = New ListCASnumberLeftSorterAsc
                    CASnumberSortAscLeftFlag = False
                Else
                    ChooseChemLVleft.ListViewItemSorter = New ListCASnumberLeftSorterDesc
                    CASnumberSortAscLeftFlag = True
                End If
        End Select
        ' Sort using the selected column
        updateSelectedChemicalsMapIntoChemicalData(ChooseChemLVleft)
    End Sub

    ''' <summary>
    ''' Works the same way as the left-list handler. Assigning ListViewItemSorter re-sorts the list
    ''' at once, and the re-sorted right list (the sender) is then passed to
    ''' updateSelectedChemicalsMapIntoChemicalData.
    ''' </summary>
    Private Sub ChooseChemLVright_ColumnClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ChooseChemLVright.ColumnClick
        Static chemSortAscRightFlag As Boolean = True 'Specify the next column sort.
        Static CASnumberSortAscRightFlag As Boolean = True 'Specify the next column sort.

        Select Case e.Column
            Case 0
                ' A right list with fewer than two items always takes the descending sorter.
                If ChooseChemLVright.Items.Count > 1 AndAlso _
                        ChooseChemLVright.Items(0).text.ToUpper > _
                                    ChooseChemLVright.Items(1).text.ToUpper Then
                    ChooseChemLVright.ListViewItemSorter = New _
                                ListChemicalRightSorterAsc
                    chemSortAscRightFlag = False
                Else
                    ChooseChemLVright.ListViewItemSorter = _
                            New ListChemicalRightSorterDesc

                    chemSortAscRightFlag = True
                End If
            Case 1
                If CASnumberSortAscRightFlag Then
                    ChooseChemLVright.ListViewItemSorter = New _
                                ListCASnumberRightSorterAsc
                    CASnumberSortAscRightFlag = False
                Else
                    ChooseChemLVright.ListViewItemSorter = _
                            New ListCASnumberRightSorterDesc
                    CASnumberSortAscRightFlag = True
                End If

        End Select
        ' Sort using the selected column
        updateSelectedChemicalsMapIntoChemicalData(CType(sender, ListView))
    End Sub


End Class
