''' <summary>
''' Lets the user choose receptors of concern for the terrestrial or aquatic food web, edit each
''' one's exposure and diet values, and see arrows from food sources, soil or sediment and water to
''' the shown receptor. On load it snapshots the receptor flags and stored values, fills the left
''' list with receptors of the current web type (marking their rows in Eco_inUse) and the right list
''' with receptors already flagged of concern, then shows the first one. Values move from
''' Eco_dataPacketsStr into the controls through displayReceptorParameters and back through
''' saveEditedParameters. Both locate the row by the name in LabelReceptorName, so a save has to run
''' before another receptor is displayed. Each display or diet change rebuilds the arrow arrays
''' through makeWeb and draws them with paintArrows, whose arrow count also decides whether Continue
''' or Go Back is shown. Continue validates the site values, saves and uses the snapshot to detect
''' changes, while Go Back writes the snapshot back.
''' </summary>
Public Class Step4aFoodWeb

    ''' <summary>
    ''' Number of arrows currently stored; storeNewArrow raises it by one per arrow, clearArrows
    ''' resets it to 0, and paintArrows draws exactly this many columns of arrowPoints.
    ''' </summary>
    Private arrowCount As Integer
    ''' <summary>
    ''' Column k holds the AccessibleName of the arrow's source label in row 0 and of its target
    ''' label in row 1.
    ''' </summary>
    Private arrowLabels(,) As String
    ''' <summary>
    ''' Column k holds the start point in row 0 and the arrowhead end in row 1, as drawn by
    ''' paintArrows on panFoodWeb; points for labels in panFoodSources are offset by that panel's
    ''' location.
    ''' </summary>
    Private arrowPoints(,) As System.Drawing.Point
    ''' <summary>
    ''' Gates read by SoilConnectors and WaterConnectors; DetermineConnections sets every one of
    ''' them to True before each rebuild, so the entered values alone decide which arrows are
    ''' stored.
    ''' </summary>
    Private bSoil As Boolean
    Private bWater As Boolean
    Private bFish As Boolean
    Private bInvertebrate As Boolean
    Private bSmallMammal As Boolean
    Private bPlant As Boolean
    Private bBird As Boolean

    Dim Eco_receptorsInUseOfConcernOrg() As Boolean         'original saved data used to determine if changes made by user during this step
    ''' <summary>
    ''' Copy of element 0 of every data packet for the rows flagged of concern at load, indexed by
    ''' receptor row and packet column; rows not of concern stay Nothing. checkIfDataChanged
    ''' compares against it and GoBackB_Click writes it back.
    ''' </summary>
    Dim Eco_dataValueStrOrg(,) As String

    Public Shared labDisabled_color As System.Drawing.Color = System.Drawing.Color.DarkGray

    ''' <summary>
    ''' Order matters here: the snapshot is taken before anything can change the shared data, and
    ''' the left list is loaded before the parameter display because it sets the Eco_inUse flags
    ''' that the display searches. Any failing step closes the form.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            Call EnableRequiredObjects()
            ' Hidden while the controls are filled; the Finally block makes it visible again even
            ' when a step fails or throws.
            Me.Visible = False
            'Save data content
            If Not saveOriginalDataOfConcern() Then
                ' Without a snapshot neither Go Back nor change detection would work, so the form
                ' is closed at once.
                Me.Close()
                Return
            End If
            'set initial text boxes 
            Call setInitialStatesOnScreen()
            ' Initial button state only; every later paintArrows call sets the same two buttons
            ' again from arrowCount.
            If MainSteps.PD.Step_4bEco_Complete = True Then
                Me.GoBackB.Visible = False
                Me.ContinueB.Visible = True
            Else
                Me.GoBackB.Visible = True
                Me.ContinueB.Visible = False
            End If

            'populate top photobox
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

            'populate label showing web type selected
            If Not Me.setTypeFoodWeb() Then Me.Close() : Return

            ' Each loader shows its own message and returns False when the receptor table lacks a
            ' needed column or holds an unknown type, and the form then closes.
            If Not Me.loadTheLeftListView Then Me.Close() : Return

            If Not Me.loadTheRightListView Then Me.Close() : Return

            'populate labels on right side of window. This function paints arrows and enables the input
            'parameters for entry as well
            If Not Me.displayReceptorParameters("Top", False) Then Me.Close() : Return

            'select first selection Example 
            If Me.lvReceptorsOfConcern.Items.Count > 0 Then
                ' If this raises lvReceptorsOfConcern_SelectedIndexChanged, then LabelReceptorName
                ' has just been enabled by displayReceptorParameters. The handler therefore first
                ' saves the shown values back, with storeIfEdited keeping unchanged ones, and then
                ' shows the same receptor again.
                Me.lvReceptorsOfConcern.Items.Item(0).Selected = True
                Me.lvReceptorsOfConcern.Select()
            End If

            'use commas in numbers?
            Me.ntxtSoilSediment.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            ' Every numeric box takes the program-wide comma setting from MainSteps.NR.
            Me.ntxtSWIng.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntxtBW.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntxtForagingRange.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntxtSeasonalUse.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntxtIngestionRateTotal.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbFOC.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Me.ntbSiteSize.UseCommaInNumber = MainSteps.NR.UseCommaInNumber


            'allow blanks in numberic text boxes
            Me.ntxtSoilSediment.blank_ND_NA_dash_Allowed = True
            Me.ntxtSWIng.blank_ND_NA_dash_Allowed = True
            Me.ntxtBW.blank_ND_NA_dash_Allowed = True
            Me.ntxtForagingRange.blank_ND_NA_dash_Allowed = True
            Me.ntxtSeasonalUse.blank_ND_NA_dash_Allowed = True
            Me.ntxtIngestionRateTotal.blank_ND_NA_dash_Allowed = True
            Me.ntbFOC.blank_ND_NA_dash_Allowed = True
            Me.ntbSiteSize.blank_ND_NA_dash_Allowed = True

            'check for previous save values. If none, use defaults
            Me.Left = MainSteps.FormLeft
            ' Restores the shared position and size kept in MainSteps, which OnClosing writes back
            ' when this form closes.
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth

            'number of arrows
            If arrowCount > 0 Then arrowCount = arrowPoints.GetUpperBound(1) + 1

        Catch ex As System.Exception
            'Enter error information into the log for the user.   Then refresh main display and clean up form
            Call GlobalCatchMessage("", "Step4aFoodWeb", "OnLoad", ex.Message)
        Finally
            Me.Visible = True
        End Try

    End Sub

    ''' <summary>
    ''' Snapshots the current selection and stored values so Go Back can restore them and Continue
    ''' can detect edits; returns False only when copying throws.
    ''' </summary>
    Private Function saveOriginalDataOfConcern() As Boolean
        Try
            saveOriginalDataOfConcern = False
            'initilization to prevent access errors when Web
            ReDim Eco_receptorsInUseOfConcernOrg(PDNS.ECO_REC.Eco_receptorsInUseOfConcern.GetUpperBound(0))      'original saved data used to determine if changes made by user during this step
            ' Rows are sized by Eco_receptorCount and columns by the packet array's second
            ' dimension, so each entry mirrors one packet cell.
            ReDim Eco_dataValueStrOrg(PDNS.ECO_REC.Eco_receptorCount - 1, PDNS.ECO_REC.Eco_dataPacketsStr.GetUpperBound(1))

            For i As Integer = 0 To PDNS.ECO_REC.Eco_receptorsInUseOfConcern.GetUpperBound(0)
                Eco_receptorsInUseOfConcernOrg(i) = PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i)
                ' Values are copied only for receptors of concern; the later restore and
                ' comparison also touch only flagged rows.
                If Eco_receptorsInUseOfConcernOrg(i) Then
                    For j As Integer = 0 To PDNS.ECO_REC.Eco_dataPacketsStr.GetUpperBound(1)
                        ' Only element 0 of each packet array is kept, the same element the form
                        ' reads and writes.
                        Eco_dataValueStrOrg(i, j) = PDNS.ECO_REC.Eco_dataPacketsStr(i, j)(0)
                    Next j
                End If
            Next
            Return True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "saveOriginalDataOfConcern", ex.Message)
            Return False
        End Try
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The form repaint also redraws the arrows on panFoodWeb. Lines drawn through
        ' CreateGraphics are not kept by the control and disappear when it repaints.
        Call Me.paintArrows(True)
        Me.panFoodSources.SendToBack()                      'send foodsources panel title to back so arrows show up
        Me.panFoodWeb.SendToBack()                      'send panel  to back so arrows show up
    End Sub

    Private Sub setInitialStatesOnScreen()
        ' Str writes a leading space for non-negative numbers, e.g. Str(0.02) is " .02";
        ' fromProgNum_toNtb converts that text for the numeric box.
        Me.ntbFOC.Text = fromProgNum_toNtb(Str(PD.Foc))
        Me.ntbSiteSize.Text = fromProgNum_toNtb(Str(PD.SiteSize))

    End Sub

    Private Function setTypeFoodWeb() As Boolean
        Try
            setTypeFoodWeb = False
            ' Terrestrial is tested first, so if both flags are set the terrestrial texts win. If
            ' neither is set the designer texts stay and the function still returns True.
            If PD.terrestrialFoodWeb = True Then
                Me.LabelTypeFoodWeb.Text = "Step 4a: Terrestrial Food Web"
                Me.LabSoilOrSediment.Text = "Soil"
                Me.LabInvertebrates.Text = "Worms/ Insects (%)"
                Me.lbFOC.Text = "Fraction organic carbon in soil [g/g]"
            ElseIf PD.aquaticFoodWeb = True Then
                Me.LabelTypeFoodWeb.Text = "Step 4a: Aquatic Food Web"
                Me.LabSoilOrSediment.Text = "Sediment"
                Me.LabInvertebrates.Text = "Benthic Invertebrates (%)"
                Me.lbFOC.Text = "Fraction organic carbon in sediment [g/g]"
            End If
            Return True
        Catch ex As Exception
            ' An exception leaves the result False, which makes OnLoad close the form.
            Call GlobalCatchMessage("", "Step4aFoodWeb", "setTypeFoodWeb", ex.Message)
        End Try
    End Function

    Private Function loadTheLeftListView() As Boolean
        Dim i, j As Integer
        Dim lvAllItemName As String
        Dim itemTypeName As String
        Dim found As Boolean
        Try
            loadTheLeftListView = False
            found = False
            ' After these two loops i and j are the packet columns of FOOD_WEB_TYPE and
            ' ECO_RECEPTOR_GROUP, matched case-insensitively; Exit For leaves each index on its
            ' match.
            For i = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                If PDNS.ECO_REC.Eco_variableNames(i).ToUpper = "FOOD_WEB_TYPE" Then found = True : Exit For
            Next
            If found = False Then MsgBox("Error could not find Variable Name 'Food_web_type';  Unable to continue") : Exit Function

            found = False
            For j = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                If PDNS.ECO_REC.Eco_variableNames(j).ToUpper = "ECO_RECEPTOR_GROUP" Then found = True : Exit For
            Next
            If found = False Then MsgBox("Error could not find Variable Name 'Eco_receptor_group';  Unable to continue") : Exit Function

            For rows As Integer = 0 To PDNS.ECO_REC.Eco_receptorCount - 1
                lvAllItemName = Trim(PDNS.ECO_REC.Eco_dataPacketsStr(rows, j)(0))
                itemTypeName = Trim(PDNS.ECO_REC.Eco_dataPacketsStr(rows, i)(0))
                ' A row is listed when its trimmed type matches the current web
                ' case-insensitively; rows of the other type and rows typed "-" are skipped
                ' silently. E.g. in a terrestrial web a row typed " aquatic " is skipped, while a
                ' row typed "Marine" stops the load with a message.
                If (PD.terrestrialFoodWeb = True And itemTypeName.ToUpper = "TERRESTRIAL") Or (PD.aquaticFoodWeb = True And itemTypeName.ToUpper = "AQUATIC") Then
                    'place into lv box
                    Dim lvitem As New ListViewItem
                    lvitem.Text = PDNS.ECO_REC.Eco_receptorNames(rows)
                    lvitem.ImageIndex = 0
                    ' displayReceptorParameters and saveEditedParameters match a row by name only
                    ' when the Eco_inUse flag set just below is True.
                    Me.lvAllReceptors.Items.Add(lvitem)
                    'mark as in use
                    PDNS.ECO_REC.Eco_inUse(rows) = True
                ElseIf Not itemTypeName.ToUpper = "TERRESTRIAL" And Not itemTypeName.ToUpper = "AQUATIC" And Not itemTypeName.ToUpper = "-" Then
                    ' Any other type aborts and returns False, leaving the items already added in
                    ' the list; OnLoad then closes the form.
                    MsgBox("Error Receptor type neither 'Terrestrial' or 'Aquatic' or '-' ;  Unable to continue") : Exit Function
                End If
            Next
            Return True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "loadTheLeftListView", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Requires both variable names to be present, failing with the same messages as
    ''' loadTheLeftListView.
    ''' </summary>
    Private Function loadTheRightListView() As Boolean
        Dim i, j As Integer
        Dim found As Boolean

        Try
            loadTheRightListView = False
            found = False
            For i = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                If PDNS.ECO_REC.Eco_variableNames(i).ToUpper = "FOOD_WEB_TYPE" Then found = True : Exit For
            Next
            If found = False Then MsgBox("Error could not find Variable Name 'Food_web_type';  Unable to continue") : Exit Function

            found = False
            For j = 0 To PDNS.ECO_REC.Eco_data_packets_count - 1
                If PDNS.ECO_REC.Eco_variableNames(j).ToUpper = "ECO_RECEPTOR_GROUP" Then found = True : Exit For
            Next
            If found = False Then MsgBox("Error could not find Variable Name 'Eco_receptor_group';  Unable to continue") : Exit Function


            Dim totalReceptorsOfConcern As Integer = 0
            ' Lists receptors by the shared Eco_receptorsInUseOfConcern flags in row order,
            ' without checking the web type or whether the row was listed on the left.
            For y As Integer = 0 To PDNS.ECO_REC.Eco_receptorCount - 1
                If PDNS.ECO_REC.Eco_receptorsInUseOfConcern(y) Then
                    'place into lv box
                    Dim lvitem As New ListViewItem
                    lvitem.Text = PDNS.ECO_REC.Eco_receptorNames(y)
                    lvitem.ImageIndex = 0
                    Me.lvReceptorsOfConcern.Items.Add(lvitem)
                    totalReceptorsOfConcern += 1                 'keep total count = rownumber for later handles
                End If
            Next


            Return True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "loadTheRightListView", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' lvRightSelection is "Top", "Bottom" or "FirstSelection", which pick the first item, the last
    ''' item or the first selected item of the right list; the first selected item falls back to the
    ''' first item. Any other text is used as the receptor name itself. Returns False if a stored
    ''' value cannot be rounded.
    ''' </summary>
    Private Function displayReceptorParameters(ByVal lvRightSelection As String, ByVal receptorOfConcernSelected As Boolean) As Boolean
        Try
            Dim tempstr As String
            Dim tempPercent As Double
            Dim firstSelectedHasFocus As Boolean
            displayReceptorParameters = False
            'remove any arrows
            Call paintArrows(False)

            'populate labels and parameters
            'get first selection
            If Me.lvReceptorsOfConcern.Items.Count > 0 Then
                firstSelectedHasFocus = True
                If lvRightSelection = "Top" Then
                    lvRightSelection = Me.lvReceptorsOfConcern.Items.Item(0).Text
                ElseIf lvRightSelection = "Bottom" Then
                    lvRightSelection = Me.lvReceptorsOfConcern.Items.Item(Me.lvReceptorsOfConcern.Items.Count - 1).Text
                ElseIf lvRightSelection = "FirstSelection" Then
                    Dim firstSelectionExists As Boolean = False
                    'use selected highligted box
                    For Each itm As ListViewItem In Me.lvReceptorsOfConcern.SelectedItems
                        lvRightSelection = itm.Text
                        firstSelectionExists = True
                        Exit For
                    Next
                    If firstSelectionExists = False Then
                        'on first go, no selection made, set top of screen as first choice
                        lvRightSelection = Me.lvReceptorsOfConcern.Items.Item(0).Text
                    End If
                End If
            Else
                'no receptors selected
                deSelectParameterData()
                ' With an empty right list the controls are reset and disabled, and makeWeb is not
                ' called on this path.
                Return True
            End If

            'set parameter labels and data boxes
            For i As Integer = 0 To PDNS.ECO_REC.Eco_data_last_row - PDNS.ECO_REC.Eco_data_first_row
                ' Rows are scanned from 0 to Eco_data_last_row minus Eco_data_first_row, and the
                ' first in-use row whose name equals the selection is shown. If none matches, the
                ' controls keep the previous receptor's values.
                If PDNS.ECO_REC.Eco_inUse(i) = True Then
                    If PDNS.ECO_REC.Eco_receptorNames(i) = lvRightSelection Then           'in use wih correct name
                        tempPercent = 0
                        Me.LabelReceptorName.Text = lvRightSelection
                        Me.LabelReceptorNameStep3.Text = lvRightSelection
                        Me.LabelValueScientificName.Text = PDNS.ECO_REC.Eco_dataPacketsStr(i, 0)(0) 'scientific name
                        Me.LabelValueReceptorGroup.Text = PDNS.ECO_REC.Eco_dataPacketsStr(i, 2)(0) 'Eco_Receptor_Group
                        Me.LabelValueToxicityType.Text = PDNS.ECO_REC.Eco_dataPacketsStr(i, 3)(0) 'Tox_type
                        '***new foodweb data****
                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 4)(0), tempstr, 5) Then Exit Function
                        ' Each numeric packet is rounded by myRoundingRoutine with precision
                        ' argument 5 before display, and a rounding failure exits leaving the
                        ' result False. Plain boxes use column 4 for ntxtBW, 8 for foraging range,
                        ' 9 for seasonal use, 5 for total ingestion rate, 6 for water ingestion
                        ' and 7 for soil or sediment.
                        Me.ntxtBW.Text = fromProgNum_toNtb(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 8)(0), tempstr, 5) Then Exit Function
                        Me.ntxtForagingRange.Text = fromProgNum_toNtb(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 9)(0), tempstr, 5) Then Exit Function
                        Me.ntxtSeasonalUse.Text = fromProgNum_toNtb(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 5)(0), tempstr, 5) Then Exit Function
                        Me.ntxtIngestionRateTotal.Text = fromProgNum_toNtb(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 6)(0), tempstr, 5) Then Exit Function
                        Me.ntxtSWIng.Text = fromProgNum_toNtb(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 14)(0), tempstr, 5) Then Exit Function
                        ' Diet columns hold fractions and are shown as percentages. They are fish
                        ' 14, invertebrates 11 (aquatic) or 12 (terrestrial), small mammals 13,
                        ' plants 10 and birds 15. A stored 0.25 becomes " 25" through Str, and
                        ' saveEditedParameters divides by 100 again.
                        Me.NumFish.Text = Str(100.0# * (Val(tempstr)))
                        ' tempPercent sums the diet fractions only; the soil or sediment value is
                        ' not part of it.
                        tempPercent += Val(tempstr)

                        ' Only one invertebrate column is shown and summed, chosen by the web
                        ' type; saveEditedParameters makes the same choice when writing it back.
                        If PD.aquaticFoodWeb Then
                            If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 11)(0), tempstr, 5) Then Exit Function
                            Me.NumInvertebrates.Text = Str(100.0# * (Val(tempstr)))
                            tempPercent += Val(tempstr)
                        ElseIf PD.terrestrialFoodWeb Then
                            If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 12)(0), tempstr, 5) Then Exit Function
                            Me.NumInvertebrates.Text = Str(100.0# * (Val(tempstr)))
                            tempPercent += Val(tempstr)
                        End If

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 13)(0), tempstr, 5) Then Exit Function
                        Me.NumSmallMammals.Text = Str(100.0# * (Val(tempstr)))
                        tempPercent += Val(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 10)(0), tempstr, 5) Then Exit Function
                        Me.NumPlants.Text = Str(100.0# * (Val(tempstr)))
                        tempPercent += Val(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 15)(0), tempstr, 5) Then Exit Function
                        Me.NumBirds.Text = Str(100.0# * (Val(tempstr)))
                        tempPercent += Val(tempstr)

                        If Not myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, 7)(0), tempstr, 5) Then Exit Function
                        Me.ntxtSoilSediment.Text = fromProgNum_toNtb(tempstr)


                        ' The unimpacted share is what the five diet fractions leave. Fish 0.25,
                        ' invertebrates 0.30 and plants 0.10 sum to 0.65, so the label shows 35
                        ' after rounding with precision argument 2. A sum above 1 gives a negative
                        ' figure.
                        If Not myRoundingRoutine(Str(100.0# * (1.0# - tempPercent)), tempstr, 2) Then Exit Function
                        LabFoodUnimpactedPct.Text = "Food from unimpacted sources = " & tempstr & "%"

                        ' When the shown name is in the right list, every item's background is
                        ' reset to white.
                        For j As Integer = 0 To Me.lvReceptorsOfConcern.Items.Count - 1
                            If lvRightSelection = Me.lvReceptorsOfConcern.Items(j).Text Then
                                'change color of selected
                                For k As Integer = 0 To Me.lvReceptorsOfConcern.Items.Count - 1
                                    Me.lvReceptorsOfConcern.Items.Item(k).BackColor = Color.FromArgb(255, 255, 255)
                                Next
                                Exit For
                            End If
                        Next

                        Exit For
                    End If
                End If
            Next

            'Enable parameter entry and labels
            Call setParameterEnableFlags(True)
            ' makeWeb reads the diet and water controls filled above, so it has to come after
            ' them.
            Call makeWeb()
            Return True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "displayReceptorParameters", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the index of the first item whose text equals the first selected item's text, so
    ''' with duplicate names the earlier one wins. With no selection, or on an exception, it returns
    ''' 0.
    ''' </summary>
    Private Function getIndexOfLVselection(ByRef lvReceptors As System.Windows.Forms.ListView) As Integer
        Dim indexValue As Integer
        Try
            Dim slctCol As System.Windows.Forms.ListView.SelectedListViewItemCollection
            slctCol = lvReceptors.SelectedItems
            If slctCol.Count = 0 Then Return 0
            For Each itm As ListViewItem In slctCol
                For i As Integer = 0 To lvReceptors.Items.Count - 1
                    If itm.Text = lvReceptors.Items.Item(i).Text Then
                        Return i
                    End If
                Next
            Next
            MsgBox("Error 2 in function getIndexOfLVselection, 'module Step4aFoodWeb'")
            Return 0
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "getIndexOfLVselection", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Copies selected left-list receptors into the right list by name, skipping names already
    ''' there, and flags the first matching data row of each as of concern.
    ''' </summary>
    Private Sub SelectButtonLV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectButtonLV.Click
        'select from left listview and add to right listview
        Dim totalExisting As Integer = Me.lvReceptorsOfConcern.Items.Count
        Dim slctCol As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Dim newItemToAdd As Boolean = False
        Try

            'get list of all selected items in left listview
            slctCol = Me.lvAllReceptors.SelectedItems
            'go through one by one and if not in rightlistview, add them
            For Each itm As ListViewItem In slctCol
                'check if already exists in listview
                Dim itemAlreadyExists As Boolean = False
                For i As Integer = 0 To Me.lvReceptorsOfConcern.Items.Count - 1
                    If itm.Text = Me.lvReceptorsOfConcern.Items.Item(i).Text Then
                        itemAlreadyExists = True
                        Exit For
                    End If
                Next
                If itemAlreadyExists = False Then
                    ' The right list is capped at 50 items, counting those already present. With
                    ' 49 listed and three new names selected, the first is added, the second shows
                    ' the message and the rest are skipped.
                    If totalExisting + 1 > 50 Then
                        MsgBox("Receptor count maximum of 50 reached.")
                        Exit For
                    Else
                        totalExisting = totalExisting + 1
                        Dim lvitem As New ListViewItem
                        lvitem.Text = itm.Text
                        lvitem.ImageIndex = 0
                        Me.lvReceptorsOfConcern.Items.Add(lvitem)
                        ' Only the first row with this name is flagged and counted in
                        ' Eco_receptorCountOfConcern; ContinueB_Click later sets that count from
                        ' the list size anyway.
                        For i As Integer = 0 To PDNS.ECO_REC.Eco_receptorCount - 1
                            If PDNS.ECO_REC.Eco_receptorNames(i) = lvitem.Text Then
                                PDNS.ECO_REC.Eco_receptorCountOfConcern = PDNS.ECO_REC.Eco_receptorCountOfConcern + 1
                                PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i) = True
                                newItemToAdd = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

            If newItemToAdd = True Then
                ' The previous receptor's values are still in the controls, so they are saved
                ' before displayReceptorParameters overwrites them with the last list item. A
                ' failed save leaves the new items listed but not displayed.
                If Not Me.saveEditedParameters() Then Exit Sub
                'create connector
                Call displayReceptorParameters("Bottom", True)                  'show parameters/arrow of last selection in listview
                'rebuild web and display receptor parameters
                Me.lvReceptorsOfConcern.Update()
            End If

        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "SelectButtonLV_Click", ex.Message)
        End Try
    End Sub

    Private Sub DeselectButtonLV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeselectButtonLV.Click
        'remove from listview and array in use
        Dim slctCol As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Try
            'get list of all selected items in right listview
            slctCol = Me.lvReceptorsOfConcern.SelectedItems

            For Each itm As ListViewItem In slctCol
                ' Every row with the item's name is unflagged, and the counter drops once per
                ' matching row.
                For i As Integer = 0 To PDNS.ECO_REC.Eco_receptorCount - 1
                    If PDNS.ECO_REC.Eco_receptorNames(i) = itm.Text Then
                        PDNS.ECO_REC.Eco_receptorCountOfConcern = PDNS.ECO_REC.Eco_receptorCountOfConcern - 1
                        PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i) = False
                    End If
                Next
                itm.Remove()
            Next

            ' The controls are reset and disabled without calling saveEditedParameters first, so
            ' values typed for the shown receptor and not yet saved are not written back. The
            ' disabled state also turns the next save into a no-op.
            Call deSelectParameterData()
            ' The top item is shown only while the counter stays positive.
            If PDNS.ECO_REC.Eco_receptorCountOfConcern > 0 Then Call displayReceptorParameters("Top", False)

        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "DeselectButtonLV_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts placeholder texts in every parameter control and disables them. The disabled
    ''' LabelReceptorName tells saveEditedParameters and the selection handler that no receptor is
    ''' shown; with every diet value 0 the unimpacted share is the full 100 percent.
    ''' </summary>
    Private Sub deSelectParameterData()
        LabelReceptorName.Text = "No Receptor of Concern selected"
        LabelReceptorNameStep3.Text = "No Receptor of Concern selected"
        LabelValueScientificName.Text = "-"
        LabelValueReceptorGroup.Text = "-"
        LabelValueToxicityType.Text = "-"
        '******New data foodweb******
        Me.ntxtBW.Text = "N/A"
        Me.ntxtForagingRange.Text = "N/A"
        Me.ntxtSeasonalUse.Text = "N/A"
        Me.ntxtIngestionRateTotal.Text = "N/A"
        Me.ntxtSWIng.Text = "0"
        Me.NumFish.Text = "0"
        Me.NumInvertebrates.Text = "0"
        Me.NumSmallMammals.Text = "0"
        Me.NumPlants.Text = "0"
        Me.NumBirds.Text = "0"
        Me.ntxtSoilSediment.Text = "0"
        LabFoodUnimpactedPct.Text = "Food from unimpacted sources = 100.00%"
        Call setParameterEnableFlags(False)

    End Sub

    Private Sub lvReceptorsOfConcern_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReceptorsOfConcern.SelectedIndexChanged
        Try
            'remove any arrows
            Call paintArrows(False)

            'populate labels and parameters
            Dim slctCol As System.Windows.Forms.ListView.SelectedListViewItemCollection
            slctCol = Me.lvReceptorsOfConcern.SelectedItems
            ' The event also fires when the selection is cleared, in which case SelectedItems is
            ' empty and nothing happens. Otherwise the shown receptor is saved first and then the
            ' first selected one is displayed.
            For Each itm As ListViewItem In slctCol
                If Me.LabelReceptorName.Enabled = True Then
                    ' The save is skipped while placeholders are shown; a failed save keeps the
                    ' old receptor on screen.
                    If Me.saveEditedParameters() = False Then Exit Sub 'if save is good, then 'True'
                End If
                If Not Me.displayReceptorParameters("FirstSelection", True) Then Exit Sub           'first selection
                Exit For                                    'only one possible
            Next
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "SelectedIndexChanged", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables every parameter control together; returns True unless setting a property
    ''' throws.
    ''' </summary>
    Private Function setParameterEnableFlags(ByVal TrueFalse As Boolean) As Boolean
        Try
            setParameterEnableFlags = False
            Me.PanStep2.Enabled = TrueFalse
            Me.LabelReceptorName.Enabled = TrueFalse
            Me.LabelReceptorNameStep3.Enabled = TrueFalse
            Me.LabelValueScientificName.Enabled = TrueFalse
            Me.LabelValueReceptorGroup.Enabled = TrueFalse
            Me.LabelValueToxicityType.Enabled = TrueFalse

            '******New data - foodweb********
            Me.ntxtBW.Enabled = TrueFalse
            Me.ntxtForagingRange.Enabled = TrueFalse
            Me.ntxtSeasonalUse.Enabled = TrueFalse
            Me.ntxtIngestionRateTotal.Enabled = TrueFalse
            Me.LabSW.Enabled = TrueFalse
            Me.LabFish.Enabled = TrueFalse
            Me.LabInvertebrates.Enabled = TrueFalse
            Me.LabSmallMammals.Enabled = TrueFalse
            Me.LabPlants.Enabled = TrueFalse
            Me.LabBirds.Enabled = TrueFalse
            Me.LabSoilOrSediment.Enabled = TrueFalse
            Me.LabFoodUnimpactedPct.Enabled = TrueFalse
            Me.LabIngRate.Enabled = TrueFalse
            Me.LabDirect.Enabled = TrueFalse
            Me.ntxtSWIng.Enabled = TrueFalse
            Me.NumFish.Enabled = TrueFalse
            Me.NumInvertebrates.Enabled = TrueFalse
            Me.NumSmallMammals.Enabled = TrueFalse
            Me.NumPlants.Enabled = TrueFalse
            Me.NumBirds.Enabled = TrueFalse
            Me.ntxtSoilSediment.Enabled = TrueFalse

            setParameterEnableFlags = True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "setParameterEnableFlags", ex.Message)
        End Try

    End Function

    Private Function saveEditedParameters() As Boolean
        Dim found As Boolean
        Try
            'Function to 'save' current parameters for a specific receptor. Reverses the displayReceptorParameters function.

            saveEditedParameters = False
            'check for previous data content if any
            If Me.LabelReceptorName.Enabled = False Then saveEditedParameters = True : Exit Function

            found = False
            ' Uses the same row range and name test as displayReceptorParameters, so values return
            ' to the row they came from as long as the name label is unchanged. Returns True when
            ' nothing is shown or the row was written, False when no row matched or an exception
            ' was caught.
            For i As Integer = 0 To PDNS.ECO_REC.Eco_data_last_row - PDNS.ECO_REC.Eco_data_first_row
                If PDNS.ECO_REC.Eco_inUse(i) = True Then
                    If PDNS.ECO_REC.Eco_receptorNames(i) = Me.LabelReceptorName.Text Then           'in use wih correct name
                        ' The three label columns are written back as displayed, without the edit
                        ' check.
                        PDNS.ECO_REC.Eco_dataPacketsStr(i, 0)(0) = Me.LabelValueScientificName.Text  'scientific name
                        PDNS.ECO_REC.Eco_dataPacketsStr(i, 2)(0) = Me.LabelValueReceptorGroup.Text   'Eco_Receptor_Group
                        PDNS.ECO_REC.Eco_dataPacketsStr(i, 3)(0) = Me.LabelValueToxicityType.Text    'Tox_type
                        '*******New data foodweb
                        Call storeIfEdited(i, 4, fromNtb_toProgNum(ntxtBW.Text))
                        Call storeIfEdited(i, 8, fromNtb_toProgNum(ntxtForagingRange.Text))
                        Call storeIfEdited(i, 9, fromNtb_toProgNum(ntxtSeasonalUse.Text))
                        Call storeIfEdited(i, 5, fromNtb_toProgNum(ntxtIngestionRateTotal.Text))
                        Call storeIfEdited(i, 6, fromNtb_toProgNum(ntxtSWIng.Text))
                        ' Percent controls become fractions again through myStrCDblRate, so 25 is
                        ' stored as " .25" unless storeIfEdited keeps the older text.
                        Call storeIfEdited(i, 14, myStrCDblRate(Me.NumFish.Text))
                        If PD.aquaticFoodWeb = True Then
                            Call storeIfEdited(i, 11, myStrCDblRate(Me.NumInvertebrates.Text))
                        ElseIf PD.terrestrialFoodWeb = True Then
                            Call storeIfEdited(i, 12, myStrCDblRate(Me.NumInvertebrates.Text))
                        End If
                        Call storeIfEdited(i, 13, myStrCDblRate(Me.NumSmallMammals.Text))
                        Call storeIfEdited(i, 10, myStrCDblRate(Me.NumPlants.Text))
                        Call storeIfEdited(i, 15, myStrCDblRate(Me.NumBirds.Text))
                        Call storeIfEdited(i, 7, fromNtb_toProgNum(ntxtSoilSediment.Text))
                        found = True
                        Exit For
                    End If
                End If
            Next
            If found = False Then
                ' A missing row shows a message and returns False, which stops Continue and the
                ' switch to another receptor.
                MsgBox("Unable to replace data for receptor " & Me.LabelReceptorName.Text & vbLf & vbLf & "Error in module 'Step4aFoodWeb', function 'saveEditedParameters()'")
                Exit Function
            End If
            Return True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "saveEditedParameters", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Keeps the stored text when the new value equals it after the display rounding.
    ''' </summary>
    Private Sub storeIfEdited(ByVal i As Integer, ByVal j As Integer, ByVal newValue As String)
        Dim oldRounded As String = ""
        Dim newRounded As String = ""
        ' The stored text and the new text are both rounded as the display does, with precision
        ' argument 5. If either rounding fails, the new text is stored.
        If myRoundingRoutine(PDNS.ECO_REC.Eco_dataPacketsStr(i, j)(0), oldRounded, 5) AndAlso myRoundingRoutine(newValue, newRounded, 5) Then
            If oldRounded = newRounded Then Exit Sub
            ' Equal numbers written differently also count as unchanged. Stored "0.25" and new "
            ' .25" both give 0.25 through Val, so "0.25" is kept and checkIfDataChanged sees no
            ' change.
            If myIsNumeric(oldRounded) AndAlso myIsNumeric(newRounded) AndAlso Val(oldRounded) = Val(newRounded) Then Exit Sub
        End If
        ' Only a real change replaces the stored text.
        PDNS.ECO_REC.Eco_dataPacketsStr(i, j)(0) = newValue
    End Sub

    ''' <summary>
    ''' Converts a percentage text to a fraction text: "25" gives " .25" and "150" gives " 1.5".
    ''' Text Val cannot read gives " 0", and an exception returns the empty string.
    ''' </summary>
    Private Function myStrCDblRate(ByVal value As String) As String
        myStrCDblRate = ""
        Try
            myStrCDblRate = Str(CDbl(Val(value) / 100#))
            Exit Function
        Catch ex As Exception
            Call GlobalCatchMessage("Value = " & value, "Step4aFoodWeb", "myStrCDbl", ex.Message)
        End Try
    End Function

    Protected Overrides Sub MainSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Apply marks the project for saving but does not call saveEditedParameters, so values
            ' still only in the controls are not written to the packet array on this path before
            ' myFile_Save runs.
            If Not Me.Apply Then MsgBox("Data not saved to file") : Exit Sub
            Call myFile_Save(False)             'don't close application after save
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "MainSave_Click", ex.Message)
        End Try

    End Sub

    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The Save menu item takes the same route as the main save button and then shows the
            ' form again.
            If Not Me.Apply Then MsgBox("Data not saved to file") : Exit Sub
            Call myFile_Save(False)                                                 'don't close application after save
            Me.Visible = True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "FILE_SAVE_Click", ex.Message)
        End Try
    End Sub

    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Me.Apply Then MsgBox("Data not saved to file") : Exit Sub
            ' Save As passes the same False argument as the two other save handlers.
            Call myFile_SaveAs(False)
            Me.Visible = True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "FILE_SAVE_AS_CLICK", ex.Message)
        End Try
    End Sub

    Private Sub makeWeb()
        'rebuilds and paints arrows and labels
        Me.panFoodWeb.SuspendLayout()
        ' Rebuild order: clearArrows empties the arrays, DetermineConnections sets the gates, and
        ' the two connector routines store arrows. Invalidate then requests a repaint in which
        ' OnPaint draws them.
        Call clearArrows()
        Call DetermineConnections()
        Call SoilConnectors()
        Call WaterConnectors()
        Me.Invalidate()
        Me.panFoodWeb.ResumeLayout()
        Return
    End Sub

    Private Sub DetermineConnections()
        'This routine just sets flags.  It does not change the web itself.

        bWater = True       'Currently this is always true because nearly all receptors
        'receive some water, even if they generally live in/around
        'groundwater (such as plants, who typically receive
        'Irrigation water).
        bSoil = True 'Soil is also always considered (for the same reasons)

        ' The receptor-side food gates are also fixed at True, so the connector routines depend
        ' only on the entered values.
        bFish = True
        bInvertebrate = True
        bSmallMammal = True
        bPlant = True
        bBird = True

        Return
    End Sub

    Private Sub SoilConnectors()
        ' Each diet source above 0 stores two arrows, soil or sediment to receptor and source to
        ' receptor. With invertebrates 30 and plants 10, four arrows are stored and the soil arrow
        ' appears twice with identical points. The soil arrow follows the diet values, not the
        ' soil or sediment box.
        If bSoil = True Then
            'Invertebrates  'WORMS' *****************************************************
            If bInvertebrate And Me.NumInvertebrates.Value > 0 Then
                Call storeNewArrow("SoilOrSediment", "Receptor")
                Call storeNewArrow("Invertebrates", "Receptor")

            End If

            'Small_Mammals
            If bSmallMammal And Me.NumSmallMammals.Value > 0 Then
                Call storeNewArrow("SoilOrSediment", "Receptor")

                Call storeNewArrow("SmallMammals", "Receptor")

            End If

            'Plants
            If bPlant And Me.NumPlants.Value > 0 Then
                Call storeNewArrow("SoilOrSediment", "Receptor")

                Call storeNewArrow("Plants", "Receptor")

            End If

            'Birds
            If bBird And Me.NumBirds.Value > 0 Then
                Call storeNewArrow("SoilOrSediment", "Receptor")

                Call storeNewArrow("Birds", "Receptor")
            End If

        End If
    End Sub

    Private Sub WaterConnectors()
        ' Val reads the leading number of the text, so "N/A" or a blank gives 0 and no water
        ' arrow, while "0.5" gives one.
        If Val(Me.ntxtSWIng.Text) > 0 Then

            Call storeNewArrow("Water", "Receptor")

        End If

        'Fish
        If bWater And bFish And Me.NumFish.Value > 0 Then
            ' Only a positive fish percentage is needed, because bWater and bFish are True after
            ' DetermineConnections.
            Call storeNewArrow("Fish", "Receptor")
        End If
        Return
    End Sub

#Region "Line drawing within Panel"


    Private Sub panFoodWeb_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panFoodWeb.Paint
        ' Redraws the arrows whenever the panel itself repaints, since its repaint wipes lines
        ' drawn on it earlier.
        Call paintArrows(True)
    End Sub

    ''' <summary>
    ''' Draws (penWrite True) or erases (False) every stored arrow by drawing the same line again in
    ''' black or in the panel colour, then sets Go Back and Continue from arrowCount. Erasing works
    ''' only while the arrays still hold the lines that were drawn, which is why callers erase
    ''' before makeWeb clears them. Returns False only on an exception.
    ''' </summary>
    Private Function paintArrows(ByVal penWrite As Boolean) As Boolean
        Try
            Dim penErase As New Pen(Color.DarkSeaGreen, 1.0#)                       '<***make sure this is the same color as the panel color
            Dim penDraw As New Pen(Color.Black, 1.0#)               'any width > 1 cause erase problem
            paintArrows = False
            Dim arrowLength As Double = 2.0#                                        '2.intWidth - default = 2   (don't include this parameter is GDI default is desired)
            Dim arrowBaseWidth As Double = 6.0#                                     'arrowBaseWidth / 2 = arrowHeight - default = 6, 1 minimum
            Dim arrowCentered As Boolean = True
            ' AdjustableArrowCap takes width, height and a fill flag, so this is a filled head 2
            ' wide and 6 long in pen widths.
            Dim aca As New System.Drawing.Drawing2D.AdjustableArrowCap(arrowLength, arrowBaseWidth, arrowCentered)
            Dim aca_2 As System.Drawing.Drawing2D.CustomLineCap = aca
            For i As Integer = 0 To arrowCount - 1
                'penWrite = True ==> Black arrow;   penWrite = False ==> Erase by repainting color of background
                If penWrite = True Then
                    penDraw.CustomEndCap = aca_2
                    ' Each line gets its own Graphics from CreateGraphics, disposed by Using.
                    Using g As Graphics = panFoodWeb.CreateGraphics()
                        g.DrawLine(penDraw, arrowPoints(0, i), arrowPoints(1, i))
                    End Using
                Else
                    penErase.CustomEndCap = aca_2
                    Using g As Graphics = panFoodWeb.CreateGraphics()
                        g.DrawLine(penErase, arrowPoints(0, i), arrowPoints(1, i))
                    End Using
                End If
            Next
            penDraw.Dispose()
            penErase.Dispose()
            aca.Dispose()
            ' Any stored arrow shows Continue and hides Go Back; with no arrows only Go Back is
            ' offered, e.g. for a receptor with no positive diet or water value.
            If arrowCount > 0 Then
                Me.GoBackB.Visible = False
                Me.ContinueB.Visible = True
            Else
                Me.GoBackB.Visible = True
                Me.ContinueB.Visible = False
            End If

            Call Me.panFoodSources.SendToBack()                      'send foodsources panel title to back so arrows show up
            Call Me.panFoodWeb.SendToBack()                      'send panel  to back so arrows show up

            Return True
        Catch ex As System.Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "paintArrows", ex.Message)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Finds the first Label among the direct children of panFoodWeb, then of panFoodSources, whose
    ''' AccessibleName matches case-insensitively, and returns its top-left corner. panFoodWeb wins
    ''' when both panels have a match, and False is returned when neither does.
    ''' </summary>
    Private Function findLabel(ByVal lbAccessibleName As String, ByRef lbx As Label, ByRef x As Integer, ByRef y As Integer) As Boolean
        ' Function returns at beginning of arrow (starting from upperleft corner. Always starts from upper left)
        Dim ctrl As Object
        Try
            findLabel = False
            For j As Integer = 0 To Me.panFoodWeb.Controls.Count - 1
                ctrl = Me.panFoodWeb.Controls.Item(j)
                If ctrl.GetType Is GetType(System.Windows.Forms.Label) Then
                    lbx = CType(ctrl, Label)
                    ' Labels with an empty AccessibleName are never matched.
                    If Not lbx.AccessibleName = "" Then
                        If lbx.AccessibleName.ToUpper = lbAccessibleName.ToUpper Then
                            x = lbx.Left
                            y = lbx.Top
                            Return True
                        End If
                    End If
                End If
            Next
            'check food source panel
            For j As Integer = 0 To Me.panFoodSources.Controls.Count - 1
                ctrl = Me.panFoodSources.Controls.Item(j)
                If ctrl.GetType Is GetType(System.Windows.Forms.Label) Then
                    lbx = CType(ctrl, Label)
                    If Not lbx.AccessibleName = "" Then
                        If lbx.AccessibleName.ToUpper = lbAccessibleName.ToUpper Then
                            findLabel = True
                            ' Source-panel positions are offset by the panel's Location, turning
                            ' them from panel-relative positions into positions in the panel's
                            ' parent.
                            x = Me.panFoodSources.Location.X + lbx.Left
                            y = Me.panFoodSources.Location.Y + lbx.Top
                            Exit Function
                        End If
                    End If
                End If
            Next
        Catch ex As System.Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "findLabel", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores an arrow from the label whose AccessibleName is fromNode (a food source, soil or
    ''' sediment, water) to the label of toNode (the receptor), found by findLabel, as the next
    ''' column of arrowPoints and arrowLabels; paintArrows draws it. The arrow runs between the
    ''' facing sides of the two labels: left or right sides when the labels do not overlap
    ''' horizontally, otherwise top and bottom. Nothing is stored when either label is not found.
    ''' </summary>
    Private Sub storeNewArrow(ByVal fromNode As String, ByVal toNode As String)
        Dim lbFrom, lbTo As Label
        Dim xFrom, yFrom, xTo, yTo As Integer
        Dim pFrom, pTo As System.Drawing.Point
        Try
            ' A missing label on either end leaves arrowCount and the arrays unchanged.
            If Not findLabel(fromNode, lbFrom, xFrom, yFrom) Then Exit Sub
            If Not findLabel(toNode, lbTo, xTo, yTo) Then Exit Sub

            ' Side-facing points are used when the labels do not overlap horizontally. A source at
            ' x 10 with width 60 ends at 70, so a receptor at x 200 gets an arrow from (70, yFrom
            ' plus half the source height) to (200, yTo plus half its height). Integer division
            ' keeps the midpoints on whole pixels.
            If xFrom + lbFrom.Width < xTo Then                     'source left of receptor
                pFrom = New System.Drawing.Point(xFrom + lbFrom.Width, yFrom + lbFrom.Height \ 2)
                pTo = New System.Drawing.Point(xTo, yTo + lbTo.Height \ 2)
            ElseIf xTo + lbTo.Width < xFrom Then                   'source right of receptor
                pFrom = New System.Drawing.Point(xFrom, yFrom + lbFrom.Height \ 2)
                pTo = New System.Drawing.Point(xTo + lbTo.Width, yTo + lbTo.Height \ 2)
            ElseIf yFrom < yTo Then                                'source above receptor
                pFrom = New System.Drawing.Point(xFrom + lbFrom.Width \ 2, yFrom + lbFrom.Height)
                pTo = New System.Drawing.Point(xTo + lbTo.Width \ 2, yTo)
            Else                                                   'source below receptor
                pFrom = New System.Drawing.Point(xFrom + lbFrom.Width \ 2, yFrom)
                pTo = New System.Drawing.Point(xTo + lbTo.Width \ 2, yTo + lbTo.Height)
            End If

            ' The arrays keep exactly arrowCount columns, so OnLoad's count from the upper bound
            ' agrees with arrowCount.
            arrowCount = arrowCount + 1
            ' ReDim Preserve may only resize the last dimension, which is why arrows are kept as
            ' columns rather than rows.
            ReDim Preserve arrowLabels(1, arrowCount - 1)
            ReDim Preserve arrowPoints(1, arrowCount - 1)
            arrowLabels(0, arrowCount - 1) = fromNode
            arrowLabels(1, arrowCount - 1) = toNode
            arrowPoints(0, arrowCount - 1) = pFrom
            arrowPoints(1, arrowCount - 1) = pTo
        Catch ex As System.Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "storeNewArrow", ex.Message)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Resets the count and shrinks both arrays to one empty column, the shape storeNewArrow grows
    ''' from, and puts Go Back back on screen. Callers erase the drawn lines with paintArrows(False)
    ''' before calling this.
    ''' </summary>
    Private Function clearArrows() As Boolean
        Try
            clearArrows = False
            arrowCount = 0
            ReDim arrowLabels(1, 0)
            ReDim arrowPoints(1, 0)
            Invalidate()
            clearArrows = True
            Me.GoBackB.Visible = True
            Me.ContinueB.Visible = False
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "clearArrows", ex.Message)
        End Try
    End Function


    Private Sub lvAllReceptors_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvAllReceptors.ColumnClick
        Static name_rw As Boolean = True
        Static name_Up As Boolean = True
        Try
            ' Fewer than two items leaves the order unchanged.
            If lvAllReceptors.Items.Count < 2 Then Exit Sub

            Select Case e.Column
                Case 0
                    ' The direction is inferred from the first two items: if the first sorts after
                    ' the second, ignoring case, the list is sorted ascending, otherwise
                    ' descending. E.g. "Robin" above "Deer" gives ascending order with "Deer"
                    ' first. Assigning the sorter re-sorts the list.
                    If lvAllReceptors.Items.Item(0).Text.ToUpper > lvAllReceptors.Items.Item(1).Text.ToUpper Then 'arrow down
                        lvAllReceptors.ListViewItemSorter = New ListColumn0SorterAsc
                        name_Up = False
                    Else
                        lvAllReceptors.ListViewItemSorter = New ListColumn0SorterDesc
                        name_Up = True
                    End If
            End Select
            'ensure last selected item is visible
            Me.lvAllReceptors.Items.Item(Me.getIndexOfLVselection(Me.lvAllReceptors)).EnsureVisible()
            'remove previously selected items
            For i As Integer = 0 To Me.lvAllReceptors.Items.Count - 1
                ' Clears any background colour on every item after the re-sort.
                Me.lvAllReceptors.Items.Item(i).BackColor = Color.FromArgb(255, 255, 255)
            Next
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "lvAllReceptors_ColumnClick", ex.Message)
        End Try
    End Sub

    'List box sorter for first column (words)
    Public Class ListColumn0SorterAsc
        Implements System.Collections.IComparer
        ''' <summary>
        ''' o1 and o2 are list items whose Text is read late-bound and compared upper-cased, so
        ''' "deer" and "Deer" compare equal. An exception returns 0.
        ''' </summary>
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim sx, sy As String
                sx = o1.text
                sy = o2.text
                If sx.ToUpper > sy.ToUpper Then
                    Return 1
                ElseIf sx.ToUpper < sy.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch ex As Exception
                Call GlobalCatchMessage("", "Step4aFoodWeb", "Compare To 1", ex.Message)
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Same comparison with the signs reversed, giving descending order.
    ''' </summary>
    Public Class ListColumn0SorterDesc
        Implements System.Collections.IComparer
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim sx, sy As String
                sx = o1.text
                sy = o2.text
                If sx.ToUpper > sy.ToUpper Then
                    Return -1
                ElseIf sx.ToUpper < sy.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception
                Call GlobalCatchMessage("", "Step4aFoodWeb", "Compare To 2", ex.Message)
            End Try
        End Function
    End Class

    Private Sub lvReceptorsOfConcern_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvReceptorsOfConcern.ColumnClick
        Static name_rw As Boolean = True
        Static name_Up As Boolean = True
        Try
            If lvReceptorsOfConcern.Items.Count < 2 Then Exit Sub

            Select Case e.Column
                Case 0
                    ' Same rule as the left list. Re-sorting changes which receptor the "Top" and
                    ' "Bottom" choices of displayReceptorParameters pick later.
                    If lvReceptorsOfConcern.Items.Item(0).Text.ToUpper > lvReceptorsOfConcern.Items.Item(1).Text.ToUpper Then 'arrow down
                        lvReceptorsOfConcern.ListViewItemSorter = New ListColumn0SorterAsc
                        name_Up = False
                    Else
                        lvReceptorsOfConcern.ListViewItemSorter = New ListColumn0SorterDesc
                        name_Up = True
                    End If
            End Select
            'ensure last selected item is visible
            Me.lvReceptorsOfConcern.Items.Item(Me.getIndexOfLVselection(Me.lvReceptorsOfConcern)).EnsureVisible()
            'remove previously selected items
            For i As Integer = 0 To Me.lvReceptorsOfConcern.Items.Count - 1
                Me.lvReceptorsOfConcern.Items.Item(i).BackColor = Color.FromArgb(255, 255, 255)
            Next
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "lvReceptorsOfConcern_ColumnClick", ex.Message)
        End Try
    End Sub


    Private Sub NumFish_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumFish.MouseDown

    End Sub

    Private Sub NumInvertebrates_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumInvertebrates.MouseDown

    End Sub


    Private Sub NumSmallMammals_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumSmallMammals.MouseDown

    End Sub

    Private Sub NumPlants_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumPlants.MouseDown

    End Sub

    Private Sub NumBirds_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumBirds.MouseDown

    End Sub


    ''' <summary>
    ''' Keeps the five diet percentages from summing above 100, updates the unimpacted label and
    ''' rebuilds the arrows.
    ''' </summary>
    Private Sub processNumericUpDown(ByRef sender As System.Windows.Forms.NumericUpDown)
        Try


            Dim msg As String
            Dim updatedMoistureContent As Double
            Try
                Dim currentValue As Double = Convert.ToDouble(sender.Value)
                ' maxValue holds the control's Minimum and minValue its Maximum; together they
                ' clamp the corrected value into the control's own range.
                Dim maxValue As Double = Convert.ToDouble(sender.Minimum)
                Dim minValue As Double = Convert.ToDouble(sender.Maximum)
                ' The remainder is 100 minus the five diet percentages: fish 50, invertebrates 40
                ' and plants 20 give -10.
                updatedMoistureContent = Convert.ToDouble(100 - Me.NumFish.Value - Me.NumInvertebrates.Value - Me.NumSmallMammals.Value - Me.NumPlants.Value - Me.NumBirds.Value)
                'Handle case where remainder < 0
                If updatedMoistureContent < 0 Then
                    msg = "Unable to raise this percentage value any higher." & vbLf & vbLf & _
                        "Sum of all percentage values (" & Me.NumFish.Text & " + " & Me.NumInvertebrates.Text & " + " & Me.NumSmallMammals.Text & " + " & Me.NumPlants.Text & " + " & Me.NumBirds.Text & ") >= 100%" & vbLf & _
                        "  and remainder ('Food from unimpacted sources') percentage value has dropped to <= 0%" & vbLf & vbLf & _
                        "Lowering one of the percentage values" & vbLf & _
                        "  will allow you to raise this value."

                    MsgBox(msg, MsgBoxStyle.Exclamation, "Warning!")

                    ' The overshoot is taken off the control that was just changed. With the -10
                    ' above and plants as sender, plants drops from 20 to 10. Clamping to the
                    ' control's range can still leave the total above 100.
                    currentValue = currentValue + updatedMoistureContent
                    If currentValue < maxValue Then
                        currentValue = maxValue
                    ElseIf currentValue > minValue Then
                        currentValue = minValue
                    End If
                    sender.Value = currentValue
                End If
                ' Recomputed after the correction, so the label shows the share actually left.
                updatedMoistureContent = 100 - Me.NumFish.Value - Me.NumInvertebrates.Value - Me.NumSmallMammals.Value - _
                                Me.NumPlants.Value - Me.NumBirds.Value
                Dim tempstr As String
                If Not myRoundingRoutine(Str(updatedMoistureContent), tempstr, 2) Then Exit Sub
                LabFoodUnimpactedPct.Text = "Food from unimpacted sources = " & tempstr & "%"
                Exit Sub
            Catch ex As Exception
                Call GlobalCatchMessage("", "Step4aFoodWeb", "processNumericUpDown", ex.Message)
            End Try
        Finally
            ' This Finally runs on every exit, including the early Exit Sub and exceptions, so the
            ' arrows always follow the new diet values. The old lines are erased before makeWeb
            ' replaces the arrays.
            Me.paintArrows(False)
            Me.makeWeb()
        End Try
    End Sub

    ''' <summary>
    ''' MouseUp catches changes made with the spin buttons; the Leave handlers below catch typed
    ''' edits when focus moves away.
    ''' </summary>
    Private Sub NumFish_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumFish.MouseUp
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumInvertebrates_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumInvertebrates.MouseUp
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumSmallMammals_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumSmallMammals.MouseUp
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumPlants_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumPlants.MouseUp
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumBirds_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumBirds.MouseUp
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumFish_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumFish.Leave
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumInvertebrates_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumInvertebrates.Leave
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumSmallMammals_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumSmallMammals.Leave
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumPlants_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumPlants.Leave
        Call processNumericUpDown(sender)
    End Sub

    Private Sub NumBirds_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumBirds.Leave
        Call processNumericUpDown(sender)
    End Sub

    Private Sub ntxtSWIng_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntxtSWIng.TextChanged

        ' The water arrow depends on this text, so each change erases and rebuilds the web,
        ' including the changes made by displayReceptorParameters and deSelectParameterData.
        Call paintArrows(False) 'remove any arrows               
        Call makeWeb()
    End Sub

    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Marked incomplete first, so every early exit below leaves the step incomplete.
            MainSteps.PD.Step_4aEco_Complete = False

            'FOC
            If myIsNumeric(fromNtb_toProgNum(Me.ntbFOC.Text)) Then
                ' FOC is accepted from 0 to 1.0E+32 inclusive. Non-numeric or out-of-range text
                ' stops here with a message, and nothing is saved.
                If Val(fromNtb_toProgNum(Me.ntbFOC.Text)) >= 0.0# And Val(fromNtb_toProgNum(Me.ntbFOC.Text)) <= 1.0E+32 Then
                    MainSteps.PD.Foc = Val(fromNtb_toProgNum(Me.ntbFOC.Text))
                Else
                    MsgBox("FOC must be >= " & 0.0# & ",   and <= " & "1.0E+32", MsgBoxStyle.Critical)
                    Exit Sub
                End If
            Else
                MsgBox("FOC must be numeric")
                Exit Sub
            End If

            'SITE_SIZE
            If myIsNumeric(fromNtb_toProgNum(Me.ntbSiteSize.Text)) Then
                ' Site size must be at least 1.0E-32, so 0 is rejected while a FOC of 0 is
                ' allowed.
                If Val(fromNtb_toProgNum(Me.ntbSiteSize.Text)) >= 1.0E-32 And Val(fromNtb_toProgNum(Me.ntbSiteSize.Text)) <= 1.0E+32 Then
                    MainSteps.PD.SiteSize = Val(fromNtb_toProgNum(Me.ntbSiteSize.Text))
                Else
                    MsgBox("Site size must be >= 1.0E-32,   and <= " & 1.0E+32, MsgBoxStyle.Critical)
                    Exit Sub
                End If
            Else
                MsgBox("Site size must be numeric")
                Exit Sub
            End If

            ' Writes the shown receptor back before change detection; a failed save stops here.
            If Not saveEditedParameters() = True Then Exit Sub


            If MainSteps.PD.terrestrialFoodWeb = True Then
                If arrowCount <= 0 Then
                End If
                ' The result is OK for either web type.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ElseIf MainSteps.PD.aquaticFoodWeb = True Then
                If arrowCount <= 0 Then
                End If
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If

            ' The counter is set from the list size here, replacing the running count kept by the
            ' select and deselect buttons.
            PDNS.ECO_REC.Eco_receptorCountOfConcern = Me.lvReceptorsOfConcern.Items.Count

            ' checkIfDataChanged returns True whether or not anything changed and False only when
            ' it throws. On False the form closes without marking the step complete.
            If Not Me.checkIfDataChanged() Then Me.Close() : Exit Sub


            ' The step counts as complete only when at least one receptor of concern is listed.
            If Me.lvReceptorsOfConcern.Items.Count = 0 Then
                MainSteps.PD.Step_4aEco_Complete = False
            ElseIf Me.lvReceptorsOfConcern.Items.Count > 0 Then
                MainSteps.PD.Step_4aEco_Complete = True
            End If
            Me.Close()
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "ContinueB_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Detects two kinds of change against the snapshot: a receptor flagged now but not at load,
    ''' and a packet value of a currently flagged receptor whose text differs. Either one clears
    ''' Step_5_complete. A receptor that was only removed does not count as a change here.
    ''' </summary>
    Private Function checkIfDataChanged() As Boolean
        Dim userMadeChanges As Boolean
        Try
            checkIfDataChanged = False
            'check if user made any modifications
            For i As Integer = 0 To PDNS.ECO_REC.Eco_receptorsInUseOfConcern.GetUpperBound(0)
                ' Newly flagged rows are caught here, before the value comparison, where their
                ' snapshot entries would be Nothing.
                If Not Eco_receptorsInUseOfConcernOrg(i) And PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i) Then
                    PD.Step_5_complete = False
                    checkIfDataChanged = True
                    Exit Function
                End If
            Next

            For i As Integer = 0 To PDNS.ECO_REC.Eco_receptorsInUseOfConcern.GetUpperBound(0)
                If PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i) Then
                    For j As Integer = 0 To PDNS.ECO_REC.Eco_dataPacketsStr.GetUpperBound(1)
                        ' The comparison is on text, which is why storeIfEdited keeps the original
                        ' text for unchanged values; otherwise reformatting alone would clear
                        ' Step_5_complete.
                        If Eco_dataValueStrOrg(i, j) <> PDNS.ECO_REC.Eco_dataPacketsStr(i, j)(0) Then
                            PD.Step_5_complete = False
                            checkIfDataChanged = True
                            Exit Function
                        End If
                    Next j
                End If
            Next
            checkIfDataChanged = True
        Catch ex As Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "checkIfDataChanged", ex.Message)
        End Try
    End Function

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Stores the geometry that OnLoad reads back the next time the form opens.
        MainSteps.FormLeft = Me.Left
        MainSteps.FormTop = Me.Top
        MainSteps.FormHeight = Me.Height
        MainSteps.FormWidth = Me.Width
    End Sub

    Private Function Apply() As Boolean
        Apply = False
        Try
            Dim printChangesTaken As Boolean = False
            Me.Visible = True
            'makes sure project file data will be saved
            PDNS.NeedToSaveProjectFile = True
            Apply = True
        Catch ex As System.Exception
            Call GlobalCatchMessage("", "Step4aFoodWeb", "Apply", ex.Message)
        End Try
    End Function

    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As EventArgs)
        'go back without saving changes made by user
        Dim i, j As Integer

        Try
            ' Flags are restored first, so the loop below restores values only for receptors that
            ' were of concern at load. Rows added during this visit are unflagged but keep any
            ' values saved into them, and Eco_receptorCountOfConcern and Eco_inUse are not reset.
            For i = 0 To PDNS.ECO_REC.Eco_receptorsInUseOfConcern.GetUpperBound(0)
                PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i) = Eco_receptorsInUseOfConcernOrg(i)
            Next
            For i = 0 To PDNS.ECO_REC.Eco_receptorsInUseOfConcern.GetUpperBound(0)
                If PDNS.ECO_REC.Eco_receptorsInUseOfConcern(i) Then
                    For j = 0 To PDNS.ECO_REC.Eco_dataPacketsStr.GetUpperBound(1)
                        PDNS.ECO_REC.Eco_dataPacketsStr(i, j)(0) = Eco_dataValueStrOrg(i, j)
                    Next j
                End If
            Next
        Catch ex As Exception
            Call GlobalCatchMessage("", Me.Name, "GoBackB_Click", ex.Message)
        End Try
        ' The close sits in its own Try, so the form closes even when restoring fails.
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

End Class
