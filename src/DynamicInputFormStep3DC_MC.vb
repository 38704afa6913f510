' Builds and runs the Monte Carlo input screen for the selected exposure concentration (DC). It
' shows one row per in-use chemical, each with a name box, a distribution drop-down and number
' boxes for Mean, StdDev, Min and Max. OnLoad builds the name column first, which counts the rows
' and sizes the shared MainSteps.PD.RDC_MC arrays. It then fills DCtb_MC_UserDataStr from defaults
' or saved data and builds the inputs from it. The change handlers write edits straight into
' DCtb_MC_UserDataStr. Apply validates and copies the data to DCtb_MC_Data_Str, and every save or
' continue path goes through it.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Overrides the MainStepsForm handlers for saving, going back, continuing and closing, so each
''' save path runs Apply first. Every method here catches its own exceptions and reports them
''' through GlobalCatchMessage instead of rethrowing.
''' </summary>
Public Class DynamicInputFormStep3DC_MC
    Inherits MainStepsForm

    'ProjectData
    Public DCindex0to1 As Integer
    ''' <summary>
    ''' Form that opened this one. OnLoad hides whichever of MainStepsPtr or Step3CombinedPtr
    ''' ptrType names, so the caller must set ptrType and the matching pointer before the form
    ''' loads.
    ''' </summary>
    Public MainStepsPtr As MainSteps
    Public Step3CombinedPtr As Step3Combined
    ''' <summary>
    ''' Compared case-insensitively with "MainStepsPtr" and "Step3CombinedPtr", and any other text
    ''' hides neither form. A Nothing value makes ToUpper throw, which OnLoad's catch reports after
    ''' the panel has already been built and shown.
    ''' </summary>
    Public ptrType As String

    'Local variables 
    Private UnscrolledY As Integer
    Private tbToolTipsMC(,) As Object
    Private textBoxCount As Integer = 0
    ''' <summary>
    ''' Snapshot of the selected DC's user data taken at the end of OnLoad, indexed (column 0 to 4,
    ''' row). step3DCMCdataChanged compares the edited DCtb_MC_UserDataStr against it to decide
    ''' whether Step_3d_complete and Step_5_complete are cleared.
    ''' </summary>
    Private DCtb_MC_UserDataStr_Org(,) As String

    ''' <summary>
    ''' The order below matters. The name column must be built before any ReDim of
    ''' DCtb_MC_UserDataStr, because makeDCMCRTFbox is what counts the rows and sizes the row
    ''' arrays. The defaults must be written before the input controls are built, because
    ''' makeDCMCtextBox reads DCtb_MC_DefaultDataStr for each box's DefaultValueStr.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim DCindex0to5 As Integer
        Try
            ' Selects the first index of every three-dimensional RDC_MC array used on this form.
            ' It is read again before the snapshot and by every handler, so all of them work on
            ' the same DC slot.
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
            '
            Me.Left = MainSteps.FormLeft
            ' Together with Left above, applies the shared position and size that OnClosing writes
            ' back, so the form reopens where it was left.
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
            ' Kept hidden while controls are added to the panel. It is made visible only after the
            ' snapshot has been saved.
            Me.Visible = False
            EnableRequiredObjects()
            '
            Dim topControlLast As Integer = 24
            ' buildDCtitle replaces this 24 + 72 value with the title's Top plus 60.
            topControlLast += 72
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel
            '
            If Not buildDCtitle(topControlLast) Then Exit Sub
            '
            UnscrolledY = DCconcentrationTitle.Location.Y
            ' Must be zero before the name column is built. Each makeDCMCRTFbox call uses the
            ' current count as the new row's index and then adds one, so after
            ' makeFillMCpanelWithData(0, 1) the count equals the number of in-use chemicals.
            ' UnscrolledY, set just above, records the title's Y before any scrolling so
            ' CheckDCMCconcentrationsData can undo the scroll offset later.
            MainSteps.PD.RDC_MC.DCtb_MC_RowCount = 0
            ' Apply sets this flag False after copying user data into DCtb_MC_Data_Str for this
            ' slot. While it is True, the rows are seeded from defaults; otherwise SetUserData
            ' loads the saved DCtb_MC_Data_Str values. Both branches build the controls the same
            ' way.
            If MainSteps.PD.needToReadDCMCfromDefaultData(DCindex0to1) Then
                If makeFillMCpanelWithData(0, 1) Then
                    ' ReDim Preserve can change only the last dimension, so this resizes the row
                    ' dimension to the counted rows and keeps 7 DC slots and 5 columns. With three
                    ' in-use chemicals the array becomes (6, 4, 2).
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(6, 4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1)
                    ' Defaults are written for every row first, so each number box built next gets
                    ' a DefaultValueStr. Then SetUserData copies the chosen data set over
                    ' DCtb_MC_UserDataStr.
                    If SetDCMCDefaultData(DCindex0to5) Then
                        If SetUserData("Defaults", DCindex0to5) Then
                            ' Second pass over the same in-use chemicals. It builds the combo and
                            ' four number boxes per row from DCtb_MC_UserDataStr; its result is
                            ' not checked, and the load continues either way.
                            makeFillMCpanelWithData(1, 1)
                        End If
                    End If
                End If
            ElseIf Not MainSteps.PD.needToReadDCMCfromDefaultData(DCindex0to1) Then
                ' Same sequence as the branch above, except that SetUserData copies the saved file
                ' data instead of the defaults.
                If makeFillMCpanelWithData(0, 1) Then
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(6, 4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1)
                    If SetDCMCDefaultData(DCindex0to5) Then
                        If SetUserData("FileData", DCindex0to5) Then
                            makeFillMCpanelWithData(1, 1)
                        End If
                    End If
                End If
            End If
            '
            ReDim Preserve DCtb_MC_UserDataStr_Org(4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1)
            '
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
            ' The snapshot array was resized just above to (4, RowCount - 1). The snapshot holds
            ' the values as loaded, before any edit, because each change handler was attached only
            ' after its control's initial value was set.
            saveOriginalData(DCindex0to5)
            '
            Me.Visible = True
            '
            'Set Pointing Form
            If ptrType.ToUpper = "MainStepsPtr".ToUpper Then
                ' The calling form is hidden rather than closed, so it can be shown again later.
                MainStepsPtr.Visible = False
            ElseIf ptrType.ToUpper = "Step3CombinedPtr".ToUpper Then
                Step3CombinedPtr.Visible = False
            End If
            '
        Catch ex As Exception
            ' An exception stops OnLoad at that point and is only reported, so the steps after it,
            ' which may include showing the form, do not run.
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "OnLoad", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies columns 0 to 4 of every counted row of DCtb_MC_UserDataStr for the given DC into the
    ''' snapshot. It relies on OnLoad having sized the snapshot to the row count first; otherwise
    ''' the index goes out of range and the catch reports it with a False result.
    ''' </summary>
    Private Function saveOriginalData(ByVal DCindex0to5Arg As Integer) As Boolean
        Dim i As Integer, j As Integer

        Try
            'Initialize
            saveOriginalData = False

            For j = 0 To MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1
                For i = 0 To 4
                    DCtb_MC_UserDataStr_Org(i, j) = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, i, j)
                Next i
            Next j
            saveOriginalData = True

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "saveOriginalData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets the heading to the selected DC's title followed by its units in parentheses, so a title
    ''' T with units U reads "T (U)". It returns the title's Top plus 60 through topControlLast. It
    ''' returns False only when an exception was caught, and in that case OnLoad stops.
    ''' </summary>
    Private Function buildDCtitle(ByRef topControlLast As Integer) As Boolean
        Dim DCindex0to5 As Integer
        Dim clearDataFlag As Boolean = True
        Try
            buildDCtitle = False
            '
            'Make the DC Concentration/Exposure Title - DCconcentrationTitle
            With DCconcentrationTitle
                topControlLast = .Top
                DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
                Dim title As String = ModuleGlobalVariables.DCtitle(DCindex0to5) & " (" & ModuleGlobalVariables.DCunits(DCindex0to5) & ")"
                .Text = title
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            End With
            topControlLast += 60
            buildDCtitle = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "buildDCtitle", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes one default row per in-use chemical into DCtb_MC_DefaultDataStr for the given DC:
    ''' distribution "Constant", blank Mean and StdDev, Min "0" and Max Str(1.0E+32). Rows are
    ''' numbered by a separate counter over in-use chemicals only. If only chemicals 1 and 3 of 0 to
    ''' 3 are in use, they land in rows 0 and 1, matching the rows made by makeFillMCpanelWithData.
    ''' </summary>
    Private Function SetDCMCDefaultData(ByVal DCindex0to5Arg As Integer) As Boolean
        Dim i As Integer, chem_index As Integer = -1
        Try
            '
            'Initialize
            SetDCMCDefaultData = False
            '
            For i = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(i) Then
                    chem_index += 1
                    'Select the Distribution and Set the Mean, StdDev, Min, and Max Here
                    'Also, might need to check data to use
                    MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, 0, chem_index) = "Constant"
                    For j As Integer = 1 To 2
                        MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, j, chem_index) = ""
                    Next j
                    MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, 3, chem_index) = "0"
                    ' Str puts a leading space before a positive number, so this default is stored
                    ' with a space in front. makeDCMCtextBox trims it before showing it and before
                    ' comparing it.
                    MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, 4, chem_index) = Str(1.0E+32)
                End If
            Next i
            '
            SetDCMCDefaultData = True
            '
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "SetDCMCDefaultData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies columns 0 to 4 of every counted row for the given DC into DCtb_MC_UserDataStr. The
    ''' source is the defaults when DataSet is "Defaults", or the saved DCtb_MC_Data_Str when it is
    ''' "FileData". The match is case-sensitive, and any other text leaves the user data unchanged
    ''' but still returns True. Both sources must hold at least RowCount rows or the catch reports
    ''' an index error.
    ''' </summary>
    Private Function SetUserData(ByVal DataSet As String, ByVal DCindex0to5Arg As Integer) As Boolean
        Dim i As Integer, j As Integer
        Try
            '
            'Initialize
            SetUserData = False
            '
            If DataSet = "Defaults" Then
                For i = 0 To MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1
                    For j = 0 To 4
                        MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, j, i) = MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, j, i)
                    Next j
                Next i
            ElseIf DataSet = "FileData" Then
                For i = 0 To MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1
                    For j = 0 To 4
                        MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, j, i) = MainSteps.PD.RDC_MC.DCtb_MC_Data_Str(DCindex0to5Arg, j, i)
                    Next j
                Next i
            End If
            '
            SetUserData = True
            '
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bHumanMCEditViewReceptorDBMC", "SetUserData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Walks the in-use chemicals once and, for each row, makes either the read-only name box
    ''' (thePanel 0) or the distribution combo and four number boxes (thePanel 1). Other values show
    ''' a message for each row and build nothing. Both passes start tTop at 10 and step 24 per row,
    ''' so row 0 sits at 34 and row 1 at 58, which lines names and inputs up. Returns False as soon
    ''' as a helper fails, and earlier rows stay on the panel.
    ''' </summary>
    Private Function makeFillMCpanelWithData(ByVal thePanel As Integer, ByVal MakeTextBoxFlag As Integer) As Boolean
        'thepanel = 1 for DCmcPanel, thePanel = 2 for opinionMCpanel
        '
        'General Function Variables 
        Dim idx, j As Integer
        Dim lTitle As New Label, lChemName As String, FormulaIndex As Integer
        Dim myRTBN As New RichTextBox
        Dim step3DCTBN As New numberTextBox.numberTextBox
        Dim DCindex0to5 As Integer  'depends on number of DC
        'Used to place Labels and Textboxes
        Dim tTop As Integer
        ' Counts in-use chemicals only and is the row index into every RDC_MC row dimension, while
        ' idx indexes the full chemical list.
        Dim chem_index As Integer = -1

        Try
            makeFillMCpanelWithData = False
            '
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
            tTop = 10

            'First do the labels
            For idx = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(idx) Then
                    chem_index += 1
                    'Make the Label and Textbox with Data
                    Select Case thePanel
                        Case 0
                            'Chemical Name
                            makeDCMCRTFbox(myRTBN, tTop, MainSteps.PDNS.CHEM.Chem_names(idx), MakeTextBoxFlag)
                        Case 1
                            'Distribution
                            Dim mySelection As Integer
                            Dim enableMean As Boolean
                            Dim enableStdDev As Boolean
                            Dim enableMin As Boolean
                            Dim enableMax As Boolean
                            ' Picks the combo index, and which number boxes are shown, from the
                            ' stored distribution compared case-insensitively. Constant shows Mean
                            ' only; Normal and Log-normal show all four; Uniform shows Min and
                            ' Max; Triangular shows Mean, Min and Max. VB does not reset a Dim
                            ' without an initializer on each loop pass, so unrecognised text keeps
                            ' the previous row's choice. On the first row that means index 0 with
                            ' all four boxes hidden.
                            If MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 0, chem_index).ToUpper = "Constant".ToUpper Then
                                mySelection = 0
                                enableMean = True
                                enableStdDev = False
                                enableMin = False
                                enableMax = False
                            ElseIf MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 0, chem_index).ToUpper = "Normal".ToUpper Then
                                mySelection = 1
                                enableMean = True
                                enableStdDev = True
                                enableMin = True
                                enableMax = True
                            ElseIf MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 0, chem_index).ToUpper = "Log-normal".ToUpper Then
                                mySelection = 2
                                enableMean = True
                                enableStdDev = True
                                enableMin = True
                                enableMax = True
                            ElseIf MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 0, chem_index).ToUpper = "Uniform".ToUpper Then
                                mySelection = 3
                                enableMean = False
                                enableStdDev = False
                                enableMin = True
                                enableMax = True
                            ElseIf MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 0, chem_index).ToUpper = "Triangular".ToUpper Then
                                mySelection = 4
                                enableMean = True
                                enableStdDev = False
                                enableMin = True
                                enableMax = True
                            End If
                            ' The combo advances tTop by 24 to this row's line. Each "tTop -= 24"
                            ' below cancels that step before a number box adds it back, so all
                            ' five controls of a row share one Top. Entering row 0 with tTop = 10,
                            ' the combo and the four boxes all get Top 34, and tTop is 34 for the
                            ' next row. A False from any helper jumps past the success flag.
                            If Not makeDCMCcomboBox(tTop, mySelection, LabelDist.Left, 0, chem_index, MakeTextBoxFlag) Then GoTo makeFillMCpanelEndWithErr
                            'Mean
                            tTop -= 24
                            ' lChemName receives column 1 of the stored row. The three blocks
                            ' below do the same for columns 2, 3 and 4, each at its own header
                            ' label's Left.
                            lChemName = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 1, chem_index)
                            If Not makeDCMCtextBox(DCindex0to5, tTop, lChemName, LabelMean.Left, 1, enableMean, chem_index, MakeTextBoxFlag) Then GoTo makeFillMCpanelEndWithErr
                            'StdDev
                            tTop -= 24
                            lChemName = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 2, chem_index)
                            If Not makeDCMCtextBox(DCindex0to5, tTop, lChemName, LabelStdDev.Left, 2, enableStdDev, chem_index, MakeTextBoxFlag) Then GoTo makeFillMCpanelEndWithErr
                            'Min
                            tTop -= 24
                            lChemName = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 3, chem_index)
                            If Not makeDCMCtextBox(DCindex0to5, tTop, lChemName, LabelMin.Left, 3, enableMin, chem_index, MakeTextBoxFlag) Then GoTo makeFillMCpanelEndWithErr
                            'Max
                            tTop -= 24
                            lChemName = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, 4, chem_index)
                            If Not makeDCMCtextBox(DCindex0to5, tTop, lChemName, LabelMax.Left, 4, enableMax, chem_index, MakeTextBoxFlag) Then GoTo makeFillMCpanelEndWithErr

                        Case Else
                            ' Shown once for each in-use chemical, and the function still returns
                            ' True.
                            MsgBox("Case not coded in makeFillOneMCpanelWithData()")
                    End Select
                End If
            Next idx

            ' After the name column, a blank 24-pixel label is added one row below the last name
            ' box, so the panel's content extends past the final row.
            If thePanel = 0 Then
                Dim lDummy As New Label
                With lDummy
                    .Left = PanelScroll.Location.X + 22
                    .Width = 350
                    tTop += 24
                    .Top = tTop
                    .Height = 24
                    .Text = ""
                End With
                PanelScroll.Controls.Add(lDummy)
            End If
            '
            makeFillMCpanelWithData = True
            '
makeFillMCpanelEndWithErr:
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "makeFillMCpanelWithData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates a new read-only RichTextBox for one chemical name, replacing whatever the ByRef
    ''' argument held. It places the box 24 pixels below tTop and advances tTop. The RTF is built by
    ''' inserting the name between the fixed pieces RTFfixed(0) to RTFfixed(2) and RTFfixed(3). It
    ''' also records the name in DCtb_MC_Descriptions and increments DCtb_MC_RowCount, so these
    ''' calls define how many rows the other arrays hold.
    ''' </summary>
    Private Sub makeDCMCRTFbox(ByRef myRTB As RichTextBox, ByRef tTop As Integer, ByVal chemName As String, ByVal MakeTextBoxFlag As Integer)
        Dim numRTFlines As Integer 'depends on number of sources
        Try
            myRTB = New RichTextBox
            With myRTB
                .Left = PanelScroll.Location.X + 22
                .Width = 350
                tTop += 24
                .Top = tTop
                .Height = 26
                .BorderStyle = BorderStyle.None
                .ReadOnly = True
                .ScrollBars = RichTextBoxScrollBars.None
                .ReadOnly = True
                .BackColor = Color.Gray
                .BackColor = ModuleGlobalVariables.ControlColorBlue
                .TabStop = False
                numRTFlines = UBound(RTFtext)
                .SelectAll()
                .Rtf = RTFfixed(0) & RTFfixed(1) & RTFfixed(2) & chemName & RTFfixed(3)
                'Used in verify input data, ... these arrays are re-sized with each call to MakeLabelAndTextBox when MakeTextBoxFlag =1
                '  when MakeTextBoxFlag =1.  Calling arrays are not redefined. Always continue MakeTextBoxFlag =2 until the Next Label is Made
                '  and then MakeTextBoxFlag =1.  Always define the first values in the array with a call MakeTextBoxFlag =1 before MakeTextBoxFlag =2
                If MakeTextBoxFlag = 1 Then
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_Descriptions(MainSteps.PD.RDC_MC.DCtb_MC_RowCount)
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_DataTop(4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount)
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_DataLeft(4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount)
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_DataName(4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount)
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(6, 4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount)
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_DataValid(6)
                    ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_useDefaultValuesFlag(6, MainSteps.PD.RDC_MC.DCtb_MC_RowCount)
                End If
                MainSteps.PD.RDC_MC.DCtb_MC_Descriptions(MainSteps.PD.RDC_MC.DCtb_MC_RowCount) = chemName
                MainSteps.PD.RDC_MC.DCtb_MC_RowCount += 1
            End With
            PanelScroll.Controls.Add(myRTB)

        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("DynamicInputFormStep3DC_MC", "", "makeDCMCRTFbox", ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' With MakeTextBoxFlag 1, makes a drop-down-only combo 75 pixels wide at offsetX on the next
    ''' 24-pixel line and selects lSelectedIndex. It records the combo's position and name in
    ''' DCtb_MC_DataTop, DCtb_MC_DataLeft and DCtb_MC_DataName, then adds it to the panel. With flag
    ''' 2, tTop is not advanced; the existing combo is found by its recorded position and only its
    ''' selection changes. Any other flag shows a message and returns False.
    ''' </summary>
    Private Function makeDCMCcomboBox(ByRef tTop As Integer, ByVal lSelectedIndex As Integer, ByVal offsetX As Integer, ByVal dataColumnIndex_0_to_4 As Integer, ByVal rowIndex As Integer, _
                                        ByVal MakeTextBoxFlag As Integer) As Boolean
        Dim myComboBox As ComboBox, tComboBox As ComboBox, tControlCurrent As Object
        'ByVal dataColumnIndex_0_to_4 is the index into data arrarys : DCtb_MC_DataTop(), DCtb_MC_DataLeft, DCtb_MC_DataName - the column of data (Left to Right)
        'ByVal rowIndex j is the index into data arrarys : DCtb_MC_DataTop(), DCtb_MC_DataLeft, DCtb_MC_DataName - the chemical number (Top to bottom)
        Dim index As Integer, jIcoTop As Integer, iIcoLeft As Integer

        Try
            makeDCMCcomboBox = False
            '
            If MakeTextBoxFlag = 1 Then
                myComboBox = New ComboBox
                With myComboBox
                    .Left = offsetX
                    .Width = 75
                    tTop += 24
                    .Top = tTop
                    .Height = 24

                    .DropDownStyle = ComboBoxStyle.DropDownList
                    'Make the list:
                    '  Should always have the constant value
                    '  Need to look up options in the data table assigned to the chemical
                    '
                    .Items.Add("Constant")
                    .Items.Add("Normal")
                    .Items.Add("Log-normal")
                    .Items.Add("Uniform")
                    .Items.Add("Triangular")
                    .SelectedIndex = lSelectedIndex
                    'Update PD
                    MainSteps.PD.RDC_MC.DCtb_MC_DataTop(dataColumnIndex_0_to_4, rowIndex) = tTop
                    MainSteps.PD.RDC_MC.DCtb_MC_DataLeft(dataColumnIndex_0_to_4, rowIndex) = offsetX
                    ' The AccessibleName built from row and column is how the change handler later
                    ' recovers this control's row through parseNameForRowColumn.
                    .AccessibleName = makeMCname("cb_", rowIndex, dataColumnIndex_0_to_4)
                    MainSteps.PD.RDC_MC.DCtb_MC_DataName(dataColumnIndex_0_to_4, rowIndex) = .AccessibleName
                    'Do not need Tooltips
                End With
                PanelScroll.Controls.Add(myComboBox)
                ' The handler is attached only after SelectedIndex is set, so building the combo
                ' does not write back into DCtb_MC_UserDataStr.
                AddHandler myComboBox.SelectedIndexChanged, AddressOf DynamicCombobox_SelectedIndexChanged
            ElseIf MakeTextBoxFlag = 2 Then
                ' Every combo on the panel is compared. Any combo whose X and Y both equal the
                ' recorded Left and Top gets the new selection.
                For index = 0 To PanelScroll.Controls.Count - 1
                    tControlCurrent = PanelScroll.Controls.Item(index)
                    If tControlCurrent.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                        tComboBox = tControlCurrent
                        jIcoTop = tComboBox.Location.Y
                        iIcoLeft = tComboBox.Location.X
                        If jIcoTop = MainSteps.PD.RDC_MC.DCtb_MC_DataTop(dataColumnIndex_0_to_4, rowIndex) And iIcoLeft = MainSteps.PD.RDC_MC.DCtb_MC_DataLeft(dataColumnIndex_0_to_4, rowIndex) Then
                            tComboBox.SelectedIndex = lSelectedIndex
                        End If
                    End If
                Next index
            Else
                MsgBox("Error in function makeDCMCComboBox() " & vbLf & "Need additional code" & vbLf & "Unable to continue")
                Exit Function
            End If
            '
            makeDCMCcomboBox = True
        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "makeDCMCcomboBox", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of makeDCMCcomboBox for columns 1 to 4. Flag 1 creates a 60-pixel numberTextBox
    ''' on the next 24-pixel line with bounds 0 to 1.0E+32 and the DC's default as DefaultValueStr.
    ''' Flag 2 finds the existing box by recorded position and refreshes its name, text and
    ''' visibility. The enable flags from makeFillMCpanelWithData arrive as tbVisible_1_to_4 and set
    ''' Visible, so a hidden column is also skipped by CheckDCMCconcentrationsData.
    ''' </summary>
    Private Function makeDCMCtextBox(ByVal DCindex0to5Arg As Integer, ByRef tTop As Integer, ByVal lText As String, ByVal offsetX As Integer, _
                                     ByVal dataColumnIndex_1_to_4 As Integer, ByVal tbVisible_1_to_4 As Boolean, ByVal rowIndex As Integer, ByVal MakeTextBoxFlag As Integer) As Boolean
        'ByVal dataColumnIndex_1_to_4 is the index into data arrarys : DCtb_MC_DataTop(), DCtb_MC_DataLeft, DCtb_MC_DataName - the column of data (Left to Right)
        'ByVal rowIndex j is the index into data arrarys : DCtb_MC_DataTop(), DCtb_MC_DataLeft, DCtb_MC_DataName - the chemical number (Top to bottom)
        Dim myTextBox As numberTextBox.numberTextBox, tTextBox As numberTextBox.numberTextBox
        Dim tDefaultValue As String, tControlCurrent As Object
        Dim index As Integer, jTextBoxTop As Integer, iTextBoxLeft As Integer

        Try
            makeDCMCtextBox = False
            '
            If MakeTextBoxFlag = 1 Then
                textBoxCount += 1
                myTextBox = New numberTextBox.numberTextBox
                With myTextBox
                    'Spacings for the textboxes
                    .Left = offsetX
                    .Width = 60
                    tTop += 24
                    .Top = tTop
                    .Height = 24
                    ' The stored text goes through Trim and fromProgNum_toNtb on the way in.
                    ' DynamicTextbox_TextChanged passes the box text through fromNtb_toProgNum and
                    ' Trim before comparing it with the stored value and storing it.
                    .Text = fromProgNum_toNtb(Trim(lText))
                    .UseCommaInNumber = MainSteps.NR.UseCommaInNumber
                    'Update PD
                    MainSteps.PD.RDC_MC.DCtb_MC_DataTop(dataColumnIndex_1_to_4, rowIndex) = tTop
                    MainSteps.PD.RDC_MC.DCtb_MC_DataLeft(dataColumnIndex_1_to_4, rowIndex) = offsetX
                    .AccessibleName = makeMCname("tb_", rowIndex, dataColumnIndex_1_to_4)
                    MainSteps.PD.RDC_MC.DCtb_MC_DataName(dataColumnIndex_1_to_4, rowIndex) = .AccessibleName
                    tDefaultValue = Trim(MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, dataColumnIndex_1_to_4, rowIndex))
                    If (myTextBox.Text = "" And Not tDefaultValue = "") Or (Not myTextBox.Text = "" And tDefaultValue = "") Then
                        'The textBox and ConcentrationsGeneric(i, j) are not in agreement
                    ElseIf (Not myTextBox.Text = "" And Not tDefaultValue = "") Then
                        If Val(lText) = Val(tDefaultValue) Then
                            'The textBox and ConcentrationsGeneric(i, j) are in agreement
                        End If
                    End If
                    .BackColor = myDefaultBackColor
                    .Min = 0.0#
                    .Max = 1.0E+32
                    .ComboBoxDependent = False
                    .ComboBoxItemSelected = False
                    .ValueCheck = "None"
                    .DefaultValueStr = fromProgNum_toNtb(MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, dataColumnIndex_1_to_4, rowIndex))
                End With
                PanelScroll.Controls.Add(myTextBox)
                myTextBox.Visible = tbVisible_1_to_4
                ' Attached after Text is set, so the initial value does not trigger a write into
                ' DCtb_MC_UserDataStr.
                AddHandler myTextBox.TextChanged, AddressOf DynamicTextbox_TextChanged
            ElseIf MakeTextBoxFlag = 2 Then
                ' Every numberTextBox on the panel is compared by position, and each one at the
                ' recorded Top and Left is refreshed.
                For index = 0 To PanelScroll.Controls.Count - 1
                    tControlCurrent = PanelScroll.Controls.Item(index)
                    If tControlCurrent.GetType Is GetType(numberTextBox.numberTextBox) Then
                        tTextBox = tControlCurrent
                        jTextBoxTop = tTextBox.Location.Y
                        iTextBoxLeft = tTextBox.Location.X
                        If jTextBoxTop = MainSteps.PD.RDC_MC.DCtb_MC_DataTop(dataColumnIndex_1_to_4, rowIndex) And iTextBoxLeft = MainSteps.PD.RDC_MC.DCtb_MC_DataLeft(dataColumnIndex_1_to_4, rowIndex) Then
                            tTextBox.AccessibleName = makeMCname("tb_", rowIndex, dataColumnIndex_1_to_4)
                            tTextBox.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
                            tTextBox.Text = fromProgNum_toNtb(Trim(lText))
                            tDefaultValue = Trim(MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5Arg, dataColumnIndex_1_to_4, rowIndex))
                            If (tTextBox.Text = "" And Not tDefaultValue = "") Or (Not tTextBox.Text = "" And tDefaultValue = "") Then
                                'The textBox and ConcentrationsGeneric(i, j) are not in agreement
                            ElseIf (Not tTextBox.Text = "" And Not tDefaultValue = "") Then
                                If Val(lText) = Val(tDefaultValue) Then
                                    'The textBox and ConcentrationsGeneric(i, j) are in agreement
                                End If
                            End If
                            myTextBox.BackColor = myDefaultBackColor
                            tTextBox.Visible = tbVisible_1_to_4
                        End If
                    End If
                Next index
            Else
                MsgBox("Error in function makeDCMCTextBox() " & vbLf & "Need additional code" & vbLf & "Unable to continue")
                Exit Function
            End If
            '
            makeDCMCtextBox = True
        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "makeDCMCtextBox", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores an edited number into DCtb_MC_UserDataStr for the selected DC.
    ''' ModuleGlobalFuncs.compareMCtextBoxNames finds the panel box that matches the sender, and the
    ''' row and column come from its AccessibleName. The second parsed value, tRowI, is used as the
    ''' column index 0 to 4, and the first, tColJ, as the chemical row. A name that cannot be
    ''' matched or parsed shows a message and stores nothing.
    ''' </summary>
    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tRowI As Integer, tColJ As Integer
        Try
            '
            Dim DCindex0to5Arg As Integer
            '  Identify if input data is whole body risk, organ risk, or text or reference data
            '1. what DCindex0to9, row chemicalIndex0to9 - used to access arrays
            DCindex0to5Arg = MainSteps.PD.RDC.DCindexCurrentlySelected
            'Find the chemical name = sender.AccessibleName - this is a textbox name
            Dim myTextBox As System.Windows.Forms.TextBox
            If Not ModuleGlobalFuncs.compareMCtextBoxNames(sender, myTextBox, PanelScroll) Then
                MsgBox("Error comparing textbox names in 'DynamicTextbox_TextChanged function'. ")
                Exit Sub
            End If
            If Not parseNameForRowColumn(myTextBox.AccessibleName, tColJ, tRowI) Then
                MsgBox("Error parsing textbox name in 'DynamicTextbox_TextChanged function'. ")
                Exit Sub
            End If
            '
            'Pick up the change in the textbox data and update the PD (project data) 
            '  arrays - for now doing everything using the 
            '  DCtb_MC_UserDataStr() array-  so any data changes just go here until Apply or ApplyAll
            '  At Apply or ApplyAll everything gets updated.
            ' The entry is written whenever its text differs from the value already stored, blank
            ' included, whether or not it equals the default.
            If Not Trim(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, tRowI, tColJ) Then
                MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, tRowI, tColJ) = Trim(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text))
            End If
        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "DynamicTextbox_TextChanged", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to a new distribution choice. It finds the sending combo and parses its row, then
    ''' gets that row's four number boxes through ModuleGlobalFuncs.get4TextBoxes.
    ''' ModuleGlobalFuncs.setTextBoxStates then updates them for the selected item, and the item's
    ''' text is stored in column 0 of DCtb_MC_UserDataStr. Each failure shows a message and returns
    ''' before the store.
    ''' </summary>
    Private Sub DynamicCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tRowI As Integer, tColJ As Integer
        Try
            Dim myComboBox As System.Windows.Forms.ComboBox
            '
            Dim DCindex0to5 As Integer
            'Make selections in the other MC parameter boxes
            'Identify the exposure concentration index DCindex0to5 from the what menu is selected
            '  Identify if input data is whole body risk, organ risk, or text or reference data
            '1. what DCindex0to9, row chemicalIndex0to9 - used to access arrays
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
            'Get the row (chemicalIndex0to9) and column of the data - from sender.accessibleName 
            If Not compareMCcomboBoxNames(sender, myComboBox) Then
                MsgBox("Error comparing textbox names in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If
            If Not parseNameForRowColumn(myComboBox.AccessibleName, tColJ, tRowI) Then
                MsgBox("Error parsing combobox name in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If
            Dim tb1 As numberTextBox.numberTextBox, tb2 As numberTextBox.numberTextBox, tb3 As numberTextBox.numberTextBox, tb4 As numberTextBox.numberTextBox
            Dim active As System.Windows.Forms.TextBox
            ' get4TextBoxes receives the row parsed from the name (tColJ), not the column.
            If Not ModuleGlobalFuncs.get4TextBoxes(tColJ, tb1, tb2, tb3, tb4, PanelScroll) Then
                MsgBox("Error retrieving four textboxes in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If
            If Not ModuleGlobalFuncs.setTextBoxStates(myComboBox.SelectedItem, tb1, tb2, tb3, tb4, active) Then
                MsgBox("Error setting states in 'DynamicCombobox_SelectedIndexChanged function'. ")
                Exit Sub
            End If

            'Compare the selection with the default
            If myComboBox.SelectedItem = MainSteps.PD.RDC_MC.DCtb_MC_DefaultDataStr(DCindex0to5, tRowI, tColJ) Then
            End If

            myComboBox.BackColor = myDefaultBackColor

            'Update data if it is changed
            MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, tRowI, tColJ) = myComboBox.SelectedItem
        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "DynamicCombobox_SelectedIndexChanged", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the panel for a ComboBox whose non-empty AccessibleName equals the sender's, and
    ''' returns True with that combo in cbx. When none matches it returns False. cbx is then left as
    ''' the last combo examined, or unchanged if the panel holds no combo.
    ''' </summary>
    Private Function compareMCcomboBoxNames(ByRef sender As Object, ByRef cbx As ComboBox) As Boolean
        'Compares the name of the combobox (sender) to the same array of objects (ctrl) on the form 
        '  and returns the name found (ctrl) in a call by reference to minimize the need for the caller to declare.  
        Dim ctrl As Object
        Dim index As Integer
        Try
            'Initialize
            compareMCcomboBoxNames = False
            'Find the controlName =sender.AccessibleName
            For index = 0 To PanelScroll.Controls.Count - 1
                ctrl = PanelScroll.Controls.Item(index)
                If ctrl.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                    cbx = ctrl
                    If Not cbx.AccessibleName = "" Then
                        If cbx.AccessibleName = CType(sender, ComboBox).AccessibleName Then compareMCcomboBoxNames = True : Exit For
                    End If
                End If
            Next index
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "compareMCcomboBoxNames", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Apply must succeed before anything is written, so input that fails validation blocks the
    ''' save and shows a message.
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            '
            If Not Apply() Then
                MsgBox("Data not saved to file")
                Return
            End If
            'put this after apply to prevent error message in myFile
            myFile_Save(False)
            '
        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "File_Save_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same Apply guard as FILE_SAVE_Click, followed by myFile_SaveAs(False).
    ''' </summary>
    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Apply() Then
                MsgBox("Data not saved to file")
                Return
            End If
            myFile_SaveAs(False)
            '
        Catch ex As Exception
            'General function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "File_Save_As_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same Apply-then-save sequence as FILE_SAVE_Click.
    ''' </summary>
    Protected Overrides Sub MainSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Raised by the push button on the MainStepsForm at bottom of the form
        Try
            If Not Apply() Then
                MsgBox("Data not saved to file")
                Return
            End If
            myFile_Save(False)
        Catch ex As Exception
            'General Function to which error was posted
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "MainSave_Click", ex.Message)
        End Try
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        'This was put in because the form is set to .Visible = False to be the last form instead of being closed (Step3 DC for MC and nonMC).
        '  The form screen location and size data were not getting updated.  This Event will capture the values when the Form is closing.
        Try
            ' These are the four values OnLoad applies, so the next load restores this size and
            ' position.
            MainSteps.FormLeft = Me.Left
            MainSteps.FormTop = Me.Top
            MainSteps.FormHeight = Me.Height
            MainSteps.FormWidth = Me.Width
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "OnClosing", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves without Apply, so edits stay only in DCtb_MC_UserDataStr and are not copied to
    ''' DCtb_MC_Data_Str. needToReadDCMCfromDefaultData and the completion flag keep their values.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "Cancel_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the completion flag for the DCindex0to1 slot before Apply, so a failed validation
    ''' leaves it False. On success the project is marked as needing a save and the flag is set.
    ''' Setting DialogResult to OK then closes the form when it is shown modally.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            MainSteps.PD.DCMCsourcesInUseCompleted(DCindex0to1) = False
            If Not Apply() Then
                Return
            End If
            MainSteps.PDNS.NeedToSaveProjectFile = True
            MainSteps.PD.DCMCsourcesInUseCompleted(DCindex0to1) = True
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "ContinueB_Click", ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Runs the checks in order and stops at the first failure. Every visible number box must be
    ''' numeric and non-negative. Then, for Normal, Log-normal and Triangular rows, the Mean must
    ''' lie within Min and Max. Only after both checks is the data compared with the load-time
    ''' snapshot. Step5RiskRadioBState is set to 1 whenever validation passes.
    ''' </summary>
    Private Function Apply() As Boolean
        Dim DCindex0to5 As Integer, failedTest As String
        Try
            'Initialize
            Apply = False
            '
            'Concentrations Data Apply and Validity Checking
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
            If Not CheckDCMCconcentrationsData(True) Then Exit Function
            If Not step3DCMCdataMinMaxCheckOK(DCindex0to5) Then Exit Function
            '
            'Determine if data was changed
            If step3DCMCdataChanged(DCindex0to5, failedTest) Then
                ' Both completion flags are cleared only when step3DCMCdataChanged finds a
                ' difference from the snapshot, or hits an exception, since its result starts
                ' True.
                MainSteps.PD.Step_3d_complete = False
                MainSteps.PD.Step_5_complete = False
            End If
            '
            MainSteps.PD.Step5RiskRadioBState = 1
            '
            'If the data passed the MC checks, now set up the data to save and set .needToReadDCMCfromDefaultData(DCindex0to1) = False
            'The final action is to update the project data
            If UpdateStep3_DCMC_ProjectData() Then MainSteps.PD.needToReadDCMCfromDefaultData(DCindex0to1) = False

            ' The result depends only on the validation steps. UpdateStep3_DCMC_ProjectData's
            ' outcome decides only whether needToReadDCMCfromDefaultData is cleared, and clearing
            ' it makes the next OnLoad read DCtb_MC_Data_Str instead of the defaults.
            Apply = True
            '
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Validates every visible numberTextBox on the panel. Each box's current Y is shifted back by
    ''' how far the title has moved since load. CheckForDCMCconcentrations then matches that
    ''' unscrolled position against DCtb_MC_DataTop and DCtb_MC_DataLeft for the column parsed from
    ''' the box's name. A result of 1 ends with False; 2 (no match) and 3 (valid) continue. Hidden
    ''' boxes are never checked.
    ''' </summary>
    Private Function CheckDCMCconcentrationsData(ByVal ContinueFlag As Boolean) As Boolean
        Dim DCindex0to5 As Integer, i As Integer, j As Integer
        Dim ctrl As Object, step3DCMCText As numberTextBox.numberTextBox, chemName As String, FormulaIndex As Integer, chemIndexWithChemInUse As Integer
        Dim lTopControl As Integer, tTop As Integer, tLeft As Integer, checkedState As Integer
        Dim tControlRowIndex As Integer, tChemIndex As Integer, lActualTitleTop As Integer, lageOfScroll As Integer
        Try
            '
            'Get the Title Location that the MC panel is scrolled to
            lActualTitleTop = DCconcentrationTitle.Location.Y
            'Find how much the scroller is scrolling by
            lageOfScroll = UnscrolledY - lActualTitleTop
            'Initialize
            CheckDCMCconcentrationsData = False
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected

            For i = 0 To PanelScroll.Controls.Count - 1
                '
                'Find the row i and column j to store the data entered in the textbox 
                'All of the data entered for the DC can be identified by the DCindex and the DeltaX values
                'Need to convert the DeltaY values to row index values
                '
                ctrl = PanelScroll.Controls.Item(i)
                If ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    step3DCMCText = ctrl
                    If step3DCMCText.Visible = True Then
                        ' If the title was at Y 120 when loaded and is at 72 now, lageOfScroll is
                        ' 48. A box showing at Y 10 is then checked as Y 58, the Top recorded when
                        ' it was made.
                        lTopControl = step3DCMCText.Location.Y + lageOfScroll
                        tLeft = step3DCMCText.Location.X
                        '
                        If Not parseNameForRowColumn(step3DCMCText.AccessibleName, tChemIndex, tControlRowIndex) Then
                            MsgBox("Error parsing textbox name " & step3DCMCText.AccessibleName & " in function  'CheckDCMCconcentrationsData'. ")
                            GoTo CheckConcentrationsDataEndWithError
                        End If
                        '
                        'The data arrays and controls are ordered by the inUse Chemicals instead of just a list of chemIndex
                        '
                        checkedState = CheckForDCMCconcentrations(tControlRowIndex, ctrl, lTopControl, tLeft)
                        If checkedState = 1 Then
                            GoTo CheckConcentrationsDataEndWithError
                        ElseIf checkedState = 2 Then
                        ElseIf checkedState = 3 Then
                        End If
                    End If
                End If
            Next i
            '
            MainSteps.PD.RDC_MC.DCtb_MC_DataValid(DCindex0to5) = True
            ' After all boxes pass, the DC's data is marked valid and the use-defaults flag is
            ' cleared for each in-use row. j counts in-use chemicals only, matching the row
            ' numbering used throughout.
            j = -1
            For i = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(i) Then
                    j += 1
                    MainSteps.PD.RDC_MC.DCtb_MC_useDefaultValuesFlag(DCindex0to5, j) = False
                End If
            Next i
            '
            CheckDCMCconcentrationsData = True
            '
CheckConcentrationsDataEndWithError:
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "CheckDCMCconcentrationsData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks one number box for one column. It returns 2 when the box's unscrolled Top and Left
    ''' match no recorded row of that column, and 3 when they match and the text is a non-negative
    ''' number. It returns 1 when they match but the text is non-numeric, blank or negative, after a
    ''' message naming the chemical and column. The result is set to 1 at the match, so every error
    ''' exit after it returns 1, including an exception.
    ''' </summary>
    Public Function CheckForDCMCconcentrations(ByVal indexColArg As Integer, ByVal ctrl As Object, ByVal Top As Integer, _
                                                                                ByVal Left As Integer) As Integer
        'Checks the data for one chemical and indexColArg DC V
        Dim listCount As Integer, isInList As Boolean, strItem As String
        Dim chemListIndex As Integer, chemNameIndex As Integer
        Dim concValue As Double
        Dim ErrMsg As String
        '
        Try
            'Initialize
            isInList = False
            CheckForDCMCconcentrations = 2
            chemListIndex = -1
            'Get the row i for chemical ChemicalName
            For chemNameIndex = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(chemNameIndex) Then
                    'Find if the textbox contains the location of one of the textboxes in the DCtb_MC_DataLeft() and DCtb_MC_DataTop() arrays
                    chemListIndex = chemListIndex + 1
                    ' chemListIndex counts in-use chemicals only, while chemNameIndex walks the
                    ' full list. After Exit For, chemNameIndex still points at the matched
                    ' chemical, and the messages below use it for the name.
                    If Top = MainSteps.PD.RDC_MC.DCtb_MC_DataTop(indexColArg, chemListIndex) And Left = MainSteps.PD.RDC_MC.DCtb_MC_DataLeft(indexColArg, chemListIndex) Then
                        isInList = True
                        CheckForDCMCconcentrations = 1
                        Exit For
                    End If
                End If
            Next chemNameIndex
            '
            If isInList Then
                'Check for valid input concentration data
                'Data Validity Checking
                If Not myIsNumeric(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)) Then
                    If Not fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text) = "" Then
                        ErrMsg = MainSteps.PDNS.CHEM.Chem_names(chemNameIndex) & _
                                    "  '" & ModuleGlobalVariables.DCMC_ColumnNames(indexColArg) & "' Concentrations Value must be numeric" & vbLf & _
                                    "Please correct data"
                        MsgBox(ErrMsg)
                        '
                        GoTo CheckConcentrationsEndWithError
                    Else
                        ErrMsg = MainSteps.PDNS.CHEM.Chem_names(chemNameIndex) & _
                                        "  '" & ModuleGlobalVariables.DCMC_ColumnNames(indexColArg) & "' Concentration Value is BLANK" & vbLf & _
                                        "Please correct data"
                        MsgBox(ErrMsg)
                        GoTo CheckConcentrationsEndWithError
                    End If
                Else
                    concValue = Val(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text))
                    ' Zero passes and only values below zero are rejected: "-0.5" fails here,
                    ' while "0" reaches the result 3.
                    If concValue < 0.0 Then
                        ErrMsg = MainSteps.PDNS.CHEM.Chem_names(chemNameIndex) & _
                                        "  '" & ModuleGlobalVariables.DCMC_ColumnNames(indexColArg) & "' Concentration Value is NEGATIVE" & vbLf & _
                                        "Please correct data"
                        MsgBox(ErrMsg)
                        '
                        GoTo CheckConcentrationsEndWithError
                    End If
                End If
                CheckForDCMCconcentrations = 3
            End If
            ' Leaves before the error label, keeping 3 or 2 as the result.
            Exit Function
CheckConcentrationsEndWithError:
            '
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "CheckForDCMCconcentrations", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' For Normal, Log-normal and Triangular rows only, converts the stored Mean, Min and Max to
    ''' Double. It rejects the first row whose Mean is below Min or above Max, naming it from
    ''' DCtb_MC_Descriptions. Mean 5 with Min 0 and Max 1E+32 passes, while Mean 5 with Min 10
    ''' fails. Constant and Uniform rows, and the StdDev column, are not checked here.
    ''' </summary>
    Private Function step3DCMCdataMinMaxCheckOK(ByVal DCindex0to5Arg As Integer) As Boolean
        '
        Dim tDist As String, j As Integer
        Dim mean As Double, Max As Double, minimum As Double
        Dim errMsg As String
        '
        Try
            'Check Min and  Max values
            step3DCMCdataMinMaxCheckOK = False
            '
            For j = 0 To MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1
                tDist = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, 0, j)
                If tDist.ToUpper = "Normal".ToUpper Or tDist.ToUpper = "Log-normal".ToUpper Or tDist.ToUpper = "Triangular".ToUpper Then
                    ' Implicit String-to-Double conversion under Option Strict Off. For these
                    ' distributions the Mean, Min and Max boxes are visible, so
                    ' CheckDCMCconcentrationsData has already rejected blank or non-numeric text.
                    ' A string that still fails to convert throws, and the catch returns False.
                    mean = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, 1, j)
                    minimum = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, 3, j)
                    Max = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5Arg, 4, j)
                    If mean < minimum Then
                        errMsg = "The Mean value of " & MainSteps.PD.RDC_MC.DCtb_MC_Descriptions(j) & "  is less than the Min value" & vbLf & _
                                         "Please correct data"
                        MsgBox(errMsg)
                        Exit Function
                    ElseIf mean > Max Then
                        errMsg = "The Mean value of " & MainSteps.PD.RDC_MC.DCtb_MC_Descriptions(j) & "  is greater than the Max value" & vbLf & _
                                     "Please correct data"
                        MsgBox(errMsg)
                        Exit Function
                    End If
                End If
            Next j
            '
            step3DCMCdataMinMaxCheckOK = True
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "step3DCMCdataMinMaxCheckOK", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The result starts True, so an exception counts as a change. Columns 0 to 4 are compared with
    ''' the snapshot. The distribution in column 0 counts as changed when its text differs. Other
    ''' current non-numeric values are skipped, and texts with the same numeric value
    ''' count as unchanged, for example "1.0" and "1". failedTest names the first differing cell.
    ''' </summary>
    Private Function step3DCMCdataChanged(ByVal DCindex0to5 As Integer, ByRef failedTest As String) As Boolean
        Dim i As Integer, j As Integer, mean As Double, organName As String
        Dim ValOrg As Double, ValScreen As Double
        Dim myTextBox As numberTextBox.numberTextBox
        Dim ctrl As Object
        Try
            'Initialize
            step3DCMCdataChanged = True
            For i = 0 To 4
                For j = 0 To MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1
                    ' This branch does nothing. A non-numeric current value is ignored in columns
                    ' 1 to 4, and in column 0 only when it equals the snapshot. A column 0 change
                    ' from "Constant" to "Normal" falls through to the ElseIf and returns True as
                    ' Test 6.
                    If Not myIsNumeric(MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, i, j)) And (i > 0 Or MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, i, j) = DCtb_MC_UserDataStr_Org(i, j)) Then
                    ElseIf Not MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, i, j) = DCtb_MC_UserDataStr_Org(i, j) Then
                        ' Test 4 catches two numbers with different values, such as "2" then
                        ' "2.5". Test 5 catches a number where the snapshot held non-numeric text.
                        If myIsNumeric(MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, i, j)) Then
                            If myIsNumeric(DCtb_MC_UserDataStr_Org(i, j)) Then
                                ValOrg = Val(MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, i, j))
                                ValScreen = Val(DCtb_MC_UserDataStr_Org(i, j))
                                If ValOrg = ValScreen Then
                                Else
                                    failedTest = "Test 4:   .RDC_MC.DCtb_MC_UserDataStr(," & Str(i) & "," & Str(j) & ") <> DCtb_MC_UserDataStr_Org(," & Str(i) & "," & Str(j) & ")"
                                    Exit Function
                                End If
                            Else
                                failedTest = "Test 5:   .RDC_MC.DCtb_MC_UserDataStr(," & Str(i) & "," & Str(j) & ") <> DCtb_MC_UserDataStr_Org(," & Str(i) & "," & Str(j) & ")"
                                Exit Function
                            End If
                        Else
                            failedTest = "Test 6:   .RDC_MC.DCtb_MC_UserDataStr(," & Str(i) & "," & Str(j) & ") <> DCtb_MC_UserDataStr_Org(," & Str(i) & "," & Str(j) & ")"
                            Exit Function
                        End If
                    End If
                Next
            Next i
            ' Reached only when every cell of every row matched the snapshot.
            step3DCMCdataChanged = False
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "step3DCMCdataChanged", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Resizes the row dimension of DCtb_MC_Data_Str to the current row count before copying. The
    ''' other DC slots keep their data for the rows that remain. Going from 4 rows to 3 drops row 3
    ''' for every DC slot, and only the selected DC's cells are then overwritten.
    ''' </summary>
    Private Function UpdateStep3_DCMC_ProjectData() As Boolean
        'Copies the user data of the selected DC to the project data
        'Overwrites changed data with all stored data.  Perhaps could check if the data was changed and just save the screen. unchanged data.

        Dim DCindex0to5 As Integer, i As Integer, j As Integer

        Try
            '
            'Initialize
            UpdateStep3_DCMC_ProjectData = False
            '
            DCindex0to5 = MainSteps.PD.RDC.DCindexCurrentlySelected
            ReDim Preserve MainSteps.PD.RDC_MC.DCtb_MC_Data_Str(6, 4, MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1)
            For j = 0 To MainSteps.PD.RDC_MC.DCtb_MC_RowCount - 1
                For i = 0 To 4
                    MainSteps.PD.RDC_MC.DCtb_MC_Data_Str(DCindex0to5, i, j) = MainSteps.PD.RDC_MC.DCtb_MC_UserDataStr(DCindex0to5, i, j)
                Next i
            Next j
            UpdateStep3_DCMC_ProjectData = True
            '
        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3DC_MC", "UpdateStep3_DCMC_ProjectData", ex.Message)
        End Try
    End Function

End Class
