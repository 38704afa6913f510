' Handles the editor's print buttons, horizontal scrolling, and the top Continue, Go Back and
' Return buttons, dispatching on CombinedEditType: values 0 to 2 are project data, 3 and 4
' ChemEco, 5 Det, 6 MC and 7 Soil. Each print routine first runs a validation pass through its
' MoveData routine, then a storing pass, and only then calls CreateEXCELfileStep1_3c_4c_DB with a
' parentProcess naming the data source. Continue for project data copies the edited chemical and
' degradation buffers into MainSteps, clearing completion flags of later steps when values change,
' while Go Back compares the same buffers and asks before discarding. The Return handlers check
' whether the displayed values still match the database and offer to copy edits before closing.
' The nested comparers sort list items by first or second column text, and the enums give names to
' the integer flags passed to the MoveData routines.
Imports System.ComponentModel
Imports RISC5.ModuleGlobalFuncs

Partial Public Class CombinedEditor
    Inherits MainStepsForm
    '
    '
    '
    '
    '
    '
    '
    '
    '

    Private Sub PrintButtonPRJ()
        ' Declared without a value and handed to both MoveDataPRJ calls; nothing in this method
        ' reads them afterward.
        Dim SecondaryPathFullName As String
        Dim SecondaryDirectoryName As String
        Dim SecondaryFileName As String
        '
        Try
            'Save most recent changes into parentProcess array
            If MoveDataPRJ(5,
                       SecondaryPathFullName,
                       False,
                       SecondaryDirectoryName,
                       SecondaryFileName,
                       lvSelectionIndexPreviousIntoFullChemSet) = False Then
                ' Flag 5 matches DataFlagPRJ.VerifyTextboxIsValidData; if that pass fails the
                ' print stops here without a message of its own, so nothing is written.
                Exit Sub
            End If

            'Save most recent changes into parentProcess array
            If MoveDataPRJ(1,
                       SecondaryPathFullName,
                       False,
                       SecondaryDirectoryName,
                       SecondaryFileName,
                       lvSelectionIndexPreviousIntoFullChemSet) = False Then
                ' Flag 1 matches DataFlagPRJ.MoveDataToCurrentBufferData and runs only after the
                ' validation pass has succeeded; on failure the user is told and printing is
                ' skipped.
                MsgBox("Problem encountered accessing edited data")
                Exit Sub
            End If

            ' The project print passes "Dummy" as the sheet name, as the Soil print does, while
            ' the ChemEco and DetMC prints pass SheetNameChemEco; parentProcess is left as it was,
            ' unlike the database prints, which set it first.
            CreateEXCELfileStep1_3c_4c_DB(LVselections, parentProcess, CurrentChemBufferData, CurrentDegrBufferData, DB_XLS_ChemEco, DB_XLS_Soil, DB_XLS_DetMC, CurrentTBdata, Me, "Dummy")
        Catch ex As Exception
            ' Any exception from the passes or the print is reported through GlobalCatchMessage
            ' and the form stays open, since nothing here closes it.
            GlobalCatchMessage("", "CombinedEditor", "PrintCommandPRJ", ex.Message)
        End Try
    End Sub ' PrintButtonPRJ
    ''' <summary>
    ''' Prints the ChemEco record selected in LV: its index in DB_XLS_ChemEco is found from
    ''' LV.LVselectedName and given to both MoveDataEditChemEco passes, then parentProcess is set to
    ''' "DatabaseChemEco" so the print routine is told the source.
    ''' </summary>
    Private Sub PrintButtonChemEco()
        Dim SecondaryPathFullName As String
        Dim SecondaryDirectoryName As String
        Dim EXLclosingCommand As String
        Dim indexDBchemEco As Integer
        Dim TextFileName As String
        Dim sEXL As MainSteps.structEXL
        '
        Try
            'Load chemical textbox array with current chemical that is to be printed
            indexDBchemEco = getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco)        'convert path & chemical name to index into chemical database
            'save edited data loaded in textboxes into DB_XLS_ChemEco
            If MoveDataEditChemEco(sEXL, DB_XLS_ChemEco, 4, TextFileName, SecondaryDirectoryName, True, EXLclosingCommand, SecondaryPathFullName, indexDBchemEco) = False Then
                ' Flag 4 matches DataFlagChemEco.VerifyTextboxIsValidData; invalid displayed
                ' values stop the print after this message.
                MsgBox("Problem encountered accessing edited data")
                Exit Sub
            End If
            ' Flag 5 matches DataFlagChemEco.StoreDisplayedEdits; unlike the validation pass, a
            ' failure here only shows the message and the print below still runs.
            If MoveDataEditChemEco(sEXL, DB_XLS_ChemEco, 5, TextFileName, SecondaryDirectoryName, True, EXLclosingCommand, SecondaryPathFullName, indexDBchemEco) = False Then
                MsgBox("Problem encountered accessing edited data")
            End If
            ' Set before printing so the print routine receives the ChemEco source; the value
            ' remains in parentProcess after the print returns.
            parentProcess = "DatabaseChemEco"
            CreateEXCELfileStep1_3c_4c_DB(LVselections, parentProcess, CurrentChemBufferData, CurrentDegrBufferData, DB_XLS_ChemEco, DB_XLS_Soil, DB_XLS_DetMC, CurrentTBdata, Me, SheetNameChemEco)
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "PrintCommandChemEco", ex.Message)
        End Try
    End Sub ' PrintButtonChemEco
    ''' <summary>
    ''' Prints the selected Det or MC record through MoveDataDBandDBMC, which here receives
    ''' sEXL_DetMC instead of a local structure as the other print routines use.
    ''' </summary>
    Private Sub PrintButtonDetMC()
        Dim TextFileName As String
        Dim CurrentDataDirectory As String
        Dim EXLclosingCommand As String
        Dim DirectoryName As String
        '
        Try
            ' Flag 4 matches DataFlagDetMC.VerifyTextboxIsValidData; on failure the print stops
            ' without a message here.
            If MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 4,
                                 TextFileName,
                                 CurrentDataDirectory,
                                 True,
                                 EXLclosingCommand,
                                 DirectoryName) = False Then
                Exit Sub
            End If
            ' Flag 5 matches DataFlagDetMC.StoreDisplayedEdits; a failure here also stops the
            ' print, unlike the ChemEco print.
            If MoveDataDBandDBMC(sEXL_DetMC, DB_XLS_DetMC, 5,
                                 TextFileName,
                                 CurrentDataDirectory,
                                 True,
                                 EXLclosingCommand,
                                 DirectoryName) = False Then
                Exit Sub
            End If
            ' RDBorRDBMC follows the RDorRDBMC numbering: 0, the RDB value, gives "DatabaseDet";
            ' any other value, including RDB_MC = 1, gives "DatabaseMC".
            If RDBorRDBMC = 0 Then
                parentProcess = "DatabaseDet"
            Else
                parentProcess = "DatabaseMC"
            End If
            CreateEXCELfileStep1_3c_4c_DB(LVselections, parentProcess, CurrentChemBufferData, CurrentDegrBufferData, DB_XLS_ChemEco, DB_XLS_Soil, DB_XLS_DetMC, CurrentTBdata, Me, SheetNameChemEco)
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "PrintCommandDetMC", ex.Message)
        End Try
    End Sub ' PrintButtonDetMC
    ''' <summary>
    ''' Prints the selected Soil record. Its flags differ from the other editors because
    ''' DataFlagSoil places GetDataFromTextBoxes at 5, moving StoreDisplayedEdits to 6.
    ''' </summary>
    Private Sub PrintButtonSoil()
        Dim TextFileName As String
        Dim CurrentDataDirectory As String
        Dim TempdirectoryName As String
        Dim EXLclosingCommand As String
        Dim sEXL As MainSteps.structEXL
        '
        Try
            '
            If MoveDataFTDBPsoil(sEXL, 4,
                                 TextFileName,
                                 CurrentDataDirectory,
                                 True,
                                 EXLclosingCommand,
                                 TempdirectoryName,
                                 0) = False Then
                Exit Sub
            End If
            ' Flag 6 is DataFlagSoil.StoreDisplayedEdits; the last argument 0 is passed in both
            ' passes, where the Soil Return handler passes lbPreviousSelectionIndex instead.
            If MoveDataFTDBPsoil(sEXL, 6,
                                 TextFileName,
                                 CurrentDataDirectory,
                                 True,
                                 EXLclosingCommand,
                                 TempdirectoryName,
                                 0) = False Then
                Exit Sub
            End If
            '
            parentProcess = "DatabaseSoil"
            ' parentProcess "DatabaseSoil" is set just before, and "Dummy" is the sheet name as in
            ' the project print.
            CreateEXCELfileStep1_3c_4c_DB(LVselections, parentProcess, CurrentChemBufferData, CurrentDegrBufferData, DB_XLS_ChemEco, DB_XLS_Soil, DB_XLS_DetMC, CurrentTBdata, Me, "Dummy")
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "PrintCommandSoil", ex.Message)
        End Try
    End Sub ' PrintButtonSoil
    ''' <summary>
    ''' Keeps the list title and the active data panel aligned with the horizontal scroll of
    ''' PanelBase by shifting them left from their original positions by the scroll amount; vertical
    ''' scrolling is ignored.
    ''' </summary>
    Private Sub PanelBase_Scroll(sender As Object, e As ScrollEventArgs) Handles PanelBase.Scroll
        Try
            If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
                ' Example: with TitleLVLBleftOrg at 12 and a new scroll value of 40, the title's
                ' Left becomes -28. Because the offset is taken from the stored original position,
                ' repeated scroll events do not accumulate.
                TitleLVLB.Left = TitleLVLBleftOrg - e.NewValue                                   ' LBselections Title
                '
                If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then   'Is PRJbase data
                    ' Only the panel for the current edit type moves; the other panels keep their
                    ' positions, and an edit type outside 0 to 7 moves only the title.
                    PanelPRJ.Left = PanelPRJleftOrg - e.NewValue
                ElseIf CombinedEditType = 3 Or CombinedEditType = 4 Then    ' ChemEco
                    PanelChemEco.Left = PanelChemEcoLeftOrg - e.NewValue
                ElseIf CombinedEditType = 5 Then    ' Det
                    PanelDet.Left = PanelDetleftOrg - e.NewValue
                ElseIf CombinedEditType = 6 Then    ' MC
                    PanelMC.Left = PanelMCleftOrg - e.NewValue
                ElseIf CombinedEditType = 7 Then    ' Soil
                    PanelSoil.Left = PanelSoilleftOrg - e.NewValue
                End If
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "PanelBase_Scroll", ex.Message)
        End Try
    End Sub
    '
    '------------------------------------------------------------------------------------------------
    '               TOP BUTTONS (PRJBase & LVselections)
    '------------------------------------------------------------------------------------------------
    Protected Overrides Sub ContinueB_Click(sender As Object, e As System.EventArgs)      'save changes and repopulate LV from PRJ
        Try
            ' Continue acts only for project edit types 0 to 2; for database edit types the click
            ' does nothing here, and those types leave through Returnb_Click.
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then
                ContinueB_ClickPRJ(sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "ContinueB_Click", ex.Message)
        End Try

    End Sub
    '
    Protected Overrides Sub GoBackB_Click(sender As Object, e As System.EventArgs)
        Try
            ' Go Back likewise acts only for edit types 0 to 2.
            If CombinedEditType = 0 Or CombinedEditType = 1 Or CombinedEditType = 2 Then
                GoBackb_ClickPRJ(sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "ContinueB_Click", ex.Message)
        End Try
    End Sub
    '
    Protected Overrides Sub Returnb_Click(sender As System.Object, e As System.EventArgs)
        Try
            ' Return handles database edit types: 3 and 4 go to ChemEco, 5 and 6 share the DetMC
            ' handler, 7 goes to Soil; types 0 to 2 are ignored.
            If CombinedEditType = 3 Or CombinedEditType = 4 Then
                ReturnB_ClickChemEco(sender, e)
            ElseIf CombinedEditType = 5 Or CombinedEditType = 6 Then
                ReturnB_ClickDetMC(sender, e)
            ElseIf CombinedEditType = 7 Then
                ReturnB_ClickSoil(sender, e)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "Returnb_Click", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Commits the project edits: the chemical selection map is updated, the displayed values are
    ''' validated and moved into the buffers, and then changed values are copied into MainSteps with
    ''' completion flags cleared as needed. Validation or move failures leave the form open;
    ''' otherwise the form closes.
    ''' </summary>
    Private Sub ContinueB_ClickPRJ(ByRef sender As Object, ByRef e As System.EventArgs)          'Save changes and exit
        Dim SecondaryFileName As String
        Dim SecondaryDirectoryName As String
        '
        Dim indexChem As Integer
        Dim indexPackets As Integer
        Dim index2 As Integer
        Dim m As Integer
        '
        Dim TempFileName As String
        '
        Try                                         ' control is sent back to calling procedure with a flag stating action taken by user (continue or cancel)
            '
            updateSelectedChemicalsMapIntoChemicalData(LVselections)
            '
            'save edited data loaded in textboxes into PDB.Chemical
            If MoveDataPRJ(5,
                           TempFileName,
                           False,
                           SecondaryDirectoryName,
                           SecondaryFileName,
                           lvSelectionIndexPreviousIntoFullChemSet) = False Then
                ' Validation failure returns before Me.Close, so the form stays open for
                ' correction.
                Exit Sub
            End If
            '
            If MoveDataPRJ(1,
                           TempFileName,
                           False,
                           SecondaryDirectoryName,
                           SecondaryFileName,
                           lvSelectionIndexPreviousIntoFullChemSet) = False Then
                ' The move failure also returns before closing; the copy loop in the Else branch
                ' runs only after both passes succeed.
                MsgBox("Problem encountered moving data to project")
                Exit Sub
            Else
                ' Walks every chemical slot but copies only in-use ones; each packet holds a value
                ' at index 0 and a reference at index 1, both in the MainSteps strings and in the
                ' buffer's second dimension.
                For indexChem = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                    If MainSteps.PDNS.CHEM.Chem_inUse(indexChem) = True Then
                        For indexPackets = 0 To MainSteps.PDNS.CHEM.Chem_data_packets_count - 1
                            ' Only a changed value counts as an edit that invalidates later steps.
                            ' Example: with parentProcess "Step3", changing one packet value
                            ' clears Step_3d_complete, Step_3Model_complete and Step_5_complete;
                            ' with "Step4" only Step_5_complete is cleared; any other
                            ' parentProcess clears nothing.
                            If MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, indexPackets)(0) <> CurrentChemBufferData(indexChem, 0, indexPackets) Then
                                MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, indexPackets)(0) = CurrentChemBufferData(indexChem, 0, indexPackets)
                                'If value entered causes a pre-calculated construction to be invalid. must un-mark the associated step complete flag
                                If parentProcess = "Step3" Then
                                    'was using step 3_d
                                    MainSteps.PD.Step_3d_complete = False
                                    MainSteps.PD.Step_3Model_complete = False
                                    MainSteps.PD.Step_5_complete = False
                                ElseIf parentProcess = "Step4" Then
                                    MainSteps.PD.Step_5_complete = False
                                End If
                            End If
                            ' The reference text is copied every time without touching completion
                            ' flags, so reference-only edits never invalidate computed steps.
                            MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, indexPackets)(1) = CurrentChemBufferData(indexChem, 1, indexPackets)
                        Next
                        '
                        'Only update the degradation data if coming form step3d screen1
                        If parentProcess <> "Step1_Main" And parentProcess <> "Step1_Edit" Then
                            ' Degradation data holds five entries per chemical, indices 0 to 4,
                            ' and is skipped for Step1_Main and Step1_Edit. MainSteps stores them
                            ' as (entry, chemical) while the buffer uses (chemical,
                            ' value-or-reference, entry), so the index order swaps.
                            For m = 0 To 4
                                ' Same rule as packets: a changed degradation value clears the
                                ' same flags by parentProcess, while the reference copy below
                                ' never does.
                                If MainSteps.PD.DegradationValueStr(m, indexChem) <> CurrentDegrBufferData(indexChem, 0, m) Then
                                    MainSteps.PD.DegradationValueStr(m, indexChem) = CurrentDegrBufferData(indexChem, 0, m)
                                    'If value entered causes a pre-calculated construction to be invalid. must un-mark the associated step complete flag
                                    If parentProcess = "Step3" Then
                                        'was using step 3_d
                                        MainSteps.PD.Step_3d_complete = False
                                        MainSteps.PD.Step_3Model_complete = False
                                        MainSteps.PD.Step_5_complete = False
                                    ElseIf parentProcess = "Step4" Then
                                        MainSteps.PD.Step_5_complete = False
                                    End If
                                End If
                                MainSteps.PD.DegradationReferenceStr(m, indexChem) = CurrentDegrBufferData(indexChem, 1, m)
                            Next
                        End If
                    End If
                Next
            End If
            '
            If MainSteps.PDNS.CS.Descriptions IsNot Nothing Then               'only update degradation descriptions if data is present
                ' ReDim without Preserve replaces the description array with one sized to the
                ' source, e.g. an upper bound of 3 gives four slots 0 to 3, then each element is
                ' copied; when the source is Nothing the old descriptions stay as they were.
                ReDim MainSteps.PD.DegradationDescriptions(0 To UBound(MainSteps.PDNS.CS.Descriptions))      'from Chemical_Specific data page
                For index2 = 0 To UBound(MainSteps.PDNS.CS.Descriptions)
                    MainSteps.PD.DegradationDescriptions(index2) = MainSteps.PDNS.CS.Descriptions(index2)
                Next
            End If
            '
            If parentProcess = "Step4" Then       'because any change to step3 values will set Step_4_complete to false
                'User has viewed their step 3 values for each chemical and decided to continue on and accept them as viable values
                'so we can set the Step_4_complete flag to true even if there are no changes to be made.  (In case the flag had already
                'been set to false as part of the execution of the step4 process that just completed)
                MainSteps.PD.Step_4c_complete = True
            End If
            ' DialogResult is set only after all copying succeeds; if an exception occurs earlier
            ' it is not set, yet the form still closes because Me.Close sits after the Try block.
            DialogResult = DialogResult.OK
            '
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "ContinueB_ClickPRJ", ex.Message)

        End Try
        Me.Close()
        '
    End Sub ' ContinueB_ClickPRJ
    '
    Private Sub GoBackb_ClickPRJ(ByRef sender As Object, ByRef e As System.EventArgs)          'Forget changes and exit
        Dim TempFileName1 As String
        Dim UserMakingEdits As Boolean = False
        Dim TempFileName2 As String
        Dim indexChem As Integer
        Dim indexDegradation As Integer
        Dim indexPackets As Integer
        Dim TempStr As String
        Try
            ' Runs the flag 1 pass (DataFlagPRJ.MoveDataToCurrentBufferData) before comparing; if
            ' it fails the form stays open. MainSteps is never written in this method, so closing
            ' leaves the committed project data untouched.
            If MoveDataPRJ(1,
                           TempStr,
                           False,
                           TempFileName1,
                           TempFileName2,
                           lvSelectionIndexPreviousIntoFullChemSet) = False Then
                MsgBox("Problem encountered moving data to project")
                Exit Sub
            End If
            ' Compares the buffers with MainSteps for each in-use chemical, value and reference
            ' alike; the first difference found triggers a single confirmation, since both answers
            ' leave the method.
            For indexChem = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(indexChem) = True Then
                    For indexPackets = 0 To MainSteps.PDNS.CHEM.Chem_data_packets_count - 1
                        If CurrentChemBufferData(indexChem, 0, indexPackets) <> MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, indexPackets)(0) Then
                            UserMakingEdits = True
                        End If
                        'a changed reference text also counts as an edit
                        If CurrentChemBufferData(indexChem, 1, indexPackets) <> MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, indexPackets)(1) Then
                            UserMakingEdits = True
                        End If
                        If UserMakingEdits = True Then
                            ' OK closes and drops the edits; Cancel returns with the form still
                            ' open so editing can continue. DialogResult is not set on this path.
                            If MsgBox("ALL edits made to ALL chemical specific parameters will be discarded.  OK?", MsgBoxStyle.OkCancel, "Warning") = MsgBoxResult.Ok Then
                                Me.Close()
                                Exit Sub
                            Else
                                Exit Sub
                            End If
                        End If
                    Next
                    'Only update the degradation data if coming form step3d screen1
                    If parentProcess <> "Step1_Main" And parentProcess <> "Step1_Edit" Then
                        ' The degradation check mirrors Continue: entries 0 to 4, skipped for
                        ' Step1_Main and Step1_Edit, with the same swapped index orders between
                        ' MainSteps and the buffer.
                        For indexDegradation = 0 To 4
                            If CurrentDegrBufferData(indexChem, 0, indexDegradation) <> MainSteps.PD.DegradationValueStr(indexDegradation, indexChem) Then
                                UserMakingEdits = True
                            End If
                            If CurrentDegrBufferData(indexChem, 1, indexDegradation) <> MainSteps.PD.DegradationReferenceStr(indexDegradation, indexChem) Then
                                UserMakingEdits = True
                            End If
                            If UserMakingEdits = True Then
                                If MsgBox("ALL edits made to ALL chemical specific parameters will be discarded.  OK?", MsgBoxStyle.OkCancel, "Warning") = MsgBoxResult.Ok Then
                                    Me.Close()
                                    Exit Sub
                                Else
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                End If
            Next
            ' Reached only when no difference was found, so the form closes without asking.
            Me.Close()

        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "GoBackb_ClickPRJ", ex.Message)
        End Try
    End Sub ' GoBackb_ClickPRJ
    '
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        ' The override body does nothing, so no check or cancellation happens here when the form
        ' closes; the handlers above do their own saving and prompting before calling Me.Close.
        Try
        Catch ex As Exception

        End Try
    End Sub ' OnClosing system

    '
    '
    '------------------------------------------------------------------------------------------------
    '               TOP BUTTONS (ChemEco)
    '------------------------------------------------------------------------------------------------

    Private Sub ReturnB_ClickChemEco(sender As Object, e As EventArgs) 'Click event procedure for ReturnB

        ' Locals handed to MoveDataEditChemEco; their values are not read again here.
        Dim EXLclosingCommand As String
        Dim PathFullName As String
        Dim ContainerFileFullname As String
        Dim response As Integer
        Dim TextFileName As String
        Dim sEXL As MainSteps.structEXL
        '
        Try 'Copy editable selections to database
            ' Flag 3 matches DataFlagChemEco.VerifyTextboxValueMatchesDB; a False result leads to
            ' the update prompt. The index into DB_XLS_ChemEco is looked up from LV.LVselectedName
            ' inside the call itself.
            If MoveDataEditChemEco(sEXL, DB_XLS_ChemEco, 3, TextFileName, ContainerFileFullname, True, EXLclosingCommand, PathFullName, getIndexIntoDB_XLS(LV.LVselectedName, DB_XLS_ChemEco)) = False Then
                response = MsgBox("Select OK to update the database file with the edits for  " + LV.LVselectedName + vbLf + "Select Cancel to discard your edits.", MsgBoxStyle.OkCancel, " ")
                ' 1 is the OK result of MsgBox; OK copies the edits for the selected name before
                ' closing, Cancel closes without copying. Every path out of this method, other
                ' than an exception, sets DialogResult OK and closes.
                If response = 1 Then
                    CopyEditsToDB_ClickChemEco(sender, e, LV.LVselectedName)
                    DialogResult = DialogResult.OK
                    Me.Close()
                Else
                    DialogResult = DialogResult.OK
                    Me.Close()
                End If
            Else
                DialogResult = DialogResult.OK
                Me.Close()
            End If
            '
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "ReturnB_ClickChemEco", ex.Message)

        End Try
    End Sub ' ReturnB_ClickChemEco
    ''' <summary>
    ''' Same pattern as the ChemEco return, using MoveDataDBandDBMC with flag 3
    ''' (DataFlagDetMC.VerifyTextboxValueMatchesDB) and naming the record by LBselections.Text
    ''' rather than LV.LVselectedName.
    ''' </summary>
    Private Sub ReturnB_ClickDetMC(sender As Object, e As EventArgs) 'Click event procedure for ReturnB

        Dim EXLclosingCommand As String
        Dim PathFullName As String
        Dim ContainerFileFullname As String
        Dim response As Integer
        Dim TextFileName As String
        ' A fresh local structure is passed here, while the DetMC print passes sEXL_DetMC.
        Dim sEXL As MainSteps.structEXL
        '
        Try 'Copy editable selections to database
            If MoveDataDBandDBMC(sEXL, DB_XLS_DetMC, 3,
                                 TextFileName,
                                 ContainerFileFullname,
                                 True,
                                 EXLclosingCommand,
                                 PathFullName) = False Then
                response = MsgBox("Select OK to update the database file with the edits for  " + LBselections.Text + vbLf + "Select Cancel to discard your edits.", MsgBoxStyle.OkCancel, " ")
                If response = 1 Then
                    CopyEditsToDB_ClickDetMC(sender, e, LBselections.Text)
                    DialogResult = DialogResult.OK
                    Me.Close()
                Else
                    DialogResult = DialogResult.OK
                    Me.Close()
                End If
            Else
                DialogResult = DialogResult.OK
                Me.Close()
            End If
            '
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "ReturnB_ClickDetMC", ex.Message)

        End Try
    End Sub ' ReturnB_ClickDetMC
    '------------------------------------------------------------------------------------------------
    '               TOP BUTTONS (Soil)
    '------------------------------------------------------------------------------------------------

    Private Sub ReturnB_ClickSoil(sender As Object, e As EventArgs) 'Click event procedure for ReturnB

        Dim EXLclosingCommand As String
        Dim PathFullName As String
        Dim ContainerFileFullname As String
        Dim response As Integer
        Dim TextFileName As String
        Dim sEXL As MainSteps.structEXL
        '
        Try 'Copy editable selections to database
            ' Flag 3 is DataFlagSoil.VerifyTextboxValueMatchesDB; lbPreviousSelectionIndex is
            ' passed as the last argument, where the Soil print passes 0.
            If MoveDataFTDBPsoil(sEXL, 3,
                                 TextFileName,
                                 ContainerFileFullname,
                                 True,
                                 EXLclosingCommand,
                                 PathFullName,
                                 lbPreviousSelectionIndex) = False Then
                response = MsgBox("Select OK to update the database file with the edits for  " + LBselections.Text + vbLf + "Select Cancel to discard your edits.", MsgBoxStyle.OkCancel, " ")
                ' Response 1 is OK: edits for LBselections.Text are copied to the database; either
                ' answer closes with DialogResult OK.
                If response = 1 Then
                    CopyEditsToDB_ClickSoil(sender, e, LBselections.Text)
                    DialogResult = DialogResult.OK
                    Me.Close()
                Else
                    DialogResult = DialogResult.OK
                    Me.Close()
                End If
            Else
                DialogResult = DialogResult.OK
                Me.Close()
            End If
            '
        Catch ex As Exception
            GlobalCatchMessage("", "CombinedEditor", "ReturnB_ClickSoil", ex.Message)

        End Try
    End Sub ' ReturnB_ClickSoil
    '------------------------------------------------------------------------------------------------


    Public Class ListColumn0SorterAsc
        Implements IComparer
        ''' <summary>
        ''' Orders items by their text, ignoring letter case by upper-casing both sides; o1.text is
        ''' resolved late-bound at run time, so the objects only need a text member. Example:
        ''' "apple" and "Banana" become "APPLE" and "BANANA", giving -1, so apple sorts first.
        ''' </summary>
        Public Function Compare(ByVal o1 As Object,
                                ByVal o2 As Object) As Integer Implements IComparer.Compare
            Try
                Dim s1 As String = o1.text
                Dim s2 As String = o2.text
                If s1.ToUpper > s2.ToUpper Then
                    Return 1
                ElseIf s1.ToUpper < s2.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "CombinedEditor", "CompareTo 1", ex.Message)

            End Try
        End Function 'Compare
    End Class 'ListColumn0SorterAsc
    Public Class ListColumn0SorterDesc
        Implements IComparer
        ''' <summary>
        ''' Mirror of the ascending comparer with the signs swapped, so "Banana" sorts before
        ''' "apple".
        ''' </summary>
        Public Function Compare(ByVal o1 As Object,
                                ByVal o2 As Object) As Integer Implements IComparer.Compare
            Try
                Dim s1 As String = o1.text
                Dim s2 As String = o2.text
                If s1.ToUpper > s2.ToUpper Then
                    Return -1
                ElseIf s1.ToUpper < s2.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "CombinedEditor", "CompareTo 2", ex.Message)

            End Try
        End Function 'Compare
    End Class 'ListColumn0SorterDesc
    Public Class ListColumn1SorterAsc
        Implements IComparer
        ''' <summary>
        ''' Sorts ListViewItems by the string form of their second subitem, upper-cased on both
        ''' sides; a failed cast or an item with fewer than two subitems raises an exception that is
        ''' reported through GlobalCatchMessage.
        ''' </summary>
        Public Function Compare(ByVal o1 As Object,
                                ByVal o2 As Object) As Integer Implements IComparer.Compare
            Try
                Dim LI1 As System.Windows.Forms.ListViewItem = CType(o1, ListViewItem)
                Dim LI2 As System.Windows.Forms.ListViewItem = CType(o2, ListViewItem)
                If LI1.SubItems(1).ToString.ToUpper > LI2.SubItems(1).ToString.ToUpper Then
                    Return 1
                ElseIf LI1.SubItems(1).ToString.ToUpper < LI2.SubItems(1).ToString.ToUpper Then
                    Return -1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "CombinedEditor", "CompareTo 3", ex.Message)
            End Try
        End Function 'Compare
    End Class 'ListColumn1SorterAsc
    Public Class ListColumn1SorterDesc
        Implements IComparer
        ''' <summary>
        ''' Descending counterpart of the second-column comparer: equal strings still give 0, and
        ''' larger strings sort first.
        ''' </summary>
        Public Function Compare(ByVal o1 As Object,
                                ByVal o2 As Object) As Integer Implements IComparer.Compare
            Try
                Dim s1 As System.Windows.Forms.ListViewItem = CType(o1, ListViewItem)
                Dim s2 As System.Windows.Forms.ListViewItem = CType(o2, ListViewItem)
                If s1.SubItems(1).ToString.ToUpper > s2.SubItems(1).ToString.ToUpper Then
                    Return -1
                ElseIf s1.SubItems(1).ToString.ToUpper < s2.SubItems(1).ToString.ToUpper Then
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception
                GlobalCatchMessage("", "CombinedEditor", "Compare To 4", ex.Message)
            End Try
        End Function 'Compare
    End Class 'ListColumn1SorterDesc
    ''' <summary>
    ''' Named values for the integer flag that the print and return handlers pass to
    ''' MoveDataEditChemEco; 3, 4 and 5 are the ones used in this file.
    ''' </summary>
    Enum DataFlagChemEco
        GetEditedData = 0   ' not used-- see TreatCurrentTextboxdataAsEditedData
        Update_CurrentEXLdataRow = 1
        MoveDataToEXCEL_DB = 2
        VerifyTextboxValueMatchesDB = 3
        VerifyTextboxIsValidData = 4
        StoreDisplayedEdits = 5  'do nothing this is a flag to the calling program
        RestoreDataFromEXCEL = 6
    End Enum
    ''' <summary>
    ''' Same numbering as the ChemEco flags from 3 to 5, which is why the DetMC handlers pass 3, 4
    ''' and 5 to MoveDataDBandDBMC.
    ''' </summary>
    Enum DataFlagDetMC
        GetEditedData = 0  ' not used-- see TreatCurrentTextboxdataAsEditedData
        Update_CurrentEXLdataBlock = 1
        MoveDataToExcelDatabase = 2
        VerifyTextboxValueMatchesDB = 3
        VerifyTextboxIsValidData = 4
        StoreDisplayedEdits = 5
        RestoreDataFromEXCEL = 6
    End Enum
    ''' <summary>
    ''' Flags for MoveDataPRJ; this file uses 1 to move displayed values into the buffers and 5 to
    ''' validate, with validation first whenever both are used.
    ''' </summary>
    Enum DataFlagPRJ
        GetDataFromCurrentBufferData = 0
        MoveDataToCurrentBufferData = 1
        RestoreData = 2
        RestoreFromEXCELData = 3
        VerifyTextboxValueMatchesPRJ = 4   ' when ESC textbox value matches PRJ textbox do not update the IDB information
        VerifyTextboxIsValidData = 5
        GetDataFromTextBoxes = 6
    End Enum
    ''' <summary>
    ''' RDBorRDBMC is compared against 0, the RDB value, when the DetMC print chooses its
    ''' parentProcess.
    ''' </summary>
    Enum RDorRDBMC  ' index into SheetNameDetMC
        RDB = 0
        RDB_MC = 1
    End Enum
    ''' <summary>
    ''' Soil numbering inserts GetDataFromTextBoxes at 5, shifting StoreDisplayedEdits to 6 and
    ''' RestoreDataFromEXCEL to 7; callers of MoveDataFTDBPsoil must use these values rather than
    ''' the ChemEco or DetMC ones.
    ''' </summary>
    Enum DataFlagSoil
        GetEditedData = 0   ' not used-- see TreatCurrentTextboxdataAsEditedData
        Update_CurrentEXLdataBlock = 1
        MoveDataToExcelDatabase = 2
        VerifyTextboxValueMatchesDB = 3
        VerifyTextboxIsValidData = 4
        GetDataFromTextBoxes = 5
        StoreDisplayedEdits = 6
        RestoreDataFromEXCEL = 7
    End Enum
End Class ' CombinedEditor
