' Presents the Monte Carlo inputs (distribution, mean, std dev, min, max) of each
' receptor-definition row that belongs to a selected route, with a list box choosing the default
' dataset. OnLoad builds the scroll panel in two passes: a description pass that appends each
' row's metadata to the PD.RecTb arrays, then a pass that creates one combo box and four number
' boxes per row from default or previously applied values. Controls are found again by recorded
' top and left or by AccessibleName, and their change events keep PD.RecTb.RecTB_MC_UserDataStr
' current. Continue and the save commands run Apply, which validates, compares with the load-time
' snapshot and copies rows into PD.RecTb.RecData_MC_UserDataStr.
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.IO
Imports Microsoft.Office.Interop
''' <summary>
''' Inherits MainStepsForm and overrides its load, closing, Go Back, Continue and file-save
''' handlers.
''' </summary>
Public Class Step4bHumanMCEditViewReceptorDBMC
    Inherits MainStepsForm

    ''' <summary>
    ''' Receives the list box position in the Finally block of lbReceptor_SelectedIndexChanged after
    ''' each selection change, whether or not the handler's body ran.
    ''' </summary>
    Dim lbReceptorIndex_old As Integer = 0
    ''' <summary>
    ''' True while OnLoad assigns the first list box selection; lbReceptor_SelectedIndexChanged
    ''' checks it so the event raised by that assignment does not try to read combo and number boxes
    ''' that have not been created yet.
    ''' </summary>
    Dim calledFromInitialzation As Boolean
    ''' <summary>
    ''' Copy of PD.RecTb.RecTB_MC_UserDataStr taken at the end of OnLoad, laid out as (column 0-4,
    ''' panel row); step4MCdataChanged compares against it to decide whether Step 5 results must be
    ''' marked incomplete.
    ''' </summary>
    Dim RecTB_MC_UserDataStr_Org(,) As String
    ''' <summary>
    ''' Grown in step with the per-row arrays in makeStep4bHumanMCRTFbox, one five-column slot per
    ''' panel row.
    ''' </summary>
    Dim tbToolTipsMC(,) As Object
    ''' <summary>
    ''' Incremented once for each number box created with MakeTextBoxFlag 1; refreshing existing
    ''' boxes leaves it unchanged.
    ''' </summary>
    Dim textBoxCount As Integer = 0
    ''' <summary>
    ''' Vertical position of MCtitle recorded at load; CheckMCconcentrationsData subtracts the
    ''' current position from it to measure how far the panel has scrolled.
    ''' </summary>
    Dim UnscrolledY As Integer

#Region "Events"
    ''' <summary>
    ''' Fills the header labels, confirms that a route is selected, then builds and fills the panel.
    ''' The order matters: the description pass (thePanel 0) creates the rows and sizes the PD.RecTb
    ''' arrays, the default sets are loaded, the per-row user values are chosen, and only then does
    ''' the uncertainty pass (thePanel 1) create controls that read those values. Any exception is
    ''' reported through GlobalCatchMessage, and the form may then stay hidden.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Try

            Dim success As Boolean = True
            Dim AtLeastOneRouteSelected As Boolean
            Dim route_num, indexro As Integer

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            'Check that at least one route is 'selected'
            AtLeastOneRouteSelected = False
            ' Kept hidden while controls are added so the partly built panel is not shown; it is
            ' made visible again just before the previously active form is hidden.
            Me.Visible = False
            EnableRequiredObjects()
            ' Routes are indexed 1 to 17; the scan stops at the first selected one, since a single
            ' route is enough to proceed.
            For route_num = 1 To 17
                If PD.Routes(route_num) Then
                    AtLeastOneRouteSelected = True
                    Exit For
                End If
            Next
            If Not AtLeastOneRouteSelected Then
                MsgBox("Error: No route selections made in Step4aHuman." & vbLf & _
                       "Unable to build data entry panel and continue." & vbLf & _
                       "Return to Step4aHuman and make one or more selections.")
                success = False
            Else
                success = True
            End If

            ' When no route is selected the list box and panel are left unbuilt, yet the geometry,
            ' snapshot and visibility steps after this block still run.
            If success Then
                ' The position of each list entry is later used as the first index into
                ' PD.RecTb.RecData_MC_DefaultDataStr, so the order of these names must match the
                ' dataset order of the default data packets.
                For indexro = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_variableNames.Length() - 1
                    lbReceptor.Items.Add(PD.RDBMC(RDBorRDBMC).RecDBandMC_variableNames(indexro))
                Next

                ' Recorded before any rows are added, while the panel is still at its unscrolled
                ' position.
                UnscrolledY = MCtitle.Location.Y

                calledFromInitialzation = True   'LB initial selection (shown in Step4a form) is DB index default value (maybe defaults to zero)
                ' Reset because makeStep4bHumanMCRTFbox appends each new row at index
                ' RecTB_MC_RowCount and then increments it; without the reset a rebuilt panel
                ' would append after rows counted earlier.
                PD.RecTb.RecTB_MC_RowCount = 0
                ' Two start-up paths: defaults, with receptor 0 and user data seeded from dataset
                ' 0, or previously applied data, with the receptor index and values saved by
                ' UpdateStep4b_MC_ProjectData.
                If PD.NeedToReadStep4bMCfromDefaultData Then   'True for RISCmainMenu case
                    'Initialize from DB defaults data
                    lbReceptor.SelectedIndex = 0
                    calledFromInitialzation = False

                    ' First pass: thePanel 0 with MakeTextBoxFlag 1 adds one description box per
                    ' row and counts the rows into RecTB_MC_RowCount.
                    If makeFillMCpanelWithData(lbReceptor.SelectedIndex, 0, 1) Then

                        ' Sizes the user-value array to five columns by RecTB_MC_RowCount panel
                        ' rows before it is filled; for example 7 rows gives (0 To 4, 0 To 6).
                        ReDim Preserve PD.RecTb.RecTB_MC_UserDataStr(4, PD.RecTb.RecTB_MC_RowCount - 1)

                        ' True also copies dataset 0 of every RecDefns row into
                        ' PD.RecTb.RecData_MC_UserDataStr, so the saved-values array starts out
                        ' equal to the first default set.
                        If SetAllSetsOfMCDefaultData(True) Then    'true is to initialize UserData from Defaults data
                            If SetFourSetsOfUserDataFromDefaultsOrFileData("Defaults") Then
                                ' Second pass: thePanel 1 creates the combo box and four number
                                ' boxes for each row, reading the values just placed in
                                ' RecTB_MC_UserDataStr.
                                makeFillMCpanelWithData(lbReceptor.SelectedIndex, 1, 1)
                            End If
                        End If
                    End If

                ElseIf Not PD.NeedToReadStep4bMCfromDefaultData Then
                    'Initialize from  PD.RecTb values

                    lbReceptor.SelectedIndex = PD.RecTb.RecData4bHuman_MC_ReceptorIndex
                    calledFromInitialzation = False

                    ' Same two-pass build as the defaults path; here the receptor comes from the
                    ' saved index and the per-row values are taken from RecData_MC_UserDataStr
                    ' instead of dataset 0.
                    If makeFillMCpanelWithData(lbReceptor.SelectedIndex, 0, 1) Then
                        ReDim Preserve PD.RecTb.RecTB_MC_UserDataStr(4, PD.RecTb.RecTB_MC_RowCount - 1)

                        ' False leaves RecData_MC_UserDataStr holding the previously applied
                        ' values, so the "FileData" copy below reads the user's own entries.
                        If SetAllSetsOfMCDefaultData(False) Then    'false is not to initialize UserData from Defaults data
                            If SetFourSetsOfUserDataFromDefaultsOrFileData("FileData") Then
                                makeFillMCpanelWithData(lbReceptor.SelectedIndex, 1, 1)
                            End If
                        End If
                    End If
                End If
            End If

            ' Restores the position and size stored by OnClosing when the form was last closed.
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth

            ' The snapshot array is sized to the current row count before saveOriginalData fills
            ' it; later step4MCdataChanged calls compare against these load-time values.
            ReDim Preserve RecTB_MC_UserDataStr_Org(4, PD.RecTb.RecTB_MC_RowCount - 1)
            saveOriginalData()
            Me.Visible = True
            Try
                ' Hides whichever form was active when this one appeared; an exception here, such
                ' as when no form is active, is ignored so loading still completes.
                Form.ActiveForm.Visible = False
            Catch ex As Exception
            End Try

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "OnLoad", ex.Message)
        End Try
    End Sub 'OnLoad

    ''' <summary>
    ''' Copies every cell of RecTB_MC_UserDataStr into the snapshot one element at a time, so later
    ''' edits to the PD array do not alter the snapshot. RecTB_MC_UserDataStr_Org must already be
    ''' sized to (4, RecTB_MC_RowCount - 1). Returns False only when an exception is caught.
    ''' </summary>
    Private Function saveOriginalData() As Boolean
        Try
            saveOriginalData = False

            Dim rowArg, dataColumnArg_0_to_4 As Integer

            For rowArg = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                For dataColumnArg_0_to_4 = 0 To 4
                    RecTB_MC_UserDataStr_Org(dataColumnArg_0_to_4, rowArg) = PD.RecTb.RecTB_MC_UserDataStr(dataColumnArg_0_to_4, rowArg)
                Next
            Next

            saveOriginalData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "saveOriginalData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Loads defaults for every RecDefns row, not only the rows shown, into
    ''' RecData_MC_DefaultDataStr as (dataset 0-3, column 0-4, RecDefns row), reading items 0 to 4
    ''' of each data packet. With initializeUserData True it also copies dataset 0 into
    ''' RecData_MC_UserDataStr(column, RecDefns row). The target arrays must already be sized, which
    ''' the description pass does through makeStep4bHumanMCRTFbox. Example: 12 RecDefns rows fill 4
    ''' x 5 x 12 = 240 default cells.
    ''' </summary>
    Private Function SetAllSetsOfMCDefaultData(ByVal initializeUserData As Boolean) As Boolean
        Dim recdefnsIndexrow, datasetIndex_1_to_4, DataColIndex_1_to_4, dataColIndexUsed As Integer
        Dim tmp As String

        Try
            SetAllSetsOfMCDefaultData = False

            For recdefnsIndexrow = 0 To PD.RecDB.RecDefns_Row_Count - 1
                For datasetIndex_1_to_4 = 0 To 3
                    For DataColIndex_1_to_4 = 0 To 4
                        tmp = PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(recdefnsIndexrow, datasetIndex_1_to_4).Item(DataColIndex_1_to_4)
                        PD.RecTb.RecData_MC_DefaultDataStr(datasetIndex_1_to_4, DataColIndex_1_to_4, recdefnsIndexrow) = tmp
                    Next
                    ' Only dataset 0 seeds the user data, which matches the defaults start-up path
                    ' selecting receptor 0.
                    If initializeUserData AndAlso datasetIndex_1_to_4 = 0 Then
                        For dataColIndexUsed = 0 To 4
                            tmp = PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(recdefnsIndexrow, datasetIndex_1_to_4).Item(dataColIndexUsed)
                            PD.RecTb.RecData_MC_UserDataStr(dataColIndexUsed, recdefnsIndexrow) = tmp
                        Next
                    End If
                Next
            Next

            SetAllSetsOfMCDefaultData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "SetAllSetsOfMCDefaultData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills the panel-row array RecTB_MC_UserDataStr by following each row's
    ''' RecTB_MC_Descriptions_IndexIntoRecDefns link. "Defaults" copies dataset 0 of the default
    ''' values; "FileData" copies the values held in RecData_MC_UserDataStr. Any other string copies
    ''' nothing yet still returns True. Example: panel row 2 linked to RecDefns row 9 receives the
    ''' values at (c, 9) for c = 0 to 4.
    ''' </summary>
    Private Function SetFourSetsOfUserDataFromDefaultsOrFileData(ByVal DataSet As String) As Boolean
        Dim recdefsIndex, dataColUsedIndex_0_to_4 As Integer

        Try
            SetFourSetsOfUserDataFromDefaultsOrFileData = False

            If DataSet = "Defaults" Then
                For EXCELpredictorSubsetsTBIndex = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                    recdefsIndex = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(EXCELpredictorSubsetsTBIndex)
                    For dataColUsedIndex_0_to_4 = 0 To 4
                        PD.RecTb.RecTB_MC_UserDataStr(dataColUsedIndex_0_to_4, EXCELpredictorSubsetsTBIndex) = PD.RecTb.RecData_MC_DefaultDataStr(0, dataColUsedIndex_0_to_4, recdefsIndex)
                    Next
                Next
            ElseIf DataSet = "FileData" Then
                For EXCELpredictorSubsetsTBIndex = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                    recdefsIndex = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(EXCELpredictorSubsetsTBIndex)
                    For dataColUsedIndex_0_to_4 = 0 To 4
                        PD.RecTb.RecTB_MC_UserDataStr(dataColUsedIndex_0_to_4, EXCELpredictorSubsetsTBIndex) = PD.RecTb.RecData_MC_UserDataStr(dataColUsedIndex_0_to_4, recdefsIndex)
                    Next
                Next
            End If

            SetFourSetsOfUserDataFromDefaultsOrFileData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "SetFourSetsOfUserDataFromDefaultsOrFileData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Replaces every panel row's five values with the defaults of the dataset now selected in
    ''' lbReceptor, using the list box position as the dataset index and each row's RecDefns link as
    ''' the third index. Values entered for the previous receptor are overwritten, so
    ''' lbReceptor_SelectedIndexChanged refreshes the controls right after calling this.
    ''' </summary>
    Private Function LoadNewDataAfterNewListBoxSelection() As Boolean
        Try
            LoadNewDataAfterNewListBoxSelection = False

            Dim dataColumnIndex_0_to_4, rowIndex, recDefns_datarowindex As Integer

            For rowIndex = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                recDefns_datarowindex = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(rowIndex)
                For dataColumnIndex_0_to_4 = 0 To 4
                    PD.RecTb.RecTB_MC_UserDataStr(dataColumnIndex_0_to_4, rowIndex) = PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, dataColumnIndex_0_to_4, recDefns_datarowindex)
                Next
            Next

            LoadNewDataAfterNewListBoxSelection = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDB", "LoadNewDataAfterNewListBoxSelection", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Linear search of the MC column headings for an exact text match. colIndex is the loop
    ''' variable itself, so on success it holds the matching position; when nothing matches a
    ''' message is shown, the result is False and colIndex is left at RecDBandMC_Col_Count, one past
    ''' the last heading.
    ''' </summary>
    Private Function findMCcol(ByVal rowText As String, ByRef colIndex As Integer) As Boolean
        Try
            findMCcol = False

            For colIndex = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                If PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(colIndex) = rowText Then
                    findMCcol = True
                    Exit Function
                End If
            Next

            MsgBox("Error finding match in 'Receptor DB MC' column headings data." & vbLf & _
                   "Unable to continue." & vbLf & _
                   "Correct the EXCEL spreadsheet file and retry.")

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "findMCcol", ex.Message)
        End Try

    End Function 'FindMCcol


    ''' <summary>
    ''' Walks every RecDefns row and, for the first selected route (1 to 17) that the row lists,
    ''' adds one panel row; rows tied to no selected route are skipped. rowcount numbers panel rows
    ''' from 0, and both passes walk identically, so they agree on numbering while PD.Routes is
    ''' unchanged. thePanel 0 builds the description column; thePanel 1 builds or refreshes the
    ''' distribution combo box and the mean, std dev, min and max boxes from RecTB_MC_UserDataStr at
    ''' that row. Returns False if a control helper fails or an exception is caught.
    ''' </summary>
    Private Function makeFillMCpanelWithData(ByVal indexReceptor As Integer, _
                                             ByVal thePanel As Integer, _
                                             ByVal MakeTextBoxFlag As Integer) As Boolean
        'thePanel = 0  use maxB,min & units,desc from RecDefns
        'thePanel = 1  use uncertainty information
        'MakeTextBoxFlag = 1 create the text box
        'MakeTextBoxFlag = 2 retrieve the existing text box or combobox and update it
        Dim Distidx As Integer
        Dim SV As New Label
        Dim myRtb As New RichTextBox
        Dim tb5 As New numberTextBox.numberTextBox
        Dim tb1Enable, tb2Enable, tb3Enable, tb4Enable As Boolean
        Dim CtlIsFound As Boolean = False
        Dim rowcount As Integer = -1
        Dim tb1 As Integer
        Dim tTop, datarowIndex, RouteNumForEachTextBoxSet As Integer

        Try
            makeFillMCpanelWithData = False

            ' Each helper adds 24 before placing its control, so the first row sits at 34 and each
            ' later row 24 pixels lower.
            tTop = 10   'Top of the first TB created
            For tb1 = 0 To PD.RecDB.RecDefns_Row_Count - 1    'loops for each datarow in PD.RecDB.  Goes thru all data in RecDB
                'Enable PD.RecTb.RecTB_MC_Descriptions() list based on user route selections
                'Keep number of enabled PD.RecTb.RecTB_MC_Descriptions() < maximum number of rows in data entry panel
                For rt = 1 To 17
                    If PD.Routes(rt) = True Then
                        'loop thru all possible text boxes created for each datarow
                        For RouteNumForEachTextBoxSet = 0 To PD.RecDB.RecDefns_RouteNumbersCount(tb1)      'loops for each Receptor route
                            If PD.RecDB.RecDefns_RouteNumbers(tb1, RouteNumForEachTextBoxSet) = rt Then

                                ' rowcount starts at -1, so the first matching row becomes panel
                                ' row 0.
                                rowcount = rowcount + 1
                                Select Case thePanel
                                    Case 0  'thePanel = 0; use maxB,min & units,desc from RecDefns
                                        ' datarowIndex is the row's position in the spreadsheet
                                        ' definitions; it is stored with the row alongside tb1,
                                        ' which is its PD.RecDB index.
                                        datarowIndex = PD.RecDB.RecDefns_Descriptions_IndexIntoEXCELRecDefns(tb1)
                                        makeStep4bHumanMCRTFbox(myRtb, tTop, PD.RecDB.RecDefns_Descriptions(tb1), PD.RecDB.RecDefns_Units(tb1), _
                                                           PD.RecDB.RecDefns_Tags(tb1), tb1, datarowIndex, MakeTextBoxFlag)

                                    Case 1  'use uncertainty information
                                        'determine new combobox index number as defined in makeStep4bHumanMCcomboBox
                                        If PD.RecTb.RecTB_MC_UserDataStr(0, rowcount).ToUpper = "Constant".ToUpper Then
                                            Distidx = 0
                                            tb1Enable = True
                                            tb2Enable = False
                                            tb3Enable = False
                                            tb4Enable = False
                                        ElseIf PD.RecTb.RecTB_MC_UserDataStr(0, rowcount).ToUpper = "Normal".ToUpper Then
                                            Distidx = 1
                                            tb1Enable = True
                                            tb2Enable = True
                                            tb3Enable = True
                                            tb4Enable = True
                                        ElseIf PD.RecTb.RecTB_MC_UserDataStr(0, rowcount).ToUpper = "Log-normal".ToUpper Then
                                            Distidx = 2
                                            tb1Enable = True
                                            tb2Enable = True
                                            tb3Enable = True
                                            tb4Enable = True
                                        ElseIf PD.RecTb.RecTB_MC_UserDataStr(0, rowcount).ToUpper = "Uniform".ToUpper Then
                                            Distidx = 3
                                            tb1Enable = False
                                            tb2Enable = False
                                            tb3Enable = True
                                            tb4Enable = True
                                        ElseIf PD.RecTb.RecTB_MC_UserDataStr(0, rowcount).ToUpper = "Triangular".ToUpper Then
                                            Distidx = 4
                                            tb1Enable = True
                                            tb2Enable = False
                                            tb3Enable = True
                                            tb4Enable = True
                                        End If
                                        'Make a new comboBox based on the information just determined
                                        If Not makeStep4bHumanMCcomboBox(tTop, Distidx, LabelDist.Left, 0, rowcount, MakeTextBoxFlag) Then
                                            Exit Function
                                        End If
                                        ' Each helper adds 24 to tTop, so subtracting 24 after
                                        ' every control except the last puts all five controls of
                                        ' a row on one line. Example: with tTop at 10 the combo
                                        ' box and the four boxes all land at 34, and tTop is left
                                        ' at 34, so the next row lands at 58.
                                        tTop = tTop - 24

                                        'Make a new mean numberTB based on the information just determined
                                        Dim temp As String = PD.RecTb.RecTB_MC_UserDataStr(1, rowcount)
                                        If Not makeStep4bHumanMCtextBox(tTop, temp, LabelMean.Left, 1, tb1Enable, rowcount, MakeTextBoxFlag) Then
                                            Exit Function
                                        End If
                                        tTop = tTop - 24

                                        'Make a new stddev numberTB based on the information just determined
                                        temp = PD.RecTb.RecTB_MC_UserDataStr(2, rowcount)
                                        If Not makeStep4bHumanMCtextBox(tTop, temp, LabelStdDev.Left, 2, tb2Enable, rowcount, MakeTextBoxFlag) Then
                                            Exit Function
                                        End If
                                        tTop = tTop - 24

                                        'Make a new min numberTB based on the information just determined
                                        temp = PD.RecTb.RecTB_MC_UserDataStr(3, rowcount)
                                        If Not makeStep4bHumanMCtextBox(tTop, temp, LabelMin.Left, 3, tb3Enable, rowcount, MakeTextBoxFlag) Then
                                            Exit Function
                                        End If
                                        tTop = tTop - 24

                                        'Make a new max numberTB based on the information just determined
                                        temp = PD.RecTb.RecTB_MC_UserDataStr(4, rowcount)
                                        If Not makeStep4bHumanMCtextBox(tTop, temp, LabelMax.Left, 4, tb4Enable, rowcount, MakeTextBoxFlag) Then
                                            Exit Function
                                        End If

                                    Case Else
                                        MsgBox("Case not coded in makeFillOneMCpanelWithData()")

                                End Select
                                ' Leaves both route loops, so a RecDefns row listed under several
                                ' selected routes still appears only once.
                                GoTo NextRecDefnsRow
                            End If
                        Next
                    End If
                Next
NextRecDefnsRow:
            Next

            ' An empty label placed 24 pixels below the last description row gives the scroll
            ' panel room beneath the final row.
            If thePanel = 0 Then
                Dim lastSV As New Label
                With lastSV
                    .Left = PanelScroll.Location.X + 22
                    .Width = 350
                    tTop = tTop + 24
                    .Top = tTop
                    .Height = 24
                    .Text = ""
                End With
                PanelScroll.Controls.Add(lastSV)
            End If

            makeFillMCpanelWithData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "makeFillMCpanelWithData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates a read-only, borderless rich text label for one row and, when MakeTextBoxFlag is 1,
    ''' grows each per-row array by one slot to index RecTB_MC_RowCount. It then writes the row's
    ''' tag, description, units, combined text and both definition indexes at that index and
    ''' increments RecTB_MC_RowCount, which is how the description pass counts panel rows. tTop is
    ''' advanced by 24 and passed back to the caller.
    ''' </summary>
    Private Sub makeStep4bHumanMCRTFbox(ByRef myRTB As RichTextBox, _
                                        ByRef tTop As Integer, _
                                        ByVal lTextLeft As String, _
                                        ByVal lTextRight As String, _
                                        ByVal Tag As String, _
                                        ByVal indexDefnsDescriptions As Integer, _
                                        ByVal indexDefnsDescriptionsInExcel As Integer, _
                                        ByVal MakeTextBoxFlag As Integer)
        Dim found As Boolean
        Dim i, lindex As Integer
        Try
            found = False

            myRTB = New RichTextBox
            With myRTB
                .Left = PanelScroll.Location.X + 22
                .Width = 350
                tTop = tTop + 24
                .Top = tTop
                .Height = 26

                .BorderStyle = BorderStyle.None
                .ReadOnly = True
                .ScrollBars = RichTextBoxScrollBars.None
                .ReadOnly = True
                .BackColor = Color.Gray
                .BackColor = ControlColorBlue
                .TabStop = False

                ' RTFtext is read as groups of three entries; only the first of each group is
                ' compared with the units, and the third supplies the formatted units text placed
                ' after the description. When no group matches, the plain units are appended in
                ' parentheses.
                lindex = UBound(RTFtext)
                For i = 0 To lindex Step 3
                    If lTextRight = RTFtext(i) Then
                        found = True
                        Exit For
                    End If
                Next
                If found Then
                    .SelectAll()
                    .Rtf = RTFfixed(0) & RTFfixed(1) & RTFfixed(2) & lTextLeft & RTFtext(i + 2) & RTFfixed(3)
                Else
                    .SelectAll()
                    .Rtf = RTFfixed(0) & RTFfixed(1) & RTFfixed(2) & lTextLeft & " (" & lTextRight & ")" & RTFfixed(3)
                End If
            End With

            ' Each ReDim Preserve keeps existing rows and adds room for the one about to be
            ' written, so after the increment below the per-row arrays hold exactly
            ' RecTB_MC_RowCount rows; only the last dimension changes, as ReDim Preserve requires.
            If MakeTextBoxFlag = 1 Then

                'Tag, SV description, Units, desrc+units, indexinto(RecDefns descriptions)
                ReDim Preserve PD.RecTb.RecTB_MC_Tag(PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_Descriptions(PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_Units(PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_DescriptionsAndUnits(PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_Descriptions_IndexIntoEXCELRecDefns(PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_DataTop(4, PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_DataLeft(4, PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_DataName(4, PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve tbToolTipsMC(4, PD.RecTb.RecTB_MC_RowCount)
                ReDim Preserve PD.RecTb.RecTB_MC_UserDataStr(4, PD.RecTb.RecTB_MC_RowCount)

                ' The default and saved-value arrays span every RecDefns row, not only the rows
                ' shown, because the loading and write-back routines index them by RecDefns row.
                ReDim Preserve PD.RecTb.RecData_MC_DefaultDataStr(0 To 3, 0 To 4, 0 To PD.RecDB.RecDefns_Row_Count - 1)
                ReDim Preserve PD.RecTb.RecData_MC_UserDataStr(0 To 4, 0 To PD.RecDB.RecDefns_Row_Count - 1)

            End If
            PD.RecTb.RecTB_MC_Tag(PD.RecTb.RecTB_MC_RowCount) = Tag 'future compliment to RecTB_MC_Descriptions() that gives access to EXCELSheetname
            PD.RecTb.RecTB_MC_Descriptions(PD.RecTb.RecTB_MC_RowCount) = lTextLeft
            PD.RecTb.RecTB_MC_Units(PD.RecTb.RecTB_MC_RowCount) = lTextRight
            PD.RecTb.RecTB_MC_DescriptionsAndUnits(PD.RecTb.RecTB_MC_RowCount) = lTextLeft + " (" + lTextRight + ")"
            PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(PD.RecTb.RecTB_MC_RowCount) = indexDefnsDescriptions      'for PD.RecDB
            PD.RecTb.RecTB_MC_Descriptions_IndexIntoEXCELRecDefns(PD.RecTb.RecTB_MC_RowCount) = indexDefnsDescriptionsInExcel   'for Excel Spreadsheet
            ' After the increment RecTB_MC_RowCount equals the number of rows built so far, which
            ' is also the next free index.
            PD.RecTb.RecTB_MC_RowCount = PD.RecTb.RecTB_MC_RowCount + 1

            PanelScroll.Controls.Add(myRTB)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "makeStep4bHumanMCRTFbox", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates (MakeTextBoxFlag 1) or refreshes (MakeTextBoxFlag 2) the number box for column
    ''' dataColumnIndex_1_to_4 of panel row TBrowIndex. On creation the box's top and left are
    ''' recorded in RecTB_MC_DataTop and RecTB_MC_DataLeft and its AccessibleName in
    ''' RecTB_MC_DataName; a refresh finds the box again by that recorded position. tTop advances by
    ''' 24 only on creation. Any other flag shows a message and returns False.
    ''' </summary>
    Private Function makeStep4bHumanMCtextBox(ByRef tTop As Integer, _
                                              ByVal lText As String, _
                                              ByVal offsetX As Integer, _
                                              ByVal dataColumnIndex_1_to_4 As Integer, _
                                              ByVal tbVisible_1_to_4 As Boolean, _
                                              ByVal TBrowIndex As Integer, _
                                              ByVal MakeTextBoxFlag As Integer) As Boolean
        Try
            makeStep4bHumanMCtextBox = False

            Dim RecDefns_indexColIndex As Integer
            Dim tb As numberTextBox.numberTextBox
            Dim REPthisData As String
            Dim CTL As Object
            Dim ctl_top, ctl_left As Integer
            Dim ctl_row As Integer

            If MakeTextBoxFlag = 1 Then
                'Create new text box ('tb' is both text box legend, and text box number)

                textBoxCount = textBoxCount + 1

                tb = New numberTextBox.numberTextBox
                With tb
                    .Left = offsetX
                    .Width = 60
                    tTop = tTop + 24
                    .Top = tTop
                    .Height = 24
                    .Text = Trim(lText)
                    ' The recorded position is the only key the refresh branch uses to find this
                    ' box again.
                    PD.RecTb.RecTB_MC_DataTop(dataColumnIndex_1_to_4, TBrowIndex) = tTop
                    PD.RecTb.RecTB_MC_DataLeft(dataColumnIndex_1_to_4, TBrowIndex) = offsetX
                    ' The name encodes row and column; DynamicTextbox_TextChanged parses it back
                    ' with parseNameForRowColumn to know which cell to update.
                    tb.AccessibleName = makeMCname("tb_", TBrowIndex, dataColumnIndex_1_to_4)
                    PD.RecTb.RecTB_MC_DataName(dataColumnIndex_1_to_4, TBrowIndex) = tb.AccessibleName

                    tb.UseCommaInNumber = NR.UseCommaInNumber

                    RecDefns_indexColIndex = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(TBrowIndex)
                    REPthisData = Trim(PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, dataColumnIndex_1_to_4, RecDefns_indexColIndex))

                    ' The default of the selected receptor dataset decides the background: blue
                    ' when exactly one of text and default is blank, or when both are filled and
                    ' differ in value; otherwise the default color. Val compares numbers, so "2.5"
                    ' against "2.50" counts as equal, while non-numeric text reads as 0.
                    If (tb.Text = "" And REPthisData <> "") Or (tb.Text <> "" And REPthisData = "") Then
                        tb.BackColor = myBlueBackColor
                    ElseIf tb.Text <> "" And REPthisData <> "" Then
                        If Val(lText) = Val(REPthisData) Then
                            tb.BackColor = myDefaultBackColor
                        Else
                            tb.BackColor = myBlueBackColor
                        End If
                    Else
                        tb.BackColor = myDefaultBackColor
                    End If

                    .Min = 0
                    .Max = 1.0E+32
                    .ComboBoxDependent = False
                    .ComboBoxItemSelected = False
                    .ValueCheck = "Default"
                    RecDefns_indexColIndex = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(TBrowIndex)
                    ' The stored default is passed to the box after conversion by
                    ' fromProgNum_toNtb.
                    .DefaultValueStr = fromProgNum_toNtb(PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, dataColumnIndex_1_to_4, RecDefns_indexColIndex))
                    PanelScroll.Controls.Add(tb)
                    ' The handler is attached after Text was set, so creating the box does not
                    ' count as an edit; it is attached only here, so refreshes never add a second
                    ' handler.
                    AddHandler tb.TextChanged, AddressOf DynamicTextbox_TextChanged
                    ' Visible is set last; the flag from makeFillMCpanelWithData hides boxes the
                    ' chosen distribution does not use.
                    tb.Visible = tbVisible_1_to_4
                End With

            ElseIf MakeTextBoxFlag = 2 Then
                'get existing text box

                For ctl_row = 0 To PanelScroll.Controls.Count - 1
                    CTL = PanelScroll.Controls(ctl_row)
                    ' Only controls whose exact type is numberTextBox are considered, and a box
                    ' matching both the recorded top and left is updated.
                    If CTL.GetType Is GetType(numberTextBox.numberTextBox) Then
                        tb = CType(CTL, numberTextBox.numberTextBox)
                        ctl_top = tb.Location.Y
                        ctl_left = tb.Location.X
                        If ctl_top = PD.RecTb.RecTB_MC_DataTop(dataColumnIndex_1_to_4, TBrowIndex) And _
                           ctl_left = PD.RecTb.RecTB_MC_DataLeft(dataColumnIndex_1_to_4, TBrowIndex) Then
                            ' The name is set before the text because assigning Text raises
                            ' TextChanged, and DynamicTextbox_TextChanged reads this name to find
                            ' the row and column it writes into RecTB_MC_UserDataStr.
                            tb.AccessibleName = makeMCname("tb_", TBrowIndex, dataColumnIndex_1_to_4)
                            tb.Text = Trim(lText)
                            ' A refresh resets the background to the default color without
                            ' comparing against the defaults.
                            tb.BackColor = myDefaultBackColor
                            tb.Visible = tbVisible_1_to_4
                        End If
                    End If
                Next ctl_row
            Else
                MsgBox("Error in function makeStep4bHumanMCTextBox() " & vbLf & _
                        "Need additional code" & vbLf & _
                        "Unable to continue")
                Exit Function

            End If

            makeStep4bHumanMCtextBox = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "makeStep4bHumanMCtextBox", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates or refreshes the distribution combo box for a row, mirroring
    ''' makeStep4bHumanMCtextBox: on creation its position and AccessibleName are recorded per row
    ''' and column, and a refresh locates the box by that position. The list is DropDownList, so
    ''' only the five names below can be chosen.
    ''' </summary>
    Private Function makeStep4bHumanMCcomboBox(ByRef tTop As Integer, _
                                               ByVal lSelectedIndex As Integer, _
                                               ByVal offsetX As Integer, _
                                               ByVal dataColumnIndex_0_to_4 As Integer, _
                                               ByVal TBrowIndex As Integer, _
                                               ByVal MakeTextBoxFlag As Integer) As Boolean
        Try
            makeStep4bHumanMCcomboBox = False

            'Note:  TBindex and dataColumnIndex start at zero
            ' ==> Use zero based indexes and EXCEL spreadsheet zero based indexes

            Dim RecDefns_indexColIndex As Integer
            Dim cb As ComboBox
            Dim CTL As Object
            Dim CTL_Top, CTL_Left, CTL_ROW As Integer

            If MakeTextBoxFlag = 1 Then
                'Create a new combo box

                cb = New ComboBox
                With cb
                    .Left = offsetX
                    .Width = 75
                    tTop = tTop + 24
                    .Top = tTop
                    .Height = 24
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    ' Item order defines the indexes used by makeFillMCpanelWithData: 0 Constant,
                    ' 1 Normal, 2 Log-normal, 3 Uniform, 4 Triangular.
                    .Items.Add("Constant")
                    .Items.Add("Normal")
                    .Items.Add("Log-normal")
                    .Items.Add("Uniform")
                    .Items.Add("Triangular")
                    ' Set before the handler is attached, so the initial selection does not raise
                    ' DynamicCombobox_SelectedIndexChanged.
                    .SelectedIndex = lSelectedIndex
                    PD.RecTb.RecTB_MC_DataTop(dataColumnIndex_0_to_4, TBrowIndex) = tTop
                    PD.RecTb.RecTB_MC_DataLeft(dataColumnIndex_0_to_4, TBrowIndex) = offsetX
                    cb.AccessibleName = makeMCname("cb_", TBrowIndex, dataColumnIndex_0_to_4)
                    PD.RecTb.RecTB_MC_DataName(dataColumnIndex_0_to_4, TBrowIndex) = cb.AccessibleName
                    PanelScroll.Controls.Add(cb)
                    RecDefns_indexColIndex = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(TBrowIndex)
                    ' Blue marks a selection that differs from column 0 of the selected receptor's
                    ' default dataset.
                    If cb.SelectedItem = PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, 0, RecDefns_indexColIndex) Then
                        cb.BackColor = myDefaultBackColor
                    Else
                        cb.BackColor = myBlueBackColor
                    End If

                    AddHandler cb.SelectedIndexChanged, AddressOf DynamicCombobox_SelectedIndexChanged

                End With

            ElseIf MakeTextBoxFlag = 2 Then
                'Get existing combo boxes

                For CTL_ROW = 0 To PanelScroll.Controls.Count - 1
                    CTL = PanelScroll.Controls(CTL_ROW)
                    If CTL.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                        cb = CType(CTL, System.Windows.Forms.ComboBox)
                        CTL_Top = cb.Location.Y
                        CTL_Left = cb.Location.X
                        If CTL_Top = PD.RecTb.RecTB_MC_DataTop(dataColumnIndex_0_to_4, TBrowIndex) And _
                            CTL_Left = PD.RecTb.RecTB_MC_DataLeft(dataColumnIndex_0_to_4, TBrowIndex) Then
                            ' If this changes the index, SelectedIndexChanged runs
                            ' DynamicCombobox_SelectedIndexChanged at once, which updates the
                            ' row's box states and column 0 of the user data; the next line then
                            ' resets the color that handler set.
                            cb.SelectedIndex = lSelectedIndex
                            cb.BackColor = myDefaultBackColor
                        End If
                    End If
                Next CTL_ROW

            Else
                MsgBox("Error in function makeStep4bHumanMCcomboBox() " & vbLf & _
                        "Need additional code" & vbLf & _
                        "Unable to continue")
                Exit Function

            End If

            makeStep4bHumanMCcomboBox = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "makeStep4bHumanMCcomboBox", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Keeps RecTB_MC_UserDataStr in step with a number box as it is edited. The box is matched
    ''' through compareMCtextBoxNames and its row and column are parsed from its AccessibleName;
    ''' failure of either step shows a message and leaves the data unchanged.
    ''' </summary>
    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'Code to update the user_DietChoice_Data as the user changes the value within
            'the text boxes of the Upper panel

            Dim indexCol, indexRow As Integer
            Dim val_root As String
            Dim tb As numberTextBox.numberTextBox

            If Not compareMCtextBoxNames(sender, tb, PanelScroll) Then
                MsgBox("Error comparing textbox names in 'DynamicTextbox_TextChanged function'. ")
                Exit Sub
            End If

            If Not parseNameForRowColumn(tb.AccessibleName, indexRow, indexCol) Then
                MsgBox("Error parsing textbox name in 'DynamicTextbox_TextChanged function'. ")
                Exit Sub
            End If

            'TBindex and dataColumnIndex start at zero
            ' ==> Use zero based indexes and EXCEL spreadsheet zero based indexes

            val_root = PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, indexCol, PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(indexRow))
            'Only update the DietChoice_Unscaled_Data entry if the combo box or text box data has changed
            If Val(val_root) <> Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) Or Not myIsNumeric(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) Then
                ' A numerically different or non-numeric entry is stored as converted by
                ' fromNtb_toProgNum and trimmed.
                PD.RecTb.RecTB_MC_UserDataStr(indexCol, indexRow) = Trim(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text))
            Else
                ' An entry equal in value to the default stores the default's own text, e.g.
                ' default "1" with entry "1.00" stores "1", so an edit that only changes
                ' formatting is kept in the default's form.
                PD.RecTb.RecTB_MC_UserDataStr(indexCol, indexRow) = val_root
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "DynamicTextbox_TextChanged", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when a distribution is picked: finds the combo box by name, parses its row and column,
    ''' fetches that row's four number boxes and lets setTextBoxStates adjust them for the chosen
    ''' distribution. It then colors the box blue if the choice differs from the selected receptor's
    ''' default and stores the chosen name as the row's distribution in RecTB_MC_UserDataStr. A
    ''' failed step shows a message and leaves the data untouched.
    ''' </summary>
    Private Sub DynamicCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim datacolumnindex_0_to_4, indexrow As Integer
            Dim cb As System.Windows.Forms.ComboBox
            Dim tb1, tb2, tb3, tb4 As numberTextBox.numberTextBox
            Dim tb5 As TextBox

            If Not compareMCcomboBoxNames(sender, cb) Then
                MsgBox("Error comparing textbox names in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If

            If Not parseNameForRowColumn(cb.AccessibleName, indexrow, datacolumnindex_0_to_4) Then
                MsgBox("Error parsing combobox name in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If

            If Not get4TextBoxes(indexrow, tb1, tb2, tb3, tb4, PanelScroll) Then
                MsgBox("Error retrieving four textboxes in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If

            'Set the unused 4 textboxes to invisible.
            If Not setTextBoxStates(cb.SelectedItem, tb1, tb2, tb3, tb4, tb5) Then
                MsgBox("Error setting states in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If

            If cb.SelectedItem = PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, datacolumnindex_0_to_4, PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(indexrow)) Then
                cb.BackColor = myDefaultBackColor
            Else
                cb.BackColor = myBlueBackColor
            End If
            PD.RecTb.RecTB_MC_UserDataStr(datacolumnindex_0_to_4, indexrow) = cb.SelectedItem

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "DynamicCombobox_SelectedIndexChanged", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the panel's combo boxes in control order for one whose AccessibleName equals the
    ''' sender's, skipping unnamed ones, and returns it through cbx with True. cbx is overwritten by
    ''' each combo box examined, so after a False result it holds the last one scanned; the caller
    ''' uses it only when True.
    ''' </summary>
    Private Function compareMCcomboBoxNames(ByRef sender As Object, ByRef cbx As ComboBox) As Boolean
        Try
            compareMCcomboBoxNames = False

            Dim CTL As Object
            Dim CTLindex As Integer

            For CTLindex = 0 To PanelScroll.Controls.Count - 1
                CTL = PanelScroll.Controls(CTLindex)
                If CTL.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                    cbx = CType(CTL, System.Windows.Forms.ComboBox)
                    If cbx.AccessibleName = "" Then Continue For
                    If cbx.AccessibleName = CType(sender, ComboBox).AccessibleName Then
                        compareMCcomboBoxNames = True
                        Exit Function
                    End If
                End If
            Next CTLindex

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "compareMCcomboBoxNames", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' On a receptor change after start-up, first reads each row's five controls back into
    ''' RecTB_MC_UserDataStr, then replaces all rows with the new receptor's defaults through
    ''' LoadNewDataAfterNewListBoxSelection, and finally refreshes the existing controls with
    ''' MakeTextBoxFlag 2 so no new controls are created. If a row's controls cannot be found the
    ''' sub exits before the defaults are loaded.
    ''' </summary>
    Private Sub lbReceptor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbReceptor.SelectedIndexChanged
        Dim cb0 As ComboBox
        Dim tb1, tb2, tb3, tb4 As numberTextBox.numberTextBox
        Try
            Dim Rindex As Integer
            Try
                If calledFromInitialzation = False Then
                    For Rindex = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                        If Not get5Boxes(Rindex, cb0, tb1, tb2, tb3, tb4) Then
                            Exit Sub
                        End If
                        PD.RecTb.RecTB_MC_UserDataStr(0, Rindex) = cb0.SelectedItem
                        PD.RecTb.RecTB_MC_UserDataStr(1, Rindex) = tb1.Text
                        PD.RecTb.RecTB_MC_UserDataStr(2, Rindex) = tb2.Text
                        PD.RecTb.RecTB_MC_UserDataStr(3, Rindex) = tb3.Text
                        PD.RecTb.RecTB_MC_UserDataStr(4, Rindex) = tb4.Text
                    Next Rindex

                    LoadNewDataAfterNewListBoxSelection()

                    'update the panel values
                    makeFillMCpanelWithData(lbReceptor.SelectedIndex, 1, 2)
                End If

            Catch ex As Exception
                GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "lbReceptor_SelectedIndexChanged", ex.Message)
            End Try

        Finally
            ' Runs even after the Exit Sub above, so the field tracks the list box when the update
            ' stops early.
            lbReceptorIndex_old = lbReceptor.SelectedIndex
        End Try


    End Sub

    ''' <summary>
    ''' Collects one row's distribution combo box and its four number boxes; a missing combo box or
    ''' a failed get4TextBoxes shows a message and returns False.
    ''' </summary>
    Private Function get5Boxes(ByVal rowIndex As Integer, _
                               ByRef cb0 As ComboBox, _
                               ByRef tb1 As numberTextBox.numberTextBox, _
                               ByRef tb2 As numberTextBox.numberTextBox, _
                               ByRef tb3 As numberTextBox.numberTextBox, _
                               ByRef tb4 As numberTextBox.numberTextBox) As Boolean
        Try
            get5Boxes = False

            ' Str puts a leading space before a non-negative number, which Trim removes, so row 3
            ' gives "cb_3_0"; this must match the name given at creation through makeMCname("cb_",
            ' row, 0).
            If Not getComboBox("cb_" + Trim(Str(rowIndex)) + "_0", cb0) Then
                MsgBox("Error retrieving combobox in 'get5Boxes' function.")
                Exit Function
            End If

            If Not get4TextBoxes(rowIndex, tb1, tb2, tb3, tb4, PanelScroll) Then
                MsgBox("Error retrieving four textboxes in 'get5Boxes' function.")
                Exit Function
            End If

            get5Boxes = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "get5Boxes", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same scan as compareMCcomboBoxNames but against a given name; cbx holds the match only when
    ''' True is returned.
    ''' </summary>
    Private Function getComboBox(ByVal cAccessiblename As String, ByRef cbx As ComboBox) As Boolean
        Try
            getComboBox = False

            Dim CTL As Object
            Dim CTLindex As Integer

            For CTLindex = 0 To PanelScroll.Controls.Count - 1
                CTL = PanelScroll.Controls(CTLindex)
                If CTL.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                    cbx = CType(CTL, System.Windows.Forms.ComboBox)
                    If cbx.AccessibleName = "" Then Continue For

                    If cbx.AccessibleName = cAccessiblename Then
                        getComboBox = True
                        Exit Function
                    End If
                End If
            Next CTLindex

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "getComboBox", ex.Message)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Stores the window geometry in the shared FormLeft, FormTop, FormHeight and FormWidth values
    ''' that OnLoad applies the next time the form opens.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Store the Form settings
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
    End Sub

    ''' <summary>
    ''' Nothing is copied into RecData_MC_UserDataStr and the completion flags are left as they
    ''' were.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Visible = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Completion flags are cleared first, so a failed Apply leaves the step marked
            ' incomplete; they are set only after Apply succeeds.
            PD.Step_4bHumanMC_Complete = False
            PD.Step_4b_complete = False

            If Not Apply("Continue") Then Exit Sub

            Me.DialogResult = Windows.Forms.DialogResult.OK

            PD.Step_4bHumanMC_Complete = True
            PD.Step_4b_complete = True

            PD.Step4bHumanDeterministicRBstate = 2

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "ContinueB_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validates, detects changes and writes back, in that order; a failed check returns False
    ''' before anything is written. A change against the load-time snapshot clears
    ''' PD.Step_5_complete, and Step5RiskRadioBState is set to 1 once validation passes. After a
    ''' successful write-back NeedToReadStep4bMCfromDefaultData is cleared, so the next OnLoad
    ''' rebuilds from the applied values instead of the defaults.
    ''' </summary>
    Private Function Apply(ByVal SaveContinueFlag As String) As Boolean
        Try
            Apply = False

            Dim failedTest As String

            If Not CheckMCconcentrationsData(True) Then Exit Function

            If Not step4MCdataMinMaxCheckOK(lbReceptor.SelectedIndex) Then Exit Function

            'step4MCdataChanged() returns true if any data is different than it was when form was opened
            If step4MCdataChanged(failedTest) Then
                PD.Step_5_complete = False  'User changed the risk calculation data => PD.Step_5_complete should be false
            End If
            PD.Step5RiskRadioBState = 1

            If UpdateStep4b_MC_ProjectData() Then PD.NeedToReadStep4bMCfromDefaultData = False

            Apply = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "Apply", ex.Message)
        End Try
    End Function

    Private Function CheckMCconcentrationsData(ByVal ContinueFlag As Boolean) As Boolean
        Try
            Dim CurrentLoc As Integer = MCtitle.Location.Y  ' use this to find out if panel has scrolled
            Dim ScrollAmt As Integer = UnscrolledY - CurrentLoc
            CheckMCconcentrationsData = False

            MsgBox("The following code is incomplete and inadequately checked out." + vbLf + _
                   "in Module Step4bHumanMCEditViewReceptorDBMC,  function CheckMCconcentrationsData()")

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "CheckMCconcentrationsData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Maps a control position to a chemical: in-use chemicals are counted in order and the k-th
    ''' in-use chemical is matched to panel row k through RecTB_MC_DataTop and RecTB_MC_DataLeft for
    ''' column indexColArg. Returns 2 when no position matches, 3 after storing a numeric value of
    ''' zero or more into RecTB_MC_UserDataStr(indexColArg, indexrowArg), and 1 when the matched
    ''' value is negative, blank or non-numeric, after showing why. Example: in-use flags False,
    ''' True, True make chemical 2 panel row 1.
    ''' </summary>
    Public Function CheckForMCconcentrations(ByVal indexReceptorArg As Integer, _
                                             ByVal indexrowArg As Integer, _
                                             ByVal indexColArg As Integer, _
                                             ByVal ctrl As Object, _
                                             ByVal Top As Integer, _
                                             ByVal Left As Integer) As Integer
        Try
            Dim CHEMindexTB As Integer
            Dim CHEMfound As Boolean = False
            Dim CHEMindex As Integer
            Dim str_temp As String
            Dim val_temp As Double

            CheckForMCconcentrations = 2

            CHEMindexTB = -1
            For CHEMindex = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(CHEMindex) Then
                    CHEMindexTB = CHEMindexTB + 1
                    If Top = PD.RecTb.RecTB_MC_DataTop(indexColArg, CHEMindexTB) And _
                       Left = PD.RecTb.RecTB_MC_DataLeft(indexColArg, CHEMindexTB) Then
                        CHEMfound = True
                        CheckForMCconcentrations = 1
                        Exit For
                    End If
                End If
            Next CHEMindex

            ' CHEMindex still points at the matched chemical because the loop was left with Exit
            ' For, so its name can label the message.
            If CHEMfound Then
                If myIsNumeric(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)) Then
                    val_temp = Val(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text))
                    If val_temp >= 0 Then
                        PD.RecTb.RecTB_MC_UserDataStr(indexColArg, indexrowArg) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                        CheckForMCconcentrations = 3
                        Exit Function
                    Else
                        str_temp = PDNS.CHEM.Chem_names(CHEMindex) + "  '" + DCMC_ColumnNames(indexColArg) + "' Concentration Value is NEGATIVE" + vbLf + _
                                  "Please correct data"
                    End If
                Else
                    If CType(ctrl, numberTextBox.numberTextBox).Text = "" Then
                        str_temp = PDNS.CHEM.Chem_names(CHEMindex) + "  '" + DCMC_ColumnNames(indexColArg) + "' Concentration Value is BLANK" + vbLf + _
                                  "Please correct data"
                    Else
                        str_temp = PDNS.CHEM.Chem_names(CHEMindex) + "  '" + DCMC_ColumnNames(indexColArg) + "' Concentrations Value must be numeric" + vbLf + _
                                  "Please correct data"
                    End If
                End If
                MsgBox(str_temp)
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "CheckForMCconcentrations", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks, in panel-row order, each row whose distribution is Normal, Log-normal or Triangular:
    ''' the mean must be at least the min and at most the max. The strings are converted to Double,
    ''' so a blank or non-numeric value raises an exception that is reported and yields False. The
    ''' first failing row shows a message and stops the check; Constant and Uniform rows are not
    ''' checked. Example: mean 5 with min 6 fails the first test.
    ''' </summary>
    Private Function step4MCdataMinMaxCheckOK(ByVal indexReceptorArg As Integer) As Boolean
        Try
            step4MCdataMinMaxCheckOK = False

            Dim Diststr As String
            Dim MinMSG, MeanMaxMSG As String
            Dim Mn, Mi, Mx As Double

            For index = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                Diststr = PD.RecTb.RecTB_MC_UserDataStr(0, index)
                If Diststr.ToUpper = "Normal".ToUpper Or Diststr.ToUpper = "Log-normal".ToUpper Or Diststr.ToUpper = "Triangular".ToUpper Then
                    Mn = PD.RecTb.RecTB_MC_UserDataStr(1, index)
                    Mi = PD.RecTb.RecTB_MC_UserDataStr(3, index)
                    Mx = PD.RecTb.RecTB_MC_UserDataStr(4, index)
                    If Mn < Mi Then
                        MinMSG = "The Mean value of " + PD.RecTb.RecTB_MC_Descriptions(index) + _
                                 "  is less than the Min value" + vbLf + _
                                 "Please correct data"
                        MsgBox(MinMSG)
                        Exit Function
                    ElseIf Mn > Mx Then
                        MeanMaxMSG = "The Mean value of " + PD.RecTb.RecTB_MC_Descriptions(index) + _
                                     "  is greater than the Max value" + vbLf + _
                                     "Please correct data"
                        MsgBox(MeanMaxMSG)
                        Exit Function
                    End If
                End If
            Next index

            step4MCdataMinMaxCheckOK = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "step4MCdataMinMaxCheckOK", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Starts as True so an exception counts as a change. Cells are compared column by column over
    ''' every row; identical strings pass, and two numeric strings of equal value pass, e.g. "2"
    ''' against "2.0". The first other difference fills failedTest with a label (Test 4 both numeric
    ''' but unequal, Test 5 only the current value numeric, Test 6 current value not numeric) and
    ''' returns True.
    ''' </summary>
    Private Function step4MCdataChanged(ByRef failedTest As String) As Boolean
        ' If data is different than it was when form was opened returns true
        Try
            step4MCdataChanged = True

            Dim indexDataCol, indexCurrent As Integer
            Dim valOrg, valCurrent As Double
            Dim indexReceptor As Integer

            indexReceptor = lbReceptor.SelectedIndex

            For indexDataCol = 0 To 4
                For indexCurrent = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                    If PD.RecTb.RecTB_MC_UserDataStr(indexDataCol, indexCurrent) <> RecTB_MC_UserDataStr_Org(indexDataCol, indexCurrent) Then
                        If myIsNumeric(PD.RecTb.RecTB_MC_UserDataStr(indexDataCol, indexCurrent)) Then
                            If myIsNumeric(RecTB_MC_UserDataStr_Org(indexDataCol, indexCurrent)) Then
                                'compare 2 numbers
                                valCurrent = Val(PD.RecTb.RecTB_MC_UserDataStr(indexDataCol, indexCurrent))
                                valOrg = Val(RecTB_MC_UserDataStr_Org(indexDataCol, indexCurrent))
                                ' Continue For moves on to the next row of the same column.
                                If valCurrent = valOrg Then Continue For
                                failedTest = "Test 4:   .Rectb.RecTB_MC_UserDataStr(" & Str(indexReceptor) & "," & Str(indexDataCol) & "," & Str(indexCurrent) & _
                                            ") <> RecTB_MC_UserDataStr_Org(" & Str(indexReceptor) & "," & Str(indexDataCol) & "," & Str(indexCurrent) & ")"
                                Exit Function
                            Else
                                failedTest = "Test 5:   .Rectb.RecTB_MC_UserDataStr(" & Str(indexReceptor) & "," & Str(indexDataCol) & "," & Str(indexCurrent) & _
                                           ") <> RecTB_MC_UserDataStr_Org(" & Str(indexReceptor) & "," & Str(indexDataCol) & "," & Str(indexCurrent) & ")"
                                Exit Function
                            End If
                        Else
                            failedTest = "Test 6:   .Rectb.RecTB_MC_UserDataStr(" & Str(indexReceptor) & "," & Str(indexDataCol) & "," & Str(indexCurrent) & _
                                       ") <> RecTB_MC_UserDataStr_Org(" & Str(indexReceptor) & "," & Str(indexDataCol) & "," & Str(indexCurrent) & ")"
                            Exit Function
                        End If
                    End If
                Next
            Next

            step4MCdataChanged = False

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "step4MCdataChanged", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records the selected receptor, then rebuilds RecData_MC_UserDataStr in two steps: every
    ''' RecDefns row first receives that receptor's defaults, then each panel row overwrites its own
    ''' RecDefns row with the user's values. Rows not shown because their routes are unselected
    ''' therefore carry defaults. Example: with 10 RecDefns rows and 4 shown, 6 keep default values
    ''' and 4 take the entered ones.
    ''' </summary>
    Private Function UpdateStep4b_MC_ProjectData() As Boolean
        Try
            UpdateStep4b_MC_ProjectData = False

            Dim indexDefnsRow As Integer
            Dim indexrowTB As Integer
            Dim DataColumn_0_to_4Byte As Integer

            PD.RecTb.RecData4bHuman_MC_ReceptorIndex = lbReceptor.SelectedIndex
            PD.RecTb.RecData4bHuman_MC_ReceptorSelection = lbReceptor.SelectedItem

            For indexDefnsRow = 0 To PD.RecDB.RecDefns_Row_Count - 1
                For DataColumn_0_to_4Byte = 0 To 4
                    PD.RecTb.RecData_MC_UserDataStr(DataColumn_0_to_4Byte, indexDefnsRow) = PD.RecTb.RecData_MC_DefaultDataStr(lbReceptor.SelectedIndex, DataColumn_0_to_4Byte, indexDefnsRow)
                Next
            Next

            For indexrowTB = 0 To PD.RecTb.RecTB_MC_RowCount - 1
                indexDefnsRow = PD.RecTb.RecTB_MC_Descriptions_IndexIntoRecDefns(indexrowTB)
                For DataColumn_0_to_4Byte = 0 To 4
                    PD.RecTb.RecData_MC_UserDataStr(DataColumn_0_to_4Byte, indexDefnsRow) = PD.RecTb.RecTB_MC_UserDataStr(DataColumn_0_to_4Byte, indexrowTB)
                Next
            Next

            UpdateStep4b_MC_ProjectData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "UpdateStep4b_MC_ProjectData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Applies before saving, so a panel that fails validation blocks the save; the form is made
    ''' visible again afterwards.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Apply("Save") Then Exit Sub
        myFile_Save(False)
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Same sequence as FILE_SAVE_Click but saving through myFile_SaveAs.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Apply("Save") Then Exit Sub
        myFile_SaveAs(False)
        Me.Visible = True
    End Sub
End Class   'Step4bHumanMCEditViewReceptorDBMC
