' Shows a checkbox menu of criteria sets for one of three media chosen by menuType ("SW",
' "Sediment" or "Soil"), and builds an Excel summary table from a copy of the chemical-properties
' workbook. On load, buildCriteriaMenu finds the criteria panel through getcntrlPanelBase and adds
' one checkbox and four labels per criteria key, restoring checked states from PD by key. Apply
' reads the checkboxes back into localCheckBoxState and rewrites PD's key and state arrays, and
' every save, continue and table action calls it first. btCreateTable_Click then chains
' getTestTableTxtData, getSWsedSoilMenuData, getchemIndexUsedData and
' createSWQsedSoilCriteriaTableFile. These read SWQ_SED_SOIL_CD, XLS_SWQ_SED_SOIL, maxConc and
' menuType, which this class reads but never assigns.
Option Explicit On
Imports Microsoft.Office.Interop.Excel
Imports System.ComponentModel
Imports System.Threading.Thread
Public Class DynamicInputFormStep4Criteria
    Inherits MainStepsForm

    ''' <summary>
    ''' Column indexes into XLS_SWQ_SED_SOIL and the worksheet. They are only assigned in
    ''' btCreateTable_Click (2, 3, 2), so they stay zero until the first table is created.
    ''' </summary>
    Public HEADER_LABEL_COL, CAS_COL, CHEM_COL As Integer
    ''' <summary>
    ''' 1-based worksheet column that receives each kept chemical's concentration while rows are
    ''' filtered.
    ''' </summary>
    Private CONC_COL As Integer = 4
    ''' <summary>
    ''' Count of heading rows removed from the top of the summary sheet. They are deleted only after
    ''' the data rows are filtered, so dataRowTop and dataRowBottom still point at the right rows
    ''' during filtering.
    ''' </summary>
    Private UNNEEDED_HEADER_ROW_COUNT As Integer = 10
    Private PARAMETER_COLUMN_WIDTH As Integer = 16
    Private SOIL_TYPE_COLUMN_WIDTH As Integer = 200
    ''' <summary>
    ''' Index of the criteria panel within Me.Controls. getcntrlPanelBase sets it by using the field
    ''' itself as its loop variable.
    ''' </summary>
    Private cntrlPanelBase As Integer

    ''' <summary>
    ''' Selects which PD arrays, title, source sheet and summary name are used. A value other than
    ''' the three handled strings matches none of the branches.
    ''' </summary>
    Public menuType As String
    Public SWQ_SED_SOIL_CD As MainSteps.SWQsedSoilCriteriaData
    ''' <summary>
    ''' Criteria worksheet as strings, read by worksheet row between dataRowTop and dataRowBottom at
    ''' CAS_COL and CHEM_COL.
    ''' </summary>
    Public XLS_SWQ_SED_SOIL(,) As String
    ''' <summary>
    ''' Lookup table for maxConcValue: row 0 holds chemical names wrapped in single quotes, and row
    ''' 1 holds the value for the same column.
    ''' </summary>
    Public maxConc(,) As String
    ''' <summary>
    ''' One entry per criteria key, indexed like the number in each checkbox's
    ''' AccessibleDescription. buildCriteriaMenu grows it and Apply fills it from the controls.
    ''' </summary>
    Private localCheckBoxState() As Boolean
    Private UnscrolledY As Integer

    ''' <summary>
    ''' Places the form from shared position values, fills the project header, then builds the
    ''' dynamic menu. buildCriteriaMenu resets topControlLast to 0, so its starting value of 12 has
    ''' no effect on layout.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            'place form in appropriate location
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth

            EnableRequiredObjects()

            Dim topControlLast As Integer = 12

            'setup display on main form
            '-------------------------------------------------------------------------------
            'display path and file

            tbProjectDesc.Text = PD.ProjectDesc

            tbCurrentShortFileName.Text = PD.CurrentShortFileName

            lbSaveDate.Text = PD.SaveDate

            'display version and date on main form
            labVersionHead.Text = VersionPanel

            Visible = True

            UnscrolledY = lbTitle.Location.Y

            'setup dynamic Criteria Menu
            If buildCriteriaMenu(topControlLast) = False Then
                Return
            End If

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "OnLoad", ex.Message)

            Return

        End Try


    End Sub

    ''' <summary>
    ''' Apply runs first so PD holds the current checkbox states before myFile_Save writes the
    ''' project. If Apply fails, nothing is written.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the current contents of this screen to the PD data table in memory, then save the project file

        Try

            If Not Apply() Then
                MsgBox("Data not saved to file")
                Return
            End If

            myFile_Save(False)

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "File_Save_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same order as FILE_SAVE_Click: PD is updated by Apply before the save-as dialog writes it.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If Not Apply() Then
                MsgBox("Data not saved to file")
                Return
            End If


            myFile_SaveAs(False)


        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "File_Save_As_Click", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Identical to FILE_SAVE_Click: apply the checkboxes to PD, then save the project.
    ''' </summary>
    Protected Overrides Sub MainSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try


            If Not Apply() Then
                MsgBox("Data not saved to file")
                Return
            End If


            myFile_Save(False)


        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "MainSave_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row per criteria key: a checkbox under lbInclude and labels for country, agency,
    ''' type and other text taken from the parallel arrays of SWQ_SED_SOIL_CD at the same index.
    ''' Each checkbox starts from the saved PD state whose key matches. Returns False if the panel
    ''' is missing or any step throws.
    ''' </summary>
    Private Function buildCriteriaMenu(ByRef topControlLast As Integer) As Boolean
        '--------------------------------------------------------------------------------------------
        'this build a dynamic display using panelCriteria

        Dim CriteriaKey_index As Integer
        Dim CAS_index As Integer
        Dim Label1 As System.Windows.Forms.Label
        Dim checkboxBottom As Integer
        Dim cb As System.Windows.Forms.CheckBox

        Try
            buildCriteriaMenu = False

            ' Every control below is added to Me.Controls(cntrlPanelBase), so the panel index must
            ' be found first.
            If getcntrlPanelBase() Then
            Else
                GoTo exitFunction
            End If


            ' topControlLast is ByRef, so the caller sees the top of the last row built.
            topControlLast = 0


            For CriteriaKey_index = 0 To SWQ_SED_SOIL_CD.criteriaKeyCount - 1

                ' topControlLast is Integer, so adding 28.8 rounds back to a whole number: 0
                ' becomes 28.8 then 29, 29 becomes 57.8 then 58, and 58 becomes 86.8 then 87. Rows
                ' therefore land 29 pixels apart.
                topControlLast = topControlLast + 28.8
                cb = New System.Windows.Forms.CheckBox   'checkbox has accessibledescription holding the criteria index

                With cb
                    .Top = topControlLast
                    checkboxBottom = .Top + .Height
                    ' Puts the checkbox's left edge at the middle of the lbInclude heading, for
                    ' example Left 100 and Width 60 give 130.
                    .Left = CInt(lbInclude.Left + 0.5 * lbInclude.Width)
                    .CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
                    .AutoSize = True

                    ' Only the title and the restored checked state depend on menuType. The title
                    ' is reassigned on every row with the same text.
                    If menuType = "SW" Then
                        lbTitle.Text = "Surface Water Quality Criteria Menu"
                        'look for the checkbox state for this parameter and push it to the menu
                        If PD.CriteriaKeySWisNothing Then
                            'new state or added a parameter to the state from oher states
                            '.Checked = False - by definition 

                        Else 'CriteriaKeySWisNothing = False, this had at least on parameter in it that was NOT chekced
                            ' Saved states are matched by key string, not by position, so a
                            ' reordered or extended criteria list still gets the right states. A
                            ' key with no saved match keeps the default unchecked state, and the
                            ' first match wins.
                            For CAS_index = 0 To CInt(PD.CriteriaKeySW.GetUpperBound(0))
                                If SWQ_SED_SOIL_CD.criteriaKey(CriteriaKey_index) = CStr(PD.CriteriaKeySW(CAS_index)) Then
                                    .Checked = PD.CriteriaCheckboxStateSW(CAS_index)
                                    Exit For
                                End If
                            Next
                        End If

                    ElseIf menuType = "Sediment" Then
                        lbTitle.Text = "Sediment Quality Criteria Menu"
                        ' Same key-based restore as the surface water branch, using the sediment
                        ' arrays.
                        If PD.CriteriaKeySEDisNothing Then
                            'new or all unchecked
                        Else
                            For CAS_index = 0 To CInt(PD.CriteriaKeySED.GetUpperBound(0))
                                If SWQ_SED_SOIL_CD.criteriaKey(CriteriaKey_index) = CStr(PD.CriteriaKeySED(CAS_index)) Then
                                    .Checked = PD.CriteriaCheckboxStateSED(CAS_index)
                                    Exit For
                                End If
                            Next
                        End If
                    ElseIf menuType = "Soil" Then
                        lbTitle.Text = "Soil Criteria Menu"

                        ' Same key-based restore as the surface water branch, using the soil
                        ' arrays.
                        If PD.CriteriaKeySOILisNothing Then
                        Else


                            For CAS_index = 0 To CInt(PD.CriteriaKeySOIL.GetUpperBound(0))
                                If SWQ_SED_SOIL_CD.criteriaKey(CriteriaKey_index) = CStr(PD.CriteriaKeySOIL(CAS_index)) Then
                                    .Checked = PD.CriteriaCheckboxStateSOIL(CAS_index)
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    ' The array grows by one per row, so it ends with criteriaKeyCount entries.
                    ' Each entry starts as the restored state, so Apply has a value for every key
                    ' even if a checkbox is not read back.
                    ReDim Preserve localCheckBoxState(CriteriaKey_index)
                    localCheckBoxState(CriteriaKey_index) = cb.Checked
                    ' Str of a non-negative number adds a leading space, so index 3 gives
                    ' "cbIncludeInTable_ 3". Apply parses the number with Val, which skips that
                    ' space.
                    .AccessibleDescription = "cbIncludeInTable_" & Str(CriteriaKey_index)
                End With


                Me.Controls(cntrlPanelBase).Controls.Add(cb)
                '-------------------------------------------------------------

                Label1 = New System.Windows.Forms.Label
                With Label1

                    .Top = topControlLast
                    .Left = CType(Me.lbCountry.Left, Integer)
                    .Width = CType(Me.lbCountry.Width, Integer)

                    .Text = SWQ_SED_SOIL_CD.country(CriteriaKey_index)

                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft

                End With

                Me.Controls(cntrlPanelBase).Controls.Add(Label1)

                '-------------------------------------------------------------

                Label1 = New System.Windows.Forms.Label
                With Label1
                    .Top = topControlLast
                    .Left = CType(Me.lbAgency.Left, Integer)
                    .Width = CType(Me.lbAgency.Width, Integer)
                    .AutoSize = True 'otherwise, the label can have 2 lines when the text is longer than the width of the label.

                    .Text = SWQ_SED_SOIL_CD.agency(CriteriaKey_index)

                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                End With

                Me.Controls(cntrlPanelBase).Controls.Add(Label1)
                '--------------------------------------------------------------------------------

                Label1 = New System.Windows.Forms.Label
                ' The label created just before this line is replaced here without being used. The
                ' type label is sized from lbType's height.
                Label1 = New System.Windows.Forms.Label

                With Label1
                    .Top = topControlLast
                    .Left = CType(Me.lbType.Left, Integer)
                    .Width = CType(Me.lbType.Width, Integer)
                    .Height = CType(Me.lbType.Height, Integer)
                    .AutoSize = True 'resize automatically

                    .Text = SWQ_SED_SOIL_CD.type(CriteriaKey_index)

                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                End With

                Me.Controls(cntrlPanelBase).Controls.Add(Label1)

                '-----------------------------------------------------------------------
                Label1 = New System.Windows.Forms.Label
                With Label1
                    .Top = topControlLast
                    .Left = CType(Me.lbOther.Left, Integer)
                    .Width = CType(Me.lbOther.Width, Integer)
                    .AutoSize = True
                    .Height = CType(Me.lbOther.Height, Integer)

                    .Text = SWQ_SED_SOIL_CD.other(CriteriaKey_index)

                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft

                End With

                Me.Controls(cntrlPanelBase).Controls.Add(Label1)

            Next CriteriaKey_index

            ' Reached only after every key has its controls. An exception skips this line, so the
            ' function returns False.
            buildCriteriaMenu = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "buildCriteriaMenu", ex.Message)

        End Try
exitFunction:
        Return buildCriteriaMenu

    End Function
    ''' <summary>
    ''' Searches the form's top-level controls for one whose AccessibleName is "panelCriteria". On a
    ''' match, cntrlPanelBase holds its index. If there is no match, the loop leaves the field at
    ''' Controls.Count, a message is shown and the function returns False.
    ''' </summary>
    Private Function getcntrlPanelBase() As Boolean

        Try

            'loop to find the index of the criteria panel among the form controls

            Dim panelNameFind As Boolean

            getcntrlPanelBase = False
            panelNameFind = False
            For Me.cntrlPanelBase = 0 To Me.Controls.Count - 1

                If Me.Controls(Me.cntrlPanelBase).AccessibleName = "panelCriteria" Then
                    panelNameFind = True
                    Exit For
                End If

            Next

            If Not panelNameFind Then
                MsgBox("Fatal error: Unable to find parent panel   'panelCriteria'")
                GoTo exitFunction
            End If


            getcntrlPanelBase = True

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "getcntrlPanelBase", ex.Message)
        End Try

exitFunction:
        Return getcntrlPanelBase

    End Function


    ''' <summary>
    ''' Creates the summary workbook in four steps, and each returns False to stop the chain. The
    ''' column indexes are set here, before any step that reads XLS_SWQ_SED_SOIL.
    ''' </summary>
    Private Sub btCreateTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCreateTable.Click
        '-----------------------------------------------------------------------
        'creates a criteria summary table in EXCEL for the selected chemicals of the project

        Dim TestTableTextFilePath As String
        Dim AllChemSummaryFilePath As String
        Dim TestTableChemCount As Integer
        Dim sheetName As String
        Dim TestTableTxt(,) As String

        Try

            HEADER_LABEL_COL = 2
            CAS_COL = 3
            CHEM_COL = 2

            ' getSWsedSoilMenuData reads PD, not the controls, so the current checkbox states must
            ' be applied to PD first.
            If Not Apply() Then Exit Sub

            ' The chosen name becomes both the output file name and the name of the single
            ' remaining sheet.
            If menuType = "SW" Then
                sheetName = "SWQ summary"

            ElseIf menuType = "Sediment" Then 'sed
                sheetName = "Sediment summary"
            ElseIf menuType = "Soil" Then
                sheetName = "Soil Summary"
            End If

            If Not getTestTableTxtData(TestTableTextFilePath, TestTableChemCount, TestTableTxt) Then
                Exit Sub
            End If

            ' Builds the checked-column list used to delete unchecked criteria columns.
            If Not getSWsedSoilMenuData() Then Exit Sub

            ' Matches the project's chemicals to worksheet rows by CAS number.
            If Not getchemIndexUsedData(TestTableChemCount, TestTableTxt) Then Exit Sub

            If Not createSWQsedSoilCriteriaTableFile(AllChemSummaryFilePath, sheetName, TestTableChemCount, TestTableTxt) Then
                Exit Sub
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "btCreateTable_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one row per in-use chemical: name in column 0, CAS number in column 1, and trimmed
    ''' concentration strings for the first and second sources in use in columns 2 and 3. The array
    ''' is sized by Chem_selectedActiveCount, so that count must equal the number of Chem_inUse
    ''' chemicals. A larger number of in-use chemicals overruns the array, the exception is reported
    ''' and False is returned.
    ''' </summary>
    Public Function getTestTableTxtData(ByVal TestTableTextFilePath As String, ByRef TestTableChemCount As Integer, ByRef TestTableTxt(,) As String) As Boolean
        Try
            '1)  fill the TestTableTxt array with the chemicals in use
            getTestTableTxtData = False

            TestTableChemCount = PDNS.CHEM.Chem_selectedActiveCount
            ReDim TestTableTxt(TestTableChemCount - 1, 3)

            Dim Chem_index As Integer
            Dim Testtable_chem_index As Integer

            Testtable_chem_index = 0
            For Chem_index = 0 To PDNS.CHEM.Chem_totalCount - 1

                If PDNS.CHEM.Chem_inUse(Chem_index) Then
                    '=====================================================================================
                    TestTableTxt(Testtable_chem_index, 0) = Chem_namesDoubleApos(PDNS.CHEM.Chem_names(Chem_index))
                    TestTableTxt(Testtable_chem_index, 1) = Chem_namesDoubleApos(PDNS.CHEM.Chem_CASnumbers(Chem_index))

                    ' Sediment tables later read column 3 (second source), while SW and Soil read
                    ' column 2 (first source).
                    TestTableTxt(Testtable_chem_index, 2) = Trim(PD.RDC.DCchemConcentrationsStr(PD.DCsourcesInUse(0), Chem_index))
                    TestTableTxt(Testtable_chem_index, 3) = Trim(PD.RDC.DCchemConcentrationsStr(PD.DCsourcesInUse(1), Chem_index))

                    Testtable_chem_index = Testtable_chem_index + 1
                End If
            Next Chem_index
            getTestTableTxtData = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "getTestTableTxtData", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Copies the PD checkbox states for menuType into CDkeyChecked, full length, and builds
    ''' compact lists of the checked ones. For example, states F,T,F,T give CDkeyIndexUsed {1,3},
    ''' CDkeyUsed {key1,key3} and CDkeyUsedCount 2.
    ''' </summary>
    Public Function getSWsedSoilMenuData() As Boolean
        '------------------------------------------------------------------------
        'Get the CriteriaMenu data from the PD datatable and save to a list in SWQ_SED_SOIL_CD

        Dim index As Integer
        Try
            getSWsedSoilMenuData = False

            '2)   get the criteria checked data and the list of checked keys
            SWQ_SED_SOIL_CD.CDkeyUsedCount = 0


            If menuType = "SW" Then
                ' PD state arrays were sized by Apply to criteriaKeyCount, so CDkeyChecked
                ' positions line up with the criteria columns deleted later.
                ReDim SWQ_SED_SOIL_CD.CDkeyChecked(PD.CriteriaCheckboxStateSW.GetUpperBound(0))

                For index = 0 To CInt(PD.CriteriaCheckboxStateSW.GetUpperBound(0))

                    SWQ_SED_SOIL_CD.CDkeyChecked(index) = PD.CriteriaCheckboxStateSW(index)

                    If PD.CriteriaCheckboxStateSW(index) Then
                        ReDim Preserve SWQ_SED_SOIL_CD.CDkeyIndexUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount)
                        ReDim Preserve SWQ_SED_SOIL_CD.CDkeyUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount)         'make the array the proper size - with preserve saves the data in the array

                        SWQ_SED_SOIL_CD.CDkeyIndexUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount) = index
                        SWQ_SED_SOIL_CD.CDkeyUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount) = PD.CriteriaKeySW(index)
                        SWQ_SED_SOIL_CD.CDkeyUsedCount = SWQ_SED_SOIL_CD.CDkeyUsedCount + 1
                    End If
                Next index

            ElseIf menuType = "Sediment" Then 'menu is sediment
                ReDim SWQ_SED_SOIL_CD.CDkeyChecked(PD.CriteriaCheckboxStateSED.GetUpperBound(0))

                For index = 0 To CInt(PD.CriteriaCheckboxStateSED.GetUpperBound(0))

                    SWQ_SED_SOIL_CD.CDkeyChecked(index) = PD.CriteriaCheckboxStateSED(index)

                    If PD.CriteriaCheckboxStateSED(index) Then
                        ReDim Preserve SWQ_SED_SOIL_CD.CDkeyIndexUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount)
                        ReDim Preserve SWQ_SED_SOIL_CD.CDkeyUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount)         'make the array the proper size - with preserve saves the data in the array

                        SWQ_SED_SOIL_CD.CDkeyIndexUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount) = index
                        SWQ_SED_SOIL_CD.CDkeyUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount) = PD.CriteriaKeySED(index)
                        SWQ_SED_SOIL_CD.CDkeyUsedCount = SWQ_SED_SOIL_CD.CDkeyUsedCount + 1
                    End If
                Next index
            ElseIf menuType = "Soil" Then 'menu is  soil
                ReDim SWQ_SED_SOIL_CD.CDkeyChecked(PD.CriteriaCheckboxStateSOIL.GetUpperBound(0))


                For index = 0 To CInt(PD.CriteriaCheckboxStateSOIL.GetUpperBound(0))

                    SWQ_SED_SOIL_CD.CDkeyChecked(index) = PD.CriteriaCheckboxStateSOIL(index)

                    If PD.CriteriaCheckboxStateSOIL(index) Then
                        ReDim Preserve SWQ_SED_SOIL_CD.CDkeyIndexUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount)
                        ReDim Preserve SWQ_SED_SOIL_CD.CDkeyUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount)         'make the array the proper size - with preserve saves the data in the array

                        SWQ_SED_SOIL_CD.CDkeyIndexUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount) = index
                        SWQ_SED_SOIL_CD.CDkeyUsed(SWQ_SED_SOIL_CD.CDkeyUsedCount) = PD.CriteriaKeySOIL(index)
                        SWQ_SED_SOIL_CD.CDkeyUsedCount = SWQ_SED_SOIL_CD.CDkeyUsedCount + 1
                    End If
                Next index
            End If
            getSWsedSoilMenuData = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "getSWsedSoilMenuData", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' For each test-table chemical, scans worksheet rows dataRowTop to dataRowBottom for the first
    ''' row whose stripped CAS equals the chemical's CAS, then records that row and its chemical
    ''' name in the next output slot. Chemicals with no matching row leave no slot, so with 3
    ''' chemicals and the second missing, slots 0 and 1 are filled and slot 2 keeps its default.
    ''' </summary>
    Public Function getchemIndexUsedData(ByVal TestTableChemCount As Integer, ByRef TestTableTxt(,) As String) As Boolean

        'match the chemicals of the string array TestTableTxt(,) by CAS number
        'into list in SWQ_SED_SOIL_CD by chemical columns
        '------------------------------------------------------------

        Dim XLchem_CAS As String
        Dim testTable_chem_CAS As String
        Dim foundIt As Boolean

        Dim XLrow_index As Integer
        Dim testTableChem_index As Integer
        Dim testTableOutput_index As Integer

        Try
            getchemIndexUsedData = False

            ReDim SWQ_SED_SOIL_CD.CDchemIndexUsed(TestTableChemCount - 1)
            ReDim SWQ_SED_SOIL_CD.CDchemUsed(TestTableChemCount - 1)


            testTableOutput_index = 0
            For testTableChem_index = 0 To TestTableChemCount - 1

                testTable_chem_CAS = ""

                testTable_chem_CAS = TestTableTxt(testTableChem_index, 1) ' CAS number

                foundIt = False
                For XLrow_index = SWQ_SED_SOIL_CD.dataRowTop To SWQ_SED_SOIL_CD.dataRowBottom

                    ' In VB string comparison Nothing equals "", so both missing and empty cells
                    ' are skipped.
                    If XLS_SWQ_SED_SOIL(XLrow_index, CAS_COL) <> Nothing Then
                        ' The cell is reduced with StripCAS before comparing, and rows whose
                        ' result is empty are skipped. The test-table CAS is compared as stored.
                        XLchem_CAS = StripCAS(XLS_SWQ_SED_SOIL(XLrow_index, CAS_COL))
                        If XLchem_CAS <> "" Then
                            If testTable_chem_CAS = XLchem_CAS Then
                                SWQ_SED_SOIL_CD.CDchemIndexUsed(testTableOutput_index) = XLrow_index
                                SWQ_SED_SOIL_CD.CDchemUsed(testTableOutput_index) = XLS_SWQ_SED_SOIL(XLrow_index, CHEM_COL)
                                testTableOutput_index = testTableOutput_index + 1
                                foundIt = True
                                Exit For
                            End If
                        End If
                    End If
                Next

            Next

            getchemIndexUsedData = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "getchemIndexUsedData", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Copies the database workbook to the temp folder under the summary name and opens it through
    ''' Excel interop. It deletes every sheet except the criteria sheet for menuType, then removes
    ''' unchecked criteria columns and rows for chemicals not in the test table, and writes
    ''' concentrations into CONC_COL. After dropping the heading rows it saves, quits Excel and
    ''' opens the file in a separate process. Returns True only after that launch.
    ''' </summary>
    Public Function createSWQsedSoilCriteriaTableFile(ByVal fullPathToExcelFile As String, ByVal SummarySheetName As String, ByVal TestTableChemCount As Integer, ByRef TestTableTxt(,) As String) As Boolean
        '--------------------------------------------------------------------------------------------------
        'Display the created table in a EXCEL window
        'unused chemicals (that are not in TestTable) are deleted.
        '   if selected or sort or delete works on none data cell, like sub-headers, data is lost
        '5)  delete the data columns that are not requested by the user.  Work from the last to the first column.
        '6)  delete unused chemicals

        Dim fileDir As String
        Dim AllChemSummaryFilePath As String
        Dim EXLinstance As MainSteps.structEXL
        Dim sheetName, TestTableChemCAS As String
        Dim checkedSheetName As String
        Dim EXLwksheetIndex As Integer
        Dim EXLwksheetIndex1 As Integer

        Dim foundUpperTableChem As Boolean

        Dim CriteriaKey_index As Integer
        Dim testTable_index As Integer
        Dim XLrow_index As Integer

        Dim cellConcValue As String
        ' The current culture is captured before any override so the outer Finally can restore it.
        Dim ci As System.Globalization.CultureInfo = CurrentThread.CurrentCulture


        createSWQsedSoilCriteriaTableFile = False
        Try


            Try
                'if the Excel culture issues occur, the culture is switched to en-US while the table is created
                If EXCELcultureOverrideOn = "True" Then
                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                End If

                fileDir = project_fullPath_RISC_Chem_Properties_Database & ".XLS"

                ' Output path for a summary name of "SWQ summary" is the user directory plus
                ' \FOR_temp\SWQ summary.XLS. Each run copies over the same file, and the copy
                ' fails if Excel still holds it open.
                AllChemSummaryFilePath = RISC5userDirPath & "\FOR_temp\" & SummarySheetName & ".XLS"
                Cursor.Current = Cursors.WaitCursor

                Try
                    FileCopy(fileDir, AllChemSummaryFilePath)

                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("Unable to create EXCEL file  '" & _
                           AllChemSummaryFilePath & _
                           ControlChars.Lf & _
                           "File may already be open." & _
                           ControlChars.Lf & _
                           "If so, please:" & _
                           ControlChars.Lf & _
                           "1)  Save the open file to a different name if you want to preserve it." & _
                           ControlChars.Lf & _
                           "2)  Then close the open file." & _
                           ControlChars.Lf & _
                           "3)  And run the Create Table command again.")
                    ' Leaving here still runs the outer Finally, which resets the cursor and
                    ' culture. The result stays False.
                    Exit Function
                End Try

                If Not bindEXL(EXLinstance) Then Exit Function



                EXLinstance.EXLwkbs = EXLinstance.EXLapp.Workbooks

                Dim pw As String = ""

                ' Stops with False if the copied workbook cannot be opened.
                If Not openWithPassword(pw, EXLinstance, AllChemSummaryFilePath, "PASSWORD_PLACEHOLDER") Then Exit Function


                If menuType = "SW" Then
                    checkedSheetName = "SWQ Criteria"
                ElseIf menuType = "Sediment" Then
                    checkedSheetName = "Sediment Criteria"
                ElseIf menuType = "Soil" Then
                    checkedSheetName = "Soil Criteria"
                End If

                'delete unwanted sheets that are not the checkedSheetName
                'and unwanted data columns

                'select just the summary sheet and deleted the rest
                'select sheet to view

                EXLinstance.EXLsheet = CType(EXLinstance.EXLwkb.Worksheets(checkedSheetName), Microsoft.Office.Interop.Excel.Worksheet)


                ' EXLsheet is bound to the kept sheet before any deletion. Later column and row
                ' deletions go through EXLsheet, while cell reads and writes go through
                ' EXLapp.Cells, the active sheet selected here.
                EXLinstance.EXLapp.Sheets(checkedSheetName).select()
                EXLinstance.EXLapp.ScreenUpdating = False

                ' Sheet deletion loop: the index advances only past the kept sheet, because
                ' deleting a sheet shifts the later ones down. With sheets A, SWQ Criteria, B: A
                ' is deleted, index 1 now holds SWQ Criteria, which is kept and moves the index to
                ' 2, then B is deleted. The loop bound is read once, giving one pass per original
                ' sheet.
                EXLwksheetIndex = 1

                For EXLwksheetIndex1 = 1 To EXLinstance.EXLwkb.Worksheets.Count
                    'save the sheet name

                    sheetName = EXLinstance.EXLwkb.Worksheets(EXLwksheetIndex).name

                    If sheetName.ToUpper = checkedSheetName.ToUpper Then
                        EXLwksheetIndex = EXLwksheetIndex + 1
                    Else
                        'delete this sheet
                        EXLinstance.EXLapp.DisplayAlerts = False
                        ' DisplayAlerts was switched off just above so Excel does not ask to
                        ' confirm each deletion.
                        EXLinstance.EXLapp.Sheets(sheetName).Delete()

                    End If
                Next 'EXLwksheetIndex1


                EXLinstance.EXLapp.DisplayAlerts = True


                ' Only the criteria sheet remains, so it is sheet 1 and takes the summary name.
                EXLinstance.EXLapp.Worksheets(1).Name = SummarySheetName


                '----------------------------------------------------------
                '8)  delete the unwanted data columns.


                For CriteriaKey_index = CInt(SWQ_SED_SOIL_CD.CDkeyChecked.GetUpperBound(0)) To 0 Step -1
                    ' Unchecked criteria columns are removed right to left, so each deletion
                    ' leaves the columns still to be checked in place. A key index is mapped to
                    ' column index plus dataColLeft: with dataColLeft 6, unchecked key 2 removes
                    ' column 8 from row 1 to dataRowBottom.
                    If Not SWQ_SED_SOIL_CD.CDkeyChecked(CriteriaKey_index) Then
                        EXLinstance.EXLsheet.Range(EXLinstance.EXLsheet.Cells(1, CriteriaKey_index + SWQ_SED_SOIL_CD.dataColLeft), EXLinstance.EXLsheet.Cells(SWQ_SED_SOIL_CD.dataRowBottom, CriteriaKey_index + SWQ_SED_SOIL_CD.dataColLeft)).Select()
                        EXLinstance.EXLapp.Selection.Delete()
                    End If
                Next

                '9)  delete the unwanted test Table chems
                For XLrow_index = SWQ_SED_SOIL_CD.dataRowBottom To SWQ_SED_SOIL_CD.dataRowTop Step -1 'NOTE: Step -1
                    ' Rows are scanned bottom to top for the same reason: deleting a row does not
                    ' shift the rows still to be visited.
                    foundUpperTableChem = False
                    TestTableChemCAS = CStr(EXLinstance.EXLapp.Cells(XLrow_index, CAS_COL).Value)

                    For testTable_index = 0 To TestTableChemCount - 1

                        If TestTableChemCAS = TestTableTxt(testTable_index, 1) Then
                            foundUpperTableChem = True
                            If menuType = "SW" Then

                                ' For SW, the first source's concentration, or the model maximum
                                ' from maxConcValue, is multiplied by 1000, so "0.25" is written
                                ' as 250. A non-numeric result writes an empty cell.
                                cellConcValue = maxConcValue(TestTableTxt(testTable_index, 0), TestTableTxt(testTable_index, 1), TestTableTxt(testTable_index, 2))

                                If myIsNumeric(cellConcValue) Then

                                    EXLinstance.EXLapp.Cells(XLrow_index, CONC_COL).value = CDbl(cellConcValue) * 1000
                                Else
                                    EXLinstance.EXLapp.Cells(XLrow_index, CONC_COL).value = ""
                                End If

                            ElseIf menuType = "Soil" Then
                                ' Soil writes the first source's value as text, unscaled. Sediment
                                ' uses column 3, the second source.
                                EXLinstance.EXLapp.Cells(XLrow_index, CONC_COL).Value = maxConcValue(TestTableTxt(testTable_index, 0), TestTableTxt(testTable_index, 1), TestTableTxt(testTable_index, 2))
                            ElseIf menuType = "Sediment" Then
                                EXLinstance.EXLapp.Cells(XLrow_index, CONC_COL).Value = maxConcValue(TestTableTxt(testTable_index, 0), TestTableTxt(testTable_index, 1), TestTableTxt(testTable_index, 3))
                            End If

                            Exit For
                        End If
                    Next testTable_index
                    ' Rows whose CAS matches no test-table chemical are deleted as whole rows.
                    If foundUpperTableChem = False Then
                        EXLinstance.EXLsheet.Rows(Str(XLrow_index)).Select()
                        EXLinstance.EXLapp.Selection.Entirerow.Delete()
                    End If

                Next XLrow_index

                '10)   delete the 10 headings

                For XLrow_index = UNNEEDED_HEADER_ROW_COUNT To 1 Step -1
                    ' The heading rows are deleted last, from row 10 up to row 1, so the data rows
                    ' moved up only after filtering used their original row numbers.
                    EXLinstance.EXLsheet.Rows(Str(XLrow_index)).Select()
                    EXLinstance.EXLapp.Selection.Entirerow.Delete()

                Next XLrow_index

                '-------------------------------------------------------
                EXLinstance.EXLsheet.Cells(1, 1).select()

                EXLinstance.EXLapp.ScreenUpdating = True

                ' Alerts stay off through the save so the overwrite prompt for the existing file
                ' is suppressed.
                EXLinstance.EXLapp.DisplayAlerts = False

                'turn off password protection
                Try
                    ' Clears the open and write passwords so the saved summary opens without them.
                    EXLinstance.EXLwkb.Password = ""
                    EXLinstance.EXLwkb.WritePassword = ""
                    ' Saves the workbook back to the same temp path so the edits are kept.
                    EXLinstance.EXLapp.Worksheets(1).SaveAs(AllChemSummaryFilePath) 'need to save edits


                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("Unable to save EXCEL file  '" & _
                           AllChemSummaryFilePath & _
                           ControlChars.Lf & _
                           "File may already be open." & _
                           ControlChars.Lf & _
                           "If so, please:" & _
                           ControlChars.Lf & _
                           "1)  Save the open file to a different name if you want to preserve it." & _
                           ControlChars.Lf & _
                           "2)  Then close the open file." & _
                           ControlChars.Lf & _
                           "3)  And run the Create Table command again.")
                    Exit Function
                Finally
                    ' Excel is quit whether or not the save succeeded, before the file is opened
                    ' again in a separate process.
                    EXLinstance.EXLapp.Quit()
                    EXLinstance = Nothing
                End Try


                Dim appPath As String = "Excel"
                ' Both values are wrapped in double quotes so a path with spaces, such as "SWQ
                ' summary.XLS", is passed as one argument.
                Dim pathApp As String = """" & Trim(appPath) & Trim("""")
                Dim pathFile As String = """" & Trim(AllChemSummaryFilePath) & Trim("""")
                ' Off Windows the table goes to xdg-open, the desktop's opener.
                If IO.Path.DirectorySeparatorChar <> "\"c Then pathApp = "xdg-open" : pathFile = pathFile.Replace("\"c, "/"c)

                myProcess.StartInfo.FileName = pathApp
                myProcess.StartInfo.Arguments = pathFile
                myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                myProcess.Start()


                ' Reached only after the viewer process has been started.
                createSWQsedSoilCriteriaTableFile = True

            Catch ex As Exception
                Cursor.Current = Cursors.Default
                GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "createSWQsedSoilCriteriaTableFile", ex.Message)
            End Try

        Finally
            ' Runs on every exit, including early Exit Function: restores the cursor, quits any
            ' Excel instance still referenced and restores the saved culture.
            Cursor.Current = Cursors.Default
            If EXLinstance.EXLapp IsNot Nothing Then
                EXLinstance.EXLapp.DisplayAlerts = False
                EXLinstance.EXLapp.Quit()
                EXLinstance = Nothing
            End If
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = ci
            End If
        End Try
    End Function

    ''' <summary>
    ''' When PD.UsingSomeModelConcentrations is set, returns row 1 of the first maxConc column whose
    ''' row 0 equals the chemical name in single quotes, compared in upper case. For example,
    ''' "Benzene" matches "'BENZENE'". If no column matches, the result is "". Otherwise concValue
    ''' is returned unchanged, and an exception returns "" after the message.
    ''' </summary>
    Public Function maxConcValue(ByVal chemName As String, ByVal CASname As String, ByVal concValue As String) As String

        Dim excelLookupIndex As Integer
        Try
            'if we are using model concentrations on the road crossing data, then fill in the EXCEL table with these maximum model concentrations versus the actual site data
            maxConcValue = ""
            If PD.UsingSomeModelConcentrations Then
                'look for the chemical name in maxConc(0,*) and return the value in maxConc(1,*)


                For excelLookupIndex = 0 To CInt(maxConc.GetUpperBound(1))
                    If "'" & chemName.ToUpper & "'" = CStr(maxConc(0, excelLookupIndex)).ToUpper Then
                        maxConcValue = CStr(maxConc(1, excelLookupIndex))
                        Exit For
                    End If
                Next excelLookupIndex

            Else

                maxConcValue = concValue

            End If
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "maxConcValue", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Closes with Cancel without calling Apply, so checkbox changes made since the last Apply are
    ''' not written to PD.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "Cancel_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the checkboxes, marks the project as needing a save and sets an OK result. If Apply
    ''' fails, the dialog result is not set.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not Apply() Then Return


            PDNS.NeedToSaveProjectFile = True
            DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "ContinueB_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' First pass: reads every CheckBox in panelCriteria whose AccessibleDescription starts with
    ''' "cbIncludeInTable_" and stores its state at the parsed index. Second pass: rebuilds the PD
    ''' key and state arrays for menuType in criteriaKey order, then clears that medium's isNothing
    ''' flag and marks its step as viewed. Returns False only on exception.
    ''' </summary>
    Private Function Apply() As Boolean
        '----------------------------------------------------------------------------
        'do not save the changes to the graphics controls back to the PDNS
        '    - all the data is in localCheckBoxState()
        'only save that to PD
        Dim controlIndex As Integer
        Dim controlCntrl As Object
        Dim localCheckBox As System.Windows.Forms.CheckBox
        Dim TextTriggerLabel As String
        Dim triggerData As Boolean
        Dim cIndex As Integer

        Try
            Apply = False

            'set the status of menu, swq, sed, soil so that it takes effect only after project save
            'transfer the checkboxes to a global array for now and update the project table, PD when save or save as is clicked

            'if the user has pushed the checkbox(s), need to save to global string
            For controlIndex = 0 To panelCriteria.Controls.Count - 1

                triggerData = False

                controlCntrl = panelCriteria.Controls.Item(controlIndex)

                ' Only exact CheckBox types are read. The labels added to the panel are skipped.
                If controlCntrl.GetType Is GetType(System.Windows.Forms.CheckBox) Then
                    localCheckBox = CType(controlCntrl, System.Windows.Forms.CheckBox)

                    TextTriggerLabel = localCheckBox.AccessibleDescription

                    If Mid(TextTriggerLabel, 1, 17) = "cbIncludeInTable_" Then

                        ' Mid is 1-based, so the number starts at character 18. Val turns " 3"
                        ' into 3, and CInt keeps it an Integer index.
                        cIndex = CInt(Val(Mid(TextTriggerLabel, 18, TextTriggerLabel.Length)))

                        'save the value
                        localCheckBoxState(cIndex) = localCheckBox.Checked

                    End If 'mid( 
                End If 'controlCtrl


            Next controlIndex


            If menuType = "SW" Then

                ' ReDim without Preserve discards the previous PD arrays, so saved keys no longer
                ' in the criteria list are dropped.
                ReDim PD.CriteriaKeySW(SWQ_SED_SOIL_CD.criteriaKeyCount - 1)
                'on each click or save, update the criteriakeySW and criteriKeySED


                ReDim PD.CriteriaCheckboxStateSW(SWQ_SED_SOIL_CD.criteriaKeyCount - 1)
                'save screen state.  nature of nothing is determined before calling the form

            ElseIf menuType = "Sediment" Then
                ReDim PD.CriteriaKeySED(SWQ_SED_SOIL_CD.criteriaKeyCount - 1)
                ReDim PD.CriteriaCheckboxStateSED(SWQ_SED_SOIL_CD.criteriaKeyCount - 1)
            ElseIf menuType = "Soil" Then
                ReDim PD.CriteriaKeySOIL(SWQ_SED_SOIL_CD.criteriaKeyCount - 1)
                ReDim PD.CriteriaCheckboxStateSOIL(SWQ_SED_SOIL_CD.criteriaKeyCount - 1)
            End If

            ' Key and state are written at the same index, which lets buildCriteriaMenu restore
            ' states by key on the next load.
            For controlIndex = 0 To SWQ_SED_SOIL_CD.criteriaKeyCount - 1
                If menuType = "SW" Then
                    PD.CriteriaCheckboxStateSW(controlIndex) = CBool(localCheckBoxState(controlIndex))
                    PD.CriteriaKeySW(controlIndex) = SWQ_SED_SOIL_CD.criteriaKey(controlIndex)
                ElseIf menuType = "Sediment" Then
                    PD.CriteriaCheckboxStateSED(controlIndex) = CBool(localCheckBoxState(controlIndex))
                    PD.CriteriaKeySED(controlIndex) = SWQ_SED_SOIL_CD.criteriaKey(controlIndex)
                ElseIf menuType = "Soil" Then
                    PD.CriteriaCheckboxStateSOIL(controlIndex) = CBool(localCheckBoxState(controlIndex))
                    PD.CriteriaKeySOIL(controlIndex) = SWQ_SED_SOIL_CD.criteriaKey(controlIndex)
                End If
            Next controlIndex

            'When changes in the screen state have been made, saved to PD, then update the flags for a changed Nothing state to a non nothing state
            If menuType = "SW" Then
                ' Soil sets the same completion flag as SW, while Sediment sets its own.
                PD.CriteriaKeySWisNothing = False 'no longer nothing if at least one change has been made
                PD.Step_4_EcoPre_ViewFirstCriteria_Complete = True
            ElseIf menuType = "Sediment" Then
                PD.CriteriaKeySEDisNothing = False
                PD.Step_4_EcoPre_ViewSecondCriteria_Complete = True
            ElseIf menuType = "Soil" Then
                PD.CriteriaKeySOILisNothing = False
                PD.Step_4_EcoPre_ViewFirstCriteria_Complete = True
            End If
            Apply = True

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "Apply", ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Does nothing on closing, so checkbox changes are kept in PD only if an action that calls
    ''' Apply ran first.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        Try

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep4Criteria", "OnClosing", ex.Message)
        End Try
    End Sub

End Class
