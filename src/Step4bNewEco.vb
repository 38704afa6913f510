' Shows and edits the ecological toxicity data for each chemical the project has selected. The
' data are two mammalian values, two avian values, five uptake values, each with a reference, and
' a varying set of extra parameter rows that are built into PanelBase when the form loads. OnLoad
' first copies the current values aside, then fills the chemical list and shows the first
' chemical. Changing the list selection writes the screen back to the previous chemical in
' PDNS.CHEM through updatePRJToxicityData before loading the next one, and Restore reloads from
' the *Org copies. Continue saves the current chemical, compares everything with the load-time
' copy to decide whether the Step 5 completion flag must be cleared, and marks this step complete.
Imports System.ComponentModel

Partial Public Class Step4bNewEco
    Inherits MainStepsForm

    ''' <summary>
    ''' Listview position of the chemical whose values were last loaded.
    ''' LVselections_SelectedIndexChanged copies it back into lvSelectionIndex when saving the
    ''' outgoing chemical fails.
    ''' </summary>
    Public lvSelectionIndexPrevious As Integer = 0
    ''' <summary>
    ''' Position of the current row in LVselections, not an index into the chemical arrays.
    ''' findLVselections_DataIndex receives it ByRef, so that call updates it in place.
    ''' </summary>
    Public lvSelectionIndex As Integer
    ''' <summary>
    ''' Index, in the full PDNS.CHEM arrays, of the chemical whose values are on screen.
    ''' updatePRJToxicityData writes into this chemical when the selection changes away from it.
    ''' </summary>
    Public lvSelectionIndexPreviousIntoFullChemSet As Integer = 0
    ''' <summary>
    ''' Index, in the full PDNS.CHEM arrays, of the chemical just selected. When it equals the
    ''' previous index the selection handler does nothing, so re-clicking the same row neither saves
    ''' nor reloads.
    ''' </summary>
    Public lvSelectionIndexIntoFullChemSet As Integer
    Public DBfileName As String

    ''' <summary>
    ''' Hidden in OnLoad's Finally block, so it has to be assigned before this form loads.
    ''' </summary>
    Public step4cEcoPtr As Step4Master

    ''' <summary>
    ''' Always tbLinked after OnLoad. This is the box through which the clicked dynamic reference
    ''' textbox is mirrored.
    ''' </summary>
    Private linkedTextbox As TextBox
    ''' <summary>
    ''' The dynamic reference textbox most recently clicked. Edits made in tbLinked are copied into
    ''' it while linkDataFlag is True.
    ''' </summary>
    Private editedTextbox As TextBox
    ''' <summary>
    ''' Gates the two-way copy between tbLinked and editedTextbox. DynamicTextbox_Click clears it
    ''' while it copies text across, so the copy itself is not echoed back.
    ''' </summary>
    Private linkDataFlag As Boolean

    ' The following are declared to allow the creation of a dynamic collection of unloaded textboxes
    ' or other objects (e.g. an RTF box or a number text box).
    ' Despite what one would think based on VBHelp, they persist.
    Dim Parameter As New Label
    Dim Units As New Label
    Dim InputValue As New TextBox
    ''' <summary>
    ''' Each row built by buildDynamicTextboxes replaces this field with a new control, so after
    ''' loading it refers only to the last value box added. The controls themselves are kept alive
    ''' by PanelBase.Controls.
    ''' </summary>
    Dim InputNumberValue As New numberTextBox.numberTextBox
    Dim Source As New Label
    Dim ToolTip As New ToolTip
    ''' <summary>
    ''' Sized in buildDynamicTextboxes to one slot per chemical parameter column, with zero-based
    ''' slots up to TAlen - 1.
    ''' </summary>
    Dim TextboxAccessibleName() As String
    ''' <summary>
    ''' Load-time copy of mammalian items (1) and (3) for each in-use chemical, as column 0 and
    ''' column 1. set__Step_5_complete compares it with the live data.
    ''' </summary>
    Private Chem_mammalianToxicityLocal(,) As String
    ''' <summary>
    ''' Load-time copy of uptake item (1) for each in-use chemical and uptake slot 0 to 4. Despite
    ''' its name, saveOriginalDataOfConcern fills it from Chem_uptakeToxicity, and
    ''' set__Step_5_complete compares it against the same arrays.
    ''' </summary>
    Private Chem_avianToxicityLocal(,) As String
    ''' <summary>
    ''' Load-time copy of item (3) of every Chem_otherToxicity cell. It has the same column count as
    ''' the live array.
    ''' </summary>
    Private Chem_otherToxicityLocal(,) As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order of calls matters. The snapshot is taken first, before any fill method adds default
    ''' "ND" lists. fillInListView returns the first chemical's full-set index through
    ''' step4bChemIndex, and the fixed boxes and the dynamic rows are then filled for that chemical.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim step4bChemIndex As Integer
        Try
            ' The form stays hidden while controls are created and filled, and the Finally block
            ' shows it again even when a step fails.
            Me.Visible = False

            ' If the snapshot cannot be taken, Step 5 change detection would be meaningless, so
            ' the form closes instead of opening.
            If saveOriginalDataOfConcern() = False Then Me.Close() : Exit Sub

            ' Reuses the position and size shared by the step forms, so moving between steps keeps
            ' the window in place.
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth

            ' UpdateGoBackB runs here while LVselections is still empty, which shows Go Back and
            ' hides Continue. If fillInListView fails below, the form is left in that state.
            EnableRequiredObjects()
            UpdateGoBackB()

            ' Header fields come from MainSteps.PD, the shared project description.
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

            ' fillInListView sets step4bChemIndex ByRef to the full-set index of the first listed
            ' chemical. Each later fill call uses that index.
            If fillInListView(step4bChemIndex) = False Then Exit Sub
            ' This creates the listview that when clicked on will load the appropriate data

            If fillInMammalianAvianTextboxes(step4bChemIndex) = False Then Exit Sub
            ' The fixed boxes and the extra parameter rows are filled from the same first
            ' chemical. fillInOtherTextboxes is not needed at load because buildDynamicTextboxes
            ' writes the initial values itself.
            If fillInUptakeTextboxes(step4bChemIndex) = False Then Exit Sub
            ' Creates the extra Val_/Ref_ rows in PanelBase. Later row lookups in this class
            ' depend on the AccessibleName pattern it assigns.
            If buildDynamicTextboxes() = False Then Exit Sub
            ' After all local chemicals (e.g. lead, benz(a)antheracence, uranium, etc.) and,
            ' optionally, data from the generic chemical database are loaded, the "Other Property" parameters
            ' may be loaded.


            tbLinked.Text = "" : linkedTextbox = tbLinked       ' Everything gets linked to the most bottom textbox
            ' Linking starts switched off. It becomes active only after a dynamic reference box is
            ' clicked, so typing in tbLinked before that changes nothing else.
            linkDataFlag = False

            UpdateGoBackB()

            ' Every fixed numeric box follows the project's decimal-comma setting. Dynamic value
            ' boxes receive the same setting when they are created.
            Me.ntbMamVal1.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbMamVal2.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbAviVal1.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbAviVal2.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbSMval.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbWormVal.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbBenthicVal.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbFishVal.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbPlantVal.UseCommaInNumber = MainSteps.NR.UseCommaInNumber


        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "OnLoad", ex.Message)
        Finally
            ' Runs even after an early Exit Sub or an exception, so the form is always made
            ' visible and step4cEcoPtr always hidden.
            Me.Visible = True
            step4cEcoPtr.Visible = False
        End Try
    End Sub


    ''' <summary>
    ''' The base OnPaint is not called. The label is rewritten on every repaint, so it follows any
    ''' change to project_fullPath_Eco_Receptor_database.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        CurrentDatabaseText.Text = "Current database   =   " & project_fullPath_Eco_Receptor_database

    End Sub

    ''' <summary>
    ''' Returns True after copying the values that affect Step 5 into the three Local arrays, and
    ''' False when anything throws. Only chemicals flagged in Chem_inUse are copied, so other rows
    ''' stay Nothing. Reference texts are not copied, so editing only a reference never clears Step
    ''' 5.
    ''' </summary>
    Private Function saveOriginalDataOfConcern() As Boolean
        Dim ChemNumIndex As Integer
        Dim Rindex As Integer

        Dim CindexAvian As Integer
        Dim CIndexOther As Integer


        Try
            ' The function returns False unless the loop below runs to completion.
            saveOriginalDataOfConcern = False

            ' The first dimension is sized to all chemicals, not only the selected ones, so that
            ' set__Step_5_complete can index by the same full-set index. For example, with
            ' Chem_totalCount = 12 the mammalian copy is 12 × 2.
            ReDim Chem_mammalianToxicityLocal(PDNS.CHEM.Chem_totalCount - 1, 1)
            ReDim Chem_avianToxicityLocal(PDNS.CHEM.Chem_totalCount - 1, 4)
            ' Gets the same second dimension as Chem_otherToxicity, so column positions line up
            ' one to one with the live array.
            ReDim Chem_otherToxicityLocal(PDNS.CHEM.Chem_totalCount - 1, PDNS.CHEM.Chem_otherToxicity.GetUpperBound(1))

            For ChemNumIndex = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(ChemNumIndex) Then
                    ' Item (1) and item (3) are the two numeric slots of the five-item mammalian
                    ' list (CAS, value, reference, value, reference).
                    Chem_mammalianToxicityLocal(ChemNumIndex, 0) = PDNS.CHEM.Chem_mammalianToxicity(ChemNumIndex)(1)
                    Chem_mammalianToxicityLocal(ChemNumIndex, 1) = PDNS.CHEM.Chem_mammalianToxicity(ChemNumIndex)(3)
                    ' Each of the five branches copies item (1) of uptake slot CindexAvian into
                    ' the column with the same number, so column n always matches uptake slot n.
                    For CindexAvian = 0 To 4
                        If CindexAvian = 0 Then
                            Chem_avianToxicityLocal(ChemNumIndex, 0) = PDNS.CHEM.Chem_uptakeToxicity(ChemNumIndex, CindexAvian)(1)
                        ElseIf CindexAvian = 1 Then
                            Chem_avianToxicityLocal(ChemNumIndex, 1) = PDNS.CHEM.Chem_uptakeToxicity(ChemNumIndex, CindexAvian)(1)
                        ElseIf CindexAvian = 2 Then
                            Chem_avianToxicityLocal(ChemNumIndex, 2) = PDNS.CHEM.Chem_uptakeToxicity(ChemNumIndex, CindexAvian)(1)
                        ElseIf CindexAvian = 3 Then
                            Chem_avianToxicityLocal(ChemNumIndex, 3) = PDNS.CHEM.Chem_uptakeToxicity(ChemNumIndex, CindexAvian)(1)
                        ElseIf CindexAvian = 4 Then
                            Chem_avianToxicityLocal(ChemNumIndex, 4) = PDNS.CHEM.Chem_uptakeToxicity(ChemNumIndex, CindexAvian)(1)
                        End If
                    Next
                    ' Item (3) of each Chem_otherToxicity cell is the value slot that the dynamic
                    ' Val_ boxes show and save.
                    For CIndexOther = 0 To PDNS.CHEM.Chem_otherToxicity.GetUpperBound(1)
                        Chem_otherToxicityLocal(ChemNumIndex, CIndexOther) = PDNS.CHEM.Chem_otherToxicity(ChemNumIndex, CIndexOther)(3)
                    Next
                End If
            Next
            saveOriginalDataOfConcern = True


        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "saveOriginalDataOfConcern", ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' The list has items only when chemicals are selected. Without any, only Go Back is offered,
    ''' because Continue would have nothing to save.
    ''' </summary>
    Public Sub UpdateGoBackB()
        Try
            If LVselections.Items.Count > 0 Then
                GoBackB.Visible = False
                ContinueB.Visible = True
            Else
                GoBackB.Visible = True
                ContinueB.Visible = False
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "UpdateGoBackB", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the list has been built and the first row marked. It returns False if
    ''' anything throws, for example when there is no selected chemical, because Items(0) then
    ''' fails.
    ''' </summary>
    Private Function fillInListView(ByRef indexIntoFullChemicalSet As Integer) As Boolean
        'Description: fillInListView() does the following:
        ' 1. Creates a listview based on those chemicals with data in the project file
        ' 2.  Draws the appropriate data to the first component of the listview and 
        '          shades that first row blue

        Dim ipi As Integer
        Dim msiArrayIndex As Integer
        Dim chemNameIndexTemp As Integer
        Dim lvi As ListViewItem
        Dim msi As Integer

        Try
            ' The function stays False unless every step below succeeds.
            fillInListView = False

            ' Rebuilds Chem_selectedChemicals_mapIndexIntoChemicalData before it is read. Entry k
            ' of that map gives the full-set index of list row k.
            ModuleGlobalFuncs.updateSelectedChemicalsMapIntoChemicalData()

            ' Columns are added on each call, so this function must run only once per form
            ' instance.
            LVselections.Columns.Add("Chemical", 140, HorizontalAlignment.Left)
            LVselections.Columns.Add("CAS number", 140, HorizontalAlignment.Left)

            ' Rows are added in map order, so row k shows the chemical at full-set index map(k).
            ' For example, if map = {4, 9}, row 0 shows Chem_names(4) and row 1 shows
            ' Chem_names(9).
            For msiArrayIndex = 0 To PDNS.CHEM.Chem_selectedActiveCount - 1
                chemNameIndexTemp = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(msiArrayIndex)
                lvi = New ListViewItem()
                lvi.Text = PDNS.CHEM.Chem_names(chemNameIndexTemp)
                lvi.SubItems.Add(PDNS.CHEM.Chem_CASnumbers(chemNameIndexTemp))
                lvi.ImageIndex = 0
                LVselections.Items.Add(lvi)
            Next msiArrayIndex

            ' The first row is shaded and loaded without being selected, so no
            ' SelectedIndexChanged fires during loading.
            LVselections.Items.Item(0).BackColor = Color.CornflowerBlue
            ipi = 0
            ' The ByRef argument carries the first chemical's full-set index back to OnLoad for
            ' the fill calls that follow.
            indexIntoFullChemicalSet = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(ipi)

            ' Current and previous are set to the same value, so the first real selection change
            ' saves into this chemical.
            lvSelectionIndexIntoFullChemSet = indexIntoFullChemicalSet
            lvSelectionIndexPreviousIntoFullChemSet = indexIntoFullChemicalSet

            Title.Text = LVselections.Items(ipi).Text & " Ecological Toxicity"
            fillInListView = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "fillInListView", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Shows the mammalian and avian values for one full-set index. Missing lists are first created
    ''' as five "ND" items: CAS, NOAEL value, its reference, LOAEL value, its reference, in the
    ''' order updatePRJToxicityData validates them. Returns False and shows messages if anything
    ''' throws.
    ''' </summary>
    Private Function fillInMammalianAvianTextboxes(ByVal indexIntoChemArg As Integer) As Boolean
        Try
            fillInMammalianAvianTextboxes = False

            ' A matching *Org list is created only together with a new working list. When the
            ' working list already exists, its *Org list is left as it is, and RestoreButton_Click
            ' reads that *Org list.
            If PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg) Is Nothing Then
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg) = New ArrayList
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg).Capacity = 5
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg).Add(PDNS.CHEM.Chem_CASnumbers(indexIntoChemArg))
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg).Add("ND")

                ' The *Org list starts with the same defaults, so Restore on a chemical that had
                ' no data brings back "ND" everywhere.
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg) = New ArrayList
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg).Capacity = 5
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg).Add(PDNS.CHEM.Chem_CASnumbers(indexIntoChemArg))
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_mammalianToxicityOrg(indexIntoChemArg).Add("ND")
            End If

            ' Numeric items pass through fromProgNum_toNtb for display, while reference items are
            ' shown unchanged.
            ntbMamVal1.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg)(1))
            tbMamRef1.Text = PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg)(2)

            ntbMamVal2.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg)(3))
            tbMamRef2.Text = PDNS.CHEM.Chem_mammalianToxicity(indexIntoChemArg)(4)

            ' Avian lists follow the same five-item layout and the same create-once rule as the
            ' mammalian lists.
            If PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg) Is Nothing Then
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg) = New ArrayList
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg).Capacity = 5
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg).Add(PDNS.CHEM.Chem_CASnumbers(indexIntoChemArg))
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg).Add("ND")

                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg) = New ArrayList
                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg).Capacity = 5
                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg).Add(PDNS.CHEM.Chem_CASnumbers(indexIntoChemArg))
                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg).Add("ND")
                PDNS.CHEM.Chem_avianToxicityOrg(indexIntoChemArg).Add("ND")
            End If

            ntbAviVal1.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg)(1))
            tbAviRef1.Text = PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg)(2)

            ntbAviVal2.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg)(3))
            tbAviRef2.Text = PDNS.CHEM.Chem_avianToxicity(indexIntoChemArg)(4)

            fillInMammalianAvianTextboxes = True
        Catch ex As Exception
            MsgBox("Fatal error trying to process fillInMammalianAvianTextboxes() in Step4cEco() " & vbLf & ex.Message)
            MsgBox("I know what the problem is.  It will be fixed when I recreate the toxicity data " & _
                    "from the textbox images")
            GlobalCatchMessage("", "Step4bNewEco", "fillInMammalianAvianTextboxes", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Shows the five uptake values for one chemical. Slots 0 to 4 are small mammal, worm, benthic,
    ''' fish and plant, matching the labels used in updatePRJToxicityData. Any missing slot is
    ''' created with three items (CAS, value, reference), with value and reference set to "ND".
    ''' </summary>
    Private Function fillInUptakeTextboxes(ByVal indexIntoChemArg As Integer) As Boolean
        Try
            fillInUptakeTextboxes = False
            Dim ipi As Integer

            For ipi = 0 To 4
                If PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi) Is Nothing Then
                    PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi) = New ArrayList
                    PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi).Capacity = 3

                    PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi).Add(PDNS.CHEM.Chem_CASnumbers(indexIntoChemArg))
                    PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi).Add("ND")
                    PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi).Add("ND")

                    ' The *Org copy is created only when the working slot was missing, and
                    ' RestoreButton_Click reads it.
                    PDNS.CHEM.Chem_uptakeToxicityOrg(indexIntoChemArg, ipi) = New ArrayList
                    PDNS.CHEM.Chem_uptakeToxicityOrg(indexIntoChemArg, ipi).Capacity = 3
                    PDNS.CHEM.Chem_uptakeToxicityOrg(indexIntoChemArg, ipi).Add(PDNS.CHEM.Chem_CASnumbers(indexIntoChemArg))
                    PDNS.CHEM.Chem_uptakeToxicityOrg(indexIntoChemArg, ipi).Add("ND")
                    PDNS.CHEM.Chem_uptakeToxicityOrg(indexIntoChemArg, ipi).Add("ND")
                End If

                ' The slot number picks the pair of boxes. For example, ipi = 3 fills ntbFishVal
                ' and tbFishRef from item (1) and item (2) of slot 3.
                If ipi = 0 Then
                    ntbSMval.Text = ModuleNF.fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(1))
                    tbSMref.Text = PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(2)
                ElseIf ipi = 1 Then
                    ntbWormVal.Text = ModuleNF.fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(1))
                    tbWormRef.Text = PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(2)
                ElseIf ipi = 2 Then
                    ntbBenthicVal.Text = ModuleNF.fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(1))
                    tbBenthicRef.Text = PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(2)
                ElseIf ipi = 3 Then
                    ntbFishVal.Text = ModuleNF.fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(1))
                    tbFishRef.Text = PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(2)
                ElseIf ipi = 4 Then
                    ntbPlantVal.Text = ModuleNF.fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(1))
                    tbPlantRef.Text = PDNS.CHEM.Chem_uptakeToxicity(indexIntoChemArg, ipi)(2)
                End If
            Next
            fillInUptakeTextboxes = True
        Catch ex As Exception
            MsgBox("Fatal error trying to process fillInUptakeTextboxes() in Step4cEco() " & vbLf & ex.Message)
            MsgBox("I know what the problem is.  It will be fixed when I recreate the toxicity data " & _
                    "from the textbox images")
            GlobalCatchMessage("", "Step4bNewEco", "fillInUptakeTextboxes", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies one chemical's Chem_otherToxicity values and references into the dynamic Val_/Ref_
    ''' boxes, matching each box by its AccessibleName. Returns False on a name that cannot be
    ''' parsed or a stored number outside the parameter's ECO_CS range. In that case boxes earlier
    ''' in PanelBase.Controls order have already been updated and later ones keep the previous
    ''' chemical's text.
    ''' </summary>
    Private Function fillInOtherTextboxes(ByVal indexIntoFullChemicalSet As Integer) As Boolean
        Dim Pindex As Integer
        Dim Cindex As Integer
        Dim msg As String
        Dim cntr As Integer
        Dim ctrl As Object
        Dim isvalid As Boolean

        Dim ntb As numberTextBox.numberTextBox
        Dim rbx As TextBox
        Dim chem_val As Double

        Try
            fillInOtherTextboxes = False

            ' Scans all of PanelBase, including fixed designer controls. The test below keeps only
            ' boxes whose names start with VAL or REF.
            For cntr = 0 To PanelBase.Controls.Count - 1
                ctrl = PanelBase.Controls.Item(cntr)
                isvalid = False
                ' The exact-type test means a numberTextBox is never handled as a plain TextBox,
                ' so each control type reaches only its own branch.
                If ctrl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    rbx = CType(ctrl, TextBox)
                    ' The form's own AccessibleName is used as scratch space for the current
                    ' control's name, and it is overwritten on each pass.
                    Me.AccessibleName = rbx.AccessibleName
                    isvalid = True
                ElseIf ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    ntb = CType(ctrl, numberTextBox.numberTextBox)
                    Me.AccessibleName = ntb.AccessibleName
                    isvalid = True
                End If

                If isvalid Then
                    If Mid(Me.AccessibleName, 1, 3).ToUpper = "VAL" Or _
                       Mid(Me.AccessibleName, 1, 3).ToUpper = "REF" Then
                        ' The name is "Val_<row>_<ECO_CS index>" or "Ref_<row>_<ECO_CS index>".
                        ' Cindex is used as the one-based row, hence Cindex - 1 for the
                        ' Chem_otherToxicity column. Pindex indexes the ECO_CS Min, Max and
                        ' Descriptions arrays.
                        If parseNameForRowColumn(Me.AccessibleName, Cindex, Pindex) = False Then
                            MsgBox("Error parsing textbox name " & Me.AccessibleName & _
                                    " in function  'fillInOtherTextboxes'. ")
                            Exit Function
                        End If

                        If Mid(Me.AccessibleName, 1, 3).ToUpper = "VAL" Then
                            ' Only numeric stored values are range-checked. For example, with Min
                            ' = 0 and Max = 1, a stored 1.5 triggers the "greater than maximum"
                            ' message and stops the whole fill.
                            If myIsNumeric(PDNS.CHEM.Chem_otherToxicity(indexIntoFullChemicalSet, Cindex - 1)(3)) Then
                                chem_val = PDNS.CHEM.Chem_otherToxicity(indexIntoFullChemicalSet, Cindex - 1)(3)
                                If chem_val < PDNS.ECO_CS.Min(Pindex) Then
                                    msg = PDNS.ECO_CS.Descriptions(Pindex) & " = " & Str(fromProgNum_toNtb(chem_val)) & _
                                          "   is less than minimum allowable value of " & Str(fromProgNum_toNtb(PDNS.ECO_CS.Min(Pindex))) & vbLf & "Please correct"
                                    MsgBox(msg)
                                    Exit Function
                                ElseIf chem_val > PDNS.ECO_CS.Max(Pindex) Then
                                    msg = PDNS.ECO_CS.Descriptions(Pindex) & " = " & Str(fromProgNum_toNtb(chem_val)) & _
                                          "   is greater than maximum allowable value of " & Str(fromProgNum_toNtb(PDNS.ECO_CS.Max(Pindex))) & vbLf & "Please correct"
                                    MsgBox(msg)
                                    Exit Function
                                Else
                                    CType(ctrl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(PDNS.CHEM.Chem_otherToxicity(indexIntoFullChemicalSet, Cindex - 1)(3))
                                End If
                            ElseIf CType(ctrl, numberTextBox.numberTextBox).Text = "" Then
                                ' A non-numeric stored value such as "ND" is copied into the box
                                ' unchanged through fromProgNum_toNtb, whatever the box held
                                ' before.
                                CType(ctrl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(PDNS.CHEM.Chem_otherToxicity(indexIntoFullChemicalSet, Cindex - 1)(3))
                            Else
                                CType(ctrl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(PDNS.CHEM.Chem_otherToxicity(indexIntoFullChemicalSet, Cindex - 1)(3))
                            End If
                        ElseIf Mid(Me.AccessibleName, 1, 3).ToUpper = "REF" Then
                            ' Reference boxes receive item (4) of the same cell whose item (3)
                            ' feeds the matching Val_ box.
                            CType(ctrl, TextBox).Text = PDNS.CHEM.Chem_otherToxicity(indexIntoFullChemicalSet, Cindex - 1)(4)

                        Else
                            MsgBox("Error in textbox name " & Me.AccessibleName & _
                                    " in function  'fillInOtherTextboxes'. ")
                            Exit Function
                        End If
                    End If
                End If
            Next

            fillInOtherTextboxes = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "fillInOtherTextboxes", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Adds one label, units box, value box and reference box per qualifying ECO_CS parameter, in
    ''' rows 24 pixels apart below LabelOther. Labels, units and starting values are taken from the
    ''' first selected chemical. Returns False after a message if a parameter name is missing from
    ''' Chem_parameterNames. On any exception it also closes the form.
    ''' </summary>
    Private Function buildDynamicTextboxes() As Boolean
        Dim chemiDex As Integer
        Dim ipi As Integer
        Dim indexParamChem As Integer
        Dim parmiFound As Boolean
        Dim lastValueMade As Integer
        Dim rtb As New System.Windows.Forms.RichTextBox
        Dim unitsText As String
        Dim mliFlag As Boolean = True


        Dim TAlen As Integer
        ' TAlen is the total allocated length of TextboxAccessibleName()
        ' which is eventually a "0" based index.
        Dim TAindex As Integer = -1

        Try
            buildDynamicTextboxes = False

            ' Labels and units are the same for every chemical, so the first selected chemical is
            ' used to supply them and the starting values.
            chemiDex = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(0) ' Use the first chemical 

            ' TAlen is the number of valid chemical parameters (as opposed to whether they have units or
            ' are used in the Food Web Model)
            TAlen = 1 + PDNS.CHEM.Chem_parameters_last_col - PDNS.CHEM.Chem_parameters_first_col
            ' One slot per parameter column, from Chem_parameters_first_col to
            ' Chem_parameters_last_col. For example, columns 5 to 12 give TAlen = 8 and slots 0 to
            ' 7.
            ReDim TextboxAccessibleName(TAlen - 1)
            ' The preceding redLine statement results in a '0' based index with the last valid value = TAlen-1
            lastValueMade = 0

            ' Starts at ECO_CS index 1, so entry 0 never becomes a row.
            For ipi = 1 To PDNS.ECO_CS.Count - 1
                If PDNS.ECO_CS.XLSsheetName(ipi).ToUpper = "CHEMICAL DB" Then
                    ' A parameter becomes a row only if it is on the "CHEMICAL DB" sheet and is
                    ' either used in the food web (when Step2Choice is not "Human") or used in
                    ' plant uptake (when PlantUptakeModelUsed is set).
                    If (PD.Step2Choice <> "Human" And Trim(PDNS.ECO_CS.Used_In_Food_Web(ipi)).ToUpper = "YES") Or _
                       (PD.PlantUptakeModelUsed And Trim(PDNS.ECO_CS.Used_In_Plant_Uptake(ipi)).ToUpper = "YES") Then
                        parmiFound = False
                        For indexParamChem = 0 To PDNS.CHEM.Chem_parameterNames.GetUpperBound(0) - 1
                            If PDNS.CHEM.Chem_parameterNames(indexParamChem).ToUpper = PDNS.ECO_CS.Descriptions(ipi).ToUpper Then
                                parmiFound = True
                                Exit For
                            End If
                        Next indexParamChem
                        ' A qualifying parameter with no matching chemical parameter name stops
                        ' the build with a message. Rows already added stay in the panel.
                        If parmiFound = False Then
                            MsgBox("Unable to find chemical parameter " & PDNS.ECO_CS.Descriptions(ipi) & " in sheet 'Chemical DB'")
                            Exit Function
                        End If

                        ' Row numbers start at 1. Row n reads column n - 1 of Chem_otherToxicity,
                        ' so the qualifying ECO_CS entries must be in the same order as those
                        ' columns.
                        lastValueMade = lastValueMade + 1

                        'Load Label controls for Units, Reference
                        Parameter = New Label
                        With Parameter
                            ' Subtracting PanelBase.Left converts form coordinates into
                            ' coordinates relative to the panel the label is added to.
                            .Left = LabelMammNOAL.Left - PanelBase.Left
                            .Width = UnitsLabel.Left - LabelMammNOAL.Left
                            ' Row 3, for example, is placed at LabelOther.Top + 72.
                            .Top = LabelOther.Top + 24 * (lastValueMade)
                            ' Item (1) of the cell is used as the parameter label and item (2) as
                            ' the units text.
                            .Text = PDNS.CHEM.Chem_otherToxicity(chemiDex, lastValueMade - 1)(1)
                        End With
                        PanelBase.Controls.Add(Parameter)
                        unitsText = "(" + PDNS.CHEM.Chem_otherToxicity(chemiDex, lastValueMade - 1)(2) + ")"
                        makeUnitsRTFbox(rtb, UnitsLabel.Left - PanelBase.Left, InputValueLabel.Left - UnitsLabel.Left - 15, _
                                        LabelOther.Top + 24 * (lastValueMade), unitsText, PanelBase, True)

                        ' A fresh control is created for each row. Reusing the previous instance
                        ' would only move that one box instead of adding a new one.
                        InputNumberValue = New numberTextBox.numberTextBox
                        ToolTip = New ToolTip

                        'Load InputValue into NumberTextBox
                        TAindex = TAindex + 1
                        ' TAindex starts at -1 and is incremented before use, so the first entry
                        ' written is index 0.
                        With InputNumberValue
                            ' The value box lines up under ntbMamVal1 so the extra rows share the
                            ' fixed rows' columns.
                            .Left = ntbMamVal1.Left
                            .Width = ntbMamVal1.Width
                            .Top = LabelOther.Top + 24 * (lastValueMade)
                            ' Str puts a leading space before positive numbers, so Trim is needed.
                            ' For example, row 3 of ECO_CS entry 17 becomes "Val_3_17".
                            .AccessibleName = "Val_" & Trim(Str(lastValueMade)) & "_" & Trim(Str(ipi))
                            .Text = fromProgNum_toNtb(PDNS.CHEM.Chem_otherToxicity(chemiDex, lastValueMade - 1)(3))
                            .TextAlign = HorizontalAlignment.Center
                            .BorderStyle = BorderStyle.Fixed3D
                            TextboxAccessibleName(TAindex) = .AccessibleName
                            ' Lets the box accept blank, ND, NA and dash as well as numbers, so
                            ' defaults such as "ND" display and save.
                            .blank_ND_NA_dash_Allowed = True
                            .UseCommaInNumber = MainSteps.NR.UseCommaInNumber
                        End With
                        PanelBase.Controls.Add(InputNumberValue)
                        ToolTip.SetToolTip(Parameter, "Tooltip text not defined yet")

                        'Load Reference Cell
                        InputValue = New TextBox
                        ToolTip = New ToolTip
                        With InputValue
                            .Left = tbMamRef1.Left
                            .Width = tbMamRef1.Width
                            .Top = LabelOther.Top + 24 * (lastValueMade)
                            ' Same row and ECO_CS index as the value box, differing only in the
                            ' prefix, so both map to the same Chem_otherToxicity cell.
                            .AccessibleName = "Ref_" & Trim(Str(lastValueMade)) & "_" & Trim(Str(ipi))
                            .Text = PDNS.CHEM.Chem_otherToxicity(chemiDex, lastValueMade - 1)(4)
                            .TextAlign = HorizontalAlignment.Left
                            .BorderStyle = BorderStyle.Fixed3D
                            TextboxAccessibleName(TAindex) = .AccessibleName
                        End With
                        PanelBase.Controls.Add(InputValue)
                        ' Only reference boxes get these handlers, which connect them to the
                        ' tbLinked mirroring. Value boxes do not get them.
                        AddHandler InputValue.Click, AddressOf DynamicTextbox_Click
                        AddHandler InputValue.TextChanged, AddressOf DynamicTextbox_TextChanged
                        ToolTip.SetToolTip(Parameter, "Tooltip text not defined yet")
                    End If
                End If
            Next
            buildDynamicTextboxes = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "buildDynamicTextboxes", ex.Message)
            ' Closes the form on any failure while building, since a half-built panel would not
            ' match the stored data.
            Me.Close()
        End Try
    End Function

#Region "Restore from database code"

    ''' <summary>
    ''' Puts the fixed boxes and the dynamic rows back to the *Org copies for the current chemical.
    ''' Only the screen changes, and the live arrays are written later by updatePRJToxicityData when
    ''' the selection changes or Continue is pressed.
    ''' </summary>
    Private Sub RestoreButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreButton.Click
        Try

            Dim indexinChem As Integer

            ' lvSelectionIndex is a list position, so it is mapped to the full-set index through
            ' the selection map.
            indexinChem = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(lvSelectionIndex)

            ntbMamVal1.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_mammalianToxicityOrg(indexinChem)(1))
            tbMamRef1.Text = PDNS.CHEM.Chem_mammalianToxicityOrg(indexinChem)(2)

            ntbMamVal2.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_mammalianToxicityOrg(indexinChem)(3))
            tbMamRef2.Text = PDNS.CHEM.Chem_mammalianToxicityOrg(indexinChem)(4)

            ntbAviVal1.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_avianToxicityOrg(indexinChem)(1))
            tbAviRef1.Text = PDNS.CHEM.Chem_avianToxicityOrg(indexinChem)(2)

            ntbAviVal2.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_avianToxicityOrg(indexinChem)(3))
            tbAviRef2.Text = PDNS.CHEM.Chem_avianToxicityOrg(indexinChem)(4)

            ' Uptake slots 0 to 4 are restored in the same order fillInUptakeTextboxes uses.
            ntbSMval.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 0)(1))
            tbSMref.Text = PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 0)(2)

            ntbWormVal.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 1)(1))
            tbWormRef.Text = PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 1)(2)

            ntbBenthicVal.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 2)(1))
            tbBenthicRef.Text = PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 2)(2)

            ntbFishVal.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 3)(1))
            tbFishRef.Text = PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 3)(2)

            ntbPlantVal.Text = fromProgNum_toNtb(PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 4)(1))
            tbPlantRef.Text = PDNS.CHEM.Chem_uptakeToxicityOrg(indexinChem, 4)(2)

            ' The extra parameter rows are restored from Chem_otherToxicityOrg using the same name
            ' parsing as fillInOtherTextboxes.
            restoreOtherTextboxes(indexinChem)

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "RestoreButton_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works like fillInOtherTextboxes but reads Chem_otherToxicityOrg and does no range check, so
    ''' any stored original value is shown as is. Returns False on a name that cannot be parsed.
    ''' </summary>
    Private Function restoreOtherTextboxes(ByVal indexIntoFullChemicalSet As Integer) As Boolean
        Dim Cindex As Integer
        Dim Pindex As Integer
        Dim cntr As Integer
        Dim ctrl As Object
        Dim isvalid As Boolean

        Dim ntb As numberTextBox.numberTextBox
        Dim rbx As TextBox

        Try
            restoreOtherTextboxes = False

            ' Uses the same VAL/REF filter and the same scratch use of Me.AccessibleName as the
            ' other panel scans.
            For cntr = 0 To PanelBase.Controls.Count - 1
                ctrl = PanelBase.Controls.Item(cntr)
                isvalid = False
                If ctrl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    rbx = CType(ctrl, TextBox)
                    Me.AccessibleName = rbx.AccessibleName
                    isvalid = True
                ElseIf ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    ntb = CType(ctrl, numberTextBox.numberTextBox)
                    Me.AccessibleName = ntb.AccessibleName
                    isvalid = True
                End If

                If isvalid Then
                    If Mid(Me.AccessibleName, 1, 3).ToUpper = "VAL" Or _
                       Mid(Me.AccessibleName, 1, 3).ToUpper = "REF" Then
                        If parseNameForRowColumn(Me.AccessibleName, Cindex, Pindex) = False Then
                            MsgBox("Error parsing textbox name " & Me.AccessibleName & _
                                    " in function  'restoreOtherTextboxes'. ")
                            Exit Function
                        End If

                        If Mid(Me.AccessibleName, 1, 3).ToUpper = "VAL" Then
                            ' Item (3) of the original cell goes to the value box, and item (4)
                            ' goes to the reference box below.
                            CType(ctrl, numberTextBox.numberTextBox).Text = fromProgNum_toNtb(PDNS.CHEM.Chem_otherToxicityOrg(indexIntoFullChemicalSet, Cindex - 1)(3))

                        ElseIf Mid(Me.AccessibleName, 1, 3).ToUpper = "REF" Then
                            CType(ctrl, TextBox).Text = PDNS.CHEM.Chem_otherToxicityOrg(indexIntoFullChemicalSet, Cindex - 1)(4)

                        Else
                            MsgBox("Error in textbox name " & Me.AccessibleName & _
                                    " in function  'restoreOtherTextboxes'. ")
                            Exit Function
                        End If
                    End If
                End If
            Next

            restoreOtherTextboxes = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "restoreOtherTextboxes", ex.Message)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Saves the screen into the chemical whose index is lvSelectionIndex, without changing the
    ''' selection.
    ''' </summary>
    Private Sub bApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            updatePRJToxicityData(lvSelectionIndex)
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "bApply_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the screen values and writes them into the chemical at the given full-set index.
    ''' Returns False if the user picks Cancel or a later step fails. Returns True when all are
    ''' saved, and also when the user picks OK to discard an invalid value. In that case nothing
    ''' after the invalid field is written.
    ''' </summary>
    Private Function updatePRJToxicityData(ByVal lvSelectionIndexIntoFullChemSetArg As Integer) As Boolean
        Dim msgi As Integer

        Try
            updatePRJToxicityData = False

            ' Each check returns -1 (Cancel: return False, keep the form as is), 0 (OK: discard,
            ' return True without writing the rest) or 1 (valid: continue).
            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbMamVal1.Text), "Mammalian Toxicity", "NOAEL", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                ' Returning True here lets the caller go on to the next chemical as if saving had
                ' succeeded, while the live data keep their earlier values.
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If

            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbMamVal2.Text), "Mammalian Toxicity", "LOAEL", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If

            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbAviVal1.Text), "Avian Toxicity", "NOAEL", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If

            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbAviVal2.Text), "Avian Toxicity", "LOAEL", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If


            ' Mammalian and avian items are written together, only after all four of their values
            ' have passed.
            PDNS.CHEM.Chem_mammalianToxicity(lvSelectionIndexIntoFullChemSetArg)(1) = fromNtb_toProgNum(ntbMamVal1.Text)
            PDNS.CHEM.Chem_mammalianToxicity(lvSelectionIndexIntoFullChemSetArg)(2) = tbMamRef1.Text
            PDNS.CHEM.Chem_mammalianToxicity(lvSelectionIndexIntoFullChemSetArg)(3) = fromNtb_toProgNum(ntbMamVal2.Text)
            PDNS.CHEM.Chem_mammalianToxicity(lvSelectionIndexIntoFullChemSetArg)(4) = tbMamRef2.Text

            PDNS.CHEM.Chem_avianToxicity(lvSelectionIndexIntoFullChemSetArg)(1) = fromNtb_toProgNum(ntbAviVal1.Text)
            PDNS.CHEM.Chem_avianToxicity(lvSelectionIndexIntoFullChemSetArg)(2) = tbAviRef1.Text
            PDNS.CHEM.Chem_avianToxicity(lvSelectionIndexIntoFullChemSetArg)(3) = fromNtb_toProgNum(ntbAviVal2.Text)
            PDNS.CHEM.Chem_avianToxicity(lvSelectionIndexIntoFullChemSetArg)(4) = tbAviRef2.Text

            ' From here each uptake value is checked and written before the next one. A Cancel on,
            ' say, the fish value leaves small mammal, worm and benthic already written.
            Dim index As Integer = 0
            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbSMval.Text), "Uptake Toxicity", "Small Mammalian", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If
            ' Slot 0 item (1) takes the number converted to program format, and item (2) takes the
            ' reference text.
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index)(1) = fromNtb_toProgNum(ntbSMval.Text)
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index)(2) = tbSMref.Text

            Dim index1 As Integer = 1
            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbWormVal.Text), "Uptake Toxicity", "Worm", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index1)(1) = fromNtb_toProgNum(ntbWormVal.Text)
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index1)(2) = tbWormRef.Text

            Dim index2 As Integer = 2
            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbBenthicVal.Text), "Uptake Toxicity", "Benthic", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index2)(1) = fromNtb_toProgNum(ntbBenthicVal.Text)
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index2)(2) = tbBenthicRef.Text

            Dim index3 As Integer = 3
            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbFishVal.Text), "Uptake Toxicity", "Fish", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index3)(1) = fromNtb_toProgNum(ntbFishVal.Text)
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index3)(2) = tbFishRef.Text

            Dim index4 As Integer = 4
            msgi = tbVerifyDataValid(fromNtb_toProgNum(ntbPlantVal.Text), "Uptake Toxicity", "Plant", "Value")
            If msgi = -1 Then
                Exit Function
            ElseIf msgi = 0 Then
                updatePRJToxicityData = True
                Exit Function
            ElseIf msgi = 1 Then
            End If
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index4)(1) = fromNtb_toProgNum(ntbPlantVal.Text)
            PDNS.CHEM.Chem_uptakeToxicity(lvSelectionIndexIntoFullChemSetArg, index4)(2) = tbPlantRef.Text

            ' The extra parameter rows are saved last, and a range error there makes the whole
            ' save return False.
            If updatePRJOtherToxicityData(lvSelectionIndexIntoFullChemSetArg) = False Then Exit Function


            updatePRJToxicityData = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "updatePRJToxicityData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes each dynamic value and reference box back into Chem_otherToxicity for one chemical.
    ''' Numeric values are range-checked against ECO_CS Min and Max for the box's parameter. Returns
    ''' False on the first name that cannot be parsed or the first value out of range. Boxes handled
    ''' before it in PanelBase.Controls order are already written.
    ''' </summary>
    Private Function updatePRJOtherToxicityData(ByVal lvSelectionIndexIntoFullChemSetArg As Integer) As Boolean
        Dim Cindex As Integer
        Dim Pindex As Integer
        Dim msg As String
        Dim cntr As Integer
        Dim ctrl As Object
        Dim isvalid As Boolean

        Dim ntb As numberTextBox.numberTextBox
        Dim rbx As TextBox
        Dim cv As Double

        Try
            updatePRJOtherToxicityData = False

            ' Uses the same scan, exact-type test and VAL/REF filter as fillInOtherTextboxes, so
            ' both methods see the same boxes in the same order.
            For cntr = 0 To PanelBase.Controls.Count - 1
                ctrl = PanelBase.Controls.Item(cntr)
                isvalid = False
                If ctrl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    rbx = CType(ctrl, TextBox)
                    Me.AccessibleName = rbx.AccessibleName
                    isvalid = True
                ElseIf ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    ntb = CType(ctrl, numberTextBox.numberTextBox)
                    Me.AccessibleName = ntb.AccessibleName
                    isvalid = True
                End If

                If isvalid Then
                    If Mid(Me.AccessibleName, 1, 3).ToUpper = "VAL" Or _
                       Mid(Me.AccessibleName, 1, 3).ToUpper = "REF" Then
                        If parseNameForRowColumn(Me.AccessibleName, Cindex, Pindex) = False Then
                            MsgBox("Error parsing textbox name " & Me.AccessibleName & _
                                    " in function  'updatePRJOtherToxicityData'. ")
                            Exit Function
                        End If

                        If Mid(Me.AccessibleName, 1, 3).ToUpper = "VAL" Then
                            If ModuleNF.IsNumericCommaPeriod(CType(ctrl, numberTextBox.numberTextBox).Text) Then
                                ' The text is converted to program format before Val, so a
                                ' decimal-comma entry such as "0,5" is compared as 0.5.
                                cv = Val(fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text))
                                ' For example, with Min = 0 and Max = 100, an entry of "250" shows
                                ' the "greater than maximum" message, returns False and leaves
                                ' this cell unchanged.
                                If cv < PDNS.ECO_CS.Min(Pindex) Then
                                    msg = PDNS.ECO_CS.Descriptions(Pindex) & " = " & CType(ctrl, numberTextBox.numberTextBox).Text & _
                                          "   is less than minimum allowable value of " & Str(fromProgNum_toNtb(PDNS.ECO_CS.Min(Pindex))) & vbLf & "Please correct"
                                    MsgBox(msg)
                                    Exit Function
                                ElseIf cv > PDNS.ECO_CS.Max(Pindex) Then
                                    msg = PDNS.ECO_CS.Descriptions(Pindex) & " = " & CType(ctrl, numberTextBox.numberTextBox).Text & _
                                          "   is greater than maximum allowable value of " & Str(fromProgNum_toNtb(PDNS.ECO_CS.Max(Pindex))) & vbLf & "Please correct"
                                    MsgBox(msg)
                                    Exit Function
                                Else
                                    PDNS.CHEM.Chem_otherToxicity(lvSelectionIndexIntoFullChemSetArg, Cindex - 1)(3) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                                    ' The same value is also stored in Chem_dataPacketsStr, which
                                    ' is indexed by the ECO_CS index Pindex rather than by row, so
                                    ' both stores stay in step.
                                    PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSetArg, Pindex)(0) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                                End If
                            ElseIf CType(ctrl, numberTextBox.numberTextBox).Text = "" Then
                                ' Blank and non-numeric entries such as "ND" are stored without a
                                ' range check.
                                PDNS.CHEM.Chem_otherToxicity(lvSelectionIndexIntoFullChemSetArg, Cindex - 1)(3) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                                PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSetArg, Pindex)(0) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                            Else
                                PDNS.CHEM.Chem_otherToxicity(lvSelectionIndexIntoFullChemSetArg, Cindex - 1)(3) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                                PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSetArg, Pindex)(0) = fromNtb_toProgNum(CType(ctrl, numberTextBox.numberTextBox).Text)
                            End If
                        ElseIf Mid(Me.AccessibleName, 1, 3).ToUpper = "REF" Then
                            ' The reference box writes item (4) of the same cell whose item (3)
                            ' the value box writes.
                            PDNS.CHEM.Chem_otherToxicity(lvSelectionIndexIntoFullChemSetArg, Cindex - 1)(4) = CType(ctrl, TextBox).Text

                        Else
                            MsgBox("Error in textbox name " & Me.AccessibleName & _
                                    " in function  'updatePRJOtherToxicityData'. ")
                            Exit Function
                        End If
                    End If
                End If
            Next

            updatePRJOtherToxicityData = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "updatePRJOtherToxicityData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when tb_cur is accepted, and otherwise asks the user. OK returns 0 (discard) and
    ''' Cancel returns -1 (go back and correct). MamAvi and paramName are used only to build the
    ''' message text.
    ''' </summary>
    Private Function tbVerifyDataValid(ByVal tb_cur As String, _
                                       ByVal MamAvi As String, _
                                       ByVal paramName As String, ByVal ValRef As String) As Integer

        'Return -1 if error; 0 if skip; 1 if ok
        Dim msgi As Integer
        Dim msg As String

        Try
            ' Accepts anything myIsNumeric passes, plus "ND" or "NA" in any letter case. For
            ' example, "nd" passes, but "n/a" becomes "N/A", matches neither, and triggers the
            ' prompt.
            If myIsNumeric(tb_cur) = False And _
               tb_cur.ToUpper <> "ND" And tb_cur.ToUpper <> "NA" Then
                msg = "The  '" & MamAvi & "'  '" & paramName & "'    parameter   Value  '" & _
                      tb_cur & "' is invalid" & vbLf & _
                      "  It must be either numeric or 'ND' or 'NA'" & vbLf & _
                      vbLf & _
                      "Select OK to discard the current displayed values." & vbLf & _
                      "Select Cancel to correct the data"
                ' The prompt states the choices: OK throws away the values on display, Cancel
                ' keeps them for correction.
                msgi = MsgBox(msg, MsgBoxStyle.OkCancel)
                If msgi = MsgBoxResult.Cancel Then
                    tbVerifyDataValid = -1
                    Exit Function
                Else
                    tbVerifyDataValid = 0
                    Exit Function
                End If

            Else
                tbVerifyDataValid = 1
                Exit Function
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4cEco", "tbVerifyDataValid", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Saves the current chemical, clears the Step 5 flag if any tracked value changed since load,
    ''' and marks this step complete with DialogResult OK. An Exit Sub skips the Close below, so the
    ''' form stays open for correction. An exception, however, still reaches Close.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The map is rebuilt from the current row order, which may have been re-sorted by
            ' column clicks, before the save below reads it.
            ModuleGlobalFuncs.updateSelectedChemicalsMapIntoChemicalData(LVselections)

            ' lvSelectionIndexIntoFullChemSet names the chemical on screen, so the last edits are
            ' not lost.
            If updatePRJToxicityData(lvSelectionIndexIntoFullChemSet) = False Then Exit Sub
            ' This must follow the save above so the live arrays it compares include the last
            ' edits.
            If set__Step_5_complete() = False Then Exit Sub ' This clear a "5" marker if toxicity values recently entered or canged

            ' These flags are set only after a successful save and Step 5 check.
            PD.Step_4bEco_Complete = True
            PD.Eco_toxicityParametersSpecified = True

            ' DialogResult is set before Close, so a caller using ShowDialog sees OK only on this
            ' path.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            GlobalCatchMessage("", "Step4cEco", "ContinueB_Click", ex.Message)
        End Try
        Me.Close()
    End Sub


    ''' <summary>
    ''' Compares the load-time copies with the live data for each in-use chemical: mammalian items
    ''' (1) and (3), uptake item (1) for slots 0 to 4, and item (3) of every Chem_otherToxicity
    ''' column. On the first difference it sets MainSteps.PD.Step_5_complete to False and returns
    ''' True. It also returns True when nothing differs, leaving the flag untouched. It returns
    ''' False only if something throws.
    ''' </summary>
    Private Function set__Step_5_complete() As Boolean
        ' The purpose of this function is to determine whether the PD.Step5status "5" should
        ' be cleared as new data may have been entered.  This logic can also be used to not
        ' clear the "Step_5" marker if one returns to this form and no changes were entered
        ' on Toxicity values.

        Dim Rindex As Integer
        Dim Cindex As Integer

        Dim CindexAvian As Integer
        Dim CIndexOther As Integer

        Try
            set__Step_5_complete = False
            ' Loops over the full chemical set with the same Chem_inUse test as
            ' saveOriginalDataOfConcern, so only rows that were copied are compared.
            For Rindex = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(Rindex) Then
                    ' For example, a NOAEL of "10" at load and "12" now clears Step 5 immediately,
                    ' and no further chemicals are checked.
                    If Chem_mammalianToxicityLocal(Rindex, 0) <> PDNS.CHEM.Chem_mammalianToxicity(Rindex)(1) Then
                        MainSteps.PD.Step_5_complete = False
                        set__Step_5_complete = True
                        Exit Function
                    Else
                        If Chem_mammalianToxicityLocal(Rindex, 1) <> PDNS.CHEM.Chem_mammalianToxicity(Rindex)(3) Then
                            MainSteps.PD.Step_5_complete = False
                            set__Step_5_complete = True
                            Exit Function
                        End If
                    End If

                    ' Column n of the avian copy holds uptake slot n, so each branch compares like
                    ' with like.
                    For CindexAvian = 0 To 4
                        If CindexAvian = 0 Then
                            If Chem_avianToxicityLocal(Rindex, 0) <> PDNS.CHEM.Chem_uptakeToxicity(Rindex, CindexAvian)(1) Then
                                MainSteps.PD.Step_5_complete = False
                                set__Step_5_complete = True
                                Exit Function
                            End If
                        ElseIf CindexAvian = 1 Then
                            If Chem_avianToxicityLocal(Rindex, 1) <> PDNS.CHEM.Chem_uptakeToxicity(Rindex, CindexAvian)(1) Then
                                MainSteps.PD.Step_5_complete = False
                                set__Step_5_complete = True
                                Exit Function
                            End If
                        ElseIf CindexAvian = 2 Then
                            If Chem_avianToxicityLocal(Rindex, 2) <> PDNS.CHEM.Chem_uptakeToxicity(Rindex, CindexAvian)(1) Then
                                MainSteps.PD.Step_5_complete = False
                                set__Step_5_complete = True
                                Exit Function
                            End If
                        ElseIf CindexAvian = 3 Then
                            If Chem_avianToxicityLocal(Rindex, 3) <> PDNS.CHEM.Chem_uptakeToxicity(Rindex, CindexAvian)(1) Then
                                MainSteps.PD.Step_5_complete = False
                                set__Step_5_complete = True
                                Exit Function
                            End If
                        ElseIf CindexAvian = 4 Then
                            If Chem_avianToxicityLocal(Rindex, 4) <> PDNS.CHEM.Chem_uptakeToxicity(Rindex, CindexAvian)(1) Then
                                MainSteps.PD.Step_5_complete = False
                                set__Step_5_complete = True
                                Exit Function
                            End If
                        End If
                    Next

                    ' Columns run to the same upper bound used to size the copy, so every copied
                    ' cell is checked.
                    For CIndexOther = 0 To PDNS.CHEM.Chem_otherToxicity.GetUpperBound(1)
                        If Chem_otherToxicityLocal(Rindex, CIndexOther) <> PDNS.CHEM.Chem_otherToxicity(Rindex, CIndexOther)(3) Then
                            MainSteps.PD.Step_5_complete = False
                            set__Step_5_complete = True
                            Exit Function
                        End If
                    Next
                End If
            Next

            ' Reached only when no tracked value changed. In that case the Step 5 flag keeps
            ' whatever value it had.
            set__Step_5_complete = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "set__Step_5_complete", ex.Message)
        Finally
        End Try

    End Function

    Private Sub GoBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' This empty override cancels nothing. Because MyBase.OnClosing is not called, the Closing
    ''' event is not raised for this form.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

#Region "Dynamic Code"

    ''' <summary>
    ''' Copies edits typed in tbLinked into the reference box last clicked. It does this only while
    ''' linking is on and both ends exist.
    ''' </summary>
    Private Sub tbLinked_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbLinked.TextChanged
        ' Writing editedTextbox.Text fires DynamicTextbox_TextChanged, which writes the same text
        ' back to tbLinked. A TextBox raises TextChanged only when its text actually changes, so
        ' the exchange stops there.
        If linkDataFlag And (editedTextbox Is Nothing = False) And _
                            (linkedTextbox Is Nothing = False) Then editedTextbox.Text = linkedTextbox.Text
    End Sub

    ''' <summary>
    ''' Finds the clicked reference box in PanelBase by its AccessibleName, copies its text into
    ''' tbLinked, and makes it the target of later tbLinked edits.
    ''' </summary>
    Private Sub DynamicTextbox_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim cntr As Integer
            Dim ctrl As Object

            Dim isTextBox As Boolean
            Dim textB As TextBox = Nothing
            ' The important thing to always remember when dealing with temporary controls not
            ' in the design tree is that once declared, they happily except assigned values and retain them

            isTextBox = False

            ' Only plain TextBox controls are compared, which here means the fixed reference boxes
            ' and the dynamic Ref_ boxes. The first one with a matching name wins.
            For cntr = 0 To PanelBase.Controls.Count - 1
                ctrl = PanelBase.Controls.Item(cntr)
                If ctrl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    textB = CType(ctrl, TextBox)
                    If textB.AccessibleName = CType(sender, TextBox).AccessibleName Then
                        isTextBox = True
                        Exit For
                    End If
                End If
            Next

            If isTextBox Then
                ' Linking is switched off while tbLinked is loaded. Otherwise tbLinked_TextChanged
                ' would write the newly clicked box's text into the previously edited box.
                linkDataFlag = False
                ' After this tbLinked shows the clicked box's current text, so the user edits
                ' starting from the stored reference.
                linkedTextbox.Text = textB.Text
                ' unlike the InputValue where you can either unfocus or press <enter>, the BenzoA
                ' textbox does not get unfocused.  As soon as you enter data it is automatically assigned
                editedTextbox = textB
                ' Linking is switched on again only after both the text and the target are set.
                linkDataFlag = True

            Else
                MsgBox("Textbox not found")
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "DynamicTextbox_Click", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Any reference box's TextChanged copies editedTextbox's text to tbLinked, not the sender's.
    ''' Typing in the linked box therefore shows up in tbLinked as it is typed.
    ''' </summary>
    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If linkDataFlag And (editedTextbox Is Nothing = False) And (linkedTextbox Is Nothing = False) Then
            linkedTextbox.Text = editedTextbox.Text
        End If
    End Sub

#End Region

    ''' <summary>
    ''' When the selected row changes, saves the outgoing chemical's screen values and then loads
    ''' the newly selected chemical. If the save fails or is cancelled, the index fields are reset
    ''' to the previous chemical and the screen is left as it was.
    ''' </summary>
    Private Sub LVselections_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVselections.SelectedIndexChanged
        'note that MainSteps.PD.ChemicalIndex holds the index into the full chemical set
        Dim indexIntoFullChemSet As Integer
        Dim ipi As Integer

        Try

            ' First, clear the shadow on all listview items
            For ipi = 0 To LVselections.Items.Count - 1
                ' White is set on every row, which also removes the blue shading fillInListView
                ' put on row 0.
                LVselections.Items(ipi).BackColor = Color.FromArgb(255, 255, 255)
            Next

            ' Next, get the current Listview and, therefore search array index (lvSelectionIndex),
            ' selection index (lvSelectionIndexIntoFullChemSet) into the database of chemicals file and the
            ' selected index into the project file.  Note that all three indices are global and therefore
            ' also assigned in other subroutines.
            If findLVselections_DataIndex(lvSelectionIndex, lvSelectionIndexIntoFullChemSet) = False Then Exit Sub

            ' findLVselections_DataIndex returns False when nothing is selected, which happens
            ' while one row is deselected before the next is selected, so that event is ignored. A
            ' change counts only when the full-set index differs from the chemical already on
            ' screen.
            If lvSelectionIndexIntoFullChemSet <> lvSelectionIndexPreviousIntoFullChemSet Then
                ' The screen still holds the previous chemical's values, so they are saved under
                ' that chemical's index before anything is reloaded.
                If updatePRJToxicityData(lvSelectionIndexPreviousIntoFullChemSet) = False Then
                    ' Rolls back both index fields so the next attempt again saves into the
                    ' chemical whose values are on screen.
                    lvSelectionIndex = lvSelectionIndexPrevious
                    lvSelectionIndexIntoFullChemSet = lvSelectionIndexPreviousIntoFullChemSet
                    Exit Sub
                End If

                ' From here on, the chemical just selected counts as the one on screen for the
                ' next change.
                lvSelectionIndexPrevious = lvSelectionIndex
                lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet

                ' The full-set index is taken again from the selection map for the new list
                ' position, replacing the one found by name matching.
                indexIntoFullChemSet = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(lvSelectionIndexPrevious)
                lvSelectionIndexIntoFullChemSet = indexIntoFullChemSet

                ' The three fill steps run in order. A False from any of them, such as an
                ' out-of-range stored value in fillInOtherTextboxes, stops before the title is
                ' updated.
                If fillInMammalianAvianTextboxes(indexIntoFullChemSet) = False Then Exit Sub
                If fillInUptakeTextboxes(indexIntoFullChemSet) = False Then Exit Sub
                If fillInOtherTextboxes(indexIntoFullChemSet) = False Then Exit Sub

                Title.Text = LVselections.Items(lvSelectionIndexPrevious).Text & " Ecological Toxicity"
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "LVselections_SelectedIndexChanged", ex.Message)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Finds the selected row's list position by matching item text and writes it through
    ''' indexLeft. It then finds the in-use chemical with the same name in PDNS.CHEM and returns its
    ''' index through the second argument. Returns True only when both are found. It returns False
    ''' when nothing is selected or when no name matches, and in the second case it also shows a
    ''' message and sets the index to 0.
    ''' </summary>
    Private Function findLVselections_DataIndex(ByRef indexLeft As Integer, ByRef lvSelectionIndexIntoFullChemSetArg As Integer) As Boolean
        'This procedure will take the first selected chemical in the listview and identify its index to 
        ' both the listview and project data file

        Dim lvi As System.Windows.Forms.ListViewItem
        Dim lvic As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Dim msi As Integer

        Try
            findLVselections_DataIndex = False

            ' Only the first selected item is processed, because every path through the loop body
            ' jumps to abort.
            lvic = LVselections.SelectedItems

            ' With no selection the function returns False and leaves both ByRef arguments
            ' unchanged.
            If lvic.Count = 0 Then GoTo abort

            For Each lvi In lvic
                ' This loop condition should be entered only once as LVselections.multiselect=false
                ' The first For statement is to locate the proper index into the listview
                For indexLeft = 0 To LVselections.Items.Count - 1
                    ' Rows are matched by text, so with two rows of the same name the first one is
                    ' returned.
                    If lvi.Text = LVselections.Items(indexLeft).Text Then
                        lvSelectionIndex = indexLeft
                        Exit For

                    End If
                Next

                ' Now that we have found the listview selection index, find the correct chem name in the project
                ' array
                For msi = 0 To PDNS.CHEM.Chem_totalCount - 1
                    ' Chemicals not in use are skipped, so an unused chemical sharing a name with
                    ' a selected one is never chosen.
                    If PDNS.CHEM.Chem_inUse(msi) AndAlso lvi.Text = PDNS.CHEM.Chem_names(msi) Then
                        findLVselections_DataIndex = True
                        lvSelectionIndexIntoFullChemSetArg = msi
                        GoTo abort
                    End If
                Next

                MsgBox("Fatal error trying to find chemical name match in  findLVselections_DataIndex() in " & _
                        "EditViewProjDataProces() ")
                ' Returns False with index 0, so the selection handler exits without saving or
                ' loading.
                lvSelectionIndexIntoFullChemSetArg = 0
                GoTo abort
            Next

' The target of every early exit. The return value is whatever was set before the jump.
abort:
        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "findLVselections_DataIndex", ex.Message)
        End Try
    End Function

#Region "ColumnSorter"

    ''' <summary>
    ''' Ascending, case-insensitive comparer on each item's Text. Text is read late-bound from
    ''' Object, and on an exception it shows a message and returns 0.
    ''' </summary>
    Public Class ListColumn0SorterAsc
        Implements IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                ' Comparing with ToUpper makes "arsenic" and "ARSENIC" equal, giving 0, so case
                ' never decides the order.
                Dim a As String = o1.text
                Dim b As String = o2.text
                If a.ToUpper > b.ToUpper Then
                    Return 1
                ElseIf a.ToUpper < b.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "Step4bNewEco", "CompareTo 1", ex.Message)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Descending version of the column 0 comparer, with the return signs reversed.
    ''' </summary>
    Public Class ListColumn0SorterDesc
        Implements IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim a As String = o1.text
                Dim b As String = o2.text
                If a.ToUpper > b.ToUpper Then
                    Return -1
                ElseIf a.ToUpper < b.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "Step4bNewEco", "CompareTo 2", ex.Message)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Ascending comparer on the second column (SubItems(1)), using the upper-cased ToString of
    ''' each subitem.
    ''' </summary>
    Public Class ListColumn1SorterAsc
        Implements IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim a As ListViewItem = CType(o1, ListViewItem)
                Dim b As ListViewItem = CType(o2, ListViewItem)
                If a.SubItems(1).ToString.ToUpper > b.SubItems(1).ToString.ToUpper Then
                    Return 1
                ElseIf a.SubItems(1).ToString.ToUpper < b.SubItems(1).ToString.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "Step4bNewEco", "CompareTo 3", ex.Message)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Descending version of the column 1 comparer.
    ''' </summary>
    Public Class ListColumn1SorterDesc
        Implements IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim a As ListViewItem = CType(o1, ListViewItem)
                Dim b As ListViewItem = CType(o2, ListViewItem)
                If a.SubItems(1).ToString.ToUpper > b.SubItems(1).ToString.ToUpper Then
                    Return -1
                ElseIf a.SubItems(1).ToString.ToUpper < b.SubItems(1).ToString.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "Step4bNewEco", "CompareTo 4", ex.Message)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Re-sorts LVselections on the clicked column, rebuilds the selection map from the new row
    ''' order, and selects the first row. Lists with fewer than two rows are not sorted.
    ''' </summary>
    Private Sub LVselections_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVselections.ColumnClick
        ' Static locals keep their values between clicks for the life of the form. Both start
        ' True.
        Static sortColumn0Dec As Boolean = True
        Static sortColumn1Dec As Boolean = True

        Dim smallestCont As Integer
        Dim item1 As ListViewItem

        Try
            ' Fewer than two rows cannot be re-ordered, and the column 0 test below reads
            ' Items(1).
            If LVselections.Items.Count < 2 Then Exit Sub

            Select Case e.Column
                Case 0
                    ' The direction is taken from the current order of the first two rows. For
                    ' example, "Lead" above "Arsenic" compares as greater, so the list is sorted
                    ' ascending. Otherwise it is sorted descending.
                    If LVselections.Items(0).Text.ToUpper > LVselections.Items(1).Text.ToUpper Then
                        LVselections.ListViewItemSorter = New ListColumn0SorterAsc
                        sortColumn0Dec = False
                    Else
                        LVselections.ListViewItemSorter = New ListColumn0SorterDesc
                        sortColumn0Dec = True
                    End If
                Case 1
                    ' Column 1 alternates on each click. Because the flag starts True, the first
                    ' click sorts ascending.
                    If sortColumn1Dec Then
                        LVselections.ListViewItemSorter = New ListColumn1SorterAsc
                        sortColumn1Dec = False
                    Else
                        LVselections.ListViewItemSorter = New ListColumn1SorterDesc
                        sortColumn1Dec = True
                    End If
            End Select

            ' After sorting, row k holds a different chemical, so the map has to be rebuilt before
            ' any index lookup through it.
            ModuleGlobalFuncs.updateSelectedChemicalsMapIntoChemicalData(LVselections)


            ' Current and previous are made equal, so the selection change below is compared
            ' against the chemical already on screen.
            lvSelectionIndexPrevious = lvSelectionIndex
            lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet

            item1 = LVselections.Items(0)
            ' Selecting the first row raises SelectedIndexChanged, which saves the chemical on
            ' screen and loads the first row if it is a different chemical.
            item1.Selected = True

            ' The title names whichever chemical is now first in the list.
            Title.Text = LVselections.Items(0).Text & " Ecological Toxicity"

        Catch ex As Exception
            GlobalCatchMessage("", "Step4bNewEco", "LVselections_ColumnClick", ex.Message)
        End Try
    End Sub

#End Region

End Class
