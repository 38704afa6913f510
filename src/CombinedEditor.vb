Partial Public Class CombinedEditor
    Inherits MainStepsForm

    ''' <summary>
    ''' Selects the editor variant in OnLoad: 0, 1 or 2 for project-specific chemical data, 3 or 4
    ''' for the chem/eco database sheet, 5 for deterministic and 6 for Monte Carlo receptor data, 7
    ''' for soil data; any other value leaves every data panel hidden.
    ''' </summary>
    Public CombinedEditType As Integer

    ''' <summary>
    ''' Set True only while the database build routines for types 3 to 7 run, and set back to False
    ''' when they succeed; an early exit on a failed build leaves it True.
    ''' </summary>
    Dim REDIM_CurrentTBdataFlag As Boolean

    ''' <summary>
    ''' Vertical offset given to PanelBase at the end of OnLoad, computed as 1.2 times the combined
    ''' height of TitleLVLB and PanelPRJ.
    ''' </summary>
    Dim TitlesHeight As Integer

    ''' <summary>
    ''' Left positions of the title label and the five data panels as placed in the designer,
    ''' captured in OnLoad before any panel is repositioned.
    ''' </summary>
    Dim PanelPRJleftOrg As Integer
    Dim PanelChemEcoLeftOrg As Integer
    Dim PanelDetleftOrg As Integer
    Dim PanelMCleftOrg As Integer
    Dim PanelSoilleftOrg As Integer
    Dim TitleLVLBleftOrg As Integer

    Public lvSelectionIndexIntoFullChemSet As Integer                               'index into full chem set
    ''' <summary>
    ''' Twice the number of chemical parameter names, with one slot for the value box and one for
    ''' the reference box of each parameter; it sizes TextboxAccessibleName.
    ''' </summary>
    Public ParametersPlusRefsCount As Integer
    Public parentProcess As String
    Public step1Ptr As Step1
    Public step3Ptr As Step3Combined
    Public step4Ptr As Step4Master

    ''' <summary>
    ''' Sheet layout bounds, copied from PDNS.CHEM by buildDynamicTextboxesPRJ for the project path.
    ''' </summary>
    Dim units_first_row, units_last_row, units_first_col, units_last_col As Integer
    Dim data_first_row, data_last_row, data_first_col, data_last_col As Integer
    Dim parameters_first_row, parameters_last_row, parameters_first_col, parameters_last_col As Integer
    Dim chemEcoCol As Integer        '0,1 = project default chemical/eco input;  >=2 = database edits
    ''' <summary>
    ''' Points at tbLinked, with its text emptied and linkDataFlag cleared, once OnLoad gets past
    ''' the build step.
    ''' </summary>
    Dim linkedTextbox As TextBox
    Dim linkDataFlag As Boolean
    ''' <summary>
    ''' Holds the AccessibleName of each generated value and reference box in creation order, so
    ''' position n maps back to its Data_ or Ref_ name.
    ''' </summary>
    Dim TextboxAccessibleName() As String
    Dim CurrentChemBufferData(,,) As String                  '(chemical,0=value 1=ref, data-packet-member) data from file and updated by user in this session  (Cmax needs more work) 
    ''' <summary>
    ''' Shaped as (chemical, 0 = value 1 = reference, slot 0..4); allocated and filled only when
    ''' parentProcess is neither Step1_Main nor Step1_Edit, and written by rows whose
    ''' chemical-specific index lies past the chem-eco names.
    ''' </summary>
    Dim CurrentDegrBufferData(,,) As String                  'Degradation half lives   

    ''' <summary>
    ''' Database handle passed to buildDynamicTextboxesChemEco for types 3 and 4; DB_XLS_DetMC and
    ''' DB_XLS_Soil play the same role for types 5–6 and 7.
    ''' </summary>
    Dim DB_XLS_ChemEco As MainSteps.DBchemEcoData
    Public SheetNameChemEco As String
    Public ExcelFilesMasterProcessorPtr As ExcelFilesMasterProcessor
    Public fullPathFileName As String
    Public DB_XLS_DetMC As MainSteps.DBchemEcoData
    Dim DB_XLS_Soil As MainSteps.DBchemEcoData

    Friend WithEvents InputValueLabelPRJ As System.Windows.Forms.Label
    Friend WithEvents ParameterLabelPRJ As System.Windows.Forms.Label
    Friend WithEvents UnitsLabelPRJ As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabelPRJ As System.Windows.Forms.Label
    Friend WithEvents tbLinked As System.Windows.Forms.TextBox
    Friend WithEvents TitleLVLB As System.Windows.Forms.Label
    Friend WithEvents TitleTop As System.Windows.Forms.Label
    Friend WithEvents LVselections As System.Windows.Forms.ListView
    Friend WithEvents AddItemButton As System.Windows.Forms.Button
    Friend WithEvents RemoveItemButton As System.Windows.Forms.Button
    Friend WithEvents RestoreButton As System.Windows.Forms.Button
    Friend WithEvents CopyEditsToDatabase As System.Windows.Forms.Button
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents LBselections As System.Windows.Forms.ListBox
    Friend WithEvents PanelChemEco As System.Windows.Forms.Panel
    Friend WithEvents PanelPRJ As System.Windows.Forms.Panel
    Friend WithEvents PanelDet As System.Windows.Forms.Panel
    Friend WithEvents PanelSoil As System.Windows.Forms.Panel
    Friend WithEvents PanelMC As System.Windows.Forms.Panel
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents Note1 As System.Windows.Forms.Label
    Friend WithEvents SelectItem As System.Windows.Forms.Label

    ''' <summary>
    ''' Places the form at the shared FormLeft/FormTop/FormHeight/FormWidth values and hides all
    ''' data panels, then sets labels, buttons and the one matching panel for CombinedEditType
    ''' before building its textboxes; the form stays hidden during the build.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try
            exitAndReloadFlag = False

            Cursor.Current = Cursors.WaitCursor
            Visible = False
            Left = FormLeft
            Top = FormTop
            Height = FormHeight
            Width = FormWidth
            Visible = False
            Note1.Visible = False
            PanelPRJ.Visible = False
            PanelChemEco.Visible = False
            PanelDet.Visible = False
            PanelMC.Visible = False
            PanelSoil.Visible = False

            ' PanelBase, which receives the generated rows, is brought to the front of its
            ' siblings.
            PanelBase.BringToFront()

            TitleLVLBleftOrg = TitleLVLB.Left
            PanelPRJleftOrg = PanelPRJ.Left
            PanelChemEcoLeftOrg = PanelChemEco.Left
            PanelDetleftOrg = PanelDet.Left
            PanelMCleftOrg = PanelMC.Left
            PanelSoilleftOrg = PanelSoil.Left
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then     ' Chemical/environment data (project-specific chem/eco "Database")
                PanelPRJ.Visible = True
                LVselections.BringToFront()
                TitleTop.Text = "Chemical Properties Editor for Project-Specific Data Only"
                SelectItem.Text = "Select Chemical to Edit:"
                PrintButton.Text = "Create Summary Table of Chemical Data"
                RestoreButton.Text = "Restore defaults from database for this chemical"
                CopyEditsToDatabase.Visible = False
                AddItemButton.Visible = False
                RemoveItemButton.Visible = False
                EnableRequiredObjects()
                ' A failed build exits here and skips the tbLinked and PanelBase placement below;
                ' the Finally block still runs and makes the form visible.
                If Not buildDynamicTextboxesPRJ() Then Exit Sub
                Visible = True
                ' Each calling step form is hidden in its own Try, so a pointer that was never
                ' set, or a failure on one form, does not stop the others from being hidden.
                Try
                    step1Ptr.Visible = False
                Catch ex As Exception
                End Try
                Try
                    step3Ptr.Visible = False
                Catch ex As Exception
                End Try
                Try
                    step4Ptr.Visible = False
                Catch ex As Exception
                End Try
            Else
                If CombinedEditType = 3 Or CombinedEditType = 4 Then       ' 3 = chemical/ecological receptor "Database",  4 = HHRA deterministic database receptor DB;   (leave both for now)
                    PanelChemEco.Visible = True
                    ' The database panels take PanelPRJ's vertical slot, so whichever panel is
                    ' shown sits at the same height.
                    PanelChemEco.Top = PanelPRJ.Top
                    LVselections.BringToFront()
                    PrintButton.Text = "Create Summary Table of All Data"
                    RestoreButton.Text = "Restore original values from database"
                    AddItemButton.Visible = True
                    AddItemButton.Text = "Add new chem/eco"
                    RemoveItemButton.Visible = True
                    ' The sheet name is compared case-insensitively; a name that matches neither
                    ' sheet keeps the generic chem/eco button labels set above and leaves TitleTop
                    ' unchanged.
                    If SheetNameChemEco.ToUpper = ("Chemical DB").ToUpper Then
                        TitleTop.Text = "Chemical Properties Editor for RISC Database"
                        SelectItem.Text = "Select Chemical to Edit:"
                        AddItemButton.Text = "Add new chemical to RISC database"
                        RemoveItemButton.Text = "Remove selected chemical from database"
                    ElseIf SheetNameChemEco.ToUpper = ("Eco Receptor DB").ToUpper Then
                        TitleTop.Text = "Ecological Properties Editor for RISC Database"
                        SelectItem.Text = "Select Receptor to Edit:"
                        AddItemButton.Text = "Add new receptor to RISC database"
                        RemoveItemButton.Text = "Remove selected receptor from database"
                    End If
                    EnableRequiredObjects()
                    EnableCancelOnly()
                    REDIM_CurrentTBdataFlag = True
                    If Not buildDynamicTextboxesChemEco(SheetNameChemEco, DB_XLS_ChemEco) Then
                        Visible = True
                        ExcelFilesMasterProcessorPtr.Visible = False
                        Exit Sub
                    End If
                    REDIM_CurrentTBdataFlag = False
                    Visible = True
                    ExcelFilesMasterProcessorPtr.Visible = False
                Else
                    If CombinedEditType = 5 Or CombinedEditType = 6 Then
                        LBselections.BringToFront()
                        PrintButton.Text = "Create Summary Table of Receptor Data"
                        SelectItem.Text = "Select Receptor to Edit:"
                        RestoreButton.Text = "Restore defaults from database for this receptor"
                        AddItemButton.Visible = True
                        AddItemButton.Text = "Add as new receptor to RISC database"
                        RemoveItemButton.Visible = True
                        If CombinedEditType = 5 Then    ' 5 = DeterministicData
                            PanelDet.Visible = True
                            PanelDet.Top = PanelPRJ.Top
                            TitleTop.Text = "Deterministic Receptors Properties Editor for RISC Database"
                            RemoveItemButton.Text = "Remove selected receptor from database"
                        ElseIf CombinedEditType = 6 Then    ' 6 = Monte Carlo Data
                            PanelMC.Visible = True
                            PanelMC.Top = PanelPRJ.Top
                            TitleTop.Text = "Monte Carlo Receptors Properties Editor for RISC Database"
                            RemoveItemButton.Text = "Remove selected receptor from database"
                        End If
                        EnableRequiredObjects()
                        EnableCancelOnly()

                        fullPathFileName = project_fullPath_Soil_properties_database

                        REDIM_CurrentTBdataFlag = True
                        If CombinedEditType = 5 Then
                            ' Deterministic data is read from the first entry of SheetNameDetMC
                            ' and Monte Carlo data from the second, both through the same builder
                            ' and database handle.
                            If Not buildDynamicTextboxesDetMC(SheetNameDetMC(0), DB_XLS_DetMC) Then
                                Visible = True
                                ExcelFilesMasterProcessorPtr.Visible = False
                                Exit Sub
                            End If
                        ElseIf CombinedEditType = 6 Then
                            If Not buildDynamicTextboxesDetMC(SheetNameDetMC(1), DB_XLS_DetMC) Then
                                Visible = True
                                ExcelFilesMasterProcessorPtr.Visible = False
                                Exit Sub
                            End If
                        End If
                        REDIM_CurrentTBdataFlag = False
                    ElseIf CombinedEditType = 7 Then
                        PanelSoil.Visible = True
                        PanelSoil.Top = PanelPRJ.Top
                        LBselections.BringToFront()
                        SelectItem.Text = "Select Soil to Edit:"
                        PrintButton.Text = "Create Summary Table of Soil Data"
                        RestoreButton.Text = "Restore original values"
                        AddItemButton.Visible = True
                        AddItemButton.Text = "Add new soil type to RISC database"
                        RemoveItemButton.Visible = True
                        TitleTop.Text = "Soil Properties Editor for RISC Database"
                        RemoveItemButton.Text = "Remove selected soil from database"
                        EnableRequiredObjects()
                        EnableCancelOnly()

                        fullPathFileName = project_fullPath_Soil_properties_database

                        REDIM_CurrentTBdataFlag = True
                        ' Unlike the other database paths, a failed soil build does not hide the
                        ' Excel processor here; the Finally block does that for type 7.
                        If Not buildDynamicTextboxesSoil(SheetNameSoil, DB_XLS_Soil) Then
                            Visible = True
                            Exit Sub
                        End If
                        REDIM_CurrentTBdataFlag = False
                    End If
                End If
            End If

            tbLinked.Text = ""
            linkedTextbox = tbLinked
            linkDataFlag = False

            ' Example: a 20-pixel title label and a 30-pixel PanelPRJ give 1.2 × 50 = 60, so
            ' PanelBase starts 60 pixels down; the Double result is converted to Integer on
            ' assignment.
            TitlesHeight = 1.2 * (TitleLVLB.Size.Height + PanelPRJ.Size.Height)
            PanelBase.Top = TitlesHeight

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            GlobalCatchMessage("", "CombinedEditor", "OnLoad", ex.Message)
            ' For database types 3, 4 and 7 the form is shown and the Excel processor hidden
            ' before closing; the Finally block below runs after Close in every case.
            If CombinedEditType = 3 Or CombinedEditType = 4 Or CombinedEditType = 7 Then
                Visible = True
                ExcelFilesMasterProcessorPtr.Visible = False
            End If
            Me.Close()
        Finally
            Cursor.Current = Cursors.Default
            Visible = True
            ' Every database type from 3 to 7 hides the Excel file processor here, whether the
            ' build succeeded, exited early or threw.
            If CombinedEditType = 3 Or CombinedEditType = 4 Or CombinedEditType = 5 Or CombinedEditType = 6 Or CombinedEditType = 7 Then
                ExcelFilesMasterProcessorPtr.Visible = False
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Copies sheet layout and packet flags from PDNS.CHEM, snapshots current values and references
    ''' into the buffers, lists the selected chemicals and builds one row per shown parameter for
    ''' the first of them. Returns True only when every row was built; a failed row jumps to
    ''' exitLabel with the result still False, and an exception closes the form.
    ''' </summary>
    Private Function buildDynamicTextboxesPRJ() As Boolean

        buildDynamicTextboxesPRJ = False

        Try

            Dim dataPacketsFlags() As MainSteps.dataPacketFlags
            Dim valueStr As String
            Dim refStr As String

            Visible = False

            units_first_row = PDNS.CHEM.Chem_units_first_row
            units_last_row = PDNS.CHEM.Chem_units_last_row
            units_first_col = PDNS.CHEM.Chem_units_first_col
            units_last_col = PDNS.CHEM.Chem_units_last_col
            data_first_row = PDNS.CHEM.Chem_data_first_row
            data_last_row = PDNS.CHEM.Chem_data_last_row
            data_first_col = PDNS.CHEM.Chem_data_first_col
            data_last_col = PDNS.CHEM.Chem_data_last_col
            parameters_first_row = PDNS.CHEM.Chem_parameters_first_row
            parameters_last_row = PDNS.CHEM.Chem_parameters_last_row
            parameters_first_col = PDNS.CHEM.Chem_parameters_first_col
            parameters_last_col = PDNS.CHEM.Chem_parameters_last_col

            ' Builds a local copy of the packet flags with six entries per packet, giving each
            ' packet its own freshly allocated arrays filled element by element from PDNS.CHEM.
            Dim TotalPackets As Integer = PDNS.CHEM.Chem_data_packets_count
            ReDim dataPacketsFlags(TotalPackets - 1)
            For indexdataPackets As Integer = 0 To TotalPackets - 1
                dataPacketsFlags(indexdataPackets) = New MainSteps.dataPacketFlags
                ReDim dataPacketsFlags(indexdataPackets).inUseFlag(5)
                ReDim dataPacketsFlags(indexdataPackets).DBcolumnOffsetFromValue(5)
                For indexphysical As Integer = 0 To 5
                    dataPacketsFlags(indexdataPackets).inUseFlag(indexphysical) = PDNS.CHEM.Chem_dataPacketsFlags(indexdataPackets).inUseFlag(indexphysical)
                    dataPacketsFlags(indexdataPackets).DBcolumnOffsetFromValue(indexphysical) = PDNS.CHEM.Chem_dataPacketsFlags(indexdataPackets).DBcolumnOffsetFromValue(indexphysical)
                Next
                dataPacketsFlags(indexdataPackets).highestIndex = PDNS.CHEM.Chem_dataPacketsFlags(indexdataPackets).highestIndex
            Next

            chemEcoCol = 2                     'default project chem properties

            LVselections.Columns.Add("Chemical", 140, HorizontalAlignment.Left)
            LVselections.Columns.Add("CAS number", 140, HorizontalAlignment.Left)
            ' Example: parameter names with an upper bound of 18 give 2 × 19 = 38 slots, one value
            ' name and one reference name per parameter.
            ParametersPlusRefsCount = 2 * (1 + PDNS.CHEM.Chem_parameterNames.GetUpperBound(0))                 '7-28-15 add refs
            ReDim TextboxAccessibleName(ParametersPlusRefsCount - 1)
            ' Indexed by full chemical index, then value/reference, then packet; entries for
            ' chemicals not in use stay Nothing.
            ReDim CurrentChemBufferData(PDNS.CHEM.Chem_totalCount - 1, 1, PDNS.CHEM.Chem_data_packets_count - 1)               '7-28-15 add refs
            ' The degradation buffer is allocated and filled for every parentProcess other than
            ' Step1_Main and Step1_Edit.
            If Not parentProcess = "Step1_Main" And Not parentProcess = "Step1_Edit" Then
                ReDim CurrentDegrBufferData(PDNS.CHEM.Chem_totalCount - 1, 1, 4)               '7-28-15 add refs
            End If

            For jIndexForMaxChemicalRecords As Integer = 0 To PDNS.CHEM.Chem_totalCount - 1
                If PDNS.CHEM.Chem_inUse(jIndexForMaxChemicalRecords) Then

                    For indexDataPacket As Integer = 0 To PDNS.CHEM.Chem_data_packets_count - 1
                        CurrentChemBufferData(jIndexForMaxChemicalRecords, 0, indexDataPacket) = PDNS.CHEM.Chem_dataPacketsStr(jIndexForMaxChemicalRecords, indexDataPacket)(0)         '7-28-15 add refs
                        CurrentChemBufferData(jIndexForMaxChemicalRecords, 1, indexDataPacket) = PDNS.CHEM.Chem_dataPacketsStr(jIndexForMaxChemicalRecords, indexDataPacket)(1)         '7-28-15 add refs
                    Next
                    If Not parentProcess = "Step1_Main" And Not parentProcess = "Step1_Edit" Then
                        For DegradationIndex As Integer = 0 To 4
                            CurrentDegrBufferData(jIndexForMaxChemicalRecords, 0, DegradationIndex) = PD.DegradationValueStr(DegradationIndex, jIndexForMaxChemicalRecords)
                            CurrentDegrBufferData(jIndexForMaxChemicalRecords, 1, DegradationIndex) = PD.DegradationReferenceStr(DegradationIndex, jIndexForMaxChemicalRecords)
                        Next
                    End If
                End If

            Next

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel

            Dim ParamInUseRowCount As Integer
            ParamInUseRowCount = 0

            ' Only the selected active chemicals are listed, in selection order; the map turns
            ' each list position into that chemical's index in the full set.
            For kIndex As Integer = 0 To PDNS.CHEM.Chem_selectedActiveCount - 1

                Dim itemlv As ListViewItem
                Dim indexIntoFullChemicalSet As Integer
                indexIntoFullChemicalSet = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(kIndex)

                itemlv = New ListViewItem
                itemlv.Text = PDNS.CHEM.Chem_names(indexIntoFullChemicalSet)
                itemlv.SubItems.Add(PDNS.CHEM.Chem_CASnumbers(indexIntoFullChemicalSet))

                itemlv.ImageIndex = 0
                LVselections.Items.Add(itemlv)

            Next

            ' The first list entry is highlighted and becomes the chemical whose rows are built;
            ' with no selected chemicals, Items(0) throws and the Catch closes the form.
            LVselections.Items(0).BackColor = Color.Navy
            LVselections.Items(0).ForeColor = Color.White
            Dim index As Integer = 0

            lvSelectionIndexIntoFullChemSet = PDNS.CHEM.Chem_selectedChemicals_mapIndexIntoChemicalData(index)
            ' The previous and current selection start equal, both pointing at the first chemical.
            lvSelectionIndexPreviousIntoFullChemSet = lvSelectionIndexIntoFullChemSet
            TitleLVLB.Text = LVselections.Items(index).Text
            TitleLVLB.ImageAlign = ContentAlignment.MiddleCenter

            ' One RichTextBox is passed by reference to every row, for makeUnitsRTFbox to use when
            ' drawing the units.
            Dim RTBunits As New RichTextBox                                 ' Units RTF set             '7-29-15 left this one not like linked ones above 
            ReferenceLabelPRJ.Visible = showReferences

            Dim CSvariableNamesBound As Integer
            Dim chemEcoVariableNamesBound As Integer
            ' The chemical-specific list can run past the chem-eco names; any index above
            ' chemEcoVariableNamesBound refers to a degradation half-life rather than a database
            ' packet.
            CSvariableNamesBound = ModuleGlobalVariables.Chemical_Specific_last_row - ModuleGlobalVariables.Chemical_Specific_first_row                 'the determination of GW in the c-s function requires chem-eco Henry's constant DAF!
            chemEcoVariableNamesBound = PDNS.CHEM.Chem_variableNames.GetUpperBound(0)
            Dim ParamInUseRowLast As Integer
            Dim LVselectedIndexPrevious As Integer
            ' Both counters start at -1 and each row increments them before use, so the first row
            ' and the first textbox both get index 0.
            ParamInUseRowLast = -1
            LVselectedIndexPrevious = -1

            ' FIRST PARAMETER (OLD PARAMETERS AS BEFORE FRIDAY JAN 20, 2017)
            'HERE - note - the parameters flags do not apply in all cases to chem-eco data:  parametersInUse vs datapacketInUse                                                           
            If parentProcess = "Step1_Main" Or parentProcess = "Step1_Edit" Then
                'Run through the VariableNames since ChemicalSpecificNames is not allocated for Step1
                For indexIntoChemEcoDataArray As Integer = 0 To TotalPackets - 1

                    ' Step1 builds one row per data packet, uses the packet index as the row's
                    ' parameter index, and enables every row.
                    valueStr = CStr(PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSet, indexIntoChemEcoDataArray)(0))
                    refStr = CStr(PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSet, indexIntoChemEcoDataArray)(1))
                    If Not buildOneRowOfDynamicTextboxesPRJ(indexIntoChemEcoDataArray, chemEcoVariableNamesBound, PDNS.CHEM.Chem_units(indexIntoChemEcoDataArray), valueStr, refStr, PDNS.CHEM.Chem_parameterNames(indexIntoChemEcoDataArray), RTBunits, ParamInUseRowLast, lvSelectionIndexIntoFullChemSet, LVselectedIndexPrevious, dataPacketsFlags, True) Then
                        GoTo exitLabel
                    End If

                Next

            ElseIf parentProcess = "Step3" Then
                ' Run through the ChemicalSpecificParameters since ChemicalSpecificNames is not allocated for Step3
                Dim packetIndex As Integer
                Dim SpecificIndexREF As Integer
                ' Only parameters flagged in use for Step3 get a row; rows stay contiguous because
                ' the row counter advances only when a row is actually built.
                For kIndex As Integer = 0 To CSvariableNamesBound
                    If PDNS.CS.Parameters_inUseStep3(kIndex) Then                'bound set by 1st parameter loop and also incremented when degradation half-lives are present    

                        packetIndex = PDNS.CS.ChemPacket_inUseStep3Or4(kIndex)     'gives a value into the 19 value chemical parameter set 
                        If kIndex <= chemEcoVariableNamesBound Then                                 'from database
                            If Not buildOneRowOfDynamicTextboxesPRJ(kIndex, chemEcoVariableNamesBound, PDNS.CS.Units(kIndex), PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSet, packetIndex)(0), PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSet, packetIndex)(1), PDNS.CS.Descriptions(kIndex), RTBunits, ParamInUseRowLast, lvSelectionIndexIntoFullChemSet, LVselectedIndexPrevious, dataPacketsFlags, True) Then
                                GoTo exitLabel
                            End If
                        Else
                            ' Example: with chemEcoVariableNamesBound = 18, kIndex 19 reads
                            ' degradation slot 0 and kIndex 23 reads slot 4.
                            SpecificIndexREF = kIndex - chemEcoVariableNamesBound - 1                 ' offset of 1 reflects the variableName lack of air degradation
                            If Not buildOneRowOfDynamicTextboxesPRJ(kIndex, chemEcoVariableNamesBound, PDNS.CS.Units(kIndex), PD.DegradationValueStr(SpecificIndexREF, lvSelectionIndexIntoFullChemSet), PD.DegradationReferenceStr(SpecificIndexREF, lvSelectionIndexIntoFullChemSet), PDNS.CS.Descriptions(kIndex), RTBunits, ParamInUseRowLast, lvSelectionIndexIntoFullChemSet, LVselectedIndexPrevious, dataPacketsFlags, True) Then
                                GoTo exitLabel
                            End If

                        End If

                    End If
                Next

            ElseIf parentProcess = "Step4" Then     '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++  Step 4

                ' Run through the ChemicalSpecificParameters since ChemicalSpecificNames is not allocated for Step4
                Dim packetIndex As Integer
                Dim enabledFlag As Boolean
                For kIndex As Integer = 0 To CSvariableNamesBound
                    If PDNS.CS.Parameters_inUseStep4(kIndex) Then                'bound set by 1st parameter loop and also incremented when degradation half-lives are present    
                        packetIndex = PDNS.CS.ChemPacket_inUseStep3Or4(kIndex)    'gives a value into the 19 value chemical parameter set
                        If kIndex <= chemEcoVariableNamesBound Then                                 'from database
                            valueStr = CStr(PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSet, packetIndex)(0))
                            refStr = CStr(PDNS.CHEM.Chem_dataPacketsStr(lvSelectionIndexIntoFullChemSet, packetIndex)(1))
                        Else
                            valueStr = PD.DegradationValueStr(kIndex - chemEcoVariableNamesBound - 1, lvSelectionIndexIntoFullChemSet)
                            refStr = PD.DegradationReferenceStr(kIndex - chemEcoVariableNamesBound - 1, lvSelectionIndexIntoFullChemSet)
                        End If
                        ' Degradation rows are always editable; URF and SFi are enabled opposite
                        ' each other by PD.rbUseURF, as are RfC and RfDi by PD.rbUseRfC, so only
                        ' the chosen alternative's row can be edited, and every other parameter is
                        ' enabled.
                        If kIndex > chemEcoVariableNamesBound Then
                            enabledFlag = True
                        ElseIf PDNS.CHEM.Chem_variableNames(kIndex) = "URF" Then
                            If PD.rbUseURF Then
                                enabledFlag = True
                            Else
                                enabledFlag = False
                            End If
                        ElseIf PDNS.CHEM.Chem_variableNames(kIndex) = "SFi" Then
                            If PD.rbUseURF Then
                                enabledFlag = False
                            Else
                                enabledFlag = True
                            End If
                        ElseIf PDNS.CHEM.Chem_variableNames(kIndex) = "RfC" Then
                            If PD.rbUseRfC Then
                                enabledFlag = True
                            Else
                                enabledFlag = False
                            End If
                        ElseIf PDNS.CHEM.Chem_variableNames(kIndex) = "RfDi" Then
                            If PD.rbUseRfC Then
                                enabledFlag = False
                            Else
                                enabledFlag = True
                            End If
                        Else
                            enabledFlag = True
                        End If
                        If Not buildOneRowOfDynamicTextboxesPRJ(kIndex, chemEcoVariableNamesBound, PDNS.CS.Units(kIndex), valueStr, refStr, PDNS.CS.Descriptions(kIndex), RTBunits, ParamInUseRowLast, lvSelectionIndexIntoFullChemSet, LVselectedIndexPrevious, dataPacketsFlags, enabledFlag) Then
                            GoTo exitLabel
                        End If
                    End If
                Next


            End If


            ' Reached only when every row was built; a GoTo exitLabel skips this line, so the
            ' function returns False.
            buildDynamicTextboxesPRJ = True

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "buildDynamicTextboxesPRJ", ex.Message)
            Me.Close()
        End Try

exitLabel:

    End Function


    ''' <summary>
    ''' Adds one parameter row to PanelBase at vertical slot indexParamInUseRow and records the
    ''' displayed value and reference in the chemical or degradation buffer. It advances
    ''' indexParamInUseRow by one and indexTextbox by one, or by two when references are shown,
    ''' which is why the caller passes both by reference from row to row.
    ''' </summary>
    Private Function buildOneRowOfDynamicTextboxesPRJ(ByVal indexPacketsOrCS As Integer, ByVal CHEMvariableNamesbound As Integer, ByVal unitsStr As String, ByVal valueStr As String, ByVal refStr As String, ByVal description As String, ByRef RTBunits As RichTextBox, ByRef indexParamInUseRow As Integer, ByRef indexIntoFullChemicalSet As Integer, ByRef indexTextbox As Integer, ByRef dataPacketsFlags() As MainSteps.dataPacketFlags, ByVal enabledFlag As Boolean) As Boolean

        buildOneRowOfDynamicTextboxesPRJ = False

        Try

            Dim refStrElement As String
            Dim indexPhysicalName As Integer
            Dim showKeyButtonFlag As Boolean = True
            indexParamInUseRow = indexParamInUseRow + 1
            Parameter = New Label

            Dim LocationY As Integer

            ' Example: a row counter of -1 becomes 0, giving LocationY = 24 × 0 + 10 = 10; the
            ' third row lands at 24 × 2 + 10 = 58.
            LocationY = 24 * (indexParamInUseRow) + 10

            With Parameter
                ' The header labels give the column positions; subtracting PanelBase.Left converts
                ' them to PanelBase coordinates, because the new controls are added to PanelBase.
                .Left = (ParameterLabelPRJ.Left - PanelBase.Left)
                .Width = ParameterLabelPRJ.Width
                .Top = LocationY
                .Text = description
                .Enabled = enabledFlag
            End With

            PanelBase.Controls.Add(Parameter)

            ' The units box spans from the units header to the value header, less a 5-pixel gap.
            makeUnitsRTFbox(RTBunits, UnitsLabelPRJ.Left - PanelBase.Left, InputValueLabelPRJ.Left - UnitsLabelPRJ.Left - 5, LocationY, unitsStr, PanelBase, enabledFlag)

            InputNumberValue = New numberTextBox.numberTextBox

            ToolTip = New ToolTip
            indexTextbox = indexTextbox + 1
            With InputNumberValue
                .Left = (InputValueLabelPRJ.Left - PanelBase.Left)
                .Width = InputValueLabelPRJ.Width
                .Top = LocationY
                ' Str puts a leading space before non-negative numbers, hence the Trim; parameter
                ' index 7 gives Data_7_0.
                .AccessibleName = "Data_" & Trim(Str(indexPacketsOrCS)) & "_" & "0"
                If description.ToUpper <> "SOLUBILITY" And description.ToUpper <> "HENRY'S LAW CONSTANT" Then 'solubility has special handling
                    .blank_ND_NA_dash_Allowed = True
                End If
                ' CAS numbers and the plant uptake factor switch the numeric box into its CAS and
                ' Kow handling.
                If description.ToUpper = "CAS NUMBER" Then
                    .isCASvalue = True
                End If
                If description.ToUpper = "UPTAKE FACTOR FOR PLANTS" Then
                    .UseKow = True
                End If
                .UseCommaInNumber = NR.UseCommaInNumber
                ' The stored program number is converted for display first, and the buffer below
                ' records this displayed text rather than valueStr.
                .Text = fromProgNum_toNtb(valueStr)
                ' Bounds are looked up by the parameter's Chemical-Specific index, so a parameter
                ' that is not in use and gets no row does not shift the bounds of the rows below.
                .Min = PDNS.XLS_ChemicalSpecificMin(indexPacketsOrCS)
                .Max = PDNS.XLS_ChemicalSpecificMax(indexPacketsOrCS)
                .TextAlign = HorizontalAlignment.Right
                TextboxAccessibleName(indexTextbox) = .AccessibleName
                ' Indices up to CHEMvariableNamesbound go to the chemical buffer at that index;
                ' higher ones go to degradation slot index − bound − 1, so 20 with a bound of 18
                ' gives slot 1.
                If indexPacketsOrCS <= CHEMvariableNamesbound Then
                    CurrentChemBufferData(indexIntoFullChemicalSet, 0, indexPacketsOrCS) = .Text
                Else
                    CurrentDegrBufferData(indexIntoFullChemicalSet, 0, indexPacketsOrCS - CHEMvariableNamesbound - 1) = .Text

                End If
                .Enabled = enabledFlag
                ' The range tooltip is attached to the parameter label and uses the bounds just
                ' set on the value box.
                ToolTip.SetToolTip(Parameter, expandedToolTip("", .Min, .Max, "None", "None"))

            End With

            PanelBase.Controls.Add(InputNumberValue)
            refStrElement = refStr
            ' Reference boxes are created only when showReferences is set, and only then does
            ' indexTextbox advance a second time for the row.
            If showReferences = True Then
                indexTextbox = indexTextbox + 1
                InputValue = New TextBox
                With InputValue
                    .Left = (ReferenceLabelPRJ.Left - PanelBase.Left)
                    .Width = ReferenceLabelPRJ.Width
                    .Top = LocationY
                    ' indexPhysicalName is never assigned in this function, so every reference
                    ' name ends in _0, for example Ref_7_0.
                    .AccessibleName = "Ref_" & Trim(Str(indexPacketsOrCS)) & "_" & Trim(Str(indexPhysicalName))
                    .Text = refStrElement
                    ' Anchoring to both left and right makes reference boxes widen with PanelBase.
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .TextAlign = HorizontalAlignment.Left
                    TextboxAccessibleName(indexTextbox) = .AccessibleName
                    If indexPacketsOrCS <= CHEMvariableNamesbound Then
                        CurrentChemBufferData(indexIntoFullChemicalSet, 1, indexPacketsOrCS) = .Text          '7-28-15 add refs
                    Else
                        CurrentDegrBufferData(indexIntoFullChemicalSet, 1, indexPacketsOrCS - CHEMvariableNamesbound - 1) = .Text          '7-28-15 add refs

                    End If
                    .Enabled = enabledFlag
                End With

                PanelBase.Controls.Add(InputValue)
                ' In this function, only the reference box is wired to the Click and TextChanged
                ' handlers.
                AddHandler InputValue.Click, AddressOf DynamicTextbox_Click         '2-2-16 LEFT THIS 
                AddHandler InputValue.TextChanged, AddressOf DynamicTextbox_TextChanged         '2-2-16 LEFT THIS 

            End If

            buildOneRowOfDynamicTextboxesPRJ = True

        Catch ex As Exception
            ' Any exception shows the global message and closes the form, leaving the result
            ' False.
            GlobalCatchMessage("", "CombinedEditor", "buildOneRowOfDynamicTextboxesPRJ", ex.Message)
            Me.Close()
        End Try

    End Function


End Class
