Partial Public Class Step4bHumanDetEditViewReceptorDB
    Inherits MainStepsForm

    '----------------------------------------------------------------------------------------------------------------------------------
    'Description:
    'This class creates the Step4bHumanDetEditViewReceptorDB dialog box and implements the accompanying code for the form.
    '----------------------------------------------------------------------------------------------------------------------------------

#Region "GLOBAL DEFINITIONS  "
    ''' <summary>
    ''' Integer set of enums identifying the detailed data panels to be built or filled.
    ''' </summary>
    ''' <remarks></remarks>
    Enum detPanelToUpdate
        ''' <summary>
        ''' These values are the thePanel codes of makeFillOneDetPanelWithData: 0 builds the
        ''' description column, and 1 and 3 build the receptor 1 and receptor 2 panels, which
        ''' setMultiplePanelsData passes.
        ''' </summary>
        DESCRIPTIONS = 0
        PANEL_SINGLE_RECEP1
        PANEL_ADDITIVE_RECEP1
        PANEL_SINGLE_RECEP2
        PANEL_ADDITIVE_RECEP2
    End Enum
    ''' <summary>
    ''' Integer set of enums used in function <c>getSetPanelData</c>
    ''' </summary>
    ''' <remarks></remarks>
    Enum getPutCompare
        ''' <summary>
        ''' getSetPanelData takes these as Integer. GET_DATA = 0 reads the screen into
        ''' RecTB_UserDataStr, PUT_DATA = 1 writes sheet defaults to the screen, and VERIFY_DATA = 2
        ''' compares the screen with the sheet defaults. All three range-check numeric entries
        ''' first.
        ''' </summary>
        GET_DATA
        PUT_DATA
        VERIFY_DATA
    End Enum

    ''' <summary>
    ''' Debug flag for use at development time
    ''' </summary>
    ''' <remarks></remarks>
    Dim debugFlag As Boolean = False

    ''' <summary>
    'Defines the index of the parent UI control N0 and the four parent-child pairs to the first five panels on the screen starting with the background panel <c> PanelBackGround </c>
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlN0 As Integer
    ''' <summary>
    'Defines the index of control N1 which is the first  parent-child sub-pair to the first five panels on the screen
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlN1 As Integer
    ''' <summary>
    'Defines the index of control N2 which is the second parent-child sub-pair to the first five panels on the screen
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlN2 As Integer

    ''' <summary>
    'Defines the index of control N3-Single-Rec1 which is the third parent-child subpair to the first five panels on the screen
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlNSingle1 As Integer

    ''' <summary>
    'Defines the index of control N3-Additive-Rec1 which is the auxuilary branch for control N3-Single-Rec1
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlNAdditive1 As Integer

    ''' <summary>
    'Defines the index of control N3-Single-Rec2 which is the third parent-child subpair to the first five panels on the screen
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlNSingle2 As Integer

    ''' <summary>
    'Defines the index of control N3-Additive-Rec2-Single which is the auxuilary branch for control N3-Single-Rec2
    ''' </summary>
    ''' <remarks></remarks>
    Private cntrlNAdditive2 As Integer

    ''' <summary>
    'Defines the name section of the background panel <c>PanelBackGround</c> which is the parent control to the next seven.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_0 As Control
    ''' <summary>
    'Defines the name section of the panel <c>PanelBase</c>. 
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_1 As Control
    ''' <summary>
    'Defines the name section of the panel <c>PanelScroll</c>.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_2 As Control

    ''' <summary>
    'Defines the parent control to the next four
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_012 As Control
    ''' <summary>
    'Defines panel to be used for a receptor 1  single set of variables.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_s1 As Control
    ''' <summary>
    'Defines panel to be used for a  receptor 1 additive set of variables.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_a1 As Control
    ''' <summary>
    'Defines panel to be used for a receptor 2 single set of variables.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_s2 As Control
    ''' <summary>
    'Defines panel to be used for a receptor 2  additive set of variables.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel_a2 As Control

    ''' <summary>
    ''Flag to indicate if user input data on screen need to be read from the <c>PD</c> structure
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadNewValuesData As Boolean = True

    ''' <summary>
    ''' True only while OnLoad applies the initial selection; the combo handlers then skip the user
    ''' prompt.
    ''' </summary>
    Private calledFromInitialzation As Boolean = False
    Private calledFromCheckboxClick As Boolean = False
    ''' <summary>
    ''' True while code changes a combo box selection itself, and both SelectedIndexChanged handlers
    ''' return at once while it is set. Every place that sets it clears it afterwards.
    ''' </summary>
    Private suppressAutomaticAndRecursiveCall As Boolean = False

    Private i As Integer
    'declared but not used yet 
    Private string2 As String
    Private string3 As String

    ''' <summary>
    ''' Set the original values of the Additive Checkbox state, receptor 1 combo box description, receptor 2 combo box description and all numerical data values in the receptor data screen at the time the form is accessed
    ''' for later comparison with current values when the form is exited.
    ''' </summary>
    ''' <remarks></remarks>
    Private RecCheckBoxAdditiveState_org_0 As Boolean
    ''' <summary>
    ''' Original first combo box receptor 1  description
    ''' </summary>
    ''' <remarks></remarks>
    Private comboBoxReceptor1_SelectedItem_Org As String
    ''' <summary>
    ''' Original second combo box receptor 2 description
    ''' </summary>
    ''' <remarks></remarks>
    Private comboBoxReceptor2_SelectedItem_Org As String

    ''' <summary>
    ''' Array containing the on-screen description of the data in row = <c>j</c>, column = <c> 0 for receptor+ 1, column = 1 for receptor -1 </c>   when the form is called.
    '''  Used as the   Original user data values string at the time the form is accessed
    '''  for later comparison with current values when the form is exited.
    ''' </summary>
    ''' <remarks></remarks>
    Private RecTB_UserDataStr_Org(,) As String
    ''' <summary>
    ''' Array containing the on-screen description of the data in row = <c>j</c>, column = <c> 0 for receptor+ 1, column = 1 </c>   when the form is called. 
    '''  Used as the  Original user data tag references at the time the form is accessed
    '''  for later comparison with current values when the form is exited.
    ''' </summary>
    ''' <remarks></remarks>
    Private RecTB_UserReference_Org(,) As String

    ''' <summary>
    'Array to store tooltips for initialized each textbox control
    ''' </summary>
    Private tbToolTips(,) As Object

#End Region

#Region "Initialization Procedures "
    Public Sub New()
        MyBase.New()
        'DO NOT REMOVE THE FOLLOWING CALL -- IT IS NEEDED FOR WINDOWS FORM DESIGNER TO FUNCTION CORRECTLY
        '-----------------------------------------
        Me.InitializeComponent()
        '-----------------------------------------
    End Sub

#End Region

#Region "Public Events : Initialization Procedure : OnLoad"
    ''' <summary>
    ''' This procedure uses user data read in from step4b-6-Human-9-22-08.xls and saved in PD during step 4b_HumanDeterministicFrm
    ''' to initialize the multiple scroll panels.
    ''' It then saves all of the default data for later comparison with changed user values.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        '**********************************************
        Dim success1 As Boolean = True
        Dim i As Integer
        '**********************************************

        Dim ErrMsg As String
        Try
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate

            'The current project version is displayed under the buttons on the form.
            labVersionHead.Text = VersionPanel

            Dim routeSelected As Boolean = False

            '-----------------------------------------------------------------------
            Me.Visible = False

            EnableRequiredObjects()

            'check if any routes are selected, 
            For i = 1 To 17
                If PD.Routes(i) = True Then
                    routeSelected = True
                    Exit For
                End If
            Next i
            If routeSelected = False Then
                MsgBox("Error: No route selections made in Step4aHuman." & vbLf & "Unable to build data entry panel and continue." & vbLf & "Return to Step4aHuman and make one or more selections.")
                success1 = False
            Else
                success1 = True
            End If

            If success1 = True Then

                ' makeHumanDetRTFbox writes each new description row at index RecTB_Det_RowCount
                ' and then increments it. The count must start at zero here, or the rows would be
                ' appended after those of an earlier visit.
                PD.RecTb.RecTB_Det_RowCount = 0
                If PD.NeedToReadStep4bDetFromDefaultData = True Then
                    'following case: default data only, or   'called first time for data entry and user wants data from Excel
                    If makeFillOneDetPanelWithData(0, 0, 1) Then
                        'Re-dimension arrays and relocate data
                        ReDim Preserve PD.ReceptorAdditiveDataIndex(1)
                        ReDim Preserve PD.RecComboBoxReceptorSelection(1)
                        ReDim Preserve PD.RecTextBoxNewReceptorDesc(1)
                        ReDim Preserve PD.RecData4bIsVerifiedValid(1)
                        ' Sizes the array to one slot per displayed row for each of the two
                        ' receptors; with 12 displayed rows the second index runs 0 to 11. ReDim
                        ' Preserve may only change this last dimension, so the first stays at 1.
                        ReDim Preserve PD.RecTb.RecTB_UserDataStr(1, PD.RecTb.RecTB_Det_RowCount - 1)
                        '*************************************************************************
                        Dim NeedToInitializeComboBoxes_Rec1 As Boolean
                        Dim NeedToInitializeComboBoxes_Rec2 As Boolean
                        If PD.Step_4Human_complete = False Then
                            'The following code segment provides default values for all of the present data and indexes to this point.
                            PD.RecTextBoxNewReceptorDesc(0) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(0)
                            PD.RecTextBoxNewReceptorDesc(1) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(1)
                            PD.ReceptorAdditiveDataIndex(0) = 0
                            PD.ReceptorAdditiveDataIndex(1) = 0
                            NeedToInitializeComboBoxes_Rec1 = True
                            NeedToInitializeComboBoxes_Rec2 = True
                        Else
                            NeedToInitializeComboBoxes_Rec1 = True
                            NeedToInitializeComboBoxes_Rec2 = True
                        End If

                        '-----------------------------------------------------------------------------------
                        If SetAllSetsOfDefaultData(True) Then
                            ' Copies each displayed row's default for the stored receptor columns
                            ' into RecTB_UserDataStr.
                            If SetTwoReceptorColumnsUserDataFromDefaultsOrFileData("Defaults") Then
                                '**************************************************************
                                calledFromInitialzation = True
                                ' False keeps the stored combo indexes and descriptions instead of
                                ' resetting them to the first item.
                                Dim setFlag As Boolean = False

                                If set4bHumanInitialStatesOnScreen(NeedToInitializeComboBoxes_Rec1, NeedToInitializeComboBoxes_Rec2, False, setFlag) Then
                                    'last parameter=1 indicates Create AND fill panel
                                    setMultiplePanelsData(True, True, setFlag, 1)
                                End If
                                calledFromInitialzation = False
                                NewReceptor1Desc.Text = comboBoxReceptor1.SelectedItem
                                NewReceptor2Desc.Text = comboBoxReceptor2.SelectedItem
                            End If
                        End If

                        '-------------------------------------------------------------------------------

                        If PD.RecComboBoxReceptorSelection(0) = "" Then
                            PD.RecComboBoxReceptorSelection(0) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(0)
                            PD.RecComboBoxReceptorSelection(1) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(0)
                        End If

                    End If

                ElseIf PD.NeedToReadStep4bDetFromDefaultData = False Then
                    'called from the Step4b_HumanDeterministicFrm and user wnats to proceeed with data from the file.

                    If makeFillOneDetPanelWithData(0, 0, 1) Then
                        'Re-dimension arrays and relocate data
                        ReDim Preserve PD.ReceptorAdditiveDataIndex(1)
                        ReDim Preserve PD.RecComboBoxReceptorSelection(1)
                        ReDim Preserve PD.RecTextBoxNewReceptorDesc(1)
                        ReDim Preserve PD.RecData4bIsVerifiedValid(1)

                        '-----------------------------------------------------------------------------------
                        If SetAllSetsOfDefaultData(False) Then
                            If SetTwoReceptorColumnsUserDataFromDefaultsOrFileData("FileData") Then
                                '**************************************************************
                                calledFromInitialzation = True
                                Dim setFlag As Boolean = False
                                If set4bHumanInitialStatesOnScreen(True, True, False, setFlag) Then
                                    'last parameter=1 indicates Create AND fill the panel
                                    setMultiplePanelsData(True, True, setFlag, 1)
                                End If
                                calledFromInitialzation = False
                                ' This path restores the typed descriptions, which may differ from
                                ' the list entries.
                                NewReceptor1Desc.Text = PD.RecTextBoxNewReceptorDesc(0)
                                NewReceptor2Desc.Text = PD.RecTextBoxNewReceptorDesc(1)
                            End If
                        End If

                        '-------------------------------------------------------------------------------

                    End If

                End If
            End If

            ' Applies the geometry that OnClosing saved.
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth

            '*************************************************************************************************************************
            '   Store original values of: 
            '       combobox indexes
            '       contents of all data textboxes: tbName_org(indexColumn,indexRows)as String
            RecCheckBoxAdditiveState_org_0 = cbAdditive1.Checked

            comboBoxReceptor1_SelectedItem_Org = comboBoxReceptor1.SelectedItem
            comboBoxReceptor2_SelectedItem_Org = comboBoxReceptor2.SelectedItem

            ' Fresh arrays on each visit, sized to the rows just built.
            ReDim RecTB_UserDataStr_Org(1, PD.RecTb.RecTB_Det_RowCount - 1)
            ReDim RecTB_UserReference_Org(1, PD.RecTb.RecTB_Det_RowCount - 1)

            '--------------------------------------------------------------------------------------------------------------------
            If getReceptorData(0, True, ErrMsg, True, "RecTB_UserDataStr_Org") = False Then
                MsgBox(ErrMsg)
                Exit Sub
            End If
            If getReceptorData(1, True, ErrMsg, True, "RecTB_UserDataStr_Org") = False Then
                MsgBox(ErrMsg)
                Exit Sub
            End If
            '*************************************************************************************************************************

            rbReceptorCountOne.Checked = PD.rbReceptorCountOne
            rbReceptorCountTwo.Checked = PD.rbReceptorCountTwo
            'added 3-30-11 to fix dual screen display problem
            If rbReceptorCountOne.Checked = True Then
                Receptor2Label.Visible = False
                comboBoxReceptor2.Visible = False
                NewReceptor2Desc.Visible = False
                PanelSingleRecp2.Visible = False
                cbAdditive1.Visible = False
            End If
            Me.Visible = True
        Catch ex As Exception
            ' Any exception is reported here and the form stays hidden.
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "OnLoad", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This function uses the user selection on the form to set PD.RecTb.RecTB_UserDataStr() from PD.RecData_DefaultDataStr()
    ''' </summary>
    ''' <returns> Returns TRUE if satisfactory else returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function SetAllSetsOfDefaultData(ByVal initializeUserData As Boolean) As Boolean

        Dim i As Integer                                                                       'Row Index
        Dim j As Integer                                                                         'Panel Index Headings
        Dim colDefns_DoNotConfuseWithRDBMC_COl_Descriptions As Integer       'Column index matching EXCEL RDB ROW_INDEX_DEFNS_DESCRIPTIONS  to PD.RecDefns_DoNotConfuseWithRDBMC_COl_Descriptions indexes
        Dim rowUser As Integer                                                               ' when looking for intially saved default user selection data
        Dim rowsDefault As Integer                                                           'when looking for  EXCEL RDB sheet default values assigned when selecting an RDB database worksheet
        Dim rowFound As Boolean

        Try

            SetAllSetsOfDefaultData = False
            rowFound = False

            'set up for mapping data from where it has been read in from the EXCEL spreadsheet by readDetDefaults()
            'into the new structure variables PD.RecTB_Default(i, j)and PD.RecTb.RecTB_UserDataStr(0 or 1, j) where 
            'i is the receptor index, 0 or 1 and j is the profile parameter index between 0 and 51-1=50
            For rowsDefault = 0 To PD.RecDB.RecDefns_Row_Count - 1

                For j = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions.GetUpperBound(0)
                    'following function uses PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions() unique to the current worksheet and defined at runtime as the search parameters to establish the EXCEL column index

                    If findCol(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(j), colDefns_DoNotConfuseWithRDBMC_COl_Descriptions) = False Then
                        GoTo SetAllSetsOfDefaultDataERR_OUT
                    End If

                    'user_text is not used in this function and thus is declared as a temporary variable.
                    Dim user_text As String = PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(rowsDefault, colDefns_DoNotConfuseWithRDBMC_COl_Descriptions)(0)
                    'records default data
                    PD.RecTb.RecData_DefaultDataStr(j, rowsDefault) = user_text
                    'initializes the user's data to the default data 
                    If initializeUserData = True Then
                        ' Only column 0 seeds the user data, so both receptors start from the
                        ' first receptor column in the sheet. These values are indexed by
                        ' definition row.
                        If j = 0 Then
                            PD.RecTb.RecData_UserDataStr(0, rowsDefault) = user_text
                            PD.RecTb.RecData_UserDataStr(1, rowsDefault) = user_text
                        End If
                    End If


                Next j
            Next rowsDefault

            SetAllSetsOfDefaultData = True
' Reached both after success and after the GoTo; only the success path has set the result to True.
SetAllSetsOfDefaultDataERR_OUT:

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "SetAllSetsOfDefaultData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' ''This function uses user selection of the Receptor1 and Receptor2 data from the Combo Boxes to set PD.RecTb.RecTB_UserDataStr() 
    ''' from PD.RecData_DefaultDataStr()
    ''' </summary>
    ''' <returns> returns TRUE if satisfactory else returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function SetTwoReceptorColumnsUserDataFromDefaultsOrFileData(ByVal DataSet As String) As Boolean

        Dim indexDefnsDescriptions As Integer
        Dim i As Integer                                                          'Row Index
        Dim ctlIDnum As New Integer

        Try


            SetTwoReceptorColumnsUserDataFromDefaultsOrFileData = False

            ' The strings "Defaults" and "FileData" must match exactly. Any other value copies
            ' nothing and still returns True.
            If DataSet = "Defaults" Then
                'Default data from EXCEL file
                'following loop sets the default data values in  PD.RecTb.RecTB_UserDataStr() to the data from the Default Receptor
                'chosen in Step4-6 is in each of the currently displayed the textboxes
                For i = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                    ' Example: if displayed row 0 shows definition row 7 and receptor 1 uses
                    ' column 2, RecTB_UserDataStr(0, 0) takes RecData_DefaultDataStr(2, 7).
                    indexDefnsDescriptions = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(i)
                    PD.RecTb.RecTB_UserDataStr(0, i) = PD.RecTb.RecData_DefaultDataStr(PD.ReceptorAdditiveDataIndex(0), indexDefnsDescriptions)
                    PD.RecTb.RecTB_UserDataStr(1, i) = PD.RecTb.RecData_DefaultDataStr(PD.ReceptorAdditiveDataIndex(1), indexDefnsDescriptions)
                Next i

            ElseIf DataSet = "FileData" Then
                'Default Receptor data from file specified in the variable PD.CurrentShortFileName
                For i = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                    ' RecData_UserDataStr is indexed by definition row, so values saved with the
                    ' project map onto whichever rows the current route selection displays.
                    indexDefnsDescriptions = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(i)
                    PD.RecTb.RecTB_UserDataStr(0, i) = PD.RecTb.RecData_UserDataStr(0, indexDefnsDescriptions)
                    PD.RecTb.RecTB_UserDataStr(1, i) = PD.RecTb.RecData_UserDataStr(1, indexDefnsDescriptions)
                Next i

            End If

            SetTwoReceptorColumnsUserDataFromDefaultsOrFileData = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "SetTwoReceptorColumnsUserDataFromDefaultsOrFileData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' This code tries to load in new user data default receptor table data from PD.RecData_DefaultDataStr() to the current receptor set of textboxes.
    ''' </summary>
    ''' <param name="PanelSet"> Specifies the panel that last had its data changed and needs to be refilled with the default data.</param>
    ''' <returns> Returns TRUE if satisfactory else returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function LoadNewDataAfterNewComboBoxSelection(ByVal PanelSet As String) As Boolean

        Dim indexDefnsDescriptions As Integer
        Dim routeIndex As Integer
        Dim inNewPanelFlag As Boolean
        Dim i As Integer

        'Test variables
        Dim temp1 As Double
        Dim temp2 As Double

        Try

            LoadNewDataAfterNewComboBoxSelection = False
            inNewPanelFlag = False

            For i = 0 To PD.RecTb.RecTB_Det_RowCount - 1

                routeIndex = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(i)
                ' PanelSet is a String compared with numbers through implicit conversion. A value
                ' of 1 refreshes receptor 1's column and 3 refreshes receptor 2's; any other value
                ' changes nothing but still returns True.
                If PanelSet = 1 Then
                    'Called from SelectedItemChanged for comboBoxReceptor1 in cbAdditive1 = UNCHECK state
                    PD.RecTb.RecTB_UserDataStr(0, i) = PD.RecTb.RecData_DefaultDataStr(comboBoxReceptor1.SelectedIndex, routeIndex)
                ElseIf PanelSet = 3 Then
                    'Called from SelectedItemChanged for comboBoxReceptor2 in  in cbAdditive1 = UNCHECK state
                    PD.RecTb.RecTB_UserDataStr(1, i) = PD.RecTb.RecData_DefaultDataStr(comboBoxReceptor2.SelectedIndex, routeIndex)
                End If

            Next i


            LoadNewDataAfterNewComboBoxSelection = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "LoadNewDataAfterNewComboBoxSelection", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Code to set all of the drop down international combo boxes and the additive check box on the form to the proper initial state.
    ''' </summary>
    ''' <param name="Receptor1_flag"></param>
    ''' <param name="Receptor2_flag"></param>
    ''' <param name="LastFlag">  TRUE if the indexes set corresponds to the LAST value in the list and FALSE if the index corresponds to the FIRST 
    ''' value in the list.</param>
    ''' <param name="ResetToZero">TRUE if the combo box indexes need to be reset to the first position in the list each combobox control.</param>
    ''' <returns>Returns TRUE if the procedure is successful, otherwise returns FALSE.</returns>
    Private Function set4bHumanInitialStatesOnScreen(ByVal Receptor1_flag As Boolean, ByVal Receptor2_flag As Boolean, ByVal LastFlag As Boolean, ByVal ResetToZero As Boolean) As Boolean

        Try
            set4bHumanInitialStatesOnScreen = False
            If initializeComboBoxes(Receptor1_flag, Receptor2_flag, LastFlag, ResetToZero) Then
                'reset to the ADDITIVE checkbox status
                If ResetToZero Then
                    cbAdditive1.Checked = PD.RecCheckBoxAdditiveState
                Else
                    suppressAutomaticAndRecursiveCall = True
                    cbAdditive1.Checked = PD.RecCheckBoxAdditiveState
                    suppressAutomaticAndRecursiveCall = False
                End If

                ' initializeComboBoxes has already cleared the suppression flag. If this selection
                ' changes the index, comboBoxReceptor1_SelectedIndexChanged runs in full; OnLoad
                ' sets calledFromInitialzation around this call so that handler skips the user
                ' prompt. Items(index) throws when the stored index is not below the item count,
                ' and the function then returns False.
                If Receptor1_flag = True AndAlso PD.RecCheckBoxAdditiveState = False Then
                    comboBoxReceptor1.SelectedItem = comboBoxReceptor1.Items(PD.ReceptorAdditiveDataIndex(0))
                End If
                set4bHumanInitialStatesOnScreen = True
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "set4bHumanInitialStatesOnScreen", ex.Message)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' procedure to set all of the drop down international combo boxes  to the proper initial state.
    ''' </summary>
    ''' <param name="Receptor1_flag">Receptor 1</param>
    ''' <param name="Receptor2_flag">Receptor 2</param>
    ''' <param name="LastFlag">  TRUE if the indexes set corresponds to the LAST value in the list and FALSE if the index corresponds to the FIRST value in the list.</param>
    ''' <param name="ResetToZero">TRUE if the combo box indexes need to be reset to the first position in the list each combobox control.</param>
    ''' <returns>Returns TRUE if the procedure is successful, otherwise returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function initializeComboBoxes(ByVal Receptor1_flag As Boolean, ByVal Receptor2_flag As Boolean, ByVal LastFlag As Boolean, ByVal ResetToZero As Boolean) As Boolean
        Dim i As Integer
        Try

            initializeComboBoxes = False
            ' Items.Clear and each SelectedItem assignment below can raise SelectedIndexChanged.
            ' With this flag set, both combo handlers return at once instead of reloading panels
            ' from a half-filled list.
            suppressAutomaticAndRecursiveCall = True

            Try
                'beats runaway response, due to "call comboBoxReceptor1_SelectedIndexChanged in each of the following functions.
                suppressAutomaticAndRecursiveCall = True

                ' A flag of False leaves that combo box's list and selection untouched.
                If Receptor1_flag = True Then
                    'initialize the receptor1 combo box
                    comboBoxReceptor1.Items.Clear()
                    For i = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                        comboBoxReceptor1.Items.Add(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(i))
                    Next i
                    'set initial value for PD.ReceptorAdditiveDataIndex(0)
                    If ResetToZero = True Then
                        'initializes the Additive checkbox to the OFF state.  
                        PD.RecCheckBoxAdditiveState = False
                        ' LastFlag selects the last sheet column: with 4 columns the index becomes
                        ' 3. Otherwise it selects the first, 0.
                        If LastFlag = True Then
                            'sets to the last item in the list
                            PD.ReceptorAdditiveDataIndex(0) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                            'set the data on screen to the item selected
                            suppressAutomaticAndRecursiveCall = True
                            comboBoxReceptor1.SelectedItem = comboBoxReceptor1.Items(PD.ReceptorAdditiveDataIndex(0))
                            suppressAutomaticAndRecursiveCall = False

                        Else
                            'sets to the first item in the list
                            PD.ReceptorAdditiveDataIndex(0) = 0
                            'set the data on screen to the item selected
                            suppressAutomaticAndRecursiveCall = True
                            comboBoxReceptor1.SelectedItem = comboBoxReceptor1.Items(0)
                            suppressAutomaticAndRecursiveCall = False
                        End If
                    Else
                        suppressAutomaticAndRecursiveCall = True
                        'Sets combox item to value saved in setting
                        comboBoxReceptor1.SelectedItem = comboBoxReceptor1.Items(PD.ReceptorAdditiveDataIndex(0))
                        suppressAutomaticAndRecursiveCall = False
                    End If
                End If

                suppressAutomaticAndRecursiveCall = True
                If Receptor2_flag = True Then
                    'initialize the receptor2 combo box
                    comboBoxReceptor2.Items.Clear()
                    For i = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                        comboBoxReceptor2.Items.Add(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(i))
                    Next i
                    'set initial value for PD.ReceptorAdditiveDataIndex(1)
                    If ResetToZero = True Then
                        If LastFlag = True Then
                            'sets to the last item in the list
                            PD.ReceptorAdditiveDataIndex(1) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                            'set the data on screen to the item selected
                            suppressAutomaticAndRecursiveCall = True
                            comboBoxReceptor2.SelectedItem = comboBoxReceptor2.Items(PD.ReceptorAdditiveDataIndex(1))
                            suppressAutomaticAndRecursiveCall = False

                        Else
                            'sets to the first item in the list
                            PD.ReceptorAdditiveDataIndex(1) = 0
                            'set the data on screen to the item selected
                            suppressAutomaticAndRecursiveCall = True
                            comboBoxReceptor2.SelectedItem = comboBoxReceptor2.Items(0)
                            suppressAutomaticAndRecursiveCall = False


                        End If
                    Else
                        'data already initialized.  Just display the required value
                        suppressAutomaticAndRecursiveCall = True
                        comboBoxReceptor2.SelectedItem = comboBoxReceptor2.Items(PD.ReceptorAdditiveDataIndex(1))
                        suppressAutomaticAndRecursiveCall = False
                    End If

                End If

                initializeComboBoxes = True
                suppressAutomaticAndRecursiveCall = False

            Catch ex As Exception
                GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "initializeComboBoxes", ex.Message)
                Exit Function
            End Try

        Finally
            ' Finally clears the flag on every path, including the inner Catch's Exit Function, so
            ' a failure here cannot leave both combo handlers disabled.
            suppressAutomaticAndRecursiveCall = False
        End Try
    End Function

    ''' <summary>
    ''' This code sets the consistent identification of the dynamic textbox control index number series in
    '''  <c>Step4bHumanDetEditViewReceptorDB.Designer.vb</c> to variables used to set the rest of the code.
    ''' </summary>
    ''' <returns>Returns TRUE when satisfactory or FALSE if error encountered</returns>
    ''' <remarks></remarks>
    Private Function getcntrlNs() As Boolean
        Dim found As Boolean
        Try
            getcntrlNs = False
            found = False
            ' The loop variable is the field itself, so after Exit For it holds the matching
            ' index. On a miss it ends at Controls.Count, the message is shown and the function
            ' returns False.
            For cntrlN0 = 0 To Me.Controls.Count - 1
                ' Panels are found by AccessibleName, not by Name. These exact strings must be set
                ' on the panels, and renaming either side breaks the lookup.
                If Me.Controls(cntrlN0).AccessibleName = "PanelBackGroundName" Then
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelBackGround'")
                Exit Function
            End If

            'note the following line assumes that PanelBase  is the core panel and that panel_012 is its parent.
            found = False
            For cntrlN1 = 0 To Me.Controls(cntrlN0).Controls.Count - 1
                If Me.Controls(cntrlN0).Controls(cntrlN1).AccessibleName = "PanelBaseName" Then
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelBase'")
                Exit Function
            End If

            found = False
            For cntrlN2 = 0 To Me.Controls(cntrlN0).Controls(cntrlN1).Controls.Count - 1
                If Me.Controls(cntrlN0).Controls(cntrlN1).Controls(cntrlN2).AccessibleName = "PanelScrollName" Then
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelScroll'")
                Exit Function
            End If

            '(Receptor1) The first single line contains "+, -, (empty), Receptor1Name, (empty), Receptor2Name
            found = False
            For cntrlNSingle1 = 0 To Me.Controls(cntrlN0).Controls(cntrlN1).Controls(cntrlN2).Controls.Count - 1
                If Me.Controls(cntrlN0).Controls(cntrlN1).Controls(cntrlN2).Controls(cntrlNSingle1).AccessibleName = "PanelSingleRecp1Name" Then
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelSingleRecep1'")
                Exit Function
            End If

            '(Receptor2 Single) The first single line contains "+, -, (empty), Receptor1Name, (empty), Receptor2Name
            found = False
            For cntrlNSingle2 = 0 To Me.Controls(cntrlN0).Controls(cntrlN1).Controls(cntrlN2).Controls.Count - 1
                If Me.Controls(cntrlN0).Controls(cntrlN1).Controls(cntrlN2).Controls(cntrlNSingle2).AccessibleName = "PanelSingleRecp2Name" Then
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                MsgBox("Fatal error: Unable to find parent panel   'PanelSingleRecep2'")
                Exit Function
            End If

            ' These hold references at the time of the call. Other procedures use the integer
            ' indexes instead, and those must be refreshed after any reorder.
            panel_0 = Me.Controls(cntrlN0)
            panel_1 = panel_0.Controls(cntrlN1)
            panel_2 = panel_1.Controls(cntrlN2)
            ' This is the same control as panel_2, reached through the same three indexes.
            panel_012 = Me.Controls(cntrlN0).Controls(cntrlN1).Controls(cntrlN2)

            panel_s1 = panel_012.Controls(cntrlNSingle1)
            panel_a1 = panel_012.Controls(cntrlNAdditive1)

            panel_s2 = panel_012.Controls(cntrlNSingle2)
            panel_a2 = panel_012.Controls(cntrlNAdditive2)

            getcntrlNs = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "getcntrlNs", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' This code selects the data from the receptor textbox controls in the detailed panel to set <c>PD.RecTb.RecTB_UserDataStr</c>
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">Identifies the receptor panel for which data is being collected</param>
    ''' <param name="getFlag">Set to TRUE if the routine is to return data from the screen</param>
    ''' <param name="errMsg">gives a description of the error if one is encountered along with the value in EXCEL spreadsheet in the database at each error location</param>
    ''' <param name="fromSaveToExcel">Set TRUE if the procedure is called to load or save the original data in the program variable 
    ''' <c>PD.RecTb.RecTB_UserDataStr</c>.</param>
    ''' <param name="DataReturnedFlag"> If  DataReturnedFlag = "RecTB_UserDataStr_Org", stores the original value of the textbox control data in 
    ''' RecTB_UserDataStr_Org. </param>
    ''' <returns>Returns TRUE if satisfactory else returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function getReceptorData(ByVal indexReceptor_0_OR_1 As Integer, ByVal getFlag As Boolean, ByRef errMsg As String, ByVal fromSaveToExcel As Boolean, ByVal DataReturnedFlag As String) As Boolean

        Dim startCol As Integer
        Dim stopCol As Integer
        Dim displacement As Integer
        Dim msgShort As String               'used by the code, but msgShort is not returned

        Try
            getReceptorData = False
            If indexReceptor_0_OR_1 = 0 Then
                If Me.cbAdditive1.Visible = False Or cbAdditive1.Checked = False Then
                    startCol = 0
                    stopCol = 0
                    displacement = 0
                Else
                    startCol = 1
                    stopCol = 1
                    displacement = 2
                End If
            End If

            ' Reads the receptor's panel through GET_DATA: each numeric entry is range-checked and
            ' copied into RecTB_UserDataStr, and the first failure returns False with the reason
            ' in errMsg.
            getReceptorData = getSetPanelData(indexReceptor_0_OR_1, getPutCompare.GET_DATA, errMsg, msgShort, fromSaveToExcel, DataReturnedFlag)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "getReceptorData", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' This subroutine mirrors the variables in <c>PD.RecTb.RecTB_DescriptionsAndUnits()</c> to their counterparts in <c>PD.RecTb.RecTB_UserDataStr()</c> or similarly  otherway round
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">Identifies the receptor panel for which data is being collected</param>
    ''' <param name="getPutCompareFlag">Is set to GET_DATA when getting data from the screen, PUT_DATA when setting default data onto the screen and VERIFY_DATA when verifying the data on the screen 
    ''' using the  updated indexes for all of the combo-box controls</param>
    ''' <param name="errMsg">gives a description of the error if one is encountered along with the value in EXCEL spreadsheet in the database at each error location</param>
    ''' <param name="msgShort">A short description of the error condition</param>
    ''' <param name="fromSaveToExcel">Set TRUE if the procedure is called to load or save the original data in the program variable 
    ''' <c>PD.RecTb.RecTB_UserDataStr</c>.</param>
    ''' <param name="DataReturnedFlag"> If  DataReturnedFlag = "RecTB_UserDataStr_Org", stores the original value of the textbox control data in 
    ''' RecTB_UserDataStr_Org. </param>
    ''' <returns>Returns TRUE if satisfactory else returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function getSetPanelData(ByVal indexReceptor_0_OR_1 As Integer, ByVal getPutCompareFlag As Integer, ByRef errMsg As String, ByRef msgShort As String, ByVal fromSaveToExcel As Boolean, ByVal DataReturnedFlag As String) As Boolean
        'This procedure provides a generic access to the data being added or modified on the form.  It also  provides a
        'call by reference to the error message (errMsg = "") which will be blank if no error occured and
        'contain the screen_defintion in the EXCEL sheet if an error has occured in comparing the data on screen to the value in
        'the EXCEL sheet defaults.
        'NOTE: This code assumes that all of the low level named controls in the selected panel are of the same type.
        Dim ctrlIDnum As Integer
        Dim panelIdNum As Integer         'the row currently being processed
        Dim rowDescriptionIndex As Integer 'Row Index
        Dim text1 As String
        Dim value2 As Double
        Dim colIndexIntoEXCELRecDefns As Integer
        Dim MC_indexRowConditionsFromEXCEL As Integer
        Dim MC_indexColAdditiveData As Integer
        Dim val1 As Double
        Dim val2 As Double
        Dim useCommaFlag As Boolean          'TRUE=ues comma between 1000's as separator, else false
        Dim s As String
        Dim tBox As TextBox
        Dim j As Integer
        Dim ctrlIDnumT As Integer
        Dim ctrlIDnumL As Integer
        Dim cString As String
        Dim FoundTextBox As Boolean

        Dim ctrl As Object
        Dim ctyp As Object

        Try

            getSetPanelData = False
            errMsg = ""
            'this assures that all panels are faced inward so they can be located in the following code segments
            BringPanelsToFront()
            FoundTextBox = False

            If FoundTextBox = False Or getPutCompareFlag = getPutCompare.VERIFY_DATA Then
                'this loop gets/sets all of the datapanel textbox values to the current selected comboBoxReceptor and rbAdditive check box state
                If indexReceptor_0_OR_1 = 0 Then
                    ctrlIDnum = cntrlNSingle1
                Else
                    ctrlIDnum = cntrlNSingle2
                End If
                'loops on the rows in 
                For panelIdNum = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                    ' Maps the displayed row to its definition row; the limits, descriptions and
                    ' sheet defaults below are all indexed by that definition row.
                    colIndexIntoEXCELRecDefns = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(panelIdNum)
                    'examines the controls on the panel one at a time.   
                    For j = 0 To panel_012.Controls(ctrlIDnum).Controls.Count - 1
                        ctrl = panel_012.Controls(ctrlIDnum).Controls(j)
                        ctyp = ctrl.GetType
                        'checks to see if the scanned control is a numberTextbox
                        If ctyp Is GetType(numberTextBox.numberTextBox) Then

                            ' GetType Is compares exact types, so a control derived from
                            ' numberTextBox is not matched by the test above.
                            Dim tb = (DirectCast(ctrl, numberTextBox.numberTextBox))
                            ctrlIDnumT = tb.Location.Y
                            ctrlIDnumL = tb.Location.X
                            ' Rows are matched to text boxes by exact pixel position: the Top and
                            ' Left recorded in RecTB_DataTop and RecTB_DataLeft when each box was
                            ' created. A box moved after creation no longer matches and its row is
                            ' not read. With the spacing used here, row n of a receptor panel sits
                            ' at Top 17 + 24n and Left 10, so row 2 is at (10, 65).
                            If ctrlIDnumT = PD.RecTb.RecTB_DataTop(indexReceptor_0_OR_1, panelIdNum) And ctrlIDnumL = PD.RecTb.RecTB_DataLeft(indexReceptor_0_OR_1, panelIdNum) Then
                                ' Reapplied on every visit so the number format follows the
                                ' current NR.UseCommaInNumber before the text is read or written.
                                tb.UseCommaInNumber = NR.UseCommaInNumber
                                If getPutCompareFlag = getPutCompare.GET_DATA Then
                                    cString = fromNtb_toProgNum(DirectCast(ctrl, numberTextBox.numberTextBox).Text)
                                    ' Only the OnLoad snapshot passes this flag. For numeric
                                    ' entries the value also goes into RecTB_UserDataStr below, so
                                    ' the snapshot and the working copy start out equal.
                                    If DataReturnedFlag = "RecTB_UserDataStr_Org" Then
                                        RecTB_UserDataStr_Org(indexReceptor_0_OR_1, panelIdNum) = cString
                                    End If
                                    If fromSaveToExcel = True Then
                                    End If
                                ElseIf getPutCompareFlag = getPutCompare.PUT_DATA Then
                                    'get the corresponding value for the selected receptor and additive state
                                    'this information was previously stored in  PD.ReceptorAdditiveDataIndex(indexReceptor_0_OR_1) which 
                                    'identifies which descriptive phrase was selected in comboBoxReceptor1.SelectedItem.  This information is only accessible when GETing or PUTing  data 
                                    findCol(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(PD.ReceptorAdditiveDataIndex(indexReceptor_0_OR_1)), MC_indexColAdditiveData)
                                    'Then PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(RDBX_indexRowConditionsFromEXCEL, MC_indexColAdditiveData)(0) is the true default value from EXCEL 
                                    cString = PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(colIndexIntoEXCELRecDefns, MC_indexColAdditiveData)(0)
                                ElseIf getPutCompareFlag = getPutCompare.VERIFY_DATA Then
                                    If FoundTextBox = True Then
                                        MsgBox("Need to check out the code here ????? in getSetPanelData()")
                                        cString = PD.RecTb.RecTB_UserDataStr(indexReceptor_0_OR_1, panelIdNum)
                                    Else
                                        cString = fromNtb_toProgNum(DirectCast(ctrl, numberTextBox.numberTextBox).Text)
                                    End If
                                End If   'getPutCompareFlag = getPutCompare.VERIFY_DATA

                                'Assurances that the textbox displayed is numeric and has the numbers parsed as to the proper data.
                                If myIsNumeric(cString) = True Then
                                    ' Val reads a period as the decimal separator whatever the
                                    ' culture, and stops at the first character it cannot read.
                                    value2 = Val(cString)
                                    'check for data in the allowed ranges
                                    If value2 < PD.RecDB.RecDefns_Min(colIndexIntoEXCELRecDefns) Then
                                        errMsg = PD.RecDB.RecDefns_Descriptions(colIndexIntoEXCELRecDefns) & " value of " & cString & " is less than" & vbLf & " the allowed minimum of " & Str(PD.RecDB.RecDefns_Min(colIndexIntoEXCELRecDefns)) & vbLf & "Please correct data"
                                        GoTo getSetPanelData_Return_Point
                                    End If
                                    If value2 > PD.RecDB.RecDefns_Max(colIndexIntoEXCELRecDefns) Then
                                        errMsg = PD.RecDB.RecDefns_Descriptions(colIndexIntoEXCELRecDefns) & " value of " & cString & " is greater than" & vbLf & " the allowed maximum of " & Str(PD.RecDB.RecDefns_Max(colIndexIntoEXCELRecDefns)) & vbLf & "Please correct data"
                                        GoTo getSetPanelData_Return_Point
                                    End If
                                    If getPutCompareFlag = getPutCompare.GET_DATA Then
                                        'Returns the present displayed value in the textbox located by the parameters in PD.
                                        PD.RecTb.RecTB_UserDataStr(indexReceptor_0_OR_1, panelIdNum) = cString
                                        ' Exit For ends the scan of this panel's controls once the
                                        ' row's box is handled, so at most one box per row is
                                        ' processed.
                                        Exit For
                                    ElseIf getPutCompareFlag = getPutCompare.PUT_DATA Then
                                        'Sets the default parameters from the EXCEL sheet data to the screen for display     
                                        DirectCast(ctrl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(cString)
                                        Exit For
                                    ElseIf getPutCompareFlag = getPutCompare.VERIFY_DATA Then
                                        ' Compares the screen value with the sheet default of the
                                        ' stored receptor column. The first mismatch builds the
                                        ' message through makeErrMsg and returns False, so later
                                        ' rows are not checked. Val makes "5" and "5.00" match.
                                        findCol(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(PD.ReceptorAdditiveDataIndex(indexReceptor_0_OR_1)), MC_indexColAdditiveData)
                                        'Then PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(RDBX_indexRowConditionsFromEXCEL, MC_indexColAdditiveData)(0) is the true default value from EXCEL 
                                        text1 = PD.RDBMC(RDBorRDBMC).RecDBandMC_dataPacketsStr(colIndexIntoEXCELRecDefns, MC_indexColAdditiveData)(0)
                                        'the next line does nothing but allows a break point to be set to select a detailed row in the database
                                        If panelIdNum = 1 Then
                                        End If
                                        If Val(cString) <> Val(text1) Or myIsNumeric(cString) = False Then
                                            makeErrMsg(indexReceptor_0_OR_1, panelIdNum, cString, fromProgNum_toNtb(text1), errMsg)
                                            Exit Function
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        MsgBox("Error in 'getSetPanelData',  getPutCompareFlag compare")
                                        Exit For
                                    End If
                                Else
                                    'Allow data to be displayed as "NONE" because this would be a specified non-critical run
                                    If cString = "" Then
                                        errMsg = PD.RecDB.RecDefns_Descriptions(colIndexIntoEXCELRecDefns) & " value is BLANK" & vbLf & "Please correct data"
                                        Exit Function
                                    ElseIf cString.ToUpper = "NONE" Then
                                        Exit For
                                    Else
                                        errMsg = PD.RecDB.RecDefns_Descriptions(colIndexIntoEXCELRecDefns) & " value of " & cString & " must be numeric" & vbLf & "Please correct data"
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    Next j
                Next panelIdNum
            End If
            getSetPanelData = True
getSetPanelData_Return_Point:
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "getSetPanelData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' This function creates the error message shown when a textbox value differs from the default value in the RDB spreadsheet
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">identifies which receptor is currently being displayed. Range is 0 to 1.</param>
    ''' <param name="indexRow">Identifies the row of the descriptor in the detailed data panel.</param>
    ''' <param name="tbxTxt">The text value contained in the textbox.</param>
    ''' <param name="defaultTxt">The default value from the Receptor Database Spreadsheet.</param>
    ''' <param name="errMsg">The error message returned by reference from the program.</param>
    ''' <remarks></remarks>
    Private Sub makeErrMsg(ByVal indexReceptor_0_OR_1 As Integer, ByVal indexRow As Integer, ByVal tbxTxt As String, ByVal defaultTxt As String, ByRef errMsg As String)
        Try
            ' Receptor index 0 gives "Receptor1"; any other value gives "Receptor2".
            If indexReceptor_0_OR_1 = 0 Then
                errMsg = "Receptor1  '" & PD.RecTb.RecTB_DescriptionsAndUnits(indexRow) & "'" & "  value = " & tbxTxt & vbLf & _
                            "has been changed" & " from the default EXCEL 'Receptor DB' value = " & defaultTxt
            Else
                errMsg = "Receptor2  '" & PD.RecTb.RecTB_DescriptionsAndUnits(indexRow) & "'" & "  value = " & tbxTxt & vbLf & _
                            "has been changed" & " from the default EXCEL 'Receptor DB' value = " & defaultTxt
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "makeErrMsg", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This code segment recalculates the control (scroll) number for the mode of the additive check box setting and brings
    ''' the corresponding panel to the front.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BringPanelsToFront()
        Try
            ' The indexes are resolved before the reorder because cntrlNSingle1 and
            ' cntrlNAdditive1 are positions in a collection, not references, and may be stale from
            ' an earlier call.
            getcntrlNs()
            ' The additive panel is raised only when the checkbox is both visible and checked.
            ' With one receptor selected the checkbox is hidden, so the single panel is raised.
            If cbAdditive1.Visible = True And cbAdditive1.Checked = True Then
                panel_012.Controls(cntrlNAdditive1).BringToFront()
            Else
                panel_012.Controls(cntrlNSingle1).BringToFront()
            End If

            ' BringToFront moves a control to index 0 of its parent's Controls collection. That
            ' shifts the positions held in the cntrlN fields, so they are looked up again after
            ' the reorder, and callers then read the refreshed indexes.
            getcntrlNs()
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "BringPanelsToFront", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This code segments adds the textboxes to the detailed panels of receptor 1 and receptor 2.
    ''' </summary>
    ''' <param name="Receptor1_flag"></param>
    ''' <param name="Receptor2_flag"></param>
    ''' <param name="ResetToZero"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function setMultiplePanelsData(ByVal Receptor1_flag As Boolean, ByVal Receptor2_flag As Boolean, ByVal ResetToZero As Boolean, ByVal make_and_fill As Integer) As Boolean

        Try
            setMultiplePanelsData = False

            ' ResetToZero True returns both receptors to the first sheet column with additive off
            ' before the panels are built.
            If ResetToZero = True Then
                PD.RecTextBoxNewReceptorDesc(0) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(0)
                PD.RecTextBoxNewReceptorDesc(1) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(0)
                PD.ReceptorAdditiveDataIndex(0) = 0
                PD.ReceptorAdditiveDataIndex(1) = 0
                PD.RecCheckBoxAdditiveState = False
            End If
            If Receptor1_flag = True Then
                ' A failure on receptor 1 stops before receptor 2 is built.
                If makeFillOneDetPanelWithData(0, 1, make_and_fill) = False Then Exit Function
            End If

            If Receptor2_flag = True Then
                If makeFillOneDetPanelWithData(1, 3, make_and_fill) = False Then Exit Function
            End If

            setMultiplePanelsData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "setMultiplePanelsData", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' This function both creates and fills one of the four detailed panels using index variables to select the PD.RecTb information for
    ''' both the indexes and text information for the specified panel.
    ''' </summary>
    ''' <param name="ReceptorIndex_0_or_1">Specifies which receptor in the Receptor1 and Receptor2 combo box pair BEING PROCESSED first index into the UserDefaultData arrays.</param>
    ''' <param name="thePanel">Specifies which one of the individual panels, Descriptions, Single Receptor 1, Additive Receptor 1 , Single Receptor 2 or Additive Receptor 2 is to be built/filled</param>
    ''' <param name="MakeTextBoxFlag">Specifies whether the function is to build a new panel and fill with data, or to fill a panel with the 
    ''' updated contemporary data </param>
    ''' <returns>Returns TRUE if there are no errors encountered</returns>
    ''' <remarks></remarks>
    Private Function makeFillOneDetPanelWithData(ByVal ReceptorIndex_0_or_1 As Integer, ByVal thePanel As Integer, ByVal MakeTextBoxFlag As Integer) As Boolean
        Dim i As Integer                               'added 8-14-08 to change from routes to indexes
        Dim yScrollPos As Integer
        Dim indexDefnsDescriptions As Integer
        Dim routeIndex As Integer
        Dim inNewPanelFlag As Boolean
        Dim nextLabel As New Label
        Dim nexttextBox As New numberTextBox.numberTextBox
        Dim temp36 As New RichTextBox
        Dim nextDataStr As String
        Dim nextDataValue As Double
        Dim nextDataValueStr As String
        Dim colIndexIntoEXCELRecDefns As Integer
        Dim routeJ As Integer
        Dim routesSelectedIndex As Integer = -1

        Dim routesDefnsIndex As Integer

        Try
            makeFillOneDetPanelWithData = False
            ' Refreshes the cntrlN indexes used below when the boxes are added to their panels.
            BringPanelsToFront()
            inNewPanelFlag = False

            If thePanel = 0 Then
                ' Both helpers add 24 before placing a box. The first description box therefore
                ' lands at Top 29 (5 + 24) and the first data box at Top 17 (-7 + 24), and each
                ' later row is 24 pixels lower.
                yScrollPos = 5
            Else
                yScrollPos = -7
            End If

            ' Rows are numbered by walking the definition rows in order and, for each one, the
            ' selected routes 1 to 17. A definition row is counted once, at its first matching
            ' route, because every Case leaves through GoTo NextRoutesDefnsIndex. The description
            ' panel and both receptor panels use this same walk, so row n on every panel refers to
            ' the same definition row. Example: with routes 2 and 5 selected, a definition row
            ' listing both routes gives one displayed row, not two.
            For routesDefnsIndex = 0 To PD.RecDB.RecDefns_Row_Count - 1
                For routeJ = 1 To 17
                    If PD.Routes(routeJ) = True Then
                        For i = 0 To PD.RecDB.RecDefns_RouteNumbersCount(routesDefnsIndex)
                            If PD.RecDB.RecDefns_RouteNumbers(routesDefnsIndex, i) = routeJ Then

                                ' routesSelectedIndex starts at -1 so the first displayed row is
                                ' 0. It is the row index into RecTB_UserDataStr, RecTB_DataTop and
                                ' RecTB_DataLeft.
                                routesSelectedIndex = routesSelectedIndex + 1
                                Select Case thePanel
                                    'makes a descriptor panel
                                    Case detPanelToUpdate.DESCRIPTIONS
                                        colIndexIntoEXCELRecDefns = PD.RecDB.RecDefns_Descriptions_IndexIntoEXCELRecDefns(routesDefnsIndex)
                                        Call makeHumanDetRTFbox(temp36, yScrollPos, PD.RecDB.RecDefns_Descriptions(routesDefnsIndex), PD.RecDB.RecDefns_Units(routesDefnsIndex), PD.RecDB.RecDefns_Tags(routesDefnsIndex), routesDefnsIndex, colIndexIntoEXCELRecDefns, MakeTextBoxFlag)
                                        GoTo NextRoutesDefnsIndex

                                    Case detPanelToUpdate.PANEL_SINGLE_RECEP1
                                        'makes a single line panel
                                        'Create textbox on screen only if x,y datapanel coordinates have changed 
                                        nextDataStr = PD.RecTb.RecTB_UserDataStr(0, routesSelectedIndex)
                                        'returns by reference  if successful
                                        If makeStep4bHumanDetTextBox(nexttextBox, yScrollPos, nextDataStr, cntrlNSingle1, 10, 0, ReceptorIndex_0_or_1, 0, routesSelectedIndex, 0, MakeTextBoxFlag) = True Then GoTo NextRoutesDefnsIndex
                                        ' Reached only when the box could not be made or refilled.
                                        ' The function returns False and the later rows are left
                                        ' as they were.
                                        Exit Function


                                    Case detPanelToUpdate.PANEL_SINGLE_RECEP2
                                        'Create textbox on screen only if x,y datapanel coordinates have changed 
                                        nextDataStr = PD.RecTb.RecTB_UserDataStr(1, routesSelectedIndex)
                                        'returns by reference  if successful
                                        If makeStep4bHumanDetTextBox(nexttextBox, yScrollPos, nextDataStr, cntrlNSingle2, 10, 1, ReceptorIndex_0_or_1, 0, routesSelectedIndex, 0, MakeTextBoxFlag) = True Then GoTo NextRoutesDefnsIndex
                                        Exit Function


                                    Case detPanelToUpdate.PANEL_ADDITIVE_RECEP1
                                        'make / fill first of two multi-line additive panels.          
                                        GoTo NextRoutesDefnsIndex
                                    Case detPanelToUpdate.PANEL_ADDITIVE_RECEP2
                                        'make / fill second of two multi-line additive panels.
                                        GoTo NextRoutesDefnsIndex
                                    Case Else
                                        GoTo NextRoutesDefnsIndex
                                End Select

                            End If
                        Next i
                    End If
                Next routeJ
NextRoutesDefnsIndex:
            Next routesDefnsIndex

            ' A blank label 24 pixels below the last description row. With 12 rows the last box
            ' sits at Top 293 and this label at 317.
            If thePanel = 0 Then
                'provides a region between each band to separate the different code rows.
                Dim nextLabel1 As New Label
                nextLabel1.Left = PanelScroll.Location.X + 22
                nextLabel1.Width = 350
                yScrollPos = yScrollPos + 24
                nextLabel1.Top = yScrollPos
                nextLabel1.Height = 24
                nextLabel1.Text = ""
                panel_012.Controls.Add(nextLabel1)
            End If

            makeFillOneDetPanelWithData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "makeFillOneDetPanelWithData", ex.Message)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Finds the column index of a receptor description in the current 'Receptor DB' worksheet column headings.
    ''' </summary>
    ''' <param name="rowText">the receptor description to be located</param>
    ''' <param name="colIndex">returns by reference the column index of the matching description</param>
    ''' <returns>Returns TRUE if a match is found, otherwise returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function findCol(ByVal rowText As String, ByRef colIndex As Integer) As Boolean
        Dim defaultDatabaseIndex As Integer
        Try
            defaultDatabaseIndex = RDBorRDBMC
            findCol = False
            ' Linear search for the first column whose description equals rowText exactly, so a
            ' duplicate description resolves to the lowest column. On a miss colIndex is left at
            ' RecDBandMC_Col_Count, one past the last column, and the message is shown once per
            ' miss.
            For colIndex = 0 To PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Count - 1
                If PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Descriptions(colIndex) = rowText Then
                    findCol = True
                    Exit Function
                End If
            Next
            MsgBox("Error finding match in 'Receptor DB' column headings data." & vbLf & "Unable to continue." & vbLf & "Correct the EXCEL spreadsheet file and retry.")
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "findCola", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' makes the description RichTextBoxes of each row in the detailed data panels
    ''' </summary>
    ''' <param name="myRTB">the RichTextBox control to be returned by reference</param>
    ''' <param name="tTop">the top position of the control within the panel</param>
    ''' <param name="lTextLeft">the description text of the row</param>
    ''' <param name="lTextRight">the units text of the row</param>
    ''' <param name="Tag">the string descriptor associated with each row of the detailed data panels</param>
    ''' <param name="indexDefnsDescriptions"> the datapanel panel index of the received descriptive text</param>
    ''' <param name="indexDefnsDescriptionsInExcel">locates the index of the needed comparison value in the EXCEL spreadsheet for each of the data variables on the screen.</param>
    ''' <param name="MakeTextBoxFlag">specifies whether the function is to build a new panel and fill with data,
    ''' or to fill a panel with the  updated contemporary data.</param>
    ''' <remarks></remarks>
    Private Sub makeHumanDetRTFbox(ByRef myRTB As RichTextBox, ByRef tTop As Integer, ByVal lTextLeft As String, ByVal lTextRight As String, ByVal Tag As String, ByVal indexDefnsDescriptions As Integer, ByVal indexDefnsDescriptionsInExcel As Integer, ByVal MakeTextBoxFlag As Integer)
        Dim test As Boolean                                      'boolean used as flag to indicate screen update needed
        Dim i As Integer                                            'index into the rich text box data structure 
        Dim UBound_txt As Integer                                'UBounds of the data portion of the text box date structure 
        Dim foundInTDBAppendDataToText As Boolean
        Dim foundInTDBComposedText As String

        Try
            foundInTDBAppendDataToText = False

            ' A new box is made on every call; the caller's variable is replaced through ByRef.
            myRTB = New RichTextBox

            With myRTB
                .Left = PanelScroll.Location.X + 22
                .Width = 350
                ' tTop is ByRef, so the caller's position advances 24 pixels per row.
                tTop = tTop + 24
                .Top = tTop
                .Height = 26
                .BorderStyle = BorderStyle.None     'hides the actual size and shape of the textbox
                .ReadOnly = True
                .ScrollBars = RichTextBoxScrollBars.None
                .BackColor = System.Drawing.Color.Gray
                .BackColor = ControlColorBlue

                .TabStop = False

                UBound_txt = UBound(RTFtext)
                ' RTFtext is read in groups of three. Entry i is compared with the units text, and
                ' on a match entry i + 2 takes the place of the " (units)" suffix. Exit For keeps
                ' i on the match, so entry i + 2 must exist for every group.
                For i = 0 To UBound_txt Step 3
                    If lTextRight = RTFtext(i) Then
                        foundInTDBAppendDataToText = True
                        Exit For
                    End If

                Next i
                If foundInTDBAppendDataToText = True Then
                    .SelectAll()
                    .Rtf = RTFfixed(0) + RTFfixed(1) + RTFfixed(2) + lTextLeft + RTFtext(i + 2) + RTFfixed(3)
                Else
                    .SelectAll()
                    .Rtf = RTFfixed(0) + RTFfixed(1) + RTFfixed(2) + lTextLeft + " (" + lTextRight + ")" + RTFfixed(3)
                End If

                'Locate the data textbox name identifier strings to text information saved in the PD data structure
                If MakeTextBoxFlag = 1 Then
                    ' Every per-row array is grown to hold index RecTB_Det_RowCount before the
                    ' writes below. With any flag other than 1 the arrays must already be that
                    ' large; otherwise the writes throw, the Catch reports it and the row is not
                    ' counted.
                    ReDim Preserve PD.RecTb.RecTB_Tag(PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_Descriptions(PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_Units(PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_DescriptionsAndUnits(PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_Descriptions_IndexIntoEXCELRecDefns(PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_DataTop(1, PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_DataLeft(1, PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_DataName(1, PD.RecTb.RecTB_Det_RowCount)
                    ' tbToolTips is sized only here, so the description panel must be built before
                    ' any text box stores its tooltip for that row.
                    ReDim Preserve tbToolTips(1, PD.RecTb.RecTB_Det_RowCount)
                    ReDim Preserve PD.RecTb.RecTB_UserDataStr(1, PD.RecTb.RecTB_Det_RowCount)

                    'On FIRST entry  get data from EXCEL file  ( Defined in module ModuleGlobalFuncs.readDetDefaults_new) 
                    If PD.RecTb.RecData_DefaultDataStr Is Nothing = True Then
                        ReDim PD.RecTb.RecData_DefaultDataStr(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions.GetUpperBound(0), PD.RecDB.RecDefns_Row_Count - 1)
                    ElseIf PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions.GetUpperBound(0) = PD.RecTb.RecData_DefaultDataStr.GetUpperBound(0) Then
                        ReDim Preserve PD.RecTb.RecData_DefaultDataStr(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions.GetUpperBound(0), PD.RecDB.RecDefns_Row_Count - 1)
                    Else
                        ReDim PD.RecTb.RecData_DefaultDataStr(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions.GetUpperBound(0), PD.RecDB.RecDefns_Row_Count - 1)
                    End If
                    ' Indexed by definition row, not displayed row, so values for rows hidden by
                    ' the current route selection stay in place. The bound gives Row_Count + 1
                    ' entries per receptor.
                    ReDim Preserve PD.RecTb.RecData_UserDataStr(1, PD.RecDB.RecDefns_Row_Count)
                End If

                PD.RecTb.RecTB_Tag(PD.RecTb.RecTB_Det_RowCount) = Tag
                PD.RecTb.RecTB_Descriptions(PD.RecTb.RecTB_Det_RowCount) = lTextLeft
                PD.RecTb.RecTB_Units(PD.RecTb.RecTB_Det_RowCount) = lTextRight
                ' Example: description "Body weight" with units "kg" is stored as "Body weight
                ' (kg)", the text makeErrMsg quotes.
                PD.RecTb.RecTB_DescriptionsAndUnits(PD.RecTb.RecTB_Det_RowCount) = lTextLeft + " (" + lTextRight + ")"
                PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(PD.RecTb.RecTB_Det_RowCount) = indexDefnsDescriptions
                PD.RecTb.RecTB_Descriptions_IndexIntoEXCELRecDefns(PD.RecTb.RecTB_Det_RowCount) = indexDefnsDescriptionsInExcel

                ' After the increment RecTB_Det_RowCount equals the number of rows built, so the
                ' last valid row index is RecTB_Det_RowCount - 1.
                PD.RecTb.RecTB_Det_RowCount = PD.RecTb.RecTB_Det_RowCount + 1

            End With

            ' Appended at the end of PanelScroll's Controls, so the indexes of the receptor panels
            ' already in that collection do not shift.
            panel_012.Controls.Add(myRTB)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "makeHumanDetRTFbox", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' This function is called in two different situations:
    ''' MakeTextBoxFlag = 1 => the text box does not exist, make it, and fill it with its value.
    ''' MakeTextBoxFlag = 2 => the text box already exists, update its name and value to the new default data.
    ''' </summary>
    ''' <param name="myTextBox_junk">not used</param>
    ''' <param name="tTop">y position of the  upper corner of the detailed textbox panel elements.</param>
    ''' <param name="lText">text to be displayed as the default value for each textbox</param>
    ''' <param name="cntrlN3">ctrl index of one of four control variables:  cntrlNSingle1, cntrlNAdditive1, cntrlNSingle2 or cntrlNAdditive2 </param>
    ''' <param name="offsetX">x position of the upper corner of the detailed textbox panel elements.</param>
    ''' <param name="receptor_index_0_or_1">Specifies which receptor in the Receptor1 and Receptor2 combo box pair BEING PROCESSED first index into the UserDefaultData arrays.</param>
    ''' <param name="colIndex_0_to_2"></param>
    ''' <param name="rowIndex">identifies the specific row number to the data point in the datapanels</param>
    ''' <remarks></remarks>
    Private Function makeStep4bHumanDetTextBox(ByRef myTextBox_junk As numberTextBox.numberTextBox, ByRef tTop As Integer, ByVal lText As String, ByVal cntrlN3 As Integer, ByVal offsetX As Integer, ByVal panelIndex_0_to_1 As Integer, ByVal receptor_index_0_or_1 As Integer, ByVal colIndex_0_to_2 As Integer, ByVal rowIndex As Integer, ByVal colIndex As Integer, ByVal MakeTextBoxFlag As Integer) As Boolean
        Dim r_index As Integer
        Dim lostCustomizedDefaultFlag As Boolean
        Dim nextControl As Object
        Dim nextControlType As Object
        Dim i As Integer
        Dim tBox As TextBox
        Dim ctrlIDnumT As Integer
        Dim ctrlIDnumL As Integer
        Dim j As Integer
        Dim indexDefnsDescriptions As Integer
        Dim newTextBox As numberTextBox.numberTextBox

        Try
            makeStep4bHumanDetTextBox = False

            ' r_index is the combo box's current sheet column, used for the highlight test and
            ' the default value below.
            If receptor_index_0_or_1 = 0 Then
                r_index = comboBoxReceptor1.SelectedIndex
            ElseIf receptor_index_0_or_1 = 1 Then
                r_index = comboBoxReceptor2.SelectedIndex
            End If

            If MakeTextBoxFlag = 1 Then

                newTextBox = New numberTextBox.numberTextBox

                With newTextBox
                    .Left = offsetX
                    .Width = 60
                    tTop = tTop + 24
                    .Top = tTop
                    .Height = 24
                    .Text = fromProgNum_toNtb(lText)

                    ' The row's Top and Left are recorded so other procedures can find this box
                    ' again by position.
                    PD.RecTb.RecTB_DataTop(panelIndex_0_to_1, rowIndex) = tTop
                    PD.RecTb.RecTB_DataLeft(panelIndex_0_to_1, rowIndex) = offsetX

                    ' The name holds seven fields joined by "_", and parseTBname splits them back.
                    ' Str puts a leading space before non-negative numbers. Panel 0, control 2,
                    ' receptor 0, column 0, row 5, column index 0 and text "0.5" therefore give
                    ' "tb_ 0_ 2_ 0_ 0_ 5_ 0_0.5", and parseTBname trims each field.
                    .AccessibleName = makeTBnameDet(panelIndex_0_to_1, cntrlN3, receptor_index_0_or_1, colIndex_0_to_2, rowIndex, colIndex, lText)
                    PD.RecTb.RecTB_DataName(panelIndex_0_to_1, rowIndex) = .AccessibleName

                    newTextBox.UseCommaInNumber = NR.UseCommaInNumber

                    indexDefnsDescriptions = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(rowIndex)

                    ' Highlights a box whose starting value differs from the sheet default of the
                    ' receptor currently selected in the combo box. The comparison uses Val, so
                    ' "70" and "70.0" count as equal and "NONE" compares as 0.
                    If (Val(PD.RecTb.RecData_DefaultDataStr(r_index, indexDefnsDescriptions))) <> (Val(lText)) Then
                        .BackColor = myBlueBackColor
                    Else
                        .BackColor = myDefaultBackColor
                    End If

                    .Min = 0
                    ' 1 * 10 ^ 32 is evaluated as a Double, 1E+32. The per-row limits from the
                    ' spreadsheet are checked separately in getSetPanelData against RecDefns_Min
                    ' and RecDefns_Max.
                    .Max = 1 * 10 ^ 32                                'big enough
                    .ComboBoxDependent = False
                    .ComboBoxItemSelected = False
                    .ValueCheck = "Default"
                    .DefaultValueStr = fromProgNum_toNtb(PD.RecTb.RecData_DefaultDataStr(r_index, indexDefnsDescriptions))

                    panel_012.Controls(cntrlN3).Controls.Add(newTextBox)

                    ' One ToolTip per box, kept in tbToolTips(panel, row) so updateOneToolTipPanel
                    ' can change its text later. It appears after 100 ms and stays for 10 seconds.
                    tbToolTips(panelIndex_0_to_1, rowIndex) = New ToolTip
                    tbToolTips(panelIndex_0_to_1, rowIndex).InitialDelay = 100
                    tbToolTips(panelIndex_0_to_1, rowIndex).AutoPopDelay = 10000
                    tbToolTips(panelIndex_0_to_1, rowIndex).ReshowDelay = 100
                    tbToolTips(panelIndex_0_to_1, rowIndex).ShowAlways = True
                    tbToolTips(panelIndex_0_to_1, rowIndex).SetToolTip(newTextBox, expandedToolTip("No ToolTip available for this control", newTextBox.Min, newTextBox.Max, newTextBox.DefaultValueStr, "Default"))

                    ' The handler is attached last, so setting Text during creation does not run
                    ' DynamicTextbox_TextChanged. Refills with flag 2 reuse the box and do not
                    ' attach it again, so the handler runs once per change.
                    AddHandler newTextBox.TextChanged, AddressOf DynamicTextbox_TextChanged

                End With

            ElseIf (MakeTextBoxFlag = 2) Then

                'Called with MakeTextBoxFlag = 2 which means we need to update all of the underlying values for the tag 
                'name and the data pool.
                'locates the existing textbox on the panel.

                For i = 0 To panel_012.Controls(cntrlN3).Controls.Count - 1
                    nextControl = panel_012.Controls(cntrlN3).Controls(i)
                    nextControlType = nextControl.GetType

                    If nextControlType Is GetType(numberTextBox.numberTextBox) Then
                        tBox = DirectCast(nextControl, numberTextBox.numberTextBox)
                        ctrlIDnumT = tBox.Location.Y
                        ctrlIDnumL = tBox.Location.X
                        If ctrlIDnumT = PD.RecTb.RecTB_DataTop(panelIndex_0_to_1, rowIndex) And ctrlIDnumL = PD.RecTb.RecTB_DataLeft(panelIndex_0_to_1, rowIndex) Then
                            ' The new AccessibleName is set before Text because setting Text
                            ' raises TextChanged, and DynamicTextbox_TextChanged finds and parses
                            ' the box by that name. The event is raised only when the text
                            ' actually changes.
                            DirectCast(nextControl, numberTextBox.numberTextBox).AccessibleName = makeTBnameDet(panelIndex_0_to_1, cntrlN3, receptor_index_0_or_1, colIndex_0_to_2, rowIndex, colIndex, lText)
                            DirectCast(nextControl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(lText)

                            ' A refill always clears the highlight, whatever the new value.
                            DirectCast(nextControl, numberTextBox.numberTextBox).BackColor = myDefaultBackColor
                        End If
                    End If
                Next i
            Else
                ' Only flags 1 and 2 are handled; any other value shows the message and returns
                ' False.
                MsgBox("Error in function makeStep4bHumanTextBox() " & vbLf & _
                         "Need additional code" & vbLf & _
                         "Unable to continue")
                Exit Function
            End If

            makeStep4bHumanDetTextBox = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "makeStep4bHumanDetTextBox", ex.Message)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' creates a name of the form "tb_panel_cntrlN3_receptor_col_row_colIndex_text". This value is used by the code to find and identify its
    ''' text RDB associated information stored in the PD structure.
    ''' </summary>
    ''' <param name="panelIndex_0_to_1"> identifies the detailed panel to a specific index = 0 is first detailed panel, panel = 1 is the  second detailed panel</param>
    ''' <param name="receptor_index_0_or_1">Specifies which receptor in the Receptor1 and Receptor2 combo box pair BEING PROCESSED first index into the UserDefaultData arrays.</param>
    ''' <param name="rowIndex">identifies the specific row number to the data point in the datapanels.</param>
    ''' <param name="lText">the text of the textbox.</param>
    ''' <remarks></remarks>
    Private Function makeTBnameDet(ByVal panelIndex_0_to_1 As Integer, ByVal cntrlN3 As Integer, ByVal receptor_index_0_or_1 As Integer, ByVal colIndex_0_to_2 As Integer, ByVal rowIndex As Integer, ByVal colIndex As Integer, ByVal lText As String) As String

        ' Panel and row make the name unique within a panel. The text is only the last field and
        ' is not needed to find the box.
        makeTBnameDet = "tb_" + Str(panelIndex_0_to_1) + "_" + Str(cntrlN3) + "_" + Str(receptor_index_0_or_1) + "_" + Str(colIndex_0_to_2) + "_" + Str(rowIndex) + "_" + Str(colIndex) + "_" + lText

    End Function
    ''' <summary>
    ''' handles text changes in the dynamically created number textboxes of the receptor DET step-4b
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim panelIndex_0_to_1 As Integer
        Dim cntrlN3 As Integer
        Dim receptorIndex_0_or_1 As Integer
        Dim colIndex_0_to_2 As Integer
        Dim rowIndex As Integer
        Dim colIndex As Integer
        Dim indexDefnsDescriptions As Integer
        Dim lText As String
        Dim TBName As String
        Dim tbx As TextBox
        Dim defaultValueStr As String

        Try
            ' AndAlso stops at the first panel holding a box with the sender's AccessibleName, and
            ' tbx then refers to that box. Boxes with an empty name are never matched.
            If compareTextBoxNames(cntrlNSingle1, sender, tbx) = False AndAlso _
            compareTextBoxNames(cntrlNAdditive1, sender, tbx) = False AndAlso _
            compareTextBoxNames(cntrlNSingle2, sender, tbx) = False AndAlso _
            compareTextBoxNames(cntrlNAdditive2, sender, tbx) = False Then
                MsgBox("Error comparing textbox names in 'DynamicTextbox_TextChanged function'. ")
                Exit Sub
            End If

            ' The row index used below comes from the name, and every numeric field must parse as
            ' an integer.
            If parseTBname(tbx.AccessibleName, panelIndex_0_to_1, cntrlN3, receptorIndex_0_or_1, colIndex_0_to_2, rowIndex, colIndex, lText) = False Then
                MsgBox("Error parsing textbox name in 'DynamicTextbox_TextChanged function'. ")
                Exit Sub
            End If
            indexDefnsDescriptions = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(rowIndex)
            defaultValueStr = PD.RecTb.RecData_DefaultDataStr(PD.ReceptorAdditiveDataIndex(receptorIndex_0_or_1), indexDefnsDescriptions)
            ' When the sheet default is "NONE", any other entry is stored as the user's value. An
            ' entry of "NONE" leaves the stored value as it was.
            If Trim(defaultValueStr).ToUpper = "NONE" Then
                'compares a database value of "NONE" versus the textbox entry
                If Trim(CType(sender, numberTextBox.numberTextBox).Text).ToUpper <> "NONE" Then PD.RecTb.RecTB_UserDataStr(receptorIndex_0_or_1, rowIndex) = Trim(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text))
            Else
                ' Otherwise the entry is stored only when it differs from the default by Val or is
                ' not numeric. An entry equal to the default leaves the stored value as it was.
                If Val(defaultValueStr) <> Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) Or myIsNumeric(CType(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text), String)) = False Then
                    PD.RecTb.RecTB_UserDataStr(receptorIndex_0_or_1, rowIndex) = Trim(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text))
                End If
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "DynamicTextbox_TextChange", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' verify that the containing compare control has a valid name and check to see if the sender control is a numerictextbox 
    ''' </summary>
    ''' <param name="cntrlN3"> the id for the textbox control</param>
    ''' <param name="sender">the sender in the DynamicTextbox_TextChanged handler
    ''' </param>
    ''' <param name="tbx"> returns the matching "numberTextBox" control</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function compareTextBoxNames(ByVal cntrlN3 As Integer, ByRef sender As Object, ByRef tbx As TextBox) As Boolean
        Dim nextControl As Object
        Dim i As Integer
        Try
            compareTextBoxNames = False
            ' When nothing matches, tbx is left on the last box examined and the result is False.
            ' DirectCast throws if sender is not a numberTextBox.
            For i = 0 To panel_012.Controls(cntrlN3).Controls.Count - 1
                nextControl = panel_012.Controls(cntrlN3).Controls(i)
                If nextControl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    tbx = DirectCast(nextControl, TextBox)
                    If tbx.AccessibleName <> "" Then
                        If tbx.AccessibleName = DirectCast(sender, numberTextBox.numberTextBox).AccessibleName Then
                            compareTextBoxNames = True
                            Exit For
                        End If
                    End If
                End If
            Next i

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "compareTextBoxNames", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' This function attempts to parse off the coded accessible name information created by makeTBnameDet().
    ''' </summary>
    ''' <param name="AccessibleName">identifies the names to the parsed</param>
    ''' <param name="panelIndex_0_to_5"> identifies the detailed panel</param>
    ''' <param name="cntrlN3"> the id of the panel control containing the textbox</param>
    ''' <param name="receptor_index_0_or_1">Specifies which receptor in the Receptor1 and Receptor2 combo box pair BEING PROCESSED first index into the UserDefaultData arrays.</param>
    ''' <param name="colIndex_0_to_2">identifies the column number to the data point in the datapanels.</param>
    ''' <param name="rowIndex">identifies the specific row number to the data point in the datapanels.</param>
    ''' <param name="colIndex">the column index</param>
    ''' <param name="lText">the text of the textbox.</param>
    ''' <returns>returns true if satisfactory and false if encounters error.</returns>
    ''' <remarks></remarks>
    Private Function parseTBname(ByVal AccessibleName As String, ByRef panelIndex_0_to_5 As Integer, ByRef cntrlN3 As Integer, ByRef receptor_index_0_or_1 As Integer, ByRef colIndex_0_to_2 As Integer, ByRef rowIndex As Integer, ByRef colIndex As Integer, ByRef lText As String) As Boolean
        Dim TBNameValues() As String
        Try
            parseTBname = False
            ' Split on "_" gives "tb" at index 0 and the seven fields at indexes 1 to 7. Text
            ' containing "_" is split further, and only the part before its first "_" reaches
            ' lText. Fewer than eight parts raise an exception that the Catch reports, and the
            ' function returns False. The string-to-Integer assignments rely on implicit
            ' conversion.
            TBNameValues = Split(AccessibleName, "_")
            panelIndex_0_to_5 = Trim(TBNameValues(1))
            cntrlN3 = Trim(TBNameValues(2))
            receptor_index_0_or_1 = Trim(TBNameValues(3))
            colIndex_0_to_2 = Trim(TBNameValues(4))
            rowIndex = Trim(TBNameValues(5))
            colIndex = Trim(TBNameValues(6))
            lText = Trim(TBNameValues(7))
            parseTBname = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "parseTBname", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Shows or hides the receptor 2 controls according to the number of receptors selected.
    ''' </summary>
    ''' <param name="sender">the radio button</param>
    ''' <param name="e">the event</param>
    ''' <remarks></remarks>
    Private Sub rbReceptorCountOne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbReceptorCountOne.CheckedChanged
        ' Unchecking one radio button raises CheckedChanged on it and checking the other raises
        ' its own, so both handlers run for one click and must agree. Hiding cbAdditive1 also
        ' turns additive handling off, since other procedures test Visible and Checked together.
        If rbReceptorCountOne.Checked = True Then
            Receptor2Label.Visible = False
            comboBoxReceptor2.Visible = False
            NewReceptor2Desc.Visible = False
            PanelSingleRecp2.Visible = False
            cbAdditive1.Visible = False
        Else
            Receptor2Label.Visible = True
            comboBoxReceptor2.Visible = True
            NewReceptor2Desc.Visible = True
            PanelSingleRecp2.Visible = True
            cbAdditive1.Visible = True
        End If
    End Sub
    Private Sub rbReceptorCountTwo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbReceptorCountTwo.CheckedChanged
        ' Mirror image of rbReceptorCountOne_CheckedChanged; the two must set the same visibility
        ' for the same state.
        If rbReceptorCountTwo.Checked = True Then
            Receptor2Label.Visible = True
            comboBoxReceptor2.Visible = True
            NewReceptor2Desc.Visible = True
            PanelSingleRecp2.Visible = True
            cbAdditive1.Visible = True
        Else
            Receptor2Label.Visible = False
            comboBoxReceptor2.Visible = False
            NewReceptor2Desc.Visible = False
            PanelSingleRecp2.Visible = False
            cbAdditive1.Visible = False
        End If
    End Sub

#End Region

#Region "Modify Control Events Procedure :   comboBoxReceptor1.SelectedIndexChanged()  comboBoxReceptor2.SelectedIndexChanged()  and cbAdditive1_Click() "


#Region "Detailed Data Panel Range Update"

    ''' <summary>
    ''' Code segment to update all of the tool tips have the range changes whenever a combo box selected index changes.
    '''  each of the textboxes in each of the PD.RecTb.RecTB_Det_RowCount rows, identified by cntrlIDnum,  set tbToolTips(rowIndex) to the new range.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub comboBoxReceptor1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboBoxReceptor1.SelectedIndexChanged
        Try
            ' This flag is set around every programmatic selection. The handler then does nothing,
            ' so the PD indexes and panel text stay as the caller set them.
            If suppressAutomaticAndRecursiveCall = True Then
                If debugFlag = True Then MsgBox("0-Rec1  (Debug call)" & vbLf & " comboBoxReceptor1_SelectedIndexChanged:" & vbLf & "Skip all code")
                Exit Sub
            Else
                If debugFlag = True Then MsgBox("1-Rec1  (Debug call)" & vbLf & " comboBoxReceptor1_SelectedIndexChanged:" & vbLf & _
                "comboBoxReceptor1:  Need new data.    Initialization or the additive 1 check box state is UNchecked")
                'automatic call needs to be suppressed during data read in.
                If (calledFromInitialzation = False) And (calledFromCheckboxClick = False) Then
                    'called by user changing a combobox
                    If dataDiffersFromDefaults(0, 0) = True Then
                        Exit Sub
                    End If
                Else
                    If PD.NeedToReadStep4bDetFromDefaultData = False Then
                        'called from initializaation,
                        MsgBox("Debug message 1 in comboBoxReceptor1_SelectedIndexChanged: Need to check out FILL_ONLY flag")
                        suppressAutomaticAndRecursiveCall = True
                        makeFillOneDetPanelWithData(0, 2, 2)
                        suppressAutomaticAndRecursiveCall = False
                    End If
                End If

                'Updates the value of PD.ReceptorAdditiveDataIndex(0) and PD.RecTextBoxNewReceptorDesc(0) on the screen
                PD.RecTextBoxNewReceptorDesc(0) = comboBoxReceptor1.SelectedItem
                ' Stored first so later reads of ReceptorAdditiveDataIndex(0), as in
                ' getSetPanelData, use the new column.
                PD.ReceptorAdditiveDataIndex(0) = comboBoxReceptor1.SelectedIndex
                Dim temp12 As String = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(PD.ReceptorAdditiveDataIndex(0))
                ' Copies the new receptor's sheet defaults into column 0 of RecTB_UserDataStr.
                ' This must precede the refill below, which displays that column.
                LoadNewDataAfterNewComboBoxSelection(1)

                'Reinitializes everything in the Receptor 1  group
                'automatic call needs to be suppressed during data dispaly.

                suppressAutomaticAndRecursiveCall = True
                ' Flag 2 refills the existing boxes. Each text change raises TextChanged on its
                ' box, which this flag does not suppress.
                makeFillOneDetPanelWithData(0, 1, 2)
                suppressAutomaticAndRecursiveCall = False

                NewReceptor1Desc.Text = comboBoxReceptor1.SelectedItem
                PD.RecComboBoxReceptorSelection(0) = comboBoxReceptor1.SelectedItem
                ' -1 in the second argument selects receptor 1's tooltips; the 0 leaves receptor
                ' 2's untouched.
                updateToolTipPanels(cntrlNSingle1, -1, 0)
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "comboBoxReceptor1_SelectedIndexChanged", ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub comboBoxReceptor2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboBoxReceptor2.SelectedIndexChanged
        Try
            If suppressAutomaticAndRecursiveCall = True Then
                If debugFlag = True Then MsgBox("0-Rec2  comboBoxReceptor2_SelectedIndexChanged:" & vbLf & "Skip all code")
                Exit Sub
            Else
                If debugFlag = True Then MsgBox("1-Rec2  (Debug call)" & vbLf & " comboBoxReceptor2_SelectedIndexChanged:" & vbLf & _
                "Need new data.    Initialization or the additive 2 check box state is UNchecked")
                If (calledFromInitialzation = False) And (calledFromCheckboxClick = False) Then
                    'called by user changing a combobox
                    If dataDiffersFromDefaults(1, 0) = True Then
                        Exit Sub
                    End If
                Else
                    If PD.NeedToReadStep4bDetFromDefaultData = False Then
                        'called from initializaation, 
                        suppressAutomaticAndRecursiveCall = True
                        MsgBox("Debug message 3 in comboBoxReceptor2_SelectedIndexChanged: Need to check out FILL_ONLY flag")
                        makeFillOneDetPanelWithData(0, 4, 2)
                        suppressAutomaticAndRecursiveCall = False
                    End If
                End If

                'Updates the value of PD.ReceptorAdditiveDataIndex(1) and PD.RecTextBoxNewReceptorDesc(1) on the screen
                PD.RecTextBoxNewReceptorDesc(1) = comboBoxReceptor2.SelectedItem
                PD.ReceptorAdditiveDataIndex(1) = comboBoxReceptor2.SelectedIndex
                Dim temp13 As String = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(PD.ReceptorAdditiveDataIndex(1))

                'Reinitializes everything in the Receptor 2  group
                'automatic call needs to be suppressed during data dispaly.
                suppressAutomaticAndRecursiveCall = True
                ' Loads receptor 2's defaults into column 1 before panel 3 is refilled with them.
                LoadNewDataAfterNewComboBoxSelection(3)
                makeFillOneDetPanelWithData(1, 3, 2)
                suppressAutomaticAndRecursiveCall = False

                NewReceptor2Desc.Text = comboBoxReceptor2.SelectedItem
                PD.RecComboBoxReceptorSelection(1) = comboBoxReceptor2.SelectedItem
                ' -1 in the third argument selects receptor 2's tooltips, read from
                ' comboBoxReceptor2's index.
                updateToolTipPanels(cntrlNSingle2, 0, -1)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "comboBoxReceptor2_SelectedIndexChanged", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Code segment to update tool tips based on the current combo box selections.
    '''  each of the textboxes in each of the PD.RecTb.RecTB_Det_RowCount rows, identified by cntrlIDnum,  sets a corresponding tbToolTips(rowIndex)  to the current default data 
    '''  as the new min/default/max range for the current selected row..
    ''' </summary>
    ''' <param name="cntrlIDnum">identifies the panel control containing the textboxes</param>
    ''' <param name="panelIndex0"></param>
    ''' <param name="panelIndex1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function updateToolTipPanels(ByVal cntrlIDnum As Integer, ByVal panelIndex0 As Integer, ByVal panelIndex1 As Integer) As Boolean
        Try
            updateToolTipPanels = False
            ' Each argument set to -1 requests that receptor's update. Both calls use the one
            ' panel index passed in, so a call should mark only one receptor.
            If panelIndex0 = -1 Then updateOneToolTipPanel(cntrlIDnum, comboBoxReceptor1.SelectedIndex, 0)      'updates the tool tips in the data panels for the reset combobox selection
            If panelIndex1 = -1 Then updateOneToolTipPanel(cntrlIDnum, comboBoxReceptor2.SelectedIndex, 1)      'updates the tool tips in the data panels for the reset combobox selection
            updateToolTipPanels = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "updateToolTipPanels", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' code segment to update one panel controls: cntrlNSingle1, cntrlNAdditive1, cntrlNSingle2 or cntrlNAdditive2.
    ''' </summary>
    ''' <param name="receptor_index_0_or_1">selects the column of the default value PD.RecTb.RecData_DefaultDataStr(receptor_index_0_or_1, rowIndex),
    ''' that is updated to the current tooltips/min/max/default values.</param>
    ''' <param name="cntrlIDnum">identifies the subcontrol to be generically updated</param>
    ''' <param name="panelIndex_0_to_1">specifies which datapanel is to be updated</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function updateOneToolTipPanel(ByVal cntrlIDnum As Integer, ByVal receptor_index_0_or_1 As Integer, ByVal panelIndex_0_to_1 As Integer) As Boolean
        Dim nextControl As Object
        Dim nextControlType As Object
        Dim i1 As Integer
        Dim i As Integer
        Dim tBox As numberTextBox.numberTextBox
        Dim ctrlIDnumT As Integer
        Dim ctrlIDnumL As Integer
        Dim indexUserDefnsDescriptions As Integer
        Dim j As Integer

        Try
            ' receptor_index_0_or_1 is used as the sheet column, so callers pass the combo box's
            ' SelectedIndex, while panelIndex_0_to_1 selects the recorded row positions. Each row
            ' scans every control of the panel.
            For j = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                indexUserDefnsDescriptions = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(j)
                For i = 0 To panel_012.Controls(cntrlIDnum).Controls.Count - 1
                    nextControl = panel_012.Controls(cntrlIDnum).Controls(i)
                    nextControlType = nextControl.GetType
                    If nextControlType Is GetType(numberTextBox.numberTextBox) Then
                        tBox = DirectCast(nextControl, numberTextBox.numberTextBox)
                        ctrlIDnumT = tBox.Location.Y
                        ctrlIDnumL = tBox.Location.X
                        If ctrlIDnumT = PD.RecTb.RecTB_DataTop(panelIndex_0_to_1, j) And ctrlIDnumL = PD.RecTb.RecTB_DataLeft(panelIndex_0_to_1, j) Then
                            'sets new parameters for min,max and default to the current selected receptor.
                            With tBox
                                .Min = 0
                                .Max = 1 * 10 ^ 32                              'some really large number 10^32
                                .ComboBoxDependent = False
                                .ComboBoxItemSelected = False
                                .ValueCheck = "Default"
                                .DefaultValueStr = fromProgNum_toNtb(PD.RecTb.RecData_DefaultDataStr(receptor_index_0_or_1, indexUserDefnsDescriptions))
                                tbToolTips(panelIndex_0_to_1, j).InitialDelay = 100
                                tbToolTips(panelIndex_0_to_1, j).AutoPopDelay = 10000
                                tbToolTips(panelIndex_0_to_1, j).ReshowDelay = 100
                                tbToolTips(panelIndex_0_to_1, j).ShowAlways = True
                                ' SetToolTip on the same ToolTip replaces the text shown for that
                                ' box.
                                tbToolTips(panelIndex_0_to_1, j).SetToolTip(tBox, expandedToolTip("No ToolTip available for this control", .Min, .Max, .DefaultValueStr, "Default"))
                            End With
                        End If
                    End If
                Next i
            Next j
            updateOneToolTipPanel = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "updateOneToolTipPanel", ex.Message)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' asks the user whether the receptor name on screen may be discarded; if the user declines, restores the Combobox to the state saved in 
    '''  PD.ReceptorAdditiveDataIndex(indexReceptor_0_or_1) the variable saving the current ComboBox index.
    ''' </summary>
    ''' <param name="receptorIndex">tells which combobox selection is being inquried</param>
    ''' <returns>returns true if the user does not elect to continue processing and false
    ''' if this situation did not occur on the form.
    ''' </returns>
    ''' <remarks></remarks>
    Private Function dataDiffersFromDefaults(ByVal receptorIndex As Integer, ByVal additiveIndex As Integer) As Boolean
        Dim msg As String
        Dim msgShort As String
        Try

            ' True tells the caller to stop. It stays True on the No path and when an exception
            ' occurs.
            dataDiffersFromDefaults = True

            'continue input relative to stated message.
            If receptorForegroundNameAlreadyExists(receptorIndex, msg, False) = False Then
                If (MsgBox(msg, vbYesNo)) = MsgBoxResult.No Then
                    suppressAutomaticAndRecursiveCall = True
                    If receptorIndex = 0 Then
                        ' The old index is restored under the suppression flag, so the handler
                        ' does not run again for the restore.
                        comboBoxReceptor1.SelectedIndex = PD.ReceptorAdditiveDataIndex(receptorIndex)
                    End If

                    suppressAutomaticAndRecursiveCall = False
                    Exit Function
                End If
            End If

            If verifyForegroundDataMatchesDefaults(receptorIndex, msg, msgShort, False) = False Then
                makeVerifyMessage(CStr(receptorIndex + 1), False, msg)
                If (MsgBox(msg, vbYesNo)) = MsgBoxResult.No Then
                    suppressAutomaticAndRecursiveCall = True
                    If receptorIndex = 0 Then
                        comboBoxReceptor1.SelectedIndex = PD.ReceptorAdditiveDataIndex(receptorIndex)
                    Else
                        comboBoxReceptor2.SelectedIndex = PD.ReceptorAdditiveDataIndex(receptorIndex)
                    End If
                    suppressAutomaticAndRecursiveCall = False
                    Exit Function
                End If
            End If
            dataDiffersFromDefaults = False

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "dataDiffersFromDefaults", ex.Message)
        End Try
    End Function

#End Region

#Region "UTILITY PROCEDURES"
    ''' <summary>
    ''' resets comboboxes to original input values
    ''' </summary>
    ''' <param name="comboBoxId"> selects which combobox to add the value to</param>
    ''' <remarks></remarks>
    Private Sub resetComboBoxes(ByVal comboBoxId As Integer)

        Dim j As Integer

        Try
            Select Case comboBoxId
                Case 1, 3
                    If comboBoxId = 1 Then
                        comboBoxReceptor1.Items.Clear()
                        For j = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                            comboBoxReceptor1.Items.Add(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(j))
                        Next j
                        ' No suppression flag is set here, so Items.Clear and this selection run
                        ' the full SelectedIndexChanged handler, including the prompt for a user
                        ' change.
                        comboBoxReceptor1.SelectedItem = comboBoxReceptor1.Items(0)
                    ElseIf comboBoxId = 3 Then
                        'initialize the receptor2 combo box
                        comboBoxReceptor2.Items.Clear()
                        For j = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                            comboBoxReceptor2.Items.Add(PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(j))
                        Next j
                        comboBoxReceptor2.SelectedItem = comboBoxReceptor2.Items(0)
                    End If

                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "resetComboBoxes", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This function may be used in another context to set the textbox background color to white.
    '''  It sets the color backgound to  default value which is white.
    ''' </summary>
    ''' <param name="Receptor1_flag">TRUE if the Receptor1 panel is to be reset</param>
    ''' <param name="Receptor2_flag">TRUE if the Receptor2 panel is to be reset</param>
    ''' <returns>Returns TRUE if procedure was successful, otherwise returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function setDataTextboxColorsToDefault(ByVal Receptor1_flag As Boolean, ByVal Receptor2_flag As Boolean) As Boolean
        Dim i As Integer                                                  'Row Index
        Dim j As Integer
        Dim colIndex_0_to_2 As Integer
        Dim rowIndex As Integer

        Dim routeIndex As Integer
        Dim inNewPanelFlag As Boolean
        Dim routeJ As Integer

        Try
            setDataTextboxColorsToDefault = False
            If Receptor1_flag = True Then
                If setOnePanelColorToDefaultColor(0, 1) = False Then Exit Function
            End If
            If Receptor2_flag = True Then
                If setOnePanelColorToDefaultColor(1, 3) = False Then Exit Function
            End If
            setDataTextboxColorsToDefault = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "setDataTextboxColorsToDefault", ex.Message)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' This function may be used in another context to set the textbox background color to white.
    '''  It sets the color backgound to  default value which is white.
    ''' </summary>
    ''' <param name="ReceptorIndex_0_or_1">Specifies which receptor in the Receptor1 and Receptor2 combo box pair BEING PROCESSED first index into the UserDefaultData arrays.</param>
    ''' <param name="thePanel">specifys the particular panel to be lookede at for setting the  background control to be white.</param>
    ''' <returns>Returns TRUE if procedure was sucessful, otherwise retuurns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function setOnePanelColorToDefaultColor(ByVal ReceptorIndex_0_or_1 As Integer, ByVal thePanel As Integer) As Boolean
        Dim i As Integer
        Dim routeIndex As Integer
        Dim RTBPos As Integer
        Dim routeJ As Integer
        Dim routesSelectedIndex As Integer = -1
        Try
            setOnePanelColorToDefaultColor = False
            BringPanelsToFront()
            ' Walks the rows in the same order as makeFillOneDetPanelWithData, so
            ' routesSelectedIndex here names the same row as there.
            For routeIndex = 0 To PD.RecDB.RecDefns_Row_Count - 1
                For routeJ = 1 To 17
                    If PD.Routes(routeJ) = True Then
                        For i = 0 To PD.RecDB.RecDefns_RouteNumbersCount(routeIndex)
                            If PD.RecDB.RecDefns_RouteNumbers(routeIndex, i) = routeJ Then

                                routesSelectedIndex = routesSelectedIndex + 1
                                Select Case thePanel
                                    Case 1
                                        If setStep4bHumanTextBoxColorToDefault(cntrlNSingle1, 0, routesSelectedIndex) = True Then GoTo NextRouteIndex
                                        GoTo setOnePanelColorToDefaultColorERR_OUT

                                    Case 2
                                        If setStep4bHumanTextBoxColorToDefault(cntrlNAdditive1, 1, routesSelectedIndex) = False Then GoTo setOnePanelColorToDefaultColorERR_OUT
                                        If setStep4bHumanTextBoxColorToDefault(cntrlNAdditive1, 2, routesSelectedIndex) = True Then GoTo NextRouteIndex
                                        GoTo setOnePanelColorToDefaultColorERR_OUT

                                    Case 3
                                        If setStep4bHumanTextBoxColorToDefault(cntrlNSingle2, 1, routesSelectedIndex) = True Then GoTo NextRouteIndex
                                        GoTo setOnePanelColorToDefaultColorERR_OUT
                                    Case 4
                                        If setStep4bHumanTextBoxColorToDefault(cntrlNAdditive2, 4, routesSelectedIndex) = False Then GoTo setOnePanelColorToDefaultColorERR_OUT
                                        If setStep4bHumanTextBoxColorToDefault(cntrlNAdditive2, 5, routesSelectedIndex) = False Then GoTo setOnePanelColorToDefaultColorERR_OUT
                                        GoTo NextRouteIndex
                                    Case Else

                                        GoTo NextRouteIndex
                                End Select
                            End If
                        Next i
                    End If
                Next routeJ
NextRouteIndex:
            Next routeIndex
            setOnePanelColorToDefaultColor = True
setOnePanelColorToDefaultColorERR_OUT:

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "setOnePanelColorToDefaultColor", ex.Message)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Sets the single row input textbox color to its' initial or default value.
    ''' </summary>
    ''' <param name="cntrlN3">ctrl index of one of four control variables:  cntrlNSingle1, cntrlNAdditive1, cntrlNSingle2 or cntrlNAdditive2</param>
    ''' <param name="panelIndex_0_to_1"> identifies the detailed panel to a specific index = 0 is first detailed panel, panel = 1 is the  second detailed panel</param>
    ''' <param name="rowIndex">identifies the specific row number to the data point in the datapanels.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function setStep4bHumanTextBoxColorToDefault(ByVal cntrlN3 As Integer, ByVal panelIndex_0_to_1 As Integer, ByVal rowIndex As Integer) As Boolean
        Dim nextControl As Object
        Dim nextControlType As Object
        Dim i As Integer
        Dim tBox As TextBox
        Dim ctrlIDnumT As Integer
        Dim ctrlIDnumL As Integer
        Try
            setStep4bHumanTextBoxColorToDefault = False

            For i = 0 To panel_012.Controls(cntrlN3).Controls.Count - 1
                nextControl = panel_012.Controls(cntrlN3).Controls(i)
                nextControlType = nextControl.GetType

                If nextControlType Is GetType(numberTextBox.numberTextBox) Then
                    tBox = DirectCast(nextControl, numberTextBox.numberTextBox)
                    ctrlIDnumT = tBox.Location.Y
                    ctrlIDnumL = tBox.Location.X
                    ' Finds the box by its recorded position, as getSetPanelData does. A box that
                    ' is not found is not an error; the function still returns True.
                    If ctrlIDnumT = PD.RecTb.RecTB_DataTop(panelIndex_0_to_1, rowIndex) And ctrlIDnumL = PD.RecTb.RecTB_DataLeft(panelIndex_0_to_1, rowIndex) Then
                        tBox.BackColor = System.Drawing.Color.White
                    End If
                End If
            Next i

            setStep4bHumanTextBoxColorToDefault = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "setStep4bHumanTextBoxColorToDefault", ex.Message)
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' determines if the receptor 1 name on screen is new, that is not already in the selection list
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">Identifies which of Receptor 1 or Receptor 2 is currently being reviewed.</param>
    ''' <param name="msg">verification message to the user.</param>
    ''' <returns>Returns TRUE if no comparision is desired of if no error is encountered.  Returns FALSE if problems encountered.</returns>
    ''' <remarks></remarks>
    Private Function receptorNameIsNew(ByVal indexReceptor_0_OR_1 As Integer, ByRef msg As String) As Boolean
        Dim j As Integer

        Dim defaultDatabaseIndex As Integer
        Try
            defaultDatabaseIndex = RDBorRDBMC  'used in defining the macro PD.RDBMC(RDBorRDBMC), THIS IS A NUER DO NOT CONFUSE  WITH THE VARIABLE NAME RDBMC()

            receptorNameIsNew = False

            'compare the name in  NewReceptor1Desc to ones in comboBoxReceptor1 if and only if 
            'the additive checkbox is not in use.
            If indexReceptor_0_OR_1 = 0 Then
                ' In additive mode no name check is made and True is returned.
                If (cbAdditive1.Visible = True) And (cbAdditive1.Checked = True) Then
                    GoTo receptorNameIsNew_OUT
                End If
                For j = 0 To PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Count - 1
                    ' Exact string match against every column description; a duplicate name
                    ' returns False with msg set.
                    If NewReceptor1Desc.Text = PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Descriptions(j) Then
                        msg = "New Receptor Name '" + NewReceptor1Desc.Text + "'" & vbLf & " must be different than existing names in Receptor 1 drop down list" & vbLf & vbLf & _
                              "Enter unique 'New Receptor1 Name'"
                        Exit Function
                    End If
                Next j
            End If
receptorNameIsNew_OUT:
            receptorNameIsNew = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "receptorNameIsNew", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' determines if the receptor 1 or receptor 2 name on screen has already been added to the selection list
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">Identifies which of Receptor 1 or Receptor 2 is currently being reviewed.</param>
    ''' <param name="msg">verification message to the user.</param>
    ''' <returns>Returns TRUE if no comparision is desired of if no error is encountered.  Returns FALSE if problems encountered.</returns>
    ''' <remarks></remarks>
    Private Function receptorForegroundNameAlreadyExists(ByVal indexReceptor_0_OR_1 As Integer, ByRef msg As String, ByVal calledFromApply As Boolean) As Boolean
        Dim i As Integer
        Dim BioDataIndex As Integer
        Dim defaultDatabaseIndex As Integer
        Dim found As Boolean
        Try
            defaultDatabaseIndex = RDBorRDBMC  'used in defining the macro PD.RDBMC(RDBorRDBMC), THIS IS A NUER DO NOT CONFUSE  WITH THE VARIABLE NAME RDBMC()

            receptorForegroundNameAlreadyExists = False
            If indexReceptor_0_OR_1 = 0 Then
                ' With additive off, False means NewReceptor1Desc names no existing column, and
                ' the caller shows msg as a Yes/No question.
                If cbAdditive1.Visible = False Or cbAdditive1.Checked = False Then
                    found = False
                    For i = 0 To PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Count - 1
                        If NewReceptor1Desc.Text = PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Descriptions(i) Then
                            found = True
                            Exit For
                        End If
                    Next i
                    If found = False Then
                        msg = "New Receptor1 Name '" + NewReceptor1Desc.Text + "' does not match existing names " & vbLf & _
                                "    in the Receptor 1 drop down list" & vbLf & vbLf & vbLf
                        ' calledFromApply changes only the wording of the Yes line.
                        If calledFromApply = True Then
                            msg = msg & "Select 'YES' to Continue." & vbLf & vbLf
                        Else
                            msg = msg & "Select 'YES' to discard the modified data and accept new defaults." & vbLf & vbLf
                        End If
                        msg = msg & "Select 'NO' to return and use the  'Save Receptor 1 Profile'  command" & vbLf & _
                                "    to save the data to the EXCEL spreadsheet?"
                        Exit Function
                    End If
                Else
                    'Additive checkbox is checked

                End If

            ElseIf indexReceptor_0_OR_1 = 1 Then
                found = False
                If found = True Then
                    For i = 0 To PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Count - 1
                        If NewReceptor2Desc.Text = PD.RDBMC(defaultDatabaseIndex).RecDBandMC_Col_Descriptions(i) Then
                            found = True
                            Exit For
                        End If
                    Next i
                    If found = False Then
                        msg = "New Receptor2 Name '" + NewReceptor2Desc.Text + "' does not match existing names " & vbLf & _
                        "    in the Receptor 2 drop down list" & vbLf & vbLf & vbLf
                        If calledFromApply = True Then
                            msg = msg & "Select 'YES' to Continue." & vbLf & vbLf
                        Else
                            msg = msg & "Select 'YES' to discard the modified data and accept new defaults." & vbLf & vbLf
                        End If
                        msg = msg & "Select 'NO' to return and use the  'Save Receptor 1 Profile'  command" & vbLf & _
                        "    to save the data to the EXCEL spreadsheet?"
                        Exit Function
                    End If
                End If

            End If
            receptorForegroundNameAlreadyExists = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "receptorForegroundNameAlreadyExists", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' verifies the data on screen against the default data in the EXCEL spreadsheet
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">id this resource is  = 0 for Receptor1 otherwise = 1  for Receptor2.</param>
    ''' <param name="msg">the error message returned by reference.</param>
    ''' <param name="msgShort">a short description of the error returned by reference.</param>
    ''' <returns>Returns TRUE if input is satisfactory else returns false</returns>
    ''' <remarks>Even though certified, this check does not prevent the user from escaping
    ''' and discarding ALL changes made in the Apply block by simply pressing the cancel button.</remarks>
    Private Function verifyForegroundDataMatchesDefaults(ByVal indexReceptor_0_OR_1 As Integer, ByRef msg As String, ByRef msgShort As String, ByVal calledFromApply As Boolean) As Boolean
        Try

            verifyForegroundDataMatchesDefaults = False

            ' Any index other than 0 or 1 returns True without a check.
            If indexReceptor_0_OR_1 = 0 Then

                If getSetPanelData(0, getPutCompare.VERIFY_DATA, msg, msgShort, False, "RecTB_UserDataStr") = False Then
                    GoTo verifyForegroundDataMatchesDefaults_OUT
                End If

            ElseIf indexReceptor_0_OR_1 = 1 Then
                If getSetPanelData(1, getPutCompare.VERIFY_DATA, msg, msgShort, False, "RecTB_UserDataStr") = False Then
                    GoTo verifyForegroundDataMatchesDefaults_OUT
                End If

            End If
            verifyForegroundDataMatchesDefaults = True        'verification successful.
verifyForegroundDataMatchesDefaults_OUT:

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "verifyForegroundDataMatchesDefaults", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' NOT CURRENTLY USED, may be used to verify background data is consistent in a future version
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">id this resource is  = 0 for Receptor1 otherwise = 1  for Receptor2.</param>
    ''' <param name="indexAdditive_0_OR_1">determines which additive resource is origin.  No additive = 0</param>
    ''' <param name="msg">the message returned by reference.</param>
    ''' <param name="msgShort">a short message returned by reference.</param>
    ''' <returns>Always returns TRUE</returns>
    ''' <remarks></remarks>
    Private Function verifyBackgroundDataIsOK(ByVal indexReceptor_0_OR_1 As Integer, ByVal indexAdditive_0_OR_1 As Integer, ByRef msg As String, ByRef msgShort As String, ByVal calledFromApply As Boolean) As Boolean
        Dim i As Integer
        verifyBackgroundDataIsOK = True
    End Function

    Private Sub makeVerifyMessage(ByVal One_or_Two As String, ByVal calledFromApply As Boolean, ByRef msg As String)
        ' Appends to the caller's msg rather than replacing it. One_or_Two is inserted directly,
        ' so "1" yields "New Receptor1Name".
        If calledFromApply = True Then
            msg = msg & vbLf & vbLf & "Select 'Yes' to continue " & vbLf & _
                  "   The displayed data will be discarded, and the original data, if any, restored"
            msg = msg & vbLf & vbLf & "Select 'No' to return, change the 'New Receptor" & One_or_Two & "Name'" & vbLf & _
                  "   to a new name that does not appear in the drop down list," & vbLf & _
                  "   and, optionally, save it to the EXCEL spreadsheet file."

        Else
            msg = msg & vbLf & vbLf & "Select 'Yes' to discard the displayed data " & vbLf & _
                  "   and accept the new selection of defaults from the drop down list selection"
            msg = msg & vbLf & vbLf & "Select 'No' to return, change the 'New Receptor" & One_or_Two & "Name'" & vbLf & _
                  "   to a new name that does not appear in the drop down list," & vbLf & _
                  "   and, optionally, save it to the EXCEL spreadsheet file."

        End If
    End Sub


#End Region

#Region "SaveContinueExitDialogDialogueButtons"
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        'Save the form height and width to global variables in the ModuleGlobalFuncs code.
        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'leave data on screen, discard any unsaved modifications made in the screen but keep other changed data in RecTB_UserDataStr(,)
        'so that data can be continued to be processed on additional screens
        Me.Visible = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Protected Overrides Sub GoBackB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Visible = False

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        ' An empty first value for receptor 1 makes the next OnLoad rebuild from sheet defaults
        ' instead of file data.
        If PD.RecTb.RecTB_UserDataStr(0, 0) = "" Then
            PD.NeedToReadStep4bDetFromDefaultData = True
        End If
    End Sub
    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'saves on-screen data to program PD.RecTb.RecTB_UserDataStr( arrays
        Try

            ' The completion flags are cleared before Apply, so a failed or refused Apply leaves
            ' the step marked incomplete. They are set True only after Apply succeeds.
            PD.Step_4bHumanDet_Complete = False
            PD.Step_4b_complete = False

            'Returns by reference the modified data from the dialog data collect screen into original data arrays
            If Apply("Continue") = False Then Exit Sub
            Me.DialogResult = Windows.Forms.DialogResult.OK
            PD.Step_4bHumanDet_Complete = True

            PD.Step_4b_complete = True

            PD.Step4bHumanDeterministicRBstate = 1
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "ContinueB_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' moves the data from the screen into PD.RecTb.RecTB_UserDataStr()
    ''' </summary>
    ''' <param name="SaveContinueFlag">Flag indicating whether the data retrieved is used to SAVE data or to CONTINUE entering data.</param>
    ''' <returns>Returns TRUE if satisactory, else returns FALSE</returns>
    ''' <remarks></remarks>
    Private Function Apply(ByVal SaveContinueFlag As String) As Boolean
        Dim msg As String
        Dim failedTest As String
        Try
            Apply = False
            Dim ScreenDataVerified As Boolean = True

            ' Cleared first; GetTheVerifiedData sets each flag True only when that receptor's
            ' panel passes.
            PD.RecData4bIsVerifiedValid(0) = False
            PD.RecData4bIsVerifiedValid(1) = False

            If TextBoxDataVerificationPassed("Receptor 1", NewReceptor1Desc.Text, 0, ScreenDataVerified, SaveContinueFlag) = False Then
                GoTo Apply_Out
            End If

            ' Receptor 2 is read even when only one receptor is shown, since its panel still
            ' exists while hidden.
            If TextBoxDataVerificationPassed("Receptor 2", NewReceptor2Desc.Text, 1, ScreenDataVerified, SaveContinueFlag) = False Then
                GoTo Apply_Out
            End If

            ' Runs after both panels are read because it compares the refreshed RecTB_UserDataStr
            ' with the snapshot taken in OnLoad. Any difference marks step 5 incomplete.
            If step5DetDataChanged(failedTest) = True Then
                PD.Step_5_complete = False
            End If

            If cbAdditive1.Visible = True And cbAdditive1.Checked = True Then
                PD.RecCheckBoxAdditiveState = True
            Else
                PD.RecCheckBoxAdditiveState = False
            End If

            PD.Step5RiskRadioBState = 1

            'Loops through the variables and updates PD 
            If ScreenDataVerified = True Then
                If UpdateStep4bProjectData() = True Then
                    ' Later visits then take the file-data branch in OnLoad.
                    PD.NeedToReadStep4bDetFromDefaultData = False
                End If
            End If

            'Save the radio button checkbox state to the PD structures
            PD.rbReceptorCountOne = rbReceptorCountOne.Checked
            PD.rbReceptorCountTwo = rbReceptorCountTwo.Checked

            If cbAdditive1.Visible = True And cbAdditive1.Checked = True Then
                PD.RecCheckBoxAdditiveState = True
            Else
                PD.RecCheckBoxAdditiveState = False
            End If

            Apply = True

Apply_Out:
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks the original dialog data loaded in the setup process against the data now on the form.
    ''' </summary>
    ''' <param name="failedTest">failedTest parameter returns the description of the test that detected a change.</param>
    ''' <returns>Returns TRUE if any one of the tests fail and the global Boolean PD.Step_5_complete is forced False
    ''' to the prompt a rerun from step 5.  Returns FALSE if there are no changed data.</returns>
    ''' <remarks></remarks>
    Private Function step5DetDataChanged(ByRef failedTest As String) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim temp7 As Boolean
        Dim FirstValue As Double
        Dim SecondValue As Double
        Dim indexDefnsDescription As Integer
        Try

            ' Starts True so every early exit, and an exception, reports a change.
            step5DetDataChanged = True

            If RecCheckBoxAdditiveState_org_0 <> cbAdditive1.Checked Then                         '1
                failedTest = "Test 1:   RecCheckBoxAdditiveState_org_0 <> cbAdditive1"
                Exit Function
            End If

            'returns false if both screen and EXCEL values match; otherwise returns true and this test is satisfied
            If comboBoxReceptor1_SelectedItem_Org <> comboBoxReceptor1.SelectedItem Then
                failedTest = "Test 3:   comboBoxReceptor1_SelectedItem_Org <> comboBoxReceptor1.SelectedItem"
                Exit Function
            End If

            'returns false if both screen and EXCEL values match; otherwise returns true and this test is satisfied
            If comboBoxReceptor2_SelectedItem_Org <> comboBoxReceptor2.SelectedItem Then
                failedTest = "Test 4:   comboBoxReceptor2_SelectedItem_Org <> comboBoxReceptor2.SelectedItem"
                Exit Function
            End If

            ' Both receptor columns are compared even when only one receptor is shown.
            For j = 0 To 1
                For i = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                    ' The strings are compared first. When they differ but both are numeric, equal
                    ' Val values count as unchanged, so "5" and "5.0" do not mark step 5
                    ' incomplete. Any non-numeric difference counts as a change.
                    If RecTB_UserDataStr_Org(j, i) <> PD.RecTb.RecTB_UserDataStr(j, i) Then
                        'returns false if both screen and EXCEL values match; otherwise returns true and this test is satisfied
                        If myIsNumeric(PD.RecTb.RecTB_UserDataStr(j, i)) = True Then
                            If myIsNumeric(RecTB_UserDataStr_Org(j, i)) = True Then
                                FirstValue = Val(PD.RecTb.RecTB_UserDataStr(j, i))
                                SecondValue = Val(RecTB_UserDataStr_Org(j, i))
                                If FirstValue = SecondValue Then
                                    Continue For                        'return false only if both values match
                                Else
                                    failedTest = "Test 4:   .Rectb.RecTB_UserDataStr(" + Str(j) + ",," + Str(i) + ")" + " <> RecTB_UserDataStr_Org(" + Str(j) + ",," + Str(i) + ")"
                                    Exit Function
                                End If
                            Else
                                failedTest = "Test 5:   .Rectb.RecTB_UserDataStr(" + Str(j) + ",," + Str(i) + ")" + " <> RecTB_UserDataStr_Org(" + Str(j) + ",," + Str(i) + ")"
                                Exit Function
                            End If
                        Else
                            failedTest = "Test 6:   .Rectb.RecTB_UserDataStr(" + Str(j) + ",," + Str(i) + ")" + " <> RecTB_UserDataStr_Org(" + Str(j) + ",," + Str(i) + ")"
                            Exit Function
                        End If
                    End If
                Next i
            Next j

            'tests all done, there are no changed  data
            step5DetDataChanged = False

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "step5DetDataChanged", ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' verifies that the current on-screen data is valid and collects it
    ''' </summary>
    ''' <param name="Name">name of the receptor to be used in any warning message.</param>
    ''' <param name="description">description of the receptor.</param>
    ''' <param name="receptorIndex">identifies presently under test receptor1 or receptor2</param>
    ''' <param name="ScreenDataVerified"> returns by reference the test result.</param>
    ''' <param name="SaveContinueFlag">Flag indicating whether the data retrieved is used to SAVE data or to CONTINUE entering data.</param>
    ''' <returns>Returns TRUE if no problems encountered or the user elects to continue, else returns FALSE.</returns>
    ''' <remarks></remarks>
    Private Function TextBoxDataVerificationPassed(ByVal Name As String, ByVal description As String, ByVal receptorIndex As Integer, ByRef ScreenDataVerified As Boolean, ByVal SaveContinueFlag As String) As Boolean

        Dim TitleMsg As String
        Try

            TextBoxDataVerificationPassed = False

            If GetTheVerifiedData(receptorIndex) = False Then

                ScreenDataVerified = False

                ' With "Continue", Yes keeps the user on the form by returning False, and No
                ' returns True with ScreenDataVerified False. With "Save", a failure always
                ' returns False.
                If SaveContinueFlag = "Continue" Then
                    'called from the APPLY("Continue") command;  asks user whether to return and fix the problem.
                    TitleMsg = "Unable to save " + Name + " data " + vbLf + vbLf + vbLf + _
                                "Select 'Yes' to return, and fix problem" + vbLf + _
                                "Select 'NO' to continue and discard ALL the displayed textbox data"

                    If MsgBox(TitleMsg, vbYesNo) = MsgBoxResult.Yes Then
                        Exit Function
                    End If
                ElseIf SaveContinueFlag = "Save" Then
                    'called from the APPLY("Save") command
                    TitleMsg = "Unable to save " + Name + " data " + vbLf + vbLf + vbLf + _
                                "    Data not saved."
                    MsgBox(TitleMsg)
                    Exit Function
                End If

            End If
            TextBoxDataVerificationPassed = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "TextBoxDataVerificationPassed", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' When data has been verified, the data is returned to PD.RecTb.RecData_UserDataStr()
    ''' </summary>
    ''' <returns>Returns TRUE id no problems else returns FALSE</returns>
    ''' <remarks></remarks>
    Private Function UpdateStep4bProjectData() As Boolean
        Dim j As Integer                                                        'PD.RecData_UserDataStr(0 or 1, j)
        Dim rowIndexUser As Integer                                       'PD.RecTB_Det_RowIndex
        Dim indexDefnsDescriptions As Integer
        Dim rowDescriptions As Integer
        Try
            UpdateStep4bProjectData = False

            'replace Original Data with the default data of the selected receptors
            For j = 0 To PD.RecDB.RecDefns_Row_Count - 1
                PD.RecTb.RecData_UserDataStr(0, j) = PD.RecTb.RecData_DefaultDataStr(comboBoxReceptor1.SelectedIndex, j)
                ' Receptor 2's stored values change only when two receptors are selected;
                ' otherwise they are kept as they were.
                If rbReceptorCountTwo.Checked = True Then
                    PD.RecTb.RecData_UserDataStr(1, j) = PD.RecTb.RecData_DefaultDataStr(comboBoxReceptor2.SelectedIndex, j)
                End If
            Next j

            'replace Original Data with the Verified Data to the UserDefaultData variable
            For rowIndexUser = 0 To PD.RecTb.RecTB_Det_RowCount - 1
                indexDefnsDescriptions = PD.RecTb.RecTB_Descriptions_IndexIntoRecDefns(rowIndexUser)

                PD.RecTb.RecData_UserDataStr(0, indexDefnsDescriptions) = PD.RecTb.RecTB_UserDataStr(0, rowIndexUser)
                If rbReceptorCountTwo.Checked = True Then
                    PD.RecTb.RecData_UserDataStr(1, indexDefnsDescriptions) = PD.RecTb.RecTB_UserDataStr(1, rowIndexUser)
                End If
            Next rowIndexUser
            UpdateStep4bProjectData = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "UpdateStep4bProjectData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Procedure to get the resident recent data from the screen and put them in PD.RecTb.RecTB_UserDataStr in the following order:
    ''' " indexReceptor_0_OR_1 : 0 for receptor +1  or 1 for receptor -1"
    ''' </summary>
    ''' <param name="receptorIndex">specifies the receptor whose data must be collected.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTheVerifiedData(ByVal receptorIndex As Integer) As Boolean

        Dim ErrMsgLong As String
        Dim ErrMsgShort As String
        Dim rtest As Boolean

        Try
            GetTheVerifiedData = False
            ' The first failed row stops the read, so later rows keep their previous values in
            ' RecTB_UserDataStr.
            rtest = getSetPanelData(receptorIndex, getPutCompare.GET_DATA, ErrMsgLong, ErrMsgShort, False, "RecTB_UserDataStr")
            If rtest = False Then
                MsgBox(ErrMsgLong)
                GoTo GetTheVerifiedDataERR_OUT
            Else
                'Setting a flag indicating that this variable has been checked.
                PD.RecData4bIsVerifiedValid(receptorIndex) = rtest
                If receptorIndex = 0 Then
                    ' The stored description is the free text in NewReceptor1Desc, which need not
                    ' match a list entry.
                    PD.RecTextBoxNewReceptorDesc(receptorIndex) = NewReceptor1Desc.Text
                Else
                    PD.RecTextBoxNewReceptorDesc(receptorIndex) = NewReceptor2Desc.Text
                End If
            End If
            GetTheVerifiedData = True
GetTheVerifiedDataERR_OUT:

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "GetTheVerifiedData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' connects the Receptor 1 and Receptor 2 data not displayed on the main screen in PD.RecTextBoxNewReceptorDesc() with the
    ''' descriptor and data on screen.
    ''' </summary>
    ''' <param name="receptorIndex">identifies the receptor</param>
    ''' <param name="additiveIndex">if additiveIndex=0, goes to the left hand data group </param>
    ''' <param name="firstCol">is the first column in the three column set</param>
    ''' <param name="lastCol">is the last column in the three column set</param>
    ''' <param name="msg">the message returned by reference</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function backGroundDataIsSaved(ByVal receptorIndex As Integer, ByVal additiveIndex As Integer, ByVal firstCol As Integer, ByVal lastCol As Integer, ByRef msg As String) As Boolean

        Dim ErrMsgLong As String
        Dim ErrMsgShort As String
        Dim startCol As Integer
        Dim stopCol As Integer
        Dim displacement As Integer

        Try

            backGroundDataIsSaved = False

            'Controls name is not saved on the form but is used for discriminating the background.
            If receptorBackgroundNameAlreadyExists(receptorIndex, msg) = False Then
                ' Any answer other than Yes returns False.
                If (MsgBox(msg, vbYesNo)) <> MsgBoxResult.Yes Then
                    Exit Function
                End If
            End If

            If verifyBackgroundDataIsOK(receptorIndex, additiveIndex, msg, ErrMsgShort, True) = False Then
                If (MsgBox(msg, vbYesNo)) <> MsgBoxResult.Yes Then
                    Exit Function
                End If
            End If

            'attempts to check each row in the data
            If additiveIndex = 0 Then
                startCol = 1
                stopCol = 1
                displacement = 2
            Else
                startCol = 0
                stopCol = 0
                displacement = 0
            End If
            PD.RecData4bIsVerifiedValid(receptorIndex) = getSetPanelData(receptorIndex, getPutCompare.GET_DATA, ErrMsgLong, ErrMsgShort, False, "RecTB_UserDataStr")

            backGroundDataIsSaved = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "backGroundDataIsSaved", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' verfies that the data was saved while in the additive ApplyBlock, that it is indeed saved under a valid or new background name or exit with a Yes/No request.
    ''' </summary>
    ''' <param name="indexReceptor_0_OR_1">indicates if this is Receptor1 = 0 else it is considered Receptor2 = 1.</param>
    ''' <param name="msg">the message returned by reference.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function receptorBackgroundNameAlreadyExists(ByVal indexReceptor_0_OR_1 As Integer, ByRef msg As String) As Boolean
        Dim i As Integer
        Dim found As Boolean

        Try
            receptorBackgroundNameAlreadyExists = False

            If indexReceptor_0_OR_1 = 0 Then
                ' The name is checked only in additive mode; otherwise the function returns True.
                If cbAdditive1.Visible = False Or cbAdditive1.Checked = False Then
                    GoTo receptorBackgroundNameAlreadyExists_OUT
                End If

                'Additive checkbox is checked, assume that we are processing an additive panel
                found = False
                For i = 0 To PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Count - 1
                    If PD.RecTextBoxNewReceptorDesc(0) = PD.RDBMC(RDBorRDBMC).RecDBandMC_Col_Descriptions(i) Then
                        found = True
                        Exit For
                    End If
                Next i
                If found = False Then
                    msg = "New Receptor1 Name '" + PD.RecTextBoxNewReceptorDesc(0) + "' does not match existing names " & vbLf & _
                            "    in the Receptor1 drop down list" & vbLf & vbLf & vbLf
                    msg = msg & "Select 'YES' to Continue." & vbLf & vbLf
                    msg = msg & "Select 'NO' to return" & vbLf & _
                                    "    change the 'additive' receptor 1 profile checkbox to UNCHECKED mode" & vbLf & _
                            "    and use the  'Save Receptor 1 Profile'  command" & vbLf & _
                            "    to save the Receptor1 data to the EXCEL spreadsheet?"
                    Exit Function
                End If

            End If
receptorBackgroundNameAlreadyExists_OUT:
            receptorBackgroundNameAlreadyExists = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanDetEditViewReceptorDB", "receptorBackgroundNameAlreadyExist", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Applies the screen data and saves the project file.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A failed Apply skips the save.
        If Apply("Save") = False Then Exit Sub
        myFile_Save(False)
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' WRITES THE DATA TO A USER SELECTED LOCATION
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Apply("Save") = False Then Exit Sub
        myFile_SaveAs(False)
        Me.Visible = True

    End Sub

#End Region

End Class
