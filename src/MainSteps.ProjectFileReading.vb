Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class MainSteps
    Inherits MainStepsForm

    ''' <summary>
    ''' Opens a project file written by write_prj_bin_file. ProjectData is read back with the
    ''' binary formatter and takes the place of the current project, which is reset first; it is
    ''' then reconciled with the databases now loaded: the project's chemicals, receptors and
    ''' soils are put back into the database structures (elements the databases lack go through
    ''' the CustomElementsFound choice), the Step 3 arrays are resynchronized with the chemical
    ''' database, the differences from the database defaults are counted, and the engine result
    ''' files are written back to disk. PostFileOpen then offers to show any differences. If a
    ''' step fails or the user cancels, the workspace is left as a new project.
    ''' </summary>
    Public Sub read_prj_bin_file(ByVal fileName As String)
        Dim exitNOW As Boolean = False
        Dim workspaceReset As Boolean = False
        Dim loaded As Boolean = False
        Dim fs As FileStream
        Dim fromFile As ProjectData
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' A file that cannot be read leaves the current project as it was.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Try
                Dim formatter As New BinaryFormatter
                fromFile = CType(formatter.Deserialize(fs), ProjectData)
            Finally
                fs.Close()
            End Try

            If Not SetInitialStates(False, "  Loading RISC5 Software") Then Exit Try
            workspaceReset = True
            PD = fromFile
            ' The file may have been moved or renamed since it was written; Save goes back to it.
            PD.CurrentSaveFileName = fileName
            PD.CurrentShortFileName = Path.GetFileName(fileName)
            ' checkForNoUserUniqueSoilsInPRJfile compares the soils the project was saved with
            ' and those of the soil database now in use.
            PD.SOILTest.SOILDBuniquePRJ = PD.SOILDB
            If Not GetTheSoilDBdata(PDNS.DB, PD.SOILTest.SOILDBuniqueEXCEL) Then Exit Try

            If createEXCELdataPacketStructurePairsFromPRJfile(exitNOW) AndAlso _
               synchronizeChemicalArrays() AndAlso _
               createEXCELtbStructuresFrom_dataPacketsStrOrg() AndAlso _
               checkForEXCELtbDiscrepancies() AndAlso _
               WriteOutAllThePDinternalFilesToDisk() Then

                loaded = True
                tbProjectDesc.Text = PD.ProjectDesc
                tbCurrentShortFileName.Text = PD.CurrentShortFileName
                lbSaveDate.Text = PD.SaveDate
                setMainstepsPanelImageColors(Me)

                ' PostFileOpen covers chemicals and the two receptor sets; soils are not listed.
                If PDNS.numChemDataMismatches > 0 Or PDNS.numEcoDataMismatches > 0 Or _
                   PDNS.numRecDBMCDataMismatches(0) > 0 Or PDNS.numRecDBMCDataMismatches(1) > 0 Then
                    FormLeft = Me.Left
                    FormTop = Me.Top
                    FormHeight = Me.Height
                    FormWidth = Me.Width
                    Dim postOpen As New PostFileOpen
                    postOpen.ShowDialog()
                End If
            End If

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "read_prj_bin_file", ex.Message)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

        ' Once the workspace has been reset, a load that did not finish leaves a new project
        ' rather than part of the file's.
        If workspaceReset And Not loaded Then
            SetInitialStates(False, "  Loading RISC5 Software")
            tbCurrentShortFileName.Text = ""
            lbSaveDate.Text = ""
            tbProjectDesc.Text = ""
        End If
    End Sub

End Class
