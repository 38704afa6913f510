' Builds the parameter entry screen for the selected group at run time. It lays out one row per
' displayed parameter, plus a soil-type selector that reloads defaults, a lower section for
' parameters marked NO_DEFAULT, and a per-chemical panel for degradation or attenuation values.
' OnLoad restores the shared window geometry, runs the builders and then snapshots the starting
' values so a later change can be detected. Each created control gets an encoded AccessibleName,
' recorded in AccessibleNameAll and in the group definition, and the check, text-change and combo
' routines find controls again only through those names. Continue validates the boxes, writes them
' back into the group definition and degradation tables, clears later step-complete flags when
' anything changed, and closes. Go Back closes without writing the boxes back.
Imports System.Globalization

Partial Public Class DynamicInputFormStep3a
    Inherits RISC5.MainStepsForm

    ''' <summary>
    ''' Must be assigned before the form is shown, because OnLoad hides this form in its main path,
    ''' in its Catch block and again in its Finally block.
    ''' </summary>
    Public Step3aPtr As Step3a
    ''' <summary>
    ''' Set True just before the code itself assigns ComboBoxSoilType.SelectedIndex. The
    ''' SelectedIndexChanged handler then sees True, clears it and returns, so a selection made
    ''' while rows are being built does not overwrite value boxes with soil defaults. A selection
    ''' made by the user arrives with the flag False and runs the full reload.
    ''' </summary>
    Dim skipComboBoxCode As Boolean = False
    ''' <summary>
    ''' One ToolTip per parameter, indexed by the parameter's position in the group definition
    ''' rather than by displayed row. This lets the combo handler reach tbToolTips(i) and replace
    ''' the text on that row's name label when the soil type changes.
    ''' </summary>
    Private tbToolTips() As Object
    ''' <summary>
    ''' Working copy of the layered values for group 11. The first index is the parameter (0 to 3)
    ''' and the second is the layer (0 to 2). Rows 1 and 2 hold the values typed into boxes, and row
    ''' 3 holds their difference, shown in each layer's read-only air label. Example: row 1 = 0.40
    ''' and row 2 = 0.15 for layer 0 give row 3 = 0.25.
    ''' </summary>
    Dim AirValueStr(,) As String = New String(3, 2) {}
    ''' <summary>
    ''' Grows by one entry through ReDim Preserve for each editable box the builders create, in
    ''' creation order, with AccessibleNameAllCount as the next free slot. Both Check routines save
    ''' a panel text box only when its AccessibleName is found here, so a box added without
    ''' registering its name is ignored when values are written back.
    ''' </summary>
    Dim AccessibleNameAll() As String
    Dim AccessibleNameAllCount As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the whole screen while the form is hidden, then shows it. buildSoilTypesEditSets
    ''' returns the Top of its last row through index. buildDegradationEditSets then restarts index
    ''' from labFirstChemicalLocation.Top, so the two panels are laid out independently of each
    ''' other. If either builder returns False, the snapshot of original values is skipped and the
    ''' form is shown with whatever was built so far.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try

            ' The wait cursor stays on through both builders and is reset by the Finally block of
            ' buildDegradationEditSets. The geometry restored next comes from the shared MainSteps
            ' fields that OnClosing writes, so successive step forms open at the same position and
            ' size.
            Cursor.Current = Cursors.WaitCursor

            'Restore workspace
            Me.Left = RISC5.MainSteps.FormLeft
            Me.Top = RISC5.MainSteps.FormTop
            Me.Height = RISC5.MainSteps.FormHeight
            Me.Width = RISC5.MainSteps.FormWidth


            ' GroupDefValuesSize is the number of parameters in the selected group. tbToolTips
            ' receives indices 0 to that size, which covers every parameter index. The ReDim must
            ' come before the builders, because they store tooltips by parameter index.
            Dim ArraySize As Integer = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).GroupDefValuesSize
            ReDim tbToolTips(0 To ArraySize) '10-6-08

            ' Kept hidden while rows are added to the panels, so the finished screen appears at
            ' once when Me.Visible is set True at GoEndOnLoad.
            Me.Visible = False

            EnableRequiredObjects() 'First set the Enable flags for all required objects


            Dim index As Integer

            If buildSoilTypesEditSets(index) = False Then GoTo GoEndOnLoad

            If buildDegradationEditSets(index) = False Then GoTo GoEndOnLoad

            ' The _Org arrays are resized after the builders and before saveOriginalData fills
            ' them, and OriginalDatachanged compares against them when Continue is pressed.
            ' SoilTypeValuesStr_Org has three rows, one per layer, and one column per parameter.
            ReDim Step3a.SoilTypeValuesStr_Org(0 To 2, 0 To RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).GroupDefValuesSize - 1) 'used to suppress the 'save' button, if no change has been made to the original input values
            ReDim Step3a.DegradationValueStr_Org(0 To (RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1)) 'used to suppress the 'save' button, if no change has been made to the original input values
            ReDim Step3a.DCchemConcentrationsStr_Org(0 To RISC5.MainSteps.PD.NumberSourceTypes - 1, 0 To RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1)
            saveOriginalData()

            'Change box displayed for segmented surface emission rate model based on attenuation factor function selection
            If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                ' For group 11 the three value columns hold three layers rather than value, range
                ' and soil type. The soil selector is therefore hidden and the headings are
                ' relabelled Layer 1 to 3, matching the three boxes buildLayerTextPanel places
                ' under InputValueLabel, RangeLabel and SoilTypeLabel.
                ComboBoxSoilType.Visible = False
                InputValueLabel.Text = "Layer 1"
                RangeLabel.Text = "Layer 2"
                SoilTypeLabel.Text = "Layer 3"
            End If

' Reached on success and when a builder fails. The Finally block repeats these visibility
' settings, so the form is shown and the step form hidden on every path, including an exception
' reported by GlobalCatchMessage.
GoEndOnLoad:


            Me.Visible = True
            Step3aPtr.Visible = False

        Catch ex As Exception
            Me.Visible = True
            Step3aPtr.Visible = False
            GlobalCatchMessage("", "DynamicInputFormStep3a", "OnLoad", ex.Message)
        Finally

            Me.Visible = True
            Step3aPtr.Visible = False


        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected soil index, the soil-type values and the in-use chemicals' concentration
    ''' strings into the Step3a _Org fields. OriginalDatachanged later reads these snapshots, so
    ''' this must run after the _Org arrays are resized and before any edit is written back.
    ''' Chemicals not in use keep whatever their _Org slot already held.
    ''' </summary>
    Private Sub saveOriginalData()

        Dim itemp, i, j As Integer
        Try


            'Save original values
            'Soil index
            Step3a.SoilIndexSelected_Org = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilIndexSelected

            'Soil type values
            For i = 0 To RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).GroupDefValuesSize - 1

                Step3a.SoilTypeValuesStr_Org(0, i) = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilTypeValuesStr(0, i)

                ' Row 0 is copied for every parameter. Rows 1 and 2, the second and third layers,
                ' are copied only for group 11, which is also the only group for which
                ' OriginalDatachanged compares them.
                If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                    Step3a.SoilTypeValuesStr_Org(1, i) = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilTypeValuesStr(1, i)
                    Step3a.SoilTypeValuesStr_Org(2, i) = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilTypeValuesStr(2, i)
                End If

            Next i
            ' Six concentration rows (0 to 5) are copied per chemical in use, the same range that
            ' OriginalDatachanged compares.
            For itemp = 0 To RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If RISC5.MainSteps.PDNS.CHEM.Chem_inUse(itemp) Then
                    For j = 0 To 5
                        Step3a.DCchemConcentrationsStr_Org(j, itemp) = RISC5.MainSteps.PD.RDC.DCchemConcentrationsStr(j, itemp)
                    Next j
                End If
            Next itemp

            Exit Sub

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "saveOriginalData", ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Fills the header fields and sets the title from the group's AquiferTitle, then builds the
    ''' regular rows and after them the NO_DEFAULT rows. topControlLast carries the Top of the last
    ''' row built into buildNoSoilTypes, so the lower section starts below it. When no regular row
    ''' was built, the upper headings are hidden and topControlLast falls back to Title.Top, which
    ''' moves the lower section up under the title. Returns True only when both inner builders
    ''' succeed.
    ''' </summary>
    Private Function buildSoilTypesEditSets(ByRef topControlLast As Integer) As Boolean
        'Build tops 11/9/2009

        Try
            buildSoilTypesEditSets = False
            Cursor.Current = Cursors.WaitCursor


            tbProjectDesc.Text = RISC5.MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = RISC5.MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = RISC5.MainSteps.PD.SaveDate
            labVersionHead.Text = RISC5.MainSteps.VersionPanel


            Dim index As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
            Dim NeedSoilTypeLabel As Boolean = False
            Title.Text = RISC5.MainSteps.PD.GroupFTDefns(index).AquiferTitle + " Parameters"
            Title.ImageAlign = ContentAlignment.MiddleCenter

            'Build panel content for edit fields
            Dim NeedNoSoilTypeLabel As Boolean = False
            If buildWithSoilTypes(NeedSoilTypeLabel, topControlLast) = False Then Exit Function
            If NeedSoilTypeLabel = False Then
                topControlLast = Title.Top
                ParamLabel1.Visible = False
                NameLabel.Visible = False
                UnitsLabel.Visible = False
                InputValueLabel.Visible = False
                SoilTypeLabel.Visible = False
                ComboBoxSoilType.Visible = False
                RangeLabel.Visible = False
            End If
            ' The lower headings are hidden in the same way when no NO_DEFAULT parameter is
            ' displayed for this group.
            If buildNoSoilTypes(NeedNoSoilTypeLabel, topControlLast) = False Then Exit Function
            If NeedNoSoilTypeLabel = False Then
                ParamLabel2.Visible = False
                NameLabel2.Visible = False
                UnitsLabel2.Visible = False
                InputValueLabel2.Visible = False
            End If


            buildSoilTypesEditSets = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "buildSoilTypesEditSets", ex.Message)
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Adds one row for each parameter marked used now whose DatabaseColumnLabel is not NO_DEFAULT.
    ''' Each row has a name label, a units box, and value controls from buildLayerTextPanel for
    ''' group 11 or from buildNonLayerTextPanel otherwise. j counts only displayed rows, so skipped
    ''' parameters leave no gaps: the third displayed row sits 72 pixels below the headings,
    ''' whatever its parameter index. NeedSoilTypeLabel becomes True once any row is built.
    ''' </summary>
    Private Function buildWithSoilTypes(ByRef NeedSoilTypeLabel As Boolean, ByRef topControlLast As Integer) As Boolean
        'build tops 11/9/2009


        Dim i As Integer
        Dim edVariable As New Label
        Dim edRTF As New System.Windows.Forms.RichTextBox
        Dim UseSoilTypeRows As Boolean

        ' Stays True until the soil selector has been filled, so the selector's list and its
        ' selection come from the first row built, and later rows leave it as it is.
        UseSoilTypeRows = True

        Try
            Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
            buildWithSoilTypes = False
            Dim j As Integer = 0
            For i = 0 To RISC5.MainSteps.PD.GroupFTDefns(groupIndex).GroupDefValuesSize - 1

                If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptionsUsedNow(i) Then
                    If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).DatabaseColumnLabel(i) = "NO_DEFAULT" Then
                        GoTo GoNextStep
                    End If

                    Dim ij As Integer

                    ' For non-layer groups, the selector lists the soil types of this parameter's
                    ' SoilPRJ entry. It then selects the saved SoilIndexSelected, or index 5 when
                    ' defaults are in force, and writes that 5 back into the group definition. The
                    ' selection must be made before buildNonLayerTextPanel runs, because that
                    ' routine reads ComboBoxSoilType.SelectedIndex to pick soil-specific ranges
                    ' and defaults.
                    If RISC5.MainSteps.PD.GroupIndexCurrentlySelected <> 11 Then
                        If UseSoilTypeRows Then
                            Me.ComboBoxSoilType.Items.Clear()
                            For ij = 0 To RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_TypesCount - 1
                                Me.ComboBoxSoilType.Items.Add(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_Types(ij))
                            Next ij

                            If Not RISC5.MainSteps.PD.GroupFTDefns(groupIndex).UseDefaultStep3aValuesFlag Then
                                skipComboBoxCode = True
                                Me.ComboBoxSoilType.SelectedIndex = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilIndexSelected
                                skipComboBoxCode = False
                            Else
                                RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilIndexSelected = 5
                                skipComboBoxCode = True
                                Me.ComboBoxSoilType.SelectedIndex = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilIndexSelected
                                skipComboBoxCode = False
                            End If
                            UseSoilTypeRows = False
                        End If
                    End If
                    j = j + 1

                    edVariable = New Label
                    edVariable.Left = NameLabel.Left
                    ' The name label spans five heading widths plus 60 pixels. For example, a
                    ' 100-pixel NameLabel gives a 560-pixel label that reaches across the units
                    ' column.
                    edVariable.Width = CInt(5 * NameLabel.Width + 60)
                    edVariable.Top = NameLabel.Top + 24 * j 'skip the heading
                    ' lb_<i> uses the parameter index i, not the displayed row. The same name is
                    ' stored in AccessibleNamesLbl(i) so the combo handler can find this label and
                    ' rebuild its tooltip. Trim removes the leading space that Str puts before
                    ' non-negative numbers, so i = 4 gives lb_4.
                    edVariable.AccessibleName = "lb_" & Trim(Str(i))

                    RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesLbl(i) = edVariable.AccessibleName
                    edVariable.Text = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(i)

                    ' For group 11 the last parameter's label gets the descriptions of parameters
                    ' 1 and 2 appended as "(first - second)". This names the difference that
                    ' buildLayerTextPanel shows in that row's read-only air cells.
                    If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 And i = (RISC5.MainSteps.PD.GroupFTDefns(groupIndex).GroupDefValuesSize - 1) Then
                        edVariable.Text = edVariable.Text & "  (" & RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(1) & " - " & RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(2) & ")"
                    End If
                    PanelBase.Controls.Add(edVariable)

                    topControlLast = edVariable.Top

                    'Build RTF box
                    makeUnitsRTFbox(edRTF, UnitsLabel.Left, UnitsLabel.Width, CInt(UnitsLabel.Top + 24 * j), RISC5.MainSteps.PD.GroupFTDefns(groupIndex).Units(i), PanelBase, True)


                    ' The layered builder places three cells per row, while the other builder
                    ' places one value box and a range label. Either failure returns False at once
                    ' and leaves the remaining rows unbuilt.
                    If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                        If buildLayerTextPanel(i, j, edVariable) = False Then Exit Function
                    Else
                        If buildNonLayerTextPanel(i, j, edVariable) = False Then Exit Function
                    End If
                    NeedSoilTypeLabel = True
                End If
GoNextStep:
            Next i


            buildWithSoilTypes = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "buildWithSoilTypes", ex.Message)
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Builds the three per-layer cells of one row for group 11, one for each ij from 0 to 2. For
    ''' every parameter except the last, each cell is an editable box named
    ''' tb_&lt;index&gt;_&lt;ij&gt;, limited by the group's MinValues and MaxValues, because there
    ''' is no soil selector to narrow them. The last parameter gets read-only grey labels named
    ''' lb_&lt;index&gt;_&lt;ij&gt; showing row 1 minus row 2 from AirValueStr. Those two rows must
    ''' therefore have been built earlier in the same pass.
    ''' </summary>
    Private Function buildLayerTextPanel(ByRef index As Integer, ByRef indexParam As Integer, ByRef Name As Label) As Boolean

        Try
            buildLayerTextPanel = False

            Dim edVariable As Label
            Dim ij As Integer
            Dim edTextBox As numberTextBox.numberTextBox

            For ij = 0 To 2
                Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected

                If index <> RISC5.MainSteps.PD.GroupFTDefns(groupIndex).GroupDefValuesSize - 1 Then
                    'Standard textbox
                    edTextBox = New numberTextBox.numberTextBox
                    If ij = 0 Then
                        edTextBox.Left = InputValueLabel.Left
                    ElseIf ij = 1 Then
                        edTextBox.Left = RangeLabel.Left + 15
                    ElseIf ij = 2 Then
                        edTextBox.Left = SoilTypeLabel.Left
                    End If
                    ' Boxes take 95 percent of the heading width so that neighbouring columns do
                    ' not touch. For example, a 100-pixel heading gives a 95-pixel box. The second
                    ' column is shifted 15 pixels right of RangeLabel.
                    edTextBox.Width = CInt(0.95 * InputValueLabel.Width)
                    edTextBox.Top = InputValueLabel.Top + 24 * indexParam
                    edTextBox.AccessibleName = "tb_" & Trim(Str(index)) & "_" & Trim(Str(ij))
                    edTextBox.UseCommaInNumber = RISC5.MainSteps.NR.UseCommaInNumber

                    edTextBox.UseCommaInNumber = RISC5.MainSteps.NR.UseCommaInNumber ' NumericUpDownCommaFlag
                    ' The name is recorded in AccessibleNameAll and at (layer, parameter) in
                    ' AccessibleNamesNtb, so CheckSoilTypesData can find the box and write it
                    ' back. For example, parameter 2 in layer 1 becomes tb_2_1.
                    ReDim Preserve AccessibleNameAll(0 To AccessibleNameAllCount)
                    AccessibleNameAll(AccessibleNameAllCount) = edTextBox.AccessibleName
                    AccessibleNameAllCount = AccessibleNameAllCount + 1
                    RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesNtb(ij, index) = edTextBox.AccessibleName

                    'Input Values
                    edTextBox.Max = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(index)
                    edTextBox.Min = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(index)
                    edTextBox.RangeMin = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(index)
                    edTextBox.RangeMax = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(index)
                    edTextBox.ValueCheck = "Range"

                    ' Defaults are shown when the group uses default values or when the parameter
                    ' has never been accepted; ContinueB_Click sets SFTDefnsDescriptionsUsedEver.
                    ' Otherwise the saved value for this layer is reloaded and coloured
                    ' myBlueBackColor if it lies outside MinValues to MaxValues.
                    ' InputValues(index) is overwritten on each pass of ij, so after the loop it
                    ' holds the third layer's value in the saved case.
                    If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).UseDefaultStep3aValuesFlag Or Not RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptionsUsedEver(index) Then
                        edTextBox.Text = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index))

                        RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index) = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index)

                        edTextBox.ComboBoxDependent = False
                        edTextBox.ComboBoxItemSelected = False
                        edTextBox.ValueCheck = "Range"

                        edTextBox.DefaultValueStr = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index))
                    Else
                        'Layer size
                        edTextBox.Text = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(ij, index))

                        RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index) = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(ij, index)

                        edTextBox.ComboBoxDependent = True
                        edTextBox.ComboBoxItemSelected = True
                        edTextBox.ValueCheck = "Range"
                        'outside allowable range?
                        If Val(fromNtb_toProgNum(edTextBox.Text)) < edTextBox.RangeMin Or Val(fromNtb_toProgNum(edTextBox.Text)) > edTextBox.RangeMax Then
                            edTextBox.BackColor = myBlueBackColor
                        Else
                            edTextBox.BackColor = myDefaultBackColor
                        End If
                        edTextBox.DefaultValueStr = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index))

                    End If

                    ' ND and NA are not numbers, so they are shown as 0. This replacement happens
                    ' before the text is copied into AirValueStr, which keeps the later
                    ' subtraction numeric.
                    If edTextBox.Text = "ND" Or edTextBox.Text = "NA" Then
                        edTextBox.Text = "0"
                    End If

                    ' The tooltip is created only with the first layer and is attached to the
                    ' row's name label. It combines the tooltip text with Min, Max and the
                    ' default. It appears after 100 ms, reappears after 100 ms when moving between
                    ' rows, and stays for ten seconds.
                    If ij = 0 Then

                        tbToolTips(index) = New ToolTip()
                        tbToolTips(index).InitialDelay = 100
                        tbToolTips(index).AutoPopDelay = 10000
                        tbToolTips(index).ReshowDelay = 100
                        tbToolTips(index).ShowAlways = True

                        tbToolTips(index).SetToolTip(Name, expandedToolTip(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).ToolTipText(index), edTextBox.Min, edTextBox.Max, edTextBox.DefaultValueStr, "Range"))

                    End If
                    'Hold airvalue for later use
                    AirValueStr(index, ij) = fromNtb_toProgNum(edTextBox.Text)

                    'Add to panel
                    PanelBase.Controls.Add(edTextBox)

                    ' All editable layer boxes share DynamicTextbox_TextChanged, which recolours
                    ' the edited box and refreshes that layer's air label.
                    AddHandler edTextBox.TextChanged, AddressOf DynamicTextbox_TextChanged

                Else
                    'Air space
                    edVariable = New Label
                    If ij = 0 Then
                        edVariable.Left = InputValueLabel.Left
                    ElseIf ij = 1 Then
                        edVariable.Left = RangeLabel.Left + 15
                    ElseIf ij = 2 Then
                        edVariable.Left = SoilTypeLabel.Left
                    End If

                    edVariable.Width = CInt(0.95 * InputValueLabel.Width)
                    edVariable.Top = InputValueLabel.Top + 24 * indexParam
                    edVariable.AccessibleName = "lb_" & Trim(Str(index)) & "_" & Trim(Str(ij))
                    RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesNtb(ij, index) = edVariable.AccessibleName
                    ' Uses the values that earlier rows stored in AirValueStr for this layer. For
                    ' example, 0.38 and 0.12 give 0.26, which is converted to display format and
                    ' stored in row 3 before being shown. No text-change handler is attached to
                    ' these labels, because they are recomputed from the boxes in rows 1 and 2.
                    AirValueStr(3, ij) = fromProgNum_toNtb(Str(Val(AirValueStr(1, ij)) - Val(AirValueStr(2, ij)))) 'Air = total porosity - water filled porosity
                    edVariable.Text = AirValueStr(3, ij)
                    edVariable.TextAlign = ContentAlignment.MiddleRight
                    edVariable.BorderStyle = BorderStyle.Fixed3D
                    edVariable.BackColor = Color.LightGray

                    PanelBase.Controls.Add(edVariable)
                End If
            Next ij

            buildLayerTextPanel = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", " buildLayerTextPanel", ex.Message)


            Exit Function

        End Try


    End Function

    ''' <summary>
    ''' Builds the value box, range label and tooltip for one parameter of a non-layer group. When a
    ''' soil type is selected, the range used for colouring comes from SoilPRJ(index) for that soil,
    ''' while Min and Max stay at the group's absolute limits. With no selection, both come from the
    ''' group. The box is named tb_&lt;index&gt;_0 and recorded at column 0 of AccessibleNamesNtb,
    ''' which is where the combo handler looks for it.
    ''' </summary>
    Private Function buildNonLayerTextPanel(ByRef index As Integer, ByRef indexParam As Integer, ByRef Name As Label) As Boolean
        Dim edTextBox As numberTextBox.numberTextBox
        Dim edVariable As New Label

        buildNonLayerTextPanel = False

        ' The thread culture is switched to en-US only while the override setting is the string
        ' True. The saved culture is restored in the Finally block on every exit, including
        ' exceptions, so the change does not outlive this call.
        Dim OriginalCultureInfo As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try

            If RISC5.MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected

            'Standard textbox ----------------------------------------------------------------------------------
            edTextBox = New numberTextBox.numberTextBox
            edTextBox.Left = InputValueLabel.Left
            edTextBox.Width = CInt(0.95 * InputValueLabel.Width)
            edTextBox.Top = InputValueLabel.Top + 24 * indexParam
            ' Trim on the literal "_0" changes nothing. The result for parameter 5 is tb_5_0, with
            ' Str's leading space removed from the number.
            edTextBox.AccessibleName = "tb_" & Trim(Str(index)) & Trim("_0")

            ReDim Preserve AccessibleNameAll(0 To AccessibleNameAllCount)
            AccessibleNameAll(AccessibleNameAllCount) = edTextBox.AccessibleName
            AccessibleNameAllCount = AccessibleNameAllCount + 1

            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesNtb(0, index) = edTextBox.AccessibleName
            edTextBox.UseCommaInNumber = RISC5.MainSteps.NR.UseCommaInNumber

            'InputValues
            If ComboBoxSoilType.SelectedIndex = -1 Then
                ' With no soil selected, the colouring range equals the absolute limits. For
                ' example, MinValues 0 and MaxValues 1 give a range label of 0 to 1.
                edTextBox.Max = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(index)
                edTextBox.Min = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(index)
                edTextBox.RangeMin = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(index)
                edTextBox.RangeMax = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(index)
            Else
                edTextBox.Max = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(index)
                edTextBox.Min = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(index)
                edTextBox.RangeMin = Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(index).Soil_MinSoilRangeStr(ComboBoxSoilType.SelectedIndex))
                edTextBox.RangeMax = Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(index).Soil_MaxSoilRangeStr(ComboBoxSoilType.SelectedIndex))
            End If

            edTextBox.ValueCheck = "Range"

            ' The starting text has three possible sources. With defaults in force or a parameter
            ' never accepted, it is the group's InitialDefaultStr when no soil is selected, or the
            ' selected soil's value otherwise. With saved data, it is SoilTypeValuesStr(0, index).
            ' Only the saved case marks the box ComboBoxDependent and ComboBoxItemSelected and
            ' tests the range at once. InputValues(index) receives the same value in each case.
            If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).UseDefaultStep3aValuesFlag Or Not RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptionsUsedEver(index) Then
                If ComboBoxSoilType.SelectedIndex = -1 Then
                    edTextBox.Text = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index))

                    RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index) = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index)

                    edTextBox.ComboBoxDependent = False
                    edTextBox.ComboBoxItemSelected = False
                    edTextBox.ValueCheck = "Range"

                    edTextBox.DefaultValueStr = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(index))
                Else
                    edTextBox.Text = fromProgNum_toNtb(Trim(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(index).Soil_ValuesStr(ComboBoxSoilType.SelectedIndex)))

                    RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index) = Trim(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(index).Soil_ValuesStr(ComboBoxSoilType.SelectedIndex))
                    edTextBox.ComboBoxDependent = False
                    edTextBox.ComboBoxItemSelected = False
                    edTextBox.ValueCheck = "Range"

                    edTextBox.DefaultValueStr = fromProgNum_toNtb(Trim(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(index).Soil_ValuesStr(ComboBoxSoilType.SelectedIndex)))

                End If
            Else

                edTextBox.Text = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(0, index))

                RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index) = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(0, index)
                ' In the saved case the tooltip default is the selected soil's value, or the saved
                ' value itself when nothing is selected. The colour test compares
                ' InputValues(index) with RangeMin and RangeMax, so a saved value outside the
                ' soil's range starts out blue.
                edTextBox.ComboBoxDependent = True
                edTextBox.ComboBoxItemSelected = True
                edTextBox.ValueCheck = "Range"
                'Utilize default from combo box
                If ComboBoxSoilType.SelectedIndex = -1 Then
                    edTextBox.DefaultValueStr = edTextBox.Text
                Else

                    edTextBox.DefaultValueStr = fromProgNum_toNtb(Trim(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(index).Soil_ValuesStr(ComboBoxSoilType.SelectedIndex)))
                End If
                'outside allowable range?
                If Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index)) < edTextBox.RangeMin Or Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(index)) > edTextBox.RangeMax Then
                    edTextBox.BackColor = myBlueBackColor
                Else
                    edTextBox.BackColor = myDefaultBackColor
                End If
            End If
            If edTextBox.Text = "ND" Or edTextBox.Text = "NA" Then
                edTextBox.Text = "0"
            End If

            'Range
            edVariable = New Label
            ' The range label sits under RangeLabel and sizes itself to its text. Its
            ' AccessibleName, rlb_<index>, is stored in AccessibleNamesRangeLbl so the combo
            ' handler can rewrite the text when the soil changes.
            edVariable.Left = RangeLabel.Left
            edVariable.Width = CInt(0.95 * (SoilTypeLabel.Left - RangeLabel.Left))
            edVariable.AutoSize = True
            edVariable.TextAlign = ContentAlignment.MiddleCenter
            edVariable.Top = RangeLabel.Top + 24 * indexParam
            edVariable.AccessibleName = "rlb_" & Trim(Str(index))
            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesRangeLbl(index) = edVariable.AccessibleName
            ' Str adds a leading space to non-negative numbers, which the Trim below removes. The
            ' bounds 1.0E-32 and 1.0E+32 are shown as >0 and 'Large number'. For example, RangeMin
            ' 1.0E-32 and RangeMax 100 give the text >0 to 100. The combo handler later writes the
            ' raw range strings into this label without this substitution.
            Dim tempStrMin As String = Str(edTextBox.RangeMin)
            Dim tempStrMax As String = Str(edTextBox.RangeMax)
            If edTextBox.RangeMin = 1.0E-32 Then
                tempStrMin = ">0"
            End If
            If edTextBox.RangeMax = 1.0E+32 Then
                tempStrMax = "'Large number'"
            End If
            edVariable.Text = Trim(tempStrMin) & " to " & Trim(tempStrMax)
            PanelBase.Controls.Add(edVariable)

            ' The tooltip is kept in tbToolTips(index) so that a later soil change can reset its
            ' default through the same object.
            tbToolTips(index) = New ToolTip()
            tbToolTips(index).InitialDelay = 100
            tbToolTips(index).AutoPopDelay = 10000
            tbToolTips(index).ReshowDelay = 100
            tbToolTips(index).ShowAlways = True


            tbToolTips(index).SetToolTip(Name, expandedToolTip(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).ToolTipText(index), edTextBox.Min, edTextBox.Max, edTextBox.DefaultValueStr, "Range"))

            'Add to panel
            PanelBase.Controls.Add(edTextBox)

            ' A text change recolours this box against the selected soil's range. While no soil is
            ' selected, the handler leaves the colour as it is.
            AddHandler edTextBox.TextChanged, AddressOf DynamicTextbox_TextChanged


            buildNonLayerTextPanel = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", " buildNonLayerTextPanel", ex.Message)
            Exit Function

        Finally
            If RISC5.MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = OriginalCultureInfo
            End If


        End Try

    End Function

    ''' <summary>
    ''' Builds the lower section for parameters used now whose DatabaseColumnLabel is NO_DEFAULT.
    ''' Each gets a name label, a units box and a value box with ValueCheck None and no text-change
    ''' handler, so no range colouring is applied. The layout leaves a 38-pixel gap for ParamLabel2,
    ''' puts the headings 24 pixels lower, and spaces rows 24 pixels apart. For example, a last
    ''' upper row at Top 200 puts ParamLabel2 at 238, the headings at 262 and the first row at 286.
    ''' </summary>
    Private Function buildNoSoilTypes(ByRef NeedNoSoilTypeLabel As Boolean, ByRef topControlLast As Integer) As Boolean

        Try

            Dim asize As Integer
            buildNoSoilTypes = False


            '' Initialize local variables
            Dim i As Integer

            ' topControlLast enters as the Top of the last upper row, or Title.Top when no upper
            ' row exists, and leaves as the Top of the last row built here.
            topControlLast = topControlLast + 38

            ParamLabel2.Top = topControlLast
            topControlLast = topControlLast + 24

            NameLabel2.Top = topControlLast
            UnitsLabel2.Top = topControlLast
            InputValueLabel2.Top = topControlLast

            Dim NewNameLabel As New Label
            Dim NewNameRTFUnits As New System.Windows.Forms.RichTextBox
            Dim NewEntryTextBox As New numberTextBox.numberTextBox
            Dim tooltip1 As New ToolTip()

            Dim j As Integer = 0
            Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
            For i = 0 To RISC5.MainSteps.PD.GroupFTDefns(groupIndex).GroupDefValuesSize - 1
                If RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SFTDefnsDescriptionsUsedNow(i) Then
                    If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).DatabaseColumnLabel(i) = "NO_DEFAULT" Then
                        j = j + 1

                        NewNameLabel = New Label
                        NewNameLabel.Left = NameLabel2.Left
                        NewNameLabel.Width = NameLabel2.Width
                        NewNameLabel.Top = NameLabel2.Top + 24 * j 'skip heading
                        NewNameLabel.Text = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(i)
                        PanelBase.Controls.Add(NewNameLabel)

                        topControlLast = NewNameLabel.Top

                        'Build RTF box
                        makeUnitsRTFbox(NewNameRTFUnits, UnitsLabel2.Left, UnitsLabel2.Width, CInt(UnitsLabel2.Top + 24 * j), RISC5.MainSteps.PD.GroupFTDefns(groupIndex).Units(i), PanelBase, True)


                        NewEntryTextBox = New numberTextBox.numberTextBox
                        tooltip1 = New ToolTip()
                        NewEntryTextBox.Left = InputValueLabel2.Left
                        NewEntryTextBox.Width = CInt(0.95 * InputValueLabel2.Width)
                        NewEntryTextBox.Top = InputValueLabel2.Top + 24 * j

                        NewEntryTextBox.Max = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).MaxValues(i)
                        NewEntryTextBox.Min = RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).MinValues(i)

                        'Identify which model parameter
                        Dim indexMiddle As Integer

                        ' Searches all descriptions for the first one equal to this label's text.
                        ' indexMiddle equals i unless an earlier parameter has the same
                        ' description.
                        asize = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions.GetUpperBound(0)
                        For indexMiddle = 0 To asize

                            If NewNameLabel.Text = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(indexMiddle) Then
                                GoTo GotIt
                            End If
                        Next indexMiddle

' Str is not trimmed here, so the name keeps Str's leading space: parameter 7 becomes Middle_ 7_0.
' CheckSoilTypesData recognises these boxes by the Middle prefix and looks them up in
' AccessibleNameAll.
GotIt:                      NewEntryTextBox.AccessibleName = "Middle_" & Str(indexMiddle) & "_0"

                        NewEntryTextBox.UseCommaInNumber = RISC5.MainSteps.NR.UseCommaInNumber
                        ReDim Preserve AccessibleNameAll(0 To AccessibleNameAllCount)
                        AccessibleNameAll(AccessibleNameAllCount) = NewEntryTextBox.AccessibleName
                        AccessibleNameAllCount = AccessibleNameAllCount + 1
                        NewEntryTextBox.ComboBoxDependent = False
                        NewEntryTextBox.ComboBoxItemSelected = False
                        NewEntryTextBox.ValueCheck = "None"


                        NewEntryTextBox.DefaultValueStr = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(i))

                        ' Uses the same default-or-saved test as the upper rows. In the saved
                        ' case, InputValues(i) is copied from the box text after fromProgNum_toNtb
                        ' has converted the saved row-0 value.
                        If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).UseDefaultStep3aValuesFlag Or Not RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptionsUsedEver(i) Then
                            NewEntryTextBox.Text = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).InitialDefaultStr(i))

                            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(i) = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InitialDefaultStr(i)


                        Else
                            NewEntryTextBox.Text = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilTypeValuesStr(0, i))

                            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).InputValues(i) = NewEntryTextBox.Text

                        End If


                        If NewEntryTextBox.Text = "ND" Or NewEntryTextBox.Text = "NA" Then
                            NewEntryTextBox.Text = "0"
                        End If


                        tooltip1.InitialDelay = 100
                        tooltip1.AutoPopDelay = 10000
                        tooltip1.ReshowDelay = 100
                        tooltip1.ShowAlways = True

                        ' The tooltip uses check mode None, matching the box's ValueCheck, and
                        ' shows Min, Max and the initial default.
                        tooltip1.SetToolTip(NewNameLabel, expandedToolTip(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).ToolTipText(i), NewEntryTextBox.Min, NewEntryTextBox.Max, NewEntryTextBox.DefaultValueStr, "None"))

                        PanelBase.Controls.Add(NewEntryTextBox)

                        NeedNoSoilTypeLabel = True 'For current set of parameters, at least one of them will be displayed in widest panel
                    End If
                End If
            Next i

            buildNoSoilTypes = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "buildNoSoilTypes", ex.Message)


            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Builds one row per chemical in use on PanelBaseDegradation, titled by the group's
    ''' DegradationRateTitle. A title of "-" hides the panel and its title. The same happens for the
    ''' vapour-rate title under the J&amp;E air model and for the saturated-zone title under the
    ''' Summers groundwater model; all these cases return True. Rows start at
    ''' labFirstChemicalLocation.Top and step down 24 pixels, so the fourth chemical in use sits 72
    ''' pixels below the first.
    ''' </summary>
    Private Function buildDegradationEditSets(ByRef topControlLast As Integer)
        'Builds degradation input fields and labels; returns True if successful, False otherwise

        Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
        Dim DegradationType As Integer

        Dim i, j As Integer

        Dim NewNameLabel As New Label
        Dim Name As String

        Dim edTextBox As New numberTextBox.numberTextBox
        Dim tooltip1 As New ToolTip()

        Try

            ' Under the AFS air model the panel holds attenuation coefficients, which also lowers
            ' the upper limit of each box to 1 further down.
            If RISC5.MainSteps.PD.IAirmodel.ToUpper = "AFS" Then labDegradationTitle.Text = "Chemical-specific attenuation coefficients"

            'Headers for either option
            topControlLast = labFirstChemicalLocation.Top

            Name = RISC5.MainSteps.PDNS.DegradationRateTitle(RISC5.MainSteps.PD.GroupIndexCurrentlySelected)
            Cursor.Current = Cursors.WaitCursor


            ' The default result is False inside this branch. It becomes True through the two skip
            ' cases or after all chemical rows are built.
            If Name <> "-" Then
                buildDegradationEditSets = False

                If Name = "Enter degradation rate in soil vapor [1/day]" And RISC5.MainSteps.PD.IAirmodel = "J&E" Then
                    buildDegradationEditSets = True
                    PanelBaseDegradation.Visible = False
                    labDegradationTitle.Visible = False
                    GoTo GoEndOfDegradation

                ElseIf Name = "Enter degradation rate in the saturated zone [1/day]" And RISC5.MainSteps.PD.GWmodel = "Summers" Then
                    'skip degradation
                    buildDegradationEditSets = True
                    PanelBaseDegradation.Visible = False
                    labDegradationTitle.Visible = False
                    GoTo GoEndOfDegradation

                End If

                labDegradationTitle.Text = Name

                'Make left-most chemical name list---------------------------------
                For i = 0 To RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If RISC5.MainSteps.PDNS.CHEM.Chem_inUse(i) Then
                        j = i

                        NewNameLabel = New Label
                        With NewNameLabel
                            .Left = NameLabel.Left
                            .Width = 5 * NameLabel.Width
                            .Top = topControlLast
                            .Text = RISC5.MainSteps.PDNS.CHEM.Chem_names(i)
                        End With
                        PanelBaseDegradation.Controls.Add(NewNameLabel)

                        'Builds panel with entry fields and labels----------------------------------------
                        edTextBox = New numberTextBox.numberTextBox
                        With edTextBox
                            .Left = InputValueLabel.Left
                            .Width = CInt(0.95 * InputValueLabel.Width)
                            .Top = topControlLast

                            ' Rates accept 0 to 1.0E+32 by default, or 0 to 1 under AFS. These
                            ' limits feed only the tooltip text here, because ValueCheck is None.
                            .Max = 1.0E+32
                            If RISC5.MainSteps.PD.IAirmodel.ToUpper = "AFS" Then
                                .Max = 1
                            End If

                            .Min = 0

                            ' Both numbers in Bottom_<j>_<j> are the chemical index and keep Str's
                            ' leading space, so chemical 3 gives Bottom_ 3_ 3. Because both
                            ' numbers are the same, whichever one the parser returns as Column,
                            ' CheckDegradationsData receives the chemical index.
                            .AccessibleName = "Bottom_" & Str(j) & "_" & Str(j)
                            'Values with Commas
                            .UseCommaInNumber = RISC5.MainSteps.NR.UseCommaInNumber

                            ReDim Preserve AccessibleNameAll(0 To AccessibleNameAllCount)
                            AccessibleNameAll(AccessibleNameAllCount) = edTextBox.AccessibleName
                            AccessibleNameAllCount = AccessibleNameAllCount + 1
                            '--------------------------------------------------------------------

                            .ComboBoxDependent = False
                            .ComboBoxItemSelected = False
                            .ValueCheck = "None"

                            .DefaultValueStr = ""

                            ' DegradationType maps the selected group to a row of the
                            ' DegradationUseDefault and DegradationValueStr tables.
                            ' CheckDegradationsData uses the same mapping when it writes values
                            ' back.
                            DegradationType = RISC5.MainSteps.PDNS.DegradationRateIndexInto_DegradationUseDefault(RISC5.MainSteps.PD.GroupIndexCurrentlySelected)

                            ' The order of these tests decides the starting value. A flag of 0
                            ' forces "0". With a flag of 1, an AFS air model gives 0.1, the
                            ' stoichiometric title gives 3, and otherwise the chemical's low
                            ' default is loaded. Any other flag, such as the 2 written by
                            ' CheckDegradationsData after a save, reloads the saved
                            ' DegradationValueStr.
                            If RISC5.MainSteps.PD.DegradationUseDefault(DegradationType, j) = 0 Then
                                .Text = "0"
                            ElseIf RISC5.MainSteps.PD.IAirmodel.ToUpper = "AFS" And RISC5.MainSteps.PD.DegradationUseDefault(DegradationType, j) = 1 Then
                                .Text = fromProgNum_toNtb("0.1")
                            ElseIf Name = "Enter stoichiometric coefficient for chemical [M-O2/M chemical degraded]" And RISC5.MainSteps.PD.DegradationUseDefault(DegradationType, j) = 1 Then
                                .Text = fromProgNum_toNtb("3") 'default
                            ElseIf RISC5.MainSteps.PD.DegradationUseDefault(DegradationType, j) = 1 Then

                                .Text = fromProgNum_toNtb(RISC5.MainSteps.PDNS.CHEM.Chem_DegradationRateLowDefaultSelected(j))
                            Else

                                .Text = fromProgNum_toNtb(RISC5.MainSteps.PD.DegradationValueStr(DegradationType, j))
                            End If
                            If .Text = "ND" Or .Text = "NA" Then
                                .Text = "0"
                            End If

                            tooltip1 = New ToolTip()
                            tooltip1.InitialDelay = 100
                            tooltip1.AutoPopDelay = 10000
                            tooltip1.ReshowDelay = 100
                            tooltip1.ShowAlways = True

                            ' The tooltip always offers the chemical's low default rate as the
                            ' default, whichever value was loaded into the box.
                            tooltip1.SetToolTip(NewNameLabel, expandedToolTip("", .Min, .Max, RISC5.MainSteps.PDNS.CHEM.Chem_DegradationRateLowDefaultSelected(j), "None"))

                        End With

                        PanelBaseDegradation.Controls.Add(edTextBox)

                        topControlLast = topControlLast + 24
                    End If
                Next i

            Else
                PanelBaseDegradation.Visible = False
                labDegradationTitle.Visible = False
            End If
            buildDegradationEditSets = True
GoEndOfDegradation:
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "buildDegradationEditSets", ex.Message)


            Exit Function

        Finally
            ' Resets the cursor on every exit from this builder, which is the last step of
            ' building in OnLoad.
            Cursor.Current = Cursors.Default

        End Try


    End Function

    ''' <summary>
    ''' Walks every control in PanelBase. For each text box whose AccessibleName is found in
    ''' AccessibleNameAll, the name is parsed, Column is used as the parameter index and Row as the
    ''' layer, and the text is written to SoilTypeValuesStr(Row, Column) in program format. Only the
    ''' group's absolute MinValues and MaxValues can stop the check; the soil-specific ranges affect
    ''' colour only. On success GroupSoilPRJValid is set True.
    ''' </summary>
    Private Function CheckSoilTypesData(ByVal ContinueFlag As Boolean) As Boolean
        'Update values from text box fields. 
        'When invoked by the "Continue" button, if ContinueFlag = True display all error messages regarding out-of-range entries and requires that they be corrected before proceeding.
        'When invoked by the "Save" button, if ContinueFlag = False do not display any error message regarding out-of-range entries (even though they exist) and continue saving the remaining values.
        'Return True if successful, false otherwise 

        Try
            CheckSoilTypesData = False
            Dim outputSt As String = Nothing
            Dim Value As Double
            Dim ctPRJrow As Integer = 0

            If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                ctPRJrow = 2
            Else
                ctPRJrow = 0
            End If
            'This must be "done" to each page open-------------
            Dim obj As Object
            Dim i As Integer
            Dim ij As Integer
            Dim indexASize As Integer
            Dim FoundIt As Boolean

            Dim cbox As ComboBox

            For i = 0 To PanelBase.Controls.Count - 1
                obj = PanelBase.Controls(i)
                If obj.GetType Is GetType(System.Windows.Forms.TextBox) Or obj.GetType Is GetType(numberTextBox.numberTextBox) Then


                    Dim CurrentSoilTypeRowEdit As numberTextBox.numberTextBox
                    CurrentSoilTypeRowEdit = CType(obj, numberTextBox.numberTextBox)

                    Dim AccessibleNameStr As String = CurrentSoilTypeRowEdit.AccessibleName
                    With CurrentSoilTypeRowEdit

                        'obtain row/column of tb control
                        Dim Row As Integer
                        Dim Column As Integer

                        FoundIt = False
                        Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
                        ' Middle_ and tb_ boxes are matched against AccessibleNameAll in the same
                        ' way. Any other name leaves FoundIt False, and that box is skipped
                        ' without being saved.
                        If Mid(AccessibleNameStr, 1, 6) = "Middle" Then

                            indexASize = AccessibleNameAll.GetUpperBound(0)
                            For ij = 0 To indexASize
                                If AccessibleNameStr = AccessibleNameAll(ij) Then

                                    If Not (parseNameForRowColumn(AccessibleNameStr, Column, Row)) Then
                                        MsgBox("Error parsing textbox name " & AccessibleNameStr & " in function  'CheckSoilTypesData'. ")
                                        Exit Function
                                    End If

                                    FoundIt = True
                                    Exit For
                                End If
                            Next ij
                        Else

                            indexASize = AccessibleNameAll.GetUpperBound(0)
                            For ij = 0 To indexASize
                                If Mid(AccessibleNameStr, 1, 2) = "tb" Then
                                    If AccessibleNameStr = AccessibleNameAll(ij) Then

                                        If Not (parseNameForRowColumn(AccessibleNameStr, Column, Row)) Then
                                            MsgBox("Error parsing textbox name " & AccessibleNameStr & " in function  'CheckSoilTypesData'. ")
                                            Exit Function
                                        End If

                                        FoundIt = True
                                        Exit For
                                    End If
                                End If
                            Next ij
                        End If
                        'Save back
                        If FoundIt Then
                            If myIsNumeric(fromNtb_toProgNum(.Text)) Then

                                Value = Val(fromNtb_toProgNum(.Text))

                                ' Example: with Min 0 and Max 1, an entry of 1.2 stops the check
                                ' with the greater-than message. Boxes earlier in the panel's
                                ' control order have already been written back by then, and later
                                ' boxes are not read.
                                If ContinueFlag Then
                                    If CDbl(Value) < RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(Column) Then
                                        outputSt = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(Column) & " = " & obj.Text & "   is less than minimum allowable value of " & Str(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(Column)) & vbLf & "Please correct"
                                        MsgBox(outputSt)
                                        Exit Function
                                    End If

                                    If CDbl(Value) > RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(Column) Then
                                        outputSt = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(Column) & " = " & obj.Text & "   is greater than maximum allowable value of " & Str(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(Column)) & vbLf & "Please correct"
                                        MsgBox(outputSt)
                                        Exit Function
                                    End If
                                End If

                                RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(Row, Column) = fromNtb_toProgNum(.Text)

                            Else

                                ' A blank entry ends the check with a False result. With
                                ' ContinueFlag True a message asks for data; with it False the
                                ' group is marked not valid and no message is shown.
                                If fromNtb_toProgNum(.Text) = "" Then
                                    If ContinueFlag Then
                                        outputSt = "'" & RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SFTDefnsDescriptions(Column) & "' Input Value is BLANK" & vbLf & "Please enter data"

                                        MsgBox(outputSt)
                                        Exit Function
                                    End If
                                    RISC5.MainSteps.PD.GroupSoilPRJValid(RISC5.MainSteps.PD.GroupIndexCurrentlySelected) = False
                                    Exit Function
                                Else  'Non-numeric

                                    ' When ContinueFlag is False, non-numeric text is skipped
                                    ' without saving. When it is True, "No" rejects the entry,
                                    ' while "Yes" and "Maybe" store the text. "Yes" moves on to
                                    ' the next box; the other branches end the check early with
                                    ' a False result.
                                    If ContinueFlag Then
                                        If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).CalculatedFlag(Column) = "No" Then
                                            outputSt = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SFTDefnsDescriptions(Column) & " = '" & obj.Text & "'   is not numeric: Please correct"
                                            MsgBox(outputSt)
                                            Exit Function

                                        ElseIf RISC5.MainSteps.PD.GroupFTDefns(groupIndex).CalculatedFlag(Column) = "Yes" Then

                                            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(Row, Column) = fromNtb_toProgNum(.Text)
                                            Continue For

                                        ElseIf RISC5.MainSteps.PD.GroupFTDefns(groupIndex).CalculatedFlag(Column) = "Maybe" Then
                                            MsgBox("Don't yet know how to handle 'Maybe'")
                                            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilTypeValuesStr(Row, Column) = fromNtb_toProgNum(.Text)
                                            Exit Function

                                        Else
                                            MsgBox("Calculated entry must be 'Yes', 'No', or 'Maybe'" & vbLf & RISC5.MainSteps.PD.GroupFTDefns(groupIndex).CalculatedFlag(Column) & "found")
                                            Exit Function

                                        End If
                                    End If

                                End If

                            End If
                        End If

                    End With


                ElseIf obj.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                    ' Any combo box in the panel whose AccessibleName is not ComboBoxSoilTypeName
                    ' produces a message, after which the loop continues.
                    cbox = CType(obj, System.Windows.Forms.ComboBox)
                    If cbox.AccessibleName <> "ComboBoxSoilTypeName" Then
                        FoundIt = False
                        MsgBox("Should never get to this point in function 'CheckSoiilTypesData()' in module 'DynamicInputFormStep3a.vb'")
                    End If
                End If

            Next i

            'Save calculated -----------------------------
            If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                ' For group 11, parameter 3 is recomputed for each layer as parameter 1 minus
                ' parameter 2, the same difference shown in the air labels. For example, 0.40 and
                ' 0.15 store about 0.25 as text, with Str's leading space trimmed.
                With RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected)
                    .SoilTypeValuesStr(0, 3) = Trim(Str(Val(.SoilTypeValuesStr(0, 1)) - Val(.SoilTypeValuesStr(0, 2))))
                    .SoilTypeValuesStr(1, 3) = Trim(Str(Val(.SoilTypeValuesStr(1, 1)) - Val(.SoilTypeValuesStr(1, 2))))
                    .SoilTypeValuesStr(2, 3) = Trim(Str(Val(.SoilTypeValuesStr(2, 1)) - Val(.SoilTypeValuesStr(2, 2))))
                End With
            End If


            ' Reached only after every registered box passed the checks that apply under
            ' ContinueFlag.
            RISC5.MainSteps.PD.GroupSoilPRJValid(RISC5.MainSteps.PD.GroupIndexCurrentlySelected) = True

            CheckSoilTypesData = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "CheckSoilTypesData", ex.Message)


            Exit Function

        End Try


    End Function

    ''' <summary>
    ''' Writes each registered box in PanelBaseDegradation to DegradationValueStr(degradationRange,
    ''' chemical) in program format. The checks are the same for either ContinueFlag value: a
    ''' negative number, ND, NA, a blank or other non-numeric text each stop with a message and
    ''' return False. Boxes before the failing one have already been written.
    ''' </summary>
    Private Function CheckDegradationsData(ByVal ContinueFlag As Boolean) 'Check validity and transfer and save data
        'Update values from text box fields.
        'Return True if successful, False otherwise

        Try

            CheckDegradationsData = False


            'This must be "done" to each page open-------------
            Dim obj As Object
            Dim i As Integer
            Dim ij As Integer
            Dim FoundIt As Boolean
            Dim outputSt As String
            ' Stays -1 when the panel holds no number boxes, for example when the panel was
            ' hidden. In that case the DegradationUseDefault flags below are left unchanged.
            Dim degradationRange As Integer = -1

            For i = 0 To PanelBaseDegradation.Controls.Count - 1

                obj = PanelBaseDegradation.Controls(i)

                If obj.GetType Is GetType(numberTextBox.numberTextBox) Then

                    Dim CurrentSoilTypeRowEdit As numberTextBox.numberTextBox
                    CurrentSoilTypeRowEdit = CType(obj, numberTextBox.numberTextBox)

                    Dim locationXpos As Integer = CurrentSoilTypeRowEdit.Location.X

                    Dim AccessibleNameStr As String = CurrentSoilTypeRowEdit.AccessibleName

                    'obtain row/column of tb control
                    Dim Row As Integer
                    Dim Column As Integer

                    FoundIt = False
                    degradationRange = CInt(RISC5.MainSteps.PDNS.DegradationRateIndexInto_DegradationUseDefault(RISC5.MainSteps.PD.GroupIndexCurrentlySelected))

                    For ij = 0 To AccessibleNameAll.GetUpperBound(0)
                        If AccessibleNameStr = AccessibleNameAll(ij) Then

                            If Not (parseNameForRowColumn(AccessibleNameStr, Column, Row)) Then
                                MsgBox("Error parsing textbox name " & AccessibleNameStr & " in function  'CheckSoilTypesData'. ")
                                Exit Function
                            End If

                            FoundIt = True
                            Exit For

                        End If

                    Next ij

                    'Save back
                    If FoundIt Then

                        ' The text is converted by fromNtb_toProgNum before being tested, so the
                        ' display format chosen by UseCommaInNumber does not affect whether it
                        ' counts as numeric.
                        If myIsNumeric(fromNtb_toProgNum(CurrentSoilTypeRowEdit.Text)) Then

                            Dim Value As Double = Val(fromNtb_toProgNum(CurrentSoilTypeRowEdit.Text))
                            If Value < 0 Then
                                outputSt = RISC5.MainSteps.PDNS.CHEM.Chem_names(Column) & " Degradation Value is NEGATIVE" & vbLf & "Please enter data"

                                MsgBox(outputSt)
                                Exit Function
                            Else
                                RISC5.MainSteps.PD.DegradationValueStr(degradationRange, Column) = fromNtb_toProgNum(CurrentSoilTypeRowEdit.Text)
                            End If

                        Else

                            If CurrentSoilTypeRowEdit.Text = "ND" Then
                                outputSt = RISC5.MainSteps.PDNS.CHEM.Chem_names(Column) & " Degradation Value of 'ND' must be changed to a numeric value" & vbLf & "Please enter data"

                                MsgBox(outputSt)
                                Exit Function

                            End If
                            If CurrentSoilTypeRowEdit.Text = "NA" Then
                                outputSt = RISC5.MainSteps.PDNS.CHEM.Chem_names(Column) & " Degradation Value of 'NA' must be changed to a numeric value" & vbLf & "Please enter data"

                                MsgBox(outputSt)
                                Exit Function

                            End If
                            If CurrentSoilTypeRowEdit.Text = "" Then
                                outputSt = "'" & RISC5.MainSteps.PDNS.CHEM.Chem_names(Column) & "' Degradation Value is BLANK" & vbLf & "Please enter data"

                                MsgBox(outputSt)
                                Exit Function
                            Else 'non-blank, non-numeric entry

                                outputSt = RISC5.MainSteps.PDNS.CHEM.Chem_names(Column) & " Degradation Value must be numeric " & vbLf & "Please enter data"
                                MsgBox(outputSt)
                                Exit Function

                            End If

                        End If


                    End If

                End If

            Next i

            'turn off remaining degradation constants
            If degradationRange >= 0 Then
                For ij = 0 To RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If RISC5.MainSteps.PDNS.CHEM.Chem_inUse(ij) Then
                        ' Marks every chemical in use as holding a saved value for this
                        ' degradation type. The next build of this form then reads
                        ' DegradationValueStr instead of a default.
                        RISC5.MainSteps.PD.DegradationUseDefault(degradationRange, ij) = 2 'corresponds to empty
                    End If
                Next ij
            End If


            CheckDegradationsData = True

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "DynamicInputFormStep3a", "CheckDegradtionsData", ex.Message)


            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Finds the sending box in PanelBase by AccessibleName and parses it into Number, used as the
    ''' parameter index, and NumberColumn, used as the layer. Non-layer groups compare the text with
    ''' the selected soil's range from SoilPRJ(Number) and do nothing while no soil is selected.
    ''' Group 11 compares with the group's MinValues and MaxValues. Out-of-range text turns
    ''' myBlueBackColor, and anything else gets myDefaultBackColor.
    ''' </summary>
    Private Sub DynamicTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'Highlights values outside the range and recomputes the air layer

        Try

            ''This must be "done" to each page open-------------
            Dim obj As Object
            Dim i As Integer
            Dim mycontrol As Label
            Dim CurrentSoilTypeRowEdit As numberTextBox.numberTextBox
            Dim Number As Integer
            Dim NumberColumn As Integer
            Dim AirNumber As Integer

            Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
            Dim FoundIt As Boolean = False


            For i = 0 To PanelBase.Controls.Count - 1

                obj = PanelBase.Controls(i)

                If obj.GetType Is GetType(numberTextBox.numberTextBox) Then

                    CurrentSoilTypeRowEdit = CType(obj, numberTextBox.numberTextBox)

                    'Determine if matches selected textbox via Accessible names
                    If CurrentSoilTypeRowEdit.AccessibleName = CType(sender, numberTextBox.numberTextBox).AccessibleName Then
                        FoundIt = True
                        Exit For
                    End If
                End If
            Next i

            If FoundIt Then


                'obtain row/column of tb control
                If Not (parseNameForRowColumn(CurrentSoilTypeRowEdit.AccessibleName, Number, NumberColumn)) Then
                    MsgBox("Error parsing textbox name " & CurrentSoilTypeRowEdit.AccessibleName & " in function  'DynamicTextboxDegradation_TextChanged'. ")
                    Exit Sub
                End If
                AirNumber = Number

                'Must select soiltype index before editing
                If ComboBoxSoilType.SelectedIndex = -1 And RISC5.MainSteps.PD.GroupIndexCurrentlySelected <> 11 Then
                    Exit Sub
                End If

                If RISC5.MainSteps.PD.GroupIndexCurrentlySelected <> 11 Then
                    If Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) < Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(AirNumber).Soil_MinSoilRangeStr(ComboBoxSoilType.SelectedIndex)) Or Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) > Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(AirNumber).Soil_MaxSoilRangeStr(ComboBoxSoilType.SelectedIndex)) Then
                        CType(sender, numberTextBox.numberTextBox).BackColor = myBlueBackColor
                    Else
                        CType(sender, numberTextBox.numberTextBox).BackColor = myDefaultBackColor
                    End If
                Else 'add layer
                    If Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) < Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(Number)) Or Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) > Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(Number)) Then
                        CType(sender, numberTextBox.numberTextBox).BackColor = myBlueBackColor
                    Else
                        CType(sender, numberTextBox.numberTextBox).BackColor = myDefaultBackColor
                    End If
                End If


                'Fill in Air control "lb_3_" & layer
                If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                    If Number <> 0 Then ' save air value for later use
                        AirValueStr(Number, NumberColumn) = fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)
                        AirValueStr(3, NumberColumn) = Str(Val(AirValueStr(1, NumberColumn)) - Val(AirValueStr(2, NumberColumn)))
                        Dim ObjectAirStr As String = "lb_3_" & Trim(Str(NumberColumn))
                        FoundIt = False
                        For i = 0 To PanelBase.Controls.Count - 1
                            obj = PanelBase.Controls(i)
                            If obj.GetType Is GetType(System.Windows.Forms.Label) Then
                                mycontrol = CType(obj, System.Windows.Forms.Label)
                                If mycontrol.AccessibleName = ObjectAirStr Then

                                    FoundIt = True
                                    Exit For
                                End If
                            End If
                        Next i
                        If FoundIt Then
                            mycontrol.Text = fromProgNum_toNtb(AirValueStr(3, NumberColumn))
                        Else
                            MsgBox("Error updating 'Air content' in 'DynamicTextbox_TextChanged function'.")
                        End If
                    End If

                    Exit Sub
                End If

            Else
                MsgBox("Error matching tops in 'DynamicTextbox_TextChanged function'.")

            End If
        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep3a", "DynamicTextbox_TextChanged", ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub DynamicTextboxDegradation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'Highlights values outside the range
        Try

            Dim obj As Object
            Dim i As Integer
            Dim FoundIt As Boolean = False
            Dim CurrentSoilTypeRowEdit As numberTextBox.numberTextBox

            Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected

            'This must be "done" to each page open-------------

            For i = 0 To PanelBaseDegradation.Controls.Count - 1

                obj = PanelBaseDegradation.Controls(i)

                If obj.GetType Is GetType(numberTextBox.numberTextBox) Then

                    CurrentSoilTypeRowEdit = CType(obj, numberTextBox.numberTextBox)

                    'Determine if matches selected textbox
                    If CurrentSoilTypeRowEdit.AccessibleName = CType(sender, numberTextBox.numberTextBox).AccessibleName Then
                        FoundIt = True
                        Exit For
                    End If

                End If

            Next i

            'obtain row/column of tb control
            If Mid(CurrentSoilTypeRowEdit.AccessibleName, 1, 2) = "tb" Then
                If FoundIt Then

                    Dim Row1 As Integer = InStrRev(CurrentSoilTypeRowEdit.AccessibleName, "_")
                    If Row1 > 0 Then
                        Dim strr As String = Mid(CurrentSoilTypeRowEdit.AccessibleName, Row1 + 1, Row1)
                        Dim Number As Integer = CInt(Val(strr))


                        'Must select soiltype index before editing
                        If ComboBoxSoilType.SelectedIndex = -1 Then
                            Exit Sub
                        End If

                        If Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) < Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(Number).Soil_MinSoilRangeStr(ComboBoxSoilType.SelectedIndex)) Or Val(fromNtb_toProgNum(CType(sender, numberTextBox.numberTextBox).Text)) > Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(Number).Soil_MaxSoilRangeStr(ComboBoxSoilType.SelectedIndex)) Then
                            CType(sender, numberTextBox.numberTextBox).BackColor = myBlueBackColor
                        Else
                            CType(sender, numberTextBox.numberTextBox).BackColor = myDefaultBackColor

                        End If
                    End If
                Else
                    MsgBox("Error matching tops in 'DynamicTextboxDegradation_TextChanged function'.")

                End If
            End If

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep3a", "DynamicTextboxDegradation_TextChanged", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' After a user selection, reloads every parameter that is not NO_DEFAULT and has a value box
    ''' recorded at column 0 of AccessibleNamesNtb. The box text becomes the new soil's value, and
    ''' its range and default follow that soil. SoilIndexSelected is updated, the name-label tooltip
    ''' is rebuilt, and the range label is rewritten. Typed values are replaced without asking.
    ''' Example: soil index 2 with value 0.43 and range strings 0.3 and 0.5 gives text 0.43 and a
    ''' range label of 0.3 to 0.5.
    ''' </summary>
    Private Sub ComboBoxSoilType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxSoilType.SelectedIndexChanged
        'Gets selected text from combobox and inputs into textbox 
        'Change the dependent range accordingly

        Try
            'This is designed to fill in new default values for all items when combobox value is changed
            If skipComboBoxCode = True Then
                ' Consumes the flag set around the builder's own SelectedIndex assignment. That
                ' one event is ignored, and the next change made by the user runs the reload.
                skipComboBoxCode = False
                Exit Sub
            End If
            Dim value As String
            Dim obj As Object
            Dim i, j As Integer
            Dim mycontrolNtb As numberTextBox.numberTextBox
            Dim groupIndex As Integer = RISC5.MainSteps.PD.GroupIndexCurrentlySelected
            Dim FoundIt As Boolean
            Dim mycontrolLbl As Label
            Dim ComboBoxSelected As Integer = CType(sender, ComboBox).SelectedIndex 'Setup 9-3-08



            'Switch to new default values
            For i = 0 To RISC5.MainSteps.PD.GroupFTDefns(groupIndex).GroupDefValuesSize - 1
                If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).DatabaseColumnLabel(i) <> "NO_DEFAULT" Then
                    ' Parameters with no recorded box name are skipped. A recorded name that
                    ' matches no control in PanelBase shows an error message, and the loop moves
                    ' on to the next parameter.
                    If RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesNtb(0, i) <> Nothing Then
                        FoundIt = False
                        For j = 0 To PanelBase.Controls.Count - 1

                            obj = PanelBase.Controls(j)

                            If obj.GetType Is GetType(numberTextBox.numberTextBox) Then

                                mycontrolNtb = CType(obj, numberTextBox.numberTextBox)

                                'Determine if matches selected textbox
                                If mycontrolNtb.AccessibleName = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesNtb(0, i) Then
                                    FoundIt = True
                                    Exit For
                                End If


                            End If

                        Next j

                        If FoundIt Then

                            mycontrolNtb.UseCommaInNumber = RISC5.MainSteps.NR.UseCommaInNumber
                            value = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_ValuesStr(ComboBoxSelected)

                            ' Setting Text raises DynamicTextbox_TextChanged, which recolours the
                            ' box against the newly selected soil's range.
                            mycontrolNtb.Text = fromProgNum_toNtb(value)
                            RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilIndexSelected = ComboBoxSelected

                            mycontrolNtb.Max = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MaxValues(i)
                            mycontrolNtb.Min = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).MinValues(i)


                            mycontrolNtb.ComboBoxDependent = True
                            mycontrolNtb.ComboBoxItemSelected = True
                            mycontrolNtb.ValueCheck = "Range"
                            mycontrolNtb.DefaultValueStr = fromProgNum_toNtb(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_ValuesStr(ComboBoxSelected))
                            mycontrolNtb.RangeMin = Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_MinSoilRangeStr(ComboBoxSelected))

                            mycontrolNtb.RangeMax = Val(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_MaxSoilRangeStr(ComboBoxSelected))


                            'Update tooltip to reflect new default
                            FoundIt = False

                            For j = 0 To PanelBase.Controls.Count - 1

                                obj = PanelBase.Controls(j)

                                If obj.GetType Is GetType(System.Windows.Forms.Label) Then
                                    mycontrolLbl = CType(obj, System.Windows.Forms.Label)

                                    'Determine if matches selected label
                                    If mycontrolLbl.AccessibleName = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesLbl(i) Then
                                        FoundIt = True
                                        Exit For
                                    End If

                                End If
                            Next j
                            If FoundIt Then
                                tbToolTips(i).SetToolTip(mycontrolLbl, expandedToolTip(RISC5.MainSteps.PD.GroupFTDefns(groupIndex).ToolTipText(i), mycontrolNtb.Min, mycontrolNtb.Max, mycontrolNtb.DefaultValueStr, "Range"))

                                'Update Range next to textbox
                                FoundIt = False
                                For j = 0 To PanelBase.Controls.Count - 1

                                    obj = PanelBase.Controls(j)

                                    If obj.GetType Is GetType(System.Windows.Forms.Label) Then
                                        mycontrolLbl = CType(obj, System.Windows.Forms.Label)

                                        'Determine if matches selected label
                                        If mycontrolLbl.AccessibleName = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesRangeLbl(i) Then
                                            FoundIt = True
                                            Exit For
                                        End If

                                    End If

                                Next j
                                If FoundIt Then
                                    ' Raw range strings are joined here, so a bound stored as
                                    ' 1.0E-32 appears as stored rather than as >0.
                                    mycontrolLbl.Text = RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_MinSoilRangeStr(ComboBoxSelected) & " to " & RISC5.MainSteps.PD.GroupFTDefns(groupIndex).SoilPRJ(i).Soil_MaxSoilRangeStr(ComboBoxSelected)
                                Else
                                    MsgBox("Error matching label AccessibleNameRangeLbl ' " & RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesRangeLbl(i) & "'   in 'ComboBoxSoilType_SelectedIndexChanged function'.")
                                End If
                            Else
                                MsgBox("Error matching label AccessibleNameLbl ' " & RISC5.MainSteps.PD.GroupFTDefns(groupIndex).AccessibleNamesLbl(i) & "'   in 'ComboBoxSoilType_SelectedIndexChanged function'.")
                            End If

                        Else
                            MsgBox("Error matching textbox AccessibleNameNtb ' " & RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).AccessibleNamesNtb(0, i) & "'   in 'ComboBoxSoilType_SelectedIndexChanged function'.")

                        End If

                    End If


                End If
            Next i
            Exit Sub

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep3a", "ComboBoxSoilType_SelectedIndexChanged", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Closes without running Apply, so edits in the boxes are not written back. Values the
    ''' builders already placed in InputValues during loading remain. OnClosing still saves the
    ''' window geometry.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Apply runs the full checks and writes the values back. Only if it succeeds is the data
    ''' compared with the snapshot, and a change clears Step_3d_complete and Step_3Model_complete.
    ''' The comparison must come after Apply because it reads the values Apply wrote. The checks
    ''' then run again with ContinueFlag False before the form closes.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try


            Dim i As Integer

            If Not Apply() Then
                GoTo EndContinueStep3a
            Else
                If OriginalDatachanged() Then
                    RISC5.MainSteps.PD.Step_3d_complete = False
                    RISC5.MainSteps.PD.Step_3Model_complete = False
                End If
            End If

            If Not CheckSoilTypesData(False) Then
                GoTo EndContinueStep3a
            End If


            If CheckDegradationsData(False) = False Then
                GoTo EndContinueStep3a
            End If


            ' Marks every parameter shown this time as used ever. On the next opening the builders
            ' therefore load saved SoilTypeValuesStr values instead of InitialDefaultStr, unless
            ' the group is set to use defaults.
            For i = 0 To RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).GroupDefValuesSize - 1
                If RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SFTDefnsDescriptionsUsedNow(i) = True Then
                    RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SFTDefnsDescriptionsUsedEver(i) = True
                End If
            Next i
            Me.Close()
EndContinueStep3a:
            Exit Sub


        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep3a", "ContinueB_Click", ex.Message)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Returns True at the first difference it finds. It checks the selected soil index first, then
    ''' SoilTypeValuesStr row 0 (rows 0 to 2 for group 11) of every parameter, then the six
    ''' concentration rows of each chemical in use. It returns False only when all of them match
    ''' under TwoValuesUnEqual. An exception also yields True, because the result is set True before
    ''' any test.
    ''' </summary>
    Private Function OriginalDatachanged() As Boolean
        'Determine whether original SoilPRJ data has changed.
        'Uses old array to store original SoilPRJ data

        Try
            'This must be "done" to each page open-------------
            OriginalDatachanged = True

            'Soil index
            If Step3a.SoilIndexSelected_Org <> RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilIndexSelected Then
                Exit Function
            End If

            Dim itemp, i, j As Integer

            'Soil type values
            Dim ctPRJrow As Integer
            If RISC5.MainSteps.PD.GroupIndexCurrentlySelected = 11 Then
                ctPRJrow = 2
            Else
                ctPRJrow = 0
            End If


            ' ctPRJrow is 2 for group 11, so the three layer rows are compared. For other groups
            ' it is 0, and only row 0 is compared.
            For i = 0 To RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).GroupDefValuesSize - 1


                For j = 0 To ctPRJrow
                    If TwoValuesUnEqual(Step3a.SoilTypeValuesStr_Org(j, i), RISC5.MainSteps.PD.GroupFTDefns(RISC5.MainSteps.PD.GroupIndexCurrentlySelected).SoilTypeValuesStr(j, i)) Then
                        Exit Function
                    End If
                Next j

            Next i
            For itemp = 0 To RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If RISC5.MainSteps.PDNS.CHEM.Chem_inUse(itemp) Then
                    For j = 0 To 5
                        If TwoValuesUnEqual(Step3a.DCchemConcentrationsStr_Org(j, itemp), RISC5.MainSteps.PD.RDC.DCchemConcentrationsStr(j, itemp)) Then
                            Exit Function
                        End If
                    Next j
                End If
            Next itemp

            OriginalDatachanged = False

            Exit Function

        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep3a", "OriginalDatachanged", ex.Message)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Runs the soil-type check and then the degradation check, both with ContinueFlag True; the
    ''' degradation check runs only if the first succeeds. On success it marks the project file as
    ''' needing to be saved and returns True. A failed check returns False, with its message already
    ''' shown.
    ''' </summary>
    Private Function Apply() As Boolean 'Apply the current set of inputs and evaluates degradation modes
        Dim itemp As Integer
        Dim i As Integer


        Apply = False
        Try
            If Not CheckSoilTypesData(True) Then
                GoTo EndApply
            Else
                If CheckDegradationsData(True) = False Then
                    GoTo EndApply
                End If
            End If
            Dim index As Integer
            'Check if concentration value must be entered


            For itemp = 0 To RISC5.MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If RISC5.MainSteps.PDNS.CHEM.Chem_inUse(itemp) Then


                    index = 0
                    For i = 0 To 4
                        If RISC5.MainSteps.PD.DegradationUseDefault(i, itemp) = 1 Then
                            index = 1
                            Exit For
                        End If
                    Next i

                End If
            Next itemp


            ' Set only after both checks have written their values back, so a failed check leaves
            ' the flag unchanged.
            RISC5.MainSteps.PDNS.NeedToSaveProjectFile = True

            Apply = True

EndApply:
            Exit Function


        Catch ex As Exception

            GlobalCatchMessage("", "DynamicInputFormStep3a", "Apply", ex.Message)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Writes the current position and size to the shared MainSteps fields that the next form's
    ''' OnLoad reads. This happens on every close, whether through Continue, Go Back or the window
    ''' frame.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        'Save workspace
        RISC5.MainSteps.FormLeft = Me.Left
        RISC5.MainSteps.FormTop = Me.Top
        RISC5.MainSteps.FormHeight = Me.Height
        RISC5.MainSteps.FormWidth = Me.Width
    End Sub

End Class
