Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Base of the main window and of every step form. It holds the project header (description,
''' file name, save date, version), the menus, and the buttons at the bottom: New, Open, Save and
''' Save As, Go Back and Continue, and Return. Each command runs a Protected Overridable handler,
''' so a form that overrides the handler runs its own version. The main window's commands (New,
''' Open, the Step items, the database and option commands) do nothing here: MainSteps overrides
''' them, and step forms hide them (EnableRequiredObjects).
''' </summary>
Public Class MainStepsForm

#Region "Header"

    ''' <summary>
    ''' The description typed in the header of any form is the project's description; the main
    ''' window's header (my_tbProjectDesc), hidden behind a step form, shows it too.
    ''' </summary>
    Private Sub tbProjectDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbProjectDesc.TextChanged
        PD.ProjectDesc = tbProjectDesc.Text
        If my_tbProjectDesc IsNot Nothing AndAlso my_tbProjectDesc IsNot tbProjectDesc Then
            my_tbProjectDesc.Text = tbProjectDesc.Text
        End If
    End Sub

#End Region

#Region "Buttons"

    Protected Overridable Sub GoBackB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GoBackB.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Protected Overridable Sub ContinueB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContinueB.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Protected Overridable Sub Returnb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Returnb.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Main window command.
    ''' </summary>
    Protected Overridable Sub MainNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainNew.Click
    End Sub

    ''' <summary>
    ''' Main window command.
    ''' </summary>
    Protected Overridable Sub MainOpen_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainOpen.Click
    End Sub

    Protected Overridable Sub MainSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainSave.Click
        myFile_Save(False)
    End Sub

#End Region

#Region "File menu"

    ''' <summary>
    ''' Main window command.
    ''' </summary>
    Protected Overridable Sub FILE_NEW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_NEW.Click
    End Sub

    ''' <summary>
    ''' Main window command.
    ''' </summary>
    Protected Overridable Sub FILE_OPEN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_OPEN.Click
    End Sub

    Protected Overridable Sub FILE_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_SAVE.Click
        myFile_Save(False)
    End Sub

    ''' <summary>
    ''' The Save As button runs this as well, so a step form's own Save As runs for both.
    ''' </summary>
    Protected Overridable Sub FILE_SAVE_AS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_SAVE_AS.Click, MainSaveAs.Click
        myFile_SaveAs(False)
    End Sub

    ''' <summary>
    ''' Closes this form; on the main window that ends the program, through its save prompt.
    ''' </summary>
    Protected Overridable Sub FILE_CLOSE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_CLOSE.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Main window commands, FILE_Step_1 to FILE_Step_6.
    ''' </summary>
    Protected Overridable Sub FILE_Step_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_Step_1.Click
    End Sub

    Protected Overridable Sub FILE_Step_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_Step_2.Click
    End Sub

    Protected Overridable Sub FILE_Step_3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_Step_3.Click
    End Sub

    Protected Overridable Sub FILE_Step_4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_Step_4.Click
    End Sub

    Protected Overridable Sub FILE_Step_5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_Step_5.Click
    End Sub

    Protected Overridable Sub FILE_Step_6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FILE_Step_6.Click
    End Sub

#End Region

#Region "Database and Options menus (main window commands)"

    Protected Overridable Sub EditViewDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditViewDB.Click
    End Sub

    Protected Overridable Sub CopyRecpToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyRecpToExcel.Click
    End Sub

    Protected Overridable Sub SelectNumberFormatToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectNumberFormatToolStripMenuItem.Click
    End Sub

    Protected Overridable Sub SetEXCELCultureOverrideToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetEXCELCultureOverrideToolStripMenuItem.Click
    End Sub

    Protected Overridable Sub SelectDLLOrEXEToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectDLLOrEXEToolStripMenuItem.Click
    End Sub

#End Region

#Region "Help menu"

    Protected Overridable Sub ManualToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManualToolStripMenuItem.Click
        Try
            myManual()
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "ManualToolStripMenuItem_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the licence dialog as start-up does when a key is needed: with the registration ID
    ''' already in the registry and without the free-time choice.
    ''' </summary>
    Protected Overridable Sub AcceptNewLicenseKeyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AcceptNewLicenseKeyToolStripMenuItem.Click
        Try
            Dim frmGetOrVerifyLicKey As New GetOrVerifyLicKey
            frmGetOrVerifyLicKey.GetRegistrationIDfromRegistry = True
            frmGetOrVerifyLicKey.btUseFreeTime.Visible = False
            frmGetOrVerifyLicKey.ShowDialog()
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "AcceptNewLicenseKeyToolStripMenuItem_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares an e-mail to the licence provider, the program's support contact. When the user
    ''' keeps "include a project file" checked, the project is first saved through Save As with its
    ''' workbooks packed in, and the mail names the file to attach.
    ''' </summary>
    Protected Overridable Sub EmailUserSupportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailUserSupportToolStripMenuItem.Click
        Dim frm As EmailToUserSupport
        Dim body As String
        Dim saved As Boolean
        Try
            frm = New EmailToUserSupport
            If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' %0A%0A leaves a blank line between fields, as in the licence request mail.
            body = "Name = %0A%0ACompany = %0A%0AVendor = " & sellingVendor & _
                   "%0A%0ARISC5 version = " & VersionNumberLong & _
                   "%0A%0AProblem description = "
            If frm.cbIncludePRJfile.Checked Then
                ' Only this save packs the workbooks; later saves hold the project alone again.
                PD.EXCELfilesIncluded = "Yes"
                saved = myFile_SaveAs(False)
                PD.EXCELfilesIncluded = "No"
                If Not saved Then Exit Sub
                body = body & "%0A%0AProject file to attach = " & PD.CurrentSaveFileName
            End If
            OpenEmail(licenseProviderEmail, CCto, "RISC5 user support request", body)
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "EmailUserSupportToolStripMenuItem_Click", ex.Message)
        End Try
    End Sub

#End Region

#Region "Debug menu"

    Protected Overridable Sub Debug_EXCEL_On_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Debug_EXCEL_On.Click
        EXCELcompareOn = True
        Debug_EXCEL_On.Checked = True
        Debug_EXCEL_Off.Checked = False
    End Sub

    Protected Overridable Sub Debug_EXCEL_Off_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Debug_EXCEL_Off.Click
        EXCELcompareOn = False
        Debug_EXCEL_On.Checked = False
        Debug_EXCEL_Off.Checked = True
    End Sub

    Protected Overridable Sub Debug_GWFT_Quickwin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Debug_GWFT_Quickwin.Click
        setGWFTfortranCode("QuickWin")
    End Sub

    Protected Overridable Sub Debug_GWFT_DLLrelativePath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Debug_GWFT_DLLrelativePath.Click
        setGWFTfortranCode("DLLrelative")
    End Sub

    Protected Overridable Sub Debug_GWFT_DLLfixedPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Debug_GWFT_DLLfixedPath.Click
        setGWFTfortranCode("DLLfixed")
    End Sub

    Protected Overridable Sub Debug_GWFT_SelectAtRunTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Debug_GWFT_SelectAtRunTime.Click
        setGWFTfortranCode("FortranSelect")
    End Sub

    ''' <summary>
    ''' The four GWFT items act as one choice: the chosen one is checked and the others cleared,
    ''' the same codes setDebugCheckmarks reads.
    ''' </summary>
    Private Sub setGWFTfortranCode(ByVal code As String)
        GWFTfortranCode = code
        Debug_GWFT_Quickwin.Checked = (code = "QuickWin")
        Debug_GWFT_DLLrelativePath.Checked = (code = "DLLrelative")
        Debug_GWFT_DLLfixedPath.Checked = (code = "DLLfixed")
        Debug_GWFT_SelectAtRunTime.Checked = (code = "FortranSelect")
    End Sub

#End Region

#Region "Objects each kind of form needs"

    ''' <summary>
    ''' Sets up a step form: Save and Save As (buttons and menu) and Go Back and Continue. The main
    ''' window's commands (New, Open, the Step items, the Database and Options menus) are hidden,
    ''' and the Debug menu is shown only in a development run, as on the main window. The caller
    ''' then shows Go Back or Continue as its step needs.
    ''' </summary>
    Protected Sub EnableRequiredObjects()
        Try
            OpenSavePanel.Visible = True
            MainNew.Visible = False
            MainOpen.Visible = False
            goBackContinuePanel.Visible = True
            goBackContinuePanel.BringToFront()
            OKCancelPanel.Visible = False

            FILE_NEW.Visible = False
            FILE_OPEN.Visible = False
            FILE_StepSeparator.Visible = False
            FILE_Step_1.Visible = False
            FILE_Step_2.Visible = False
            FILE_Step_3.Visible = False
            FILE_Step_4.Visible = False
            FILE_Step_5.Visible = False
            FILE_Step_6.Visible = False
            DatabaseToolStripMenuItem.Visible = False
            OptionsToolStripMenuItem.Visible = False
            DebugToolStripMenuItem.Visible = (DevelopmentOrInstalled = "Development")
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "EnableRequiredObjects", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up a database editor, left only through Return: project files are not saved while a
    ''' database is edited, and there is no step to go back or on to. Called after
    ''' EnableRequiredObjects.
    ''' </summary>
    Protected Sub EnableCancelOnly()
        Try
            OpenSavePanel.Visible = False
            goBackContinuePanel.Visible = False
            OKCancelPanel.Visible = True
            OKCancelPanel.BringToFront()

            FILE_SAVE.Visible = False
            FILE_SAVE_AS.Visible = False
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "EnableCancelOnly", ex.Message)
        End Try
    End Sub

#End Region

#Region "Project file"

    ''' <summary>
    ''' Writes the project to the file it was last saved to or opened from. A project that has no
    ''' file yet is named through Save As. With closeAfterSave this form closes once the file is
    ''' written. Returns False when nothing was written.
    ''' </summary>
    Public Function myFile_Save(ByVal closeAfterSave As Boolean) As Boolean
        Try
            myFile_Save = False
            If PD.CurrentSaveFileName = "" Then
                myFile_Save = myFile_SaveAs(closeAfterSave)
                Exit Function
            End If

            If Not write_prj_bin_file(PD.CurrentSaveFileName) Then Exit Function
            myFile_Save = True
            If closeAfterSave Then Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "myFile_Save", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Asks for a project file name, starting in ProjectPath, and writes the project there. Returns
    ''' False when the user cancels or the file cannot be written.
    ''' </summary>
    Public Function myFile_SaveAs(ByVal closeAfterSave As Boolean) As Boolean
        Try
            myFile_SaveAs = False
            SaveFileDialog1.DefaultExt = "PRJ"
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.Filter = "Project Files (*.PRJ)|*.PRJ"
            SaveFileDialog1.InitialDirectory = ProjectPath
            SaveFileDialog1.FileName = PD.CurrentShortFileName
            If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Function

            If Not write_prj_bin_file(SaveFileDialog1.FileName) Then Exit Function
            myFile_SaveAs = True
            If closeAfterSave Then Me.Close()
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "myFile_SaveAs", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes ProjectData to fileName with the binary formatter (read back by
    ''' MainSteps.read_prj_bin_file). First the project's copies of the chemical, ecological, soil
    ''' and receptor data in use are rebuilt from memory, with the chemical names of the database
    ''' in use, so that opening the file can match them against the databases of that day; then
    ''' the engine result files are packed in, the workbooks too when PD.EXCELfilesIncluded is
    ''' "Yes", and the user and system data. The header here and on the main window shows the new
    ''' file name and save date.
    ''' </summary>
    Public Function write_prj_bin_file(ByVal fileName As String) As Boolean
        Dim userDataValue As String = Nothing
        Dim fs As FileStream
        Try
            write_prj_bin_file = False
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            PD.CurrentSaveFileName = fileName
            PD.CurrentShortFileName = Path.GetFileName(fileName)
            PD.SaveDate = DateString + "  " + TimeString

            PD.SynchronizeTheChemAndSoilData = True
            PD.CHEMtbPRJ.ChemicalNamesFromPRJ = PDNS.CHEM.Chem_names.Clone
            If Not create_CHEMtbPRJandEXCEL_fromCHEMstructure(PDNS.CHEM, PD.CHEMtbPRJ, True) Then Exit Function
            ' Receptors are read back only for an ecological project (createEXCELdataPacketStructurePairsFromPRJfile).
            If PD.Step2Choice = "Ecological" Then
                If Not create_ECOtbPRJandEXCEL_fromECOstructure(PDNS.ECO_REC, PD.ECOtbPRJ, True, True) Then Exit Function
            End If
            ' The soils go with every project, read here if no step has needed them yet, since
            ' opening compares them with the soil database of that day.
            If PD.SOILDB.needToRead_FandT_DB_soil Then
                If Not GetTheSoilDBdata(PDNS.DB, PD.SOILDB) Then Exit Function
                PD.SOILDB.needToRead_FandT_DB_soil = False
            End If
            If Not create_SOILtbPRJandEXCEL_fromSoilStructure(PD.SOILDB, PD.SOILtbPRJ, True, True) Then Exit Function
            ' 0 is the deterministic receptor database and 1 the Monte Carlo one.
            ReDim PD.RecDBMCtbPRJ(1)
            If Not create_ReceptorDBandMCtbPRJandEXCEL_fromRDBMCstructure(PD.RDBMC(0), PD.RecDBMCtbPRJ(0), True) Then Exit Function
            If Not create_ReceptorDBandMCtbPRJandEXCEL_fromRDBMCstructure(PD.RDBMC(1), PD.RecDBMCtbPRJ(1), True) Then Exit Function

            If Not SaveAllTheResultsDiskFilesToPD() Then Exit Function
            If UCase(PD.EXCELfilesIncluded) = "YES" Then
                If Not SaveAllTheEXCELfilesToPD() Then Exit Function
            Else
                ' Workbooks packed by an earlier save are not carried into this one.
                PD.theFiles(3) = Nothing
            End If
            getMyUserData(fileName, userDataValue, True)

            fs = New FileStream(fileName, FileMode.Create, FileAccess.Write)
            Try
                Dim formatter As New BinaryFormatter
                formatter.Serialize(fs, PD)
            Finally
                fs.Close()
            End Try
            PDNS.NeedToSaveProjectFile = False

            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            ' The main window, hidden behind a step form, shows the same.
            If my_tbCurrentShortFileName IsNot Nothing Then
                my_tbCurrentShortFileName.Text = PD.CurrentShortFileName
                my_lbSaveDate.Text = PD.SaveDate
            End If

            write_prj_bin_file = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainStepsForm", "write_prj_bin_file", ex.Message)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

End Class
