' Shows, for one chemical or receptor at a time, the parameters held in the PDNS tables (which the
' titles call database parameters) next to the matching PD project parameters. Matching rows are
' drawn once. Differing rows are drawn twice: a pale yellow PDNS row and a pale cyan project row.
' OnLoad calls buildWinnDiff, which picks a view from winnDiffSelection. An interleaf builder then
' fills LVselections and resolves the first list entry to an index into the full chemical or
' receptor set, and a Move*Data method draws labels into PanelScroll for that index. When the
' selection changes, findLVselections_DataIndex updates lvSelectionIndex and returns a new
' full-set index, which the redraw reads from lvSelectionIndexIntoFullChemSet.
Imports System.Collections
Imports System.Windows.Forms
Imports System.ComponentModel
''' <summary>
''' Form that reads the shared PD and PDNS structures and the designer controls LVselections,
''' PanelScroll, Title and the ParametersLabel, ValueLabel and ReferenceLabel column headers.
''' </summary>
Public Class WinDiffComparisons
    Inherits MainStepsForm

    ''' <summary>
    ''' Chooses the view and must be set before the form loads. The code tests for "Step1_Diff"
    ''' (chemicals) and for three "Step4b" values, which all use the receptor tables. Any other
    ''' value leaves the list empty.
    ''' </summary>
    Public winnDiffSelection As String
    ''' <summary>
    ''' Written after each selection change and reset to -1 by a column click.
    ''' </summary>
    Public lvSelectionIndexPrevious As Int32 = 0
    ''' <summary>
    ''' Position of the current entry in LVselections, in the list's current sorted order. It is not
    ''' a position in the mismatch arrays or the full data tables.
    ''' </summary>
    Public lvSelectionIndex As Int32
    Public lvSelectionIndexPreviousIntoFullChemSet As Int32 = 0
    ''' <summary>
    ''' Row index into the LBpanels arrays of both the PDNS and PD tables for the entry being shown.
    ''' This is the value every Move*Data method draws from, so it must be set before any redraw.
    ''' </summary>
    Public lvSelectionIndexIntoFullChemSet As Int32
    ''' <summary>
    ''' Full-set index of the list entry found at load time. findLVselections_DataIndex starts its
    ''' fallback result from this value.
    ''' </summary>
    Public lvSelectionIndexPreviousIntoFullChemSetZero As Int32
    Public lbPreviousSelectionIndex As Int32 = 0
    Public lbSelectionsIndex As Int32
    Public lbDataPreviousSelectionIndex As Int32 = 0
    Public lbDataSelectionsIndex As Int32
    Public lbDataPreviousSelectionIndexZero As Int32
    ''' <summary>
    ''' Multiplier on the reference header's width for every reference label. For example, a
    ''' ReferenceLabel.Width of 100 gives reference labels 280 pixels wide, so long references can
    ''' run past the header into the scrollable area.
    ''' </summary>
    Private refScaleFactor As Double = 2.8#

#Region " New "
    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before OnLoad touches
    ''' LVselections or PanelScroll.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

#Region " On Load "
    ''' <summary>
    ''' Places the form using the shared FormLeft, FormTop, FormHeight and FormWidth values, then
    ''' builds the chosen view while the form is hidden.
    ''' </summary>
    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs) '
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            ' The form stays hidden while the list and the label grid are built, so the user does
            ' not see the labels being removed and added one at a time.
            Me.Visible = False
            EnableRequiredObjects()
            ' A False result ends the load early, but the Finally block still makes the form
            ' visible.
            If buildWinnDiff() = False Then
                Exit Sub
            End If
            Me.Visible = True
        Catch exc As Exception
            Me.Visible = True
            GlobalCatchMessage("", "WinDiffComparisons", "OnLoad", exc.Message)
        Finally
            ' Runs on every path: success, early exit and exception. The form is therefore never
            ' left hidden.
            Me.Visible = True
        End Try
    End Sub
#End Region

#Region "buildWinnDiff"
    ''' <summary>
    ''' Fills the header fields from PD, then sets the title and calls the list builder that matches
    ''' winnDiffSelection. It returns True only when the chosen builder succeeds, or when no builder
    ''' is chosen.
    ''' </summary>
    Private Function buildWinnDiff() As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            FootnoteLabel.Visible = False
            Dim groupIndexCurrentlySelected As Int32 = PD.GroupIndexCurrentlySelected
            ' Set first so that each early Exit Function, and any exception caught below, returns
            ' False.
            buildWinnDiff = False

            ' The four tests are separate If blocks, but the values are distinct, so at most one
            ' builder runs.
            If winnDiffSelection = "Step1_Diff" Then
                Title.Text = "Chemicals With Edited Data"

                If buildWinnDiffChemInterleaf() = False Then
                    Exit Function
                End If
            End If

            ' Both human views and the ecological view use the same receptor builder. Only the
            ' title set here differs, and the builder then overwrites that title.
            If winnDiffSelection = "Step4bHumDet" Then
                Title.Text = "Human Receptors Deterministic Data"
                If buildWinnDiffEcoInterleaf() = False Then
                    Exit Function
                End If
            End If

            If winnDiffSelection = "Step4bHumMC" Then
                Title.Text = "Human Receptors Monte Carlo Data"
                If buildWinnDiffEcoInterleaf() = False Then
                    Exit Function
                End If
            End If

            If winnDiffSelection = "Step4bEco" Then
                Title.Text = "Ecological Receptors With Edited Data"

                If buildWinnDiffEcoInterleaf() = False Then
                    Exit Function
                End If
            End If

            ' Also reached when winnDiffSelection matches none of the four values, so an unknown
            ' view returns True with an empty list.
            buildWinnDiff = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "buildWinnDiff", exc.Message)
        End Try

    End Function
#End Region

#Region "buildWinnDiffChemInterleaf"
    ''' <summary>
    ''' Fills LVselections with one row per chemical mismatch, giving the name and the CAS number.
    ''' It then finds the full-set index of the first row and draws that chemical. The second column
    ''' created here is the only one the column-1 sorters can act on.
    ''' </summary>
    Private Function buildWinnDiffChemInterleaf() As Boolean
        Try
            buildWinnDiffChemInterleaf = False
            LVselections.Columns.Add("Chemical", 100, HorizontalAlignment.Left)
            LVselections.Columns.Add("CAS number", 100, HorizontalAlignment.Left)

            ' The sorter is installed before any item is added, so each Add places the item in
            ' ascending name order. Item 0 is therefore the alphabetically first mismatch, not
            ' mismatch 0.
            LVselections.ListViewItemSorter = New ListColumn0SorterAsc

            Dim LI As ListViewItem
            ' chemIndexIntoChemStructure(i) converts mismatch position i into a position in the
            ' PDNS.CHEM name and CAS arrays. Both columns of a row use that same position.
            For i As Int32 = 0 To PDNS.CHEMtbVerification.chemMismatchesData.Count - 1
                LI = New ListViewItem
                LI.Text = PDNS.CHEM.Chem_names(PDNS.CHEMtbVerification.chemIndexIntoChemStructure(i))
                LI.SubItems.Add(PDNS.CHEM.Chem_CASnumbers(PDNS.CHEMtbVerification.chemIndexIntoChemStructure(i)))
                LI.ImageIndex = 0
                LVselections.Items.Add(LI)
            Next

            lvSelectionIndex = 0
            ' Because the list is sorted, this name can belong to any mismatch entry, which is why
            ' it is looked up by name below rather than by position.
            Dim nameToFind As String = LVselections.Items(lvSelectionIndex).Text

            ' This lookup uses an exact, case-sensitive comparison, while
            ' findLVselections_DataIndex compares upper-cased names. If no name matches,
            ' lvSelectionIndexIntoFullChemSet keeps its earlier value.
            For k As Int32 = 0 To PDNS.CHEMtbEXCEL.numChemsActive - 1
                If nameToFind = PDNS.CHEMtbEXCEL.chemNamesActive(k) Then
                    lvSelectionIndexIntoFullChemSet = k
                    ' The Zero copy is what findLVselections_DataIndex returns when the list has
                    ' no selection and the first item's name is not found.
                    lvSelectionIndexPreviousIntoFullChemSetZero = k
                    Exit For
                End If
            Next
            ' MoveChemData draws from lvSelectionIndexIntoFullChemSet, so the lookup above must
            ' finish before this call.
            MoveChemData(lvSelectionIndex)
            ' Replaces the "Chemicals With Edited Data" title that buildWinnDiff set just before.
            Title.Text = "Compare " & LVselections.Items(lvSelectionIndex).Text & " Database Parameters to Project Parameters"

            buildWinnDiffChemInterleaf = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "buildWinnDiffChemInterleaf", exc.Message)
        End Try
    End Function
#End Region

#Region "MoveChemData"
    ''' <summary>
    ''' Rebuilds the chemical grid in PanelScroll. It first removes every label whose AccessibleName
    ''' starts with "Label_", then adds new labels for each PDNS parameter row of the selected
    ''' chemical. Labels without that prefix, such as designer labels, are never touched.
    ''' </summary>
    Private Function MoveChemData(ByVal indexLV As Int32) As Boolean

        Dim obj As Object
        Dim labTemp As Label
        Dim labTempOutput As Label
        Try
            Dim act As Int32
            MoveChemData = False
            ' Scrolling is off during the rebuild. The Finally block turns it back on once all
            ' labels exist, so the scroll range is computed from the finished grid.
            PanelScroll.AutoScroll = False

            ' Hides the old grid labels before they are disposed.
            For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                obj = PanelScroll.Controls(nn)
                If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                labTemp = CType(obj, Label)
                If Mid(labTemp.AccessibleName, 1, 6) = "Label_" Then
                    labTemp.Visible = False
                End If
            Next

            ' Each pass disposes the first tagged label it finds and then restarts the scan.
            ' Disposing a control removes it from PanelScroll.Controls, which shifts the indices,
            ' so continuing the same loop would skip labels or read past the end. The loop ends
            ' after a pass that finds no tagged label.
            act = 1
            While act > 0
                act = 0
                For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                    obj = PanelScroll.Controls(nn)
                    If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                    labTemp = CType(obj, Label)
                    If Mid(labTemp.AccessibleName, 1, 6) = "Label_" Then
                        act += 1
                        ' Disposing also takes the label out of its parent's Controls collection,
                        ' which is what shrinks the collection and eventually ends the outer loop.
                        labTemp.Dispose()
                        System.GC.Collect()
                        System.GC.WaitForPendingFinalizers()
                        Exit For
                    End If

                Next

            End While


            ' Every grid row is 24 pixels high, starting 5 pixels from the top. ii counts drawn
            ' rows and starts at -1 because it is incremented before each row is placed, which
            ' puts the first row at Top 5.
            Dim topY As Int32 = 5
            Dim leftX As Int32 = 5
            Dim isameAct As Int32 = 0
            Dim ii As Int32 = -1
            ' A parameter row counts as matching only when both the value (column 0) and the
            ' reference (column 1) strings are equal. For example, if row 0 matches and row 1
            ' differs, row 0 is drawn at Top 5, the yellow and cyan rows of row 1 at 29 and 53,
            ' and row 2 at 77.
            For kk As Int32 = 0 To PDNS.CHEMtbEXCEL.numLBrows - 1
                'kk = row

                If PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) = PD.CHEMtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) _
                And PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = PD.CHEMtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) Then

                    ii += 1
                    labTempOutput = New Label
                    labTempOutput.Left = leftX
                    ' Columns are placed relative to the header labels. For example, with
                    ' ParametersLabel.Left 10, ValueLabel.Left 200 and ReferenceLabel.Left 320,
                    ' the description is at 5 with width 190, the value at 195 with width 120, and
                    ' the reference at 315.
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.CHEMtbEXCEL.paramDesc(kk)
                    isameAct += 1
                    ' Str gives a positive number a leading space, so the names are "Label_ 1",
                    ' "Label_ 2" and so on. Only the first six characters are ever tested, so the
                    ' counter's form does not matter for removal.
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left '
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) 'value
                    ' Values longer than 16 characters are cut to 13 characters plus "...", so a
                    ' 20-character value shows as exactly 16 characters.
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    ' Reference labels are wider than the reference header, as set by
                    ' refScaleFactor.
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width
                    labTempOutput.Top = topY + 24 * ii
                    ' "NOREF" marks a row with no reference and is shown as a blank label. The
                    ' label is still created, so every row has the same three columns.
                    If PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) 'reference
                        ' References longer than 25 characters keep 25 characters plus "...", so a
                        ' 30-character reference shows as 28 characters.
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)
                Else
                    ' A differing row adds two grid rows. This first one shows the PDNS
                    ' description, value and reference on a pale yellow background.
                    ii += 1
                    labTempOutput = New Label ' parameter desc in first col
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.CHEMtbEXCEL.paramDesc(kk)
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label ' value, col 1
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)


                    labTempOutput = New Label ' reference, col 2
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width  '
                    labTempOutput.Top = topY + 24 * ii
                    If PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PDNS.CHEMtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    ' This second row shows the project side on a pale cyan background. Its
                    ' description label is left without text, so the parameter name appears only
                    ' once, on the yellow row above.
                    ii += 1  'project data row
                    labTempOutput = New Label
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)

                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label 'value - col 1
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    ' The project value comes from PD.CHEMtbPRJ at the same row kk and chemical
                    ' index as the PDNS value, and is truncated by the same 16-character rule.
                    labTempOutput.Text = PD.CHEMtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label ' reference
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width
                    labTempOutput.Top = topY + 24 * ii
                    If PD.CHEMtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PD.CHEMtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)
                End If
            Next

            ' Set only after every row is drawn. An exception part-way through leaves False and a
            ' partly filled grid.
            MoveChemData = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "MoveChemData", exc.Message)
        Finally
            Dim labTempMove As Label
            For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                obj = PanelScroll.Controls(nn)
                If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                labTempMove = CType(obj, Label)
                If Mid(labTempMove.AccessibleName, 1, 6) = "Label_" Then
                    labTempMove.Visible = True
                End If
            Next
            PanelScroll.AutoScroll = True
        End Try

    End Function
#End Region

#Region "buildWinnDiffEcoInterleaf"
    ''' <summary>
    ''' Receptor version of the chemical builder. It fills a one-column list of receptor names for
    ''' the mismatches, resolves the first sorted entry to a receptor index, and draws it with
    ''' MoveEcoData.
    ''' </summary>
    Private Function buildWinnDiffEcoInterleaf() As Boolean
        Try
            buildWinnDiffEcoInterleaf = False
            ' With no mismatches, the user is told so and the function returns True, so the form
            ' opens with an empty list and an empty grid. Returning here also keeps the code from
            ' reading Items(0) of an empty list below.
            If PDNS.ECOtbVerification.ecoMismatchesData.Count = 0 Then
                MsgBox("No mismatches found")
                buildWinnDiffEcoInterleaf = True
                Exit Function
            End If
            ' Only one column exists in this view, so LVselections_ColumnClick can only receive
            ' column 0 here.
            LVselections.Columns.Add("Receptor name", 200, HorizontalAlignment.Left)

            LVselections.ListViewItemSorter = New ListColumn0SorterAsc

            Dim LI As ListViewItem
            For i As Int32 = 0 To PDNS.ECOtbVerification.ecoMismatchesData.Count - 1
                LI = New ListViewItem
                ' ecoIndexIntoEcoStructure(i) converts mismatch position i into a position in
                ' PDNS.ECO_REC.Eco_receptorNames.
                LI.Text = PDNS.ECO_REC.Eco_receptorNames(PDNS.ECOtbVerification.ecoIndexIntoEcoStructure(i))
                LI.ImageIndex = 0
                LVselections.Items.Add(LI)

            Next

            lvSelectionIndex = 0
            Dim nameToFind As String = LVselections.Items(lvSelectionIndex).Text

            ' This is an exact, case-sensitive name lookup over all receptors. If no name matches,
            ' lvSelectionIndexIntoFullChemSet keeps its earlier value.
            For k As Int32 = 0 To PDNS.ECOtbEXCEL.receptorCountTotal - 1
                If nameToFind = PDNS.ECOtbEXCEL.receptorNames(k) Then
                    lvSelectionIndexIntoFullChemSet = k
                    lvSelectionIndexPreviousIntoFullChemSetZero = k
                    Exit For
                End If
            Next
            ' The argument is the list position, but MoveEcoData replaces it with
            ' lvSelectionIndexIntoFullChemSet, so the lookup above decides which receptor is
            ' drawn.
            MoveEcoData(lvSelectionIndex)
            Title.Text = "Compare " & LVselections.Items(lvSelectionIndex).Text & " Database Parameters to Project Parameters"

            buildWinnDiffEcoInterleaf = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "buildWinnDiffEcoInterleaf", exc.Message)
        End Try
    End Function
#End Region

#Region "MoveEcoData"
    ''' <summary>
    ''' Rebuilds the scroll panel for a receptor. Here indexLV is set to lvSelectionIndexIntoFullChemSet,
    ''' which then indexes the database and project LBpanels, and the layout is the same as in MoveChemData.
    ''' </summary>
    Private Function MoveEcoData(ByVal indexLV As Int32) As Boolean

        Dim obj As Object
        Dim labTemp As Label
        Dim labTempOutput As Label
        Dim ii As Int32 = -1
        Dim topY As Int32
        Dim leftX As Int32
        Dim isameAct As Int32 = 0
        Dim jj As Int32 = -1
        Try
            Dim act As Int32
            MoveEcoData = False
            indexLV = lvSelectionIndexIntoFullChemSet
            PanelScroll.AutoScroll = False

            For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                obj = PanelScroll.Controls(nn)
                If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                labTemp = CType(obj, Label)
                If Mid(labTemp.AccessibleName, 1, 6) = "Label_" Then
                    labTemp.Visible = False
                End If
            Next

            act = 1
            While act > 0
                act = 0
                For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                    obj = PanelScroll.Controls(nn)
                    If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                    labTemp = CType(obj, Label)
                    If Mid(labTemp.AccessibleName, 1, 6) = "Label_" Then
                        act += 1
                        labTemp.Dispose()
                        System.GC.Collect()
                        System.GC.WaitForPendingFinalizers()
                        Exit For
                    End If

                Next

            End While


            topY = 5
            leftX = 5
            isameAct = 0
            jj = -1
            ' Same row layout, colours, truncation and NOREF handling as MoveChemData. It iterates
            ' PDNS.ECOtbEXCEL.numLBrows and compares the ECOtbEXCEL and ECOtbPRJ panels at
            ' receptor index indexLV.
            For kk As Int32 = 0 To PDNS.ECOtbEXCEL.numLBrows - 1
                'kk = row

                If PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 0) = PD.ECOtbPRJ.LBpanels(indexLV).data(kk, 0) _
                And PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 1) = PD.ECOtbPRJ.LBpanels(indexLV).data(kk, 1) Then

                    ii += 1
                    labTempOutput = New Label
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.paramDesc(kk)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left '
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width
                    labTempOutput.Top = topY + 24 * ii
                    If PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)
                Else
                    ii += 1
                    labTempOutput = New Label ' parameter desc in first col
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.paramDesc(kk)
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label ' value, col 1
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 0) 'value

                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)


                    labTempOutput = New Label ' reference, col 2
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width  '
                    labTempOutput.Top = topY + 24 * ii
                    If PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(indexLV).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    ii += 1  'project data row
                    labTempOutput = New Label
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)

                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label 'value - col 1
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    ' The project value for receptor indexLV and row kk, shown on the cyan row
                    ' under the PDNS value.
                    labTempOutput.Text = PD.ECOtbPRJ.LBpanels(indexLV).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label ' reference
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width
                    labTempOutput.Top = topY + 24 * ii
                    If PD.ECOtbPRJ.LBpanels(indexLV).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PD.ECOtbPRJ.LBpanels(indexLV).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)
                End If
            Next

            MoveEcoData = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "MoveEcoData", exc.Message)
        Finally
            Dim labTempMove As Label
            For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                obj = PanelScroll.Controls(nn)
                If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                labTempMove = CType(obj, Label)
                If Mid(labTempMove.AccessibleName, 1, 6) = "Label_" Then
                    labTempMove.Visible = True
                End If
            Next
            PanelScroll.AutoScroll = True
        End Try

    End Function
#End Region

#Region "buildWinnDiffHumanInterleaf"
    ''' <summary>
    ''' Resolves a receptor index from the name of mismatch entry 0, taken straight from the
    ''' mismatch arrays rather than from the sorted list. It then draws that receptor with
    ''' MoveEcoData.
    ''' </summary>
    Private Function buildWinnDiffHumanInterleaf() As Boolean
        Try
            buildWinnDiffHumanInterleaf = False
            lvSelectionIndex = 0
            ' Mismatch entry 0 is not necessarily the first row of the sorted list, so the
            ' receptor drawn can differ from LVselections.Items(0).
            Dim nameToFind As String = PDNS.ECO_REC.Eco_receptorNames(PDNS.ECOtbVerification.ecoIndexIntoEcoStructure(lvSelectionIndex))

            For k As Int32 = 0 To PDNS.ECOtbEXCEL.receptorCountTotal - 1
                If nameToFind = PDNS.ECOtbEXCEL.receptorNames(k) Then
                    lvSelectionIndexIntoFullChemSet = k
                    lvSelectionIndexPreviousIntoFullChemSetZero = k
                    Exit For
                End If
            Next
            MoveEcoData(lvSelectionIndex)
            ' Reads LVselections.Items(0), so the list must already hold at least one item, or the
            ' exception is caught and the function returns False.
            Title.Text = "Compare " & LVselections.Items(lvSelectionIndex).Text & " Database Parameters to Project Parameters"
            buildWinnDiffHumanInterleaf = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "buildWinnDiffHumanInterleaf", exc.Message)
        End Try

    End Function
#End Region

#Region "MoveHumanData"
    ''' <summary>
    ''' Receptor grid builder with the same removal, layout and colouring as MoveEcoData. It reads
    ''' the receptor from lvSelectionIndexIntoFullChemSet directly.
    ''' </summary>
    Private Function MoveHumanData(ByVal indexLV As Int32) As Boolean

        Dim obj As Object
        Dim labTemp As Label
        Dim labTempOutput As Label
        Dim ii As Int32 = -1
        Dim topY As Int32
        Dim leftX As Int32
        Dim isameAct As Int32 = 0
        Dim jj As Int32 = -1
        Try
            Dim act As Int32
            MoveHumanData = False
            PanelScroll.AutoScroll = False

            For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                obj = PanelScroll.Controls(nn)
                If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                labTemp = CType(obj, Label)
                If Mid(labTemp.AccessibleName, 1, 6) = "Label_" Then
                    labTemp.Visible = False
                End If
            Next

            act = 1
            While act > 0
                act = 0
                For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                    obj = PanelScroll.Controls(nn)
                    If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                    labTemp = CType(obj, Label)
                    If Mid(labTemp.AccessibleName, 1, 6) = "Label_" Then
                        act += 1
                        labTemp.Dispose()
                        System.GC.Collect()
                        System.GC.WaitForPendingFinalizers()
                        Exit For
                    End If

                Next

            End While


            topY = 5
            leftX = 5
            isameAct = 0
            jj = -1
            ' Every table access below uses lvSelectionIndexIntoFullChemSet, so the field must
            ' hold the receptor's full-set index before the call.
            For kk As Int32 = 0 To PDNS.ECOtbEXCEL.numLBrows - 1
                'kk = row

                If PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) = PD.ECOtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) _
                And PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = PD.ECOtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) Then

                    ii += 1
                    labTempOutput = New Label
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.paramDesc(kk)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left '
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width
                    labTempOutput.Top = topY + 24 * ii
                    If PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)
                Else
                    ii += 1
                    labTempOutput = New Label ' parameter desc in first col
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.paramDesc(kk)
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label ' value, col 1
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        labTempOutput.Text = Mid(labTempOutput.Text, 1, 13) & "..."
                    End If
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)


                    labTempOutput = New Label ' reference, col 2
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width  '
                    labTempOutput.Top = topY + 24 * ii
                    If PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(labTempOutput.Text, 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    labTempOutput.BackColor = Color.FromArgb(255, 255, 192)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    ii += 1  'project data row
                    labTempOutput = New Label
                    labTempOutput.Left = leftX
                    labTempOutput.Width = ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)

                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label 'value - col 1
                    labTempOutput.Left = leftX + ValueLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = ReferenceLabel.Left - ValueLabel.Left
                    labTempOutput.Top = topY + 24 * ii
                    labTempOutput.Text = PD.ECOtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0) 'value
                    If labTempOutput.Text.Length > 16 Then
                        ' The truncated text is rebuilt from the source string rather than from
                        ' the label. The result is the same: 13 characters plus "...".
                        labTempOutput.Text = Mid(PD.ECOtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 0), 1, 13) & "..."
                    End If
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)

                    labTempOutput = New Label ' reference
                    labTempOutput.Left = leftX + ReferenceLabel.Left - ParametersLabel.Left
                    labTempOutput.Width = refScaleFactor * ReferenceLabel.Width
                    labTempOutput.Top = topY + 24 * ii
                    If PDNS.ECOtbEXCEL.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) = "NOREF" Then
                        labTempOutput.Text = ""
                    Else
                        labTempOutput.Text = PD.ECOtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1) 'reference
                        If labTempOutput.Text.Length > 25 Then
                            labTempOutput.Text = Mid(PD.ECOtbPRJ.LBpanels(lvSelectionIndexIntoFullChemSet).data(kk, 1), 1, 25) & "..."
                        End If
                    End If
                    labTempOutput.ImageAlign = ContentAlignment.MiddleRight
                    labTempOutput.BackColor = Color.FromArgb(192, 255, 255)
                    isameAct += 1
                    labTempOutput.AccessibleName = "Label_" & Str(isameAct)
                    PanelScroll.Controls.Add(labTempOutput)
                End If
            Next

            MoveHumanData = True
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "MoveHumanData", exc.Message)
        Finally
            Dim labTempMove As Label
            For nn As Int32 = 0 To PanelScroll.Controls.Count - 1
                obj = PanelScroll.Controls(nn)
                If Not obj.GetType Is GetType(System.Windows.Forms.Label) Then Continue For
                labTempMove = CType(obj, Label)
                If Mid(labTempMove.AccessibleName, 1, 6) = "Label_" Then
                    labTempMove.Visible = True
                End If
            Next
            PanelScroll.AutoScroll = True
        End Try

    End Function
#End Region

#Region "LVselections_SelectedIndexChanged"
    ''' <summary>
    ''' Maps the selected list item to its data index and redraws the panel. ListView raises this
    ''' event for a deselection as well. With nothing selected, findLVselections_DataIndex falls
    ''' back to the first list entry, so changing the selection can draw that entry before
    ''' the new one.
    ''' </summary>
    Private Sub LVselections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVselections.SelectedIndexChanged
        Try
            ' lvSelectionIndex is passed ByRef, and findLVselections_DataIndex also assigns it
            ' directly. When this returns, the field holds the selected item's list position and
            ' the result is its index in the full data set.
            lvSelectionIndexIntoFullChemSet = findLVselections_DataIndex(lvSelectionIndex)

            ' The "previous" fields are recorded only after the new indices are known, so they
            ' always describe the entry just drawn.
            lvSelectionIndexPrevious = lvSelectionIndex
            lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet
            ' The human views list the same receptors as the ecological view, and are redrawn
            ' the same way.
            If winnDiffSelection = "Step1_Diff" Then
                MoveChemData(lvSelectionIndex)
            ElseIf winnDiffSelection Like "Step4b*" Then
                MoveEcoData(lvSelectionIndex)
            End If

            ' Uses the list position left by the lookup. After the fallback that position is 0, so
            ' the title then names the first list entry.
            Title.Text = "Compare " & LVselections.Items(lvSelectionIndex).Text & " Database Parameters to Project Parameters"
            Title.ImageAlign = ContentAlignment.MiddleCenter
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "LVselections_SelectedIndexChanged", exc.Message)
        End Try
    End Sub

#End Region

#Region "findLVselections_DataIndex"
    ''' <summary>
    ''' Maps the selected list item to its row in the full chemical or receptor name table by an
    ''' upper-cased name comparison. As a side effect it sets lvSelectionIndex to that item's list
    ''' position. With no selection, or no receptor match, it falls back to the first list entry.
    ''' </summary>
    Private Function findLVselections_DataIndex(ByRef indexLeft As Int32) As Int32
        Try
            findLVselections_DataIndex = 0
            Dim tf As Boolean = False
            Dim ip As Int32
            Dim n As Int32
            ' ListView raises its change event with an empty SelectedItems during a deselection.
            ' In that case this loop body never runs and control goes straight to the fallback.
            For Each LI As ListViewItem In LVselections.SelectedItems
                ' indexLeft refers to lvSelectionIndex itself, so this loop variable moves the
                ' field directly. The loop stops at the first item whose text equals the selected
                ' text. With duplicate names, that is the earliest such item.
                For indexLeft = 0 To LVselections.Items.Count - 1
                    If LI.Text = LVselections.Items(indexLeft).Text Then
                        lvSelectionIndex = indexLeft
                        Exit For
                    End If
                Next
                ' In the chemical view the function always exits inside this block, either with a
                ' match or with 0 after the message. It never reaches the fallback.
                If winnDiffSelection = "Step1_Diff" Then
                    For ip = 0 To PDNS.CHEMtbEXCEL.numChemsActive - 1
                        ' ToUpper on both sides makes the comparison case-insensitive. For
                        ' example, "benzene" in the list matches "BENZENE" in chemNamesActive.
                        If LI.Text.ToUpper = PDNS.CHEMtbEXCEL.chemNamesActive(ip).ToUpper Then
                            findLVselections_DataIndex = ip
                            Exit Function
                        End If
                    Next
                    ' On a failed chemical match the user is warned, the result is 0 (the first
                    ' active chemical), and lvSelectionIndex keeps the selected item's position.
                    MsgBox("Fatal error trying to find chemical name match in  findLVselections_DataIndex() in EditViewExcelChemEcoDataProcessor() ")
                    findLVselections_DataIndex = 0
                    Exit Function
                End If
                ' In the receptor views an unmatched name does not exit. After the message the
                ' loop moves to the next selected item, and then to the fallback below.
                If winnDiffSelection Like "Step4b*" Then
                    For n = 0 To PDNS.ECOtbEXCEL.receptorCountTotal - 1
                        If LI.Text.ToUpper = PDNS.ECOtbEXCEL.receptorNames(n).ToUpper Then
                            findLVselections_DataIndex = n
                            Exit Function
                        End If
                    Next
                    ' Control continues past this warning, so the caller still receives an index
                    ' and redraws.
                    MsgBox("Fatal error trying to find receptor name match in  findLVselections_DataIndex() in EditViewExcelChemEcoDataProcessor() ")
                End If
            Next

            ' Reached only when nothing was matched, including when the list has no selection. The
            ' result is the full-set index of the current first list entry.
            lvSelectionIndex = 0
            Title.Text = "Compare " & LVselections.Items(lvSelectionIndex).Text & " Database Parameters to Project Parameters"
            ' This default stands if the name search below finds nothing.
            findLVselections_DataIndex = lvSelectionIndexPreviousIntoFullChemSetZero
            If winnDiffSelection = "Step1_Diff" Then
                For ip = 0 To PDNS.CHEMtbEXCEL.numChemsActive - 1
                    If LVselections.Items(lvSelectionIndex).Text.ToUpper = PDNS.CHEMtbEXCEL.chemNamesActive(ip).ToUpper Then
                        findLVselections_DataIndex = ip
                        Exit For
                    End If
                Next
            ElseIf winnDiffSelection Like "Step4b*" Then
                For n = 0 To PDNS.ECOtbEXCEL.receptorCountTotal - 1
                    If LVselections.Items(lvSelectionIndex).Text.ToUpper = PDNS.ECOtbEXCEL.receptorNames(n).ToUpper Then
                        findLVselections_DataIndex = n
                        Exit For
                    End If
                Next
            End If
        Catch exc As Exception
            ' On an exception the function returns whatever result was last assigned: 0 from the
            ' first line, or a fallback value already set.
            GlobalCatchMessage("", "WinDiffComparisons", "findLVselections_DataIndex", exc.Message)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Re-sorts the list when a header is clicked. Setting ListViewItemSorter makes the ListView
    ''' sort at once with the new comparer. Selected items keep their selection, but their list
    ''' positions can change.
    ''' </summary>
    Private Sub LVselections_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVselections.ColumnClick
        Static ascending As Boolean = True
        Static ascending1 As Boolean = True
        Try
            ' With fewer than two items there is nothing to order, and Items(1) below would not
            ' exist.
            If LVselections.Items.Count < 2 Then Exit Sub
            Select Case e.Column
                Case 0
                    ' Column 0's direction is read from the current order of the first two rows,
                    ' not from a stored flag. For example, if the first two rows are "Benzene" and
                    ' "Acetone", the first is greater, so the list is taken as descending and
                    ' re-sorted ascending. "Acetone" followed by "Benzene" gives a descending
                    ' sort.
                    If LVselections.Items(0).Text.ToUpper > LVselections.Items(1).Text.ToUpper Then
                        LVselections.ListViewItemSorter = New ListColumn0SorterAsc()
                        ascending = False
                    Else
                        LVselections.ListViewItemSorter = New ListColumn0SorterDesc()
                        ascending = True
                    End If
                Case 1
                    ' Column 1 alternates through a Static flag that keeps its value between
                    ' clicks for the life of the form. The first click sorts ascending, the second
                    ' descending, and so on.
                    If ascending1 Then
                        LVselections.ListViewItemSorter = New ListColumn1SorterAsc()
                        ascending1 = False
                    Else
                        LVselections.ListViewItemSorter = New ListColumn1SorterDesc()
                        ascending1 = True
                    End If
            End Select
            ' After a re-sort the stored list positions no longer describe the same items, so the
            ' previous-selection markers are cleared to -1.
            lvSelectionIndexPrevious = -1
            lvSelectionIndexPreviousIntoFullChemSet = -1
        Catch exc As Exception
            GlobalCatchMessage("", "WinDiffComparisons", "LVselections_ColumnClick", exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ascending comparer on item text for column 0. It is used when the list is built and on a
    ''' header click. Text is compared after ToUpper, so case does not affect the order.
    ''' </summary>
    Public Class ListColumn0SorterAsc
        Implements System.Collections.IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim s1 As String
                Dim s2 As String
                ' o1 and o2 are typed Object, so .text is resolved at run time against the
                ' ListViewItem passed in.
                s1 = o1.text
                s2 = o2.text
                If s1.ToUpper > s2.ToUpper Then
                    Return 1
                ElseIf s1.ToUpper < s2.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch exc As Exception
                ' If the comparison throws, the function returns its default value 0, so the sort
                ' treats the two items as equal instead of stopping.
                GlobalCatchMessage("", "WinDiffComparisons", "CompareTo 1", exc.Message)
            End Try
        End Function 'Compare
    End Class

    ''' <summary>
    ''' Descending comparer on item text for column 0. It returns the opposite sign of
    ''' ListColumn0SorterAsc for each pair, and 0 for text equal after ToUpper.
    ''' </summary>
    Public Class ListColumn0SorterDesc
        Implements System.Collections.IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare

            Try
                Dim s1 As String
                Dim s2 As String
                s1 = o1.text
                s2 = o2.text
                If s1.ToUpper > s2.ToUpper Then
                    Return -1
                ElseIf s1.ToUpper < s2.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch exc As Exception
                GlobalCatchMessage("", "WinDiffComparisons", "CompareTo 2", exc.Message)
            End Try
        End Function 'Compare
    End Class


    ''' <summary>
    ''' Ascending comparer on the second column of each item. Only the chemical view has that
    ''' column, where it holds the CAS number.
    ''' </summary>
    Public Class ListColumn1SorterAsc
        Implements System.Collections.IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare

            Try
                Dim i1 As ListViewItem
                Dim i2 As ListViewItem
                i1 = CType(o1, ListViewItem)
                i2 = CType(o2, ListViewItem)
                ' Both sides compare the sub item's ToString after ToUpper, so case does not
                ' affect the order. Equal strings give 0.
                If i1.SubItems(1).ToString.ToUpper > i2.SubItems(1).ToString.ToUpper Then
                    Return 1
                ElseIf i1.SubItems(1).ToString.ToUpper < i2.SubItems(1).ToString.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch exc As Exception
                GlobalCatchMessage("", "WinDiffComparisons", "CompareTo 3", exc.Message)
            End Try
        End Function 'Compare
    End Class

    ''' <summary>
    ''' Descending comparer on the second column. It returns the opposite sign of
    ''' ListColumn1SorterAsc for each pair, and 0 on an exception as in the other comparers.
    ''' </summary>
    Public Class ListColumn1SorterDesc
        Implements System.Collections.IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare

            Try
                Dim i1 As ListViewItem
                Dim i2 As ListViewItem
                i1 = CType(o1, ListViewItem)
                i2 = CType(o2, ListViewItem)
                If i1.SubItems(1).ToString.ToUpper > i2.SubItems(1).ToString.ToUpper Then
                    Return -1
                ElseIf i1.SubItems(1).ToString.ToUpper < i2.SubItems(1).ToString.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch exc As Exception
                GlobalCatchMessage("", "WinDiffComparisons", "CompareTo 3", exc.Message)
            End Try
        End Function 'Compare
    End Class
End Class
