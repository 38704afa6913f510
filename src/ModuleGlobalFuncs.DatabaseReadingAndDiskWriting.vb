' Loads criteria, receptor and fate-and-transport tables from Excel workbooks into PDNS arrays,
' writes the byte data held in PD.theFiles back out as files, and builds rich-text unit labels and
' tooltip text for input panels. Every reader saves the thread culture, switches to en-US while
' Excel is touched if EXCELcultureOverrideOn is "True", and restores the saved culture in Finally.
' The receptor and F&T readers share one pattern: on "Reload" they rebind Excel, open the
' workbook, select the sheet, copy it through GetXLS_objArray, stamp PDNS.TDS with the file's last
' write time and close the workbook. A closeWkb flag lets Finally close the workbook when a later
' step fails. The Boolean functions report failure by returning False after GlobalCatchMessage
' rather than throwing.
Partial Module ModuleGlobalFuncs
    ''' <summary>
    ''' Reads the three criteria sheets, in order, from the workbook already held in
    ''' sEXLinit.EXLwkb; this function does not open it, so the caller must open the workbook first.
    ''' workbookFullPath is only passed on to GetXLScriterior_objArray. A missing sheet makes
    ''' Worksheets() throw, which is caught, and the function returns False.
    ''' </summary>
    Public Function readAllSWQcriteriaData(ByRef sEXLinit As structEXL, _
                                           ByVal menuType As String) As Boolean

        Dim workbookFullPath As String
        Dim worksheetName As String

        readAllSWQcriteriaData = False

        Dim tmp_CI As System.Globalization.CultureInfo
        ' The culture is captured before the Try so that Finally can always put it back, even when
        ' the override or a sheet read throws.
        tmp_CI = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' Ending 09-24-2010

            workbookFullPath = project_fullPath_RISC_Chem_Properties_Database

            ' NEED TO GET EACH of the three sheets in the workbook

            worksheetName = "SWQ Criteria"
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(worksheetName)
            sEXLinit.EXLapp.Sheets(worksheetName).select()
            ' The GoTo jumps to the label at the end of the Try, skipping the later sheets and the
            ' True result, and Finally still restores the culture.
            If Not GetXLScriterior_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_SWQcriteria, PDNS.SWQ_CD, menuType) Then GoTo readAllSWQcriteriaData_Exit

            worksheetName = "Sediment Criteria"
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(worksheetName)
            sEXLinit.EXLapp.Sheets(worksheetName).select()
            If Not GetXLScriterior_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_SedimentCriteria, PDNS.SED_CD, menuType) Then GoTo readAllSWQcriteriaData_Exit

            worksheetName = "Soil Criteria"
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(worksheetName)
            sEXLinit.EXLapp.Sheets(worksheetName).select()
            If Not GetXLScriterior_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_SoilCriteria, PDNS.SOIL_CD, menuType) Then GoTo readAllSWQcriteriaData_Exit

            ' The flag is cleared only after all three sheets succeed, so a partial failure leaves
            ' it set and the read will be tried again.
            PDNS.SWQ_CD.needToReadCriteriaData = False

            readAllSWQcriteriaData = True
readAllSWQcriteriaData_Exit:
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "readAllSWQcriteriaData", ex.Message)
        Finally
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = tmp_CI
            ' Ending 09-24-2010
        End Try

    End Function

    ''' <summary>
    ''' Copies the "Eco Receptor DB" sheet into PDNS.XLS_Eco_ReceptorDB. With flag "Reload" it binds
    ''' Excel itself, opens the workbook, records its time stamp in PDNS.TDS(0) and closes it.
    ''' Otherwise the opened workbook is left open for the caller. programLoc is ByRef, so the value
    ''' set here is seen by the caller after return.
    ''' </summary>
    Public Function readEcoReceptorDBFile(ByVal flag As String, _
                                          ByRef sEXLinit As structEXL, _
                                          ByRef programLoc As Integer) As Boolean

        Dim workbookFullPath As String
        Dim worksheetName As String

        readEcoReceptorDBFile = False
        Dim closeWkb As Boolean = False

        Dim tmp_CI As System.Globalization.CultureInfo
        tmp_CI = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' Ending 09-24-2010

            workbookFullPath = project_fullPath_Eco_Receptor_database

            ' Only the "Reload" path binds a fresh Excel instance; any other flag assumes sEXLinit
            ' is already bound.
            If flag = "Reload" Then
                If Not bindEXL(sEXLinit) Then
                    ' Exit Function inside the Try still runs Finally, so the culture is restored
                    ' and the result stays False.
                    Exit Function
                End If
                ' NOTE:  This line has been added to be consistant with "Human Expo Params" reload above
                sEXLinit.EXLwkbs = sEXLinit.EXLapp.Workbooks
            End If

            If Not openWithPassword("ProgramLoc = " & Str(programLoc), sEXLinit, workbookFullPath, "yapok27") Then

                Exit Function
            End If
            ' The flag is set only after the open succeeds, so Finally never tries to close a
            ' workbook that was not opened. It is True only on "Reload", because in the other mode
            ' the caller keeps the workbook.
            closeWkb = (flag = "Reload")

            worksheetName = "Eco Receptor DB"
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(worksheetName)
            sEXLinit.EXLapp.Sheets(worksheetName).select()

            ' The programLoc value is written back through the ByRef parameter before the sheet
            ' copy starts.
            programLoc = 19
            If Not GetXLS_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_Eco_ReceptorDB) Then
                Exit Function
            End If

            If flag = "Reload" Then
                PDNS.TDS(0) = TimeDateStamp(workbookFullPath)
                sEXLinit.EXLapp.DisplayAlerts = False
                GFcloseMyWorkbook(sEXLinit, False)
                ' Clearing the flag after the explicit close keeps Finally from closing the same
                ' workbook a second time.
                closeWkb = False
            End If

            readEcoReceptorDBFile = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "readEcoReceptorDBFile", ex.Message)
        Finally
            ' Reached only when a step after a successful "Reload" open failed. The close is
            ' wrapped in its own Try so that a close error cannot hide the original error or skip
            ' the culture restore below it.
            If closeWkb Then
                Try
                    sEXLinit.EXLapp.DisplayAlerts = False
                    GFcloseMyWorkbook(sEXLinit, False)
                Catch ex As Exception
                End Try
            End If
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = tmp_CI
            ' Ending 09-24-2010
        End Try

    End Function

    ''' <summary>
    ''' Reads the human receptor workbook whose path is selected by RDBorRDBMC. A value of 0 copies
    ''' the "Receptor DB" sheet into PDNS.XLS_ReceptorDB, and 1 copies the "Receptor DB MC" sheet
    ''' into PDNS.XLS_ReceptorDBMC. It follows the same Reload, close-flag and culture steps as
    ''' readEcoReceptorDBFile, and stores the time stamp in PDNS.TDS(1).
    ''' </summary>
    Public Function readReceptorDB_MC(ByVal flag As String, _
                                      ByRef sEXLinit As structEXL, _
                                      ByRef programLoc As Integer) As Boolean

        Dim workbookFullPath As String
        Dim worksheetName As String

        readReceptorDB_MC = False
        Dim closeWkb As Boolean = False

        Dim tmp_CI As System.Globalization.CultureInfo
        tmp_CI = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' Ending 09-24-2010

            workbookFullPath = project_fullPath_Human_Receptor_database(RDBorRDBMC)

            If flag = "Reload" Then
                If Not bindEXL(sEXLinit) Then
                    Exit Function
                End If
                ' NOTE:  This line has been added to be consistant with "Human Expo Params" reload above
                sEXLinit.EXLwkbs = sEXLinit.EXLapp.Workbooks
            End If

            ' An empty string is passed as the password for this workbook.
            If Not openWithPassword("ProgramLoc = " & Str(programLoc), sEXLinit, workbookFullPath, "") Then

                Exit Function
            End If
            closeWkb = (flag = "Reload")

            ' RDBorRDBMC picks the path, the sheet name and the destination array, so all three
            ' stay matched to one another.
            If RDBorRDBMC = 0 Then
                worksheetName = "Receptor DB"
            ElseIf RDBorRDBMC = 1 Then
                worksheetName = "Receptor DB MC"
            End If
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(worksheetName)
            sEXLinit.EXLapp.Sheets(worksheetName).select()

            programLoc = 45
            If RDBorRDBMC = 0 Then
                If Not GetXLS_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_ReceptorDB) Then
                    Exit Function
                End If
            ElseIf RDBorRDBMC = 1 Then
                If Not GetXLS_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_ReceptorDBMC) Then
                    Exit Function
                End If
            End If

            If flag = "Reload" Then
                ' The time stamp is taken from the file on disk, not from the open workbook.
                PDNS.TDS(1) = TimeDateStamp(workbookFullPath)
                sEXLinit.EXLapp.DisplayAlerts = False
                GFcloseMyWorkbook(sEXLinit, False)
                closeWkb = False
            End If

            readReceptorDB_MC = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "readReceptorDB_MC", ex.Message)
        Finally
            If closeWkb Then
                Try
                    sEXLinit.EXLapp.DisplayAlerts = False
                    GFcloseMyWorkbook(sEXLinit, False)
                Catch ex As Exception
                End Try
            End If
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = tmp_CI
            ' Ending 09-24-2010
        End Try

    End Function

    ''' <summary>
    ''' Copies the "F&amp;T DB" sheet of the soil properties workbook into PDNS.XLS_FandTDB. It
    ''' follows the same Reload, close-flag and culture steps as the receptor readers, and stores
    ''' its time stamp in PDNS.TDS(4).
    ''' </summary>
    Public Function readFandTDB(ByVal flag As String, _
                                ByRef sEXLinit As structEXL, _
                                ByRef programLoc As Integer) As Boolean

        Dim workbookFullPath As String
        Dim worksheetName As String

        readFandTDB = False
        Dim closeWkb As Boolean = False

        Dim tmp_CI As System.Globalization.CultureInfo
        tmp_CI = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' Ending 09-24-2010

            workbookFullPath = project_fullPath_Soil_properties_database

            If flag = "Reload" Then
                If Not bindEXL(sEXLinit) Then
                    Exit Function
                End If
                ' NOTE:  This line has been added to be consistant with "Human Expo Params" reload above
                sEXLinit.EXLwkbs = sEXLinit.EXLapp.Workbooks
            End If

            If Not openWithPassword("ProgramLoc = " & Str(programLoc), sEXLinit, workbookFullPath, "") Then
                Exit Function
            End If
            ' As in the other readers, this flag is set only after a successful open and only in
            ' Reload mode.
            closeWkb = (flag = "Reload")

            worksheetName = "F&T DB"
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(worksheetName)
            sEXLinit.EXLapp.Sheets(worksheetName).select()

            programLoc = 45
            If Not GetXLS_objArray(sEXLinit, workbookFullPath, worksheetName, PDNS.XLS_FandTDB) Then
                Exit Function
            End If

            If flag = "Reload" Then
                PDNS.TDS(4) = TimeDateStamp(workbookFullPath)
                sEXLinit.EXLapp.DisplayAlerts = False
                GFcloseMyWorkbook(sEXLinit, False)
                closeWkb = False
            End If

            readFandTDB = True
        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "readFandTDB", ex.Message)
        Finally
            If closeWkb Then
                Try
                    sEXLinit.EXLapp.DisplayAlerts = False
                    GFcloseMyWorkbook(sEXLinit, False)
                Catch ex As Exception
                End Try
            End If
            ' This handles the problem of CultureInfo("en-US") [needed to translate properly] disallowing the drive names
            '  for the project file to be given in the local CultureInfo
            ' Beginning 09-24-2010
            If EXCELcultureOverrideOn = "True" Then System.Threading.Thread.CurrentThread.CurrentCulture = tmp_CI
            ' Ending 09-24-2010
        End Try
    End Function

    ''' <summary>
    ''' Returns the file's last write time in local time. FileInfo does not throw for a missing file
    ''' here; it returns a fixed placeholder time instead.
    ''' </summary>
    Public Function TimeDateStamp(ByVal fileName As String) As Date
        Dim tmpFileInfo As New IO.FileInfo(fileName)
        Return tmpFileInfo.LastWriteTime
    End Function

    ''' <summary>
    ''' Writes the three Fortran file sets (indexes 0, 1 and 2) and then the Excel set (index 3). It
    ''' stops at the first set that fails, so the later sets are not written.
    ''' </summary>
    Public Function WriteOutAllThePDinternalFilesToDisk() As Boolean
        Try
            WriteOutAllThePDinternalFilesToDisk = False

            If Not WriteOutAllThePDinternalFwdBkwFilesToDisk(0) Then Exit Function
            If Not WriteOutAllThePDinternalFwdBkwFilesToDisk(1) Then Exit Function
            If Not WriteOutAllThePDinternalFwdBkwFilesToDisk(2) Then Exit Function

            If Not WriteOutAllThePDinternalEXCELfilesToDisk() Then Exit Function

            WriteOutAllThePDinternalFilesToDisk = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "WriteOutAllThePDinternalFilesToDisk", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes every file of PD.theFiles(indexTheFiles) into a FOR_temp subfolder. Index 0 maps to
    ''' Fwd\Step3, 1 maps to Fwd\Step5, and any other value maps to Bkw\Step5. It first clears
    ''' leftover outputs from the matching Fortran directory.
    ''' </summary>
    Public Function WriteOutAllThePDinternalFwdBkwFilesToDisk(ByVal indexTheFiles As Integer) As Boolean

        WriteOutAllThePDinternalFwdBkwFilesToDisk = False

        Try

            Dim fileNum As Integer
            Dim ofp As String
            Dim orig_fp As String
            Dim fname As String
            Dim numberOfFiles As Integer
            Dim dirName As String

            Dim keepGoing As Boolean
            keepGoing = False

            If indexTheFiles = 0 Then
                ChDir(fortranOutFwdStep3Dir)
                dirName = "FOR_temp" & "\Fwd\Step3"
            ElseIf indexTheFiles = 1 Then
                ChDir(fortranOutFwdStep5Dir)
                dirName = "FOR_temp" & "\Fwd\Step5"
            Else
                ChDir(fortranOutBkwStep5Dir)
                dirName = "FOR_temp" & "\Bkw\Step5"
            End If

            ' numFiles minus one is the last index; with zero files the loop below does not run.
            numberOfFiles = PD.theFiles(indexTheFiles).numFiles - 1

            ' Mid with start Length-17 keeps the last 18 characters, which is exactly the length
            ' of "FOR_temp\Fwd\Step3". For example, "C:\U\FOR_temp\Fwd\Step3" yields
            ' "FOR_temp\Fwd\Step3". The Kill calls run only when ChDir really landed in the
            ' expected folder, and the compare ignores case and slash direction. A current
            ' directory shorter than 18 characters makes Mid throw, and the function returns
            ' False.
            If Mid(IO.Directory.GetCurrentDirectory(), IO.Directory.GetCurrentDirectory().Length - 17).Replace("/", "\").ToUpper = dirName.ToUpper Then
                ' Each Kill is tried separately so that a pattern with no matching files does not
                ' stop the others.
                Try : Kill("*.dat") : Catch ex As Exception : End Try ' dat files should not be present
                Try : Kill("*.out") : Catch ex As Exception : End Try
                Try : Kill("*.msg") : Catch ex As Exception : End Try
                Try : Kill("*.in") : Catch ex As Exception : End Try   ' used by media loading program--not used in RISC5, but just in case
            End If

            For fileNum = 0 To numberOfFiles

                orig_fp = PD.theFiles(indexTheFiles).oneFile(fileNum).fullPath
                ' LastIndexOfAny is 0-based and Mid is 1-based, so fname keeps the leading backslash
                ' (a slash in a path written under Mono): "C:\a\b.dat" gives "\b.dat". That is why
                ' no separator is added between dirName and fname below. A path with neither makes
                ' Mid raise, and the function returns False.
                fname = Mid(orig_fp, orig_fp.LastIndexOfAny("\/".ToCharArray) + 1, orig_fp.Length)
                ' fname already starts with a separator, giving
                ' RISC5userDirPath\FOR_temp\Fwd\Step3\name.
                ofp = RISC5userDirPath & "\" & dirName & fname

                ' open the binary file for output and write the data
                Dim lStream As New IO.FileStream(ofp, IO.FileMode.Create, IO.FileAccess.Write)
                Dim lWriter As New IO.BinaryWriter(lStream)
                Try
                    lWriter.BaseStream.Seek(0, IO.SeekOrigin.Begin)

                    With PD.theFiles(indexTheFiles).oneFile(fileNum)
                        If Not .data Is Nothing Then
                            ' write the data to disk.
                            Dim i As Integer
                            For i = 0 To UBound(.data)
                                ' Each element is written by the BinaryWriter overload for its
                                ' type, and the loop adds no header or length, so the file holds
                                ' only the stored data.
                                lWriter.Write((.data(i)))
                            Next
                        End If
                    End With

                Finally
                    ' close the file
                    lWriter.Close()
                    ' Closing in Finally releases the file handle even when a write throws. The
                    ' exception then reaches the outer Catch, and the remaining files are not
                    ' written.
                    lStream.Close()
                End Try
            Next

            keepGoing = True
            WriteOutAllThePDinternalFwdBkwFilesToDisk = keepGoing

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "WriteOutAllThePDinternalFwdBkwFilesToDisk", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes file set 3 only when PD.EXCELfilesIncluded is "YES" in any case, then tells the user
    ''' where the copies went. It returns True when the set is not included, because skipping is not
    ''' a failure.
    ''' </summary>
    Public Function WriteOutAllThePDinternalEXCELfilesToDisk() As Boolean

        Dim i As Integer
        Dim orig_fp As String
        Dim fname As String
        Dim ofp As String
        Dim indexTheFiles As Integer
        Dim numberOfFiles As Integer
        Dim fileNamePrefix As String

        indexTheFiles = 3 ' RISC5_INPT

        WriteOutAllThePDinternalEXCELfilesToDisk = False

        Dim keepGoing As Boolean
        keepGoing = False

        Try
            ' In VB a string compared with "= Nothing" is treated as empty, so both a null value
            ' and "" skip the export.
            If Not PD.EXCELfilesIncluded = Nothing Then
                If PD.EXCELfilesIncluded.ToUpper = "YES" Then

                    Try
                        ' MkDir throws when the folder already exists; that error is ignored, so
                        ' the ChDir below works either way.
                        MkDir(InputsPathFromPRJfile)
                    Catch ex As Exception
                    End Try
                    ChDir(InputsPathFromPRJfile)

                    fileNamePrefix = "InputFiles_FromPRJfile"

                    numberOfFiles = PD.theFiles(indexTheFiles).numFiles - 1

                    Try
                        ' Old .XLS files are cleared from this folder so that copies from an
                        ' earlier project file do not mix with the new ones.
                        Kill("*.XLS")
                    Catch ex As Exception
                    End Try  ' only .XLS files should be present, EXCEL files from PRJ file

                    For i = 0 To numberOfFiles
                        orig_fp = PD.theFiles(indexTheFiles).oneFile(i).fullPath
                        fname = Mid(orig_fp, orig_fp.LastIndexOfAny("\/".ToCharArray) + 1, orig_fp.Length)
                        ' fname keeps its leading separator, so the prefix becomes a folder:
                        ' RISC5userDirPath\InputFiles_FromPRJfile\name.
                        ofp = RISC5userDirPath & "\" & fileNamePrefix & fname

                        ' open the binary file for output and write the data
                        Dim lStream As New IO.FileStream(ofp, IO.FileMode.Create, IO.FileAccess.Write)
                        Dim lWriter As New IO.BinaryWriter(lStream)
                        Try
                            lWriter.BaseStream.Seek(0, IO.SeekOrigin.Begin)

                            With PD.theFiles(indexTheFiles).oneFile(i)
                                If Not .data Is Nothing Then
                                    ' write the data to disk.
                                    Dim j As Integer
                                    For j = 0 To UBound(.data)
                                        lWriter.Write((.data(j)))
                                    Next
                                End If
                            End With

                        Finally
                            ' close the file
                            lWriter.Close()
                            lStream.Close()
                        End Try
                    Next

                    Dim messageToUser As String
                    messageToUser = "EXCEL data files have been read from the project file just opened." & vbLf & vbLf & _
                           "They have been copied to directory " & InputsPathFromPRJfile & vbLf & vbLf & _
                           "These files are intended primarily for use by the Program Support Staff" & vbLf & _
                           "  and will be overwritten by opening any other PRJ file that contains these files." & vbLf & vbLf & _
                           "You should back them up to another location if you desire to retain them." & vbLf & vbLf & _
                           "The RISC5 program will not use these files." & vbLf & vbLf & _
                           "It will continue, as usual, to use the EXCEL data files found in the " & InputsPath & " directory."
                    ' The message is shown whenever the included flag is "YES", even if the set
                    ' holds no files.
                    MsgBox(messageToUser)

                End If
            End If

            keepGoing = True
            WriteOutAllThePDinternalEXCELfilesToDisk = keepGoing

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "WriteOutAllThePDinternalEXCELfilesToDisk", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates a borderless, read-only, 24-pixel-high rich text box at the given position, adds it
    ''' to thePanelBase, and returns it through the ByRef RTBunits. RTFtext is read in groups of
    ''' three: a plain units key, the RTF for the units alone, and the RTF used after a description.
    ''' </summary>
    Public Function makeUnitsRTFbox(ByRef RTBunits As RichTextBox, _
                                    ByRef left As Integer, _
                                    ByRef width As Integer, _
                                    ByRef top As Integer, _
                                    ByVal unitsDescription As String, _
                                    ByRef thePanelBase As Panel, _
                                    ByVal enabledFlag As Boolean) As Boolean

        makeUnitsRTFbox = False

        Dim keepGoing As Boolean
        keepGoing = False

        Dim i As Integer
        Dim nn As Integer

        Try
            Dim correctUnits As Boolean
            correctUnits = False

            RTBunits = New RichTextBox()
            RTBunits.BorderStyle = BorderStyle.None
            RTBunits.ReadOnly = True
            RTBunits.Left = left
            RTBunits.Width = width
            RTBunits.Top = top
            RTBunits.Height = 24
            RTBunits.ScrollBars = RichTextBoxScrollBars.None
            RTBunits.ReadOnly = True
            RTBunits.BackColor = ControlColorBlue
            RTBunits.TabStop = False

            nn = UBound(RTFtext)
            ' Only every third entry is a key. With six entries the loop checks indexes 0 and 3.
            ' Exit For leaves i on the matching key, so i+1 below is that key's formatted text.
            For i = 0 To nn Step 3
                If unitsDescription = RTFtext(i) Then
                    correctUnits = True : Exit For
                End If
            Next
            With RTBunits
                If correctUnits Then
                    .SelectAll()
                    ' RTFfixed(0) to (2) open the document and RTFfixed(3) closes it, with the
                    ' matched fragment placed in between.
                    .Rtf = RTFfixed(0) & RTFfixed(1) & RTFfixed(2) & RTFtext(i + 1) & RTFfixed(3)
                Else
                    ' A units string with no RTFtext key is shown as plain text.
                    .Text = unitsDescription
                End If
                .Enabled = enabledFlag
            End With

            thePanelBase.Controls.Add(RTBunits)

            keepGoing = True
            makeUnitsRTFbox = keepGoing
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "makeUnitsRTFbox", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Like makeUnitsRTFbox, but it shows the description followed by the units, and it always uses
    ''' the RTF wrapper. The lookup uses the third entry of the matching group, at i+2.
    ''' </summary>
    Public Function makeDescUnitsRTFbox(ByRef RTBunits As RichTextBox, _
                                       ByRef left As Integer, _
                                       ByRef width As Integer, _
                                       ByRef top As Integer, _
                                       ByVal description As String, _
                                       ByVal units As String, _
                                       ByRef thePanelBase As Panel) As Boolean

        makeDescUnitsRTFbox = False

        Dim keepGoing As Boolean
        keepGoing = False

        Dim i As Integer
        Dim nn As Integer

        Try
            Dim correctUnits As Boolean
            correctUnits = False

            RTBunits = New RichTextBox()
            RTBunits.BorderStyle = BorderStyle.None
            RTBunits.ReadOnly = True
            RTBunits.Left = left
            RTBunits.Width = width
            RTBunits.Top = top
            RTBunits.Height = 24
            RTBunits.ScrollBars = RichTextBoxScrollBars.None
            RTBunits.ReadOnly = True
            RTBunits.BackColor = ControlColorBlue
            RTBunits.TabStop = False

            nn = UBound(RTFtext)
            For i = 0 To nn Step 3
                If units = RTFtext(i) Then
                    correctUnits = True : Exit For
                End If
            Next
            With RTBunits
                If correctUnits Then
                    .SelectAll()
                    ' description goes into the RTF without escaping, so it must not contain
                    ' backslashes or braces, which RTF treats as control characters.
                    .Rtf = RTFfixed(0) & RTFfixed(1) & RTFfixed(2) & description & RTFtext(i + 2) & RTFfixed(3)
                Else
                    .SelectAll()
                    ' Units with no key are shown as plain text in parentheses; for example,
                    ' description "Depth" with units "ft" gives "Depth (ft)".
                    .Rtf = RTFfixed(0) & RTFfixed(1) & RTFfixed(2) & description & " (" & units & ")" & RTFfixed(3)
                End If
            End With

            thePanelBase.Controls.Add(RTBunits)

            keepGoing = True
            makeDescUnitsRTFbox = keepGoing
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "makeDescUnitsRTFbox", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds multi-line tooltip text from the nominal tip, the optional range, the fixed
    ''' red-background note, the default value and an optional blue-background note. It does not
    ''' catch errors; a non-numeric Min or Max makes CDbl throw to the caller, and CDbl parses using
    ''' the current culture.
    ''' </summary>
    Public Function expandedToolTip(ByVal nominalTooltip As String, _
                        ByVal Min As String, _
                        ByVal Max As String, _
                        ByVal defaultValue As String, _
                        ByVal BlueCheck As String) As String

        Dim EtipPD As String

        ' The nominal tip is dropped when it is empty or starts with "No ToolTip" in any case.
        ' EtipPD then starts as Nothing, which VB concatenates as an empty string.
        If Not Mid(nominalTooltip, 1, 10).ToUpper = "No ToolTip".ToUpper And Not nominalTooltip = "" Then
            EtipPD = nominalTooltip & vbLf & vbLf
        End If
        If Not Min = "" Then
            EtipPD = EtipPD & "(min,max) = ( "
            ' The sentinel values 1.0E-32 and 1.0E+32 are shown as words. For example, Min "0" and
            ' Max "1.0E+32" give "(min,max) = ( 0,   'Large number' )".
            If CDbl(Min) = 1.0E-32 Then
                EtipPD = EtipPD & ">0" & ",  "
            Else
                EtipPD = EtipPD & Min & ",  "
            End If
            ' Max is parsed only when Min is non-empty, so a range needs both values.
            If CDbl(Max) = 1.0E+32 Then
                EtipPD = EtipPD & " 'Large number' )" & vbLf
            Else
                EtipPD = EtipPD & Max & " )" & vbLf
            End If
        End If
        EtipPD = EtipPD & vbLf & _
                "Red background indicates that the value is either:" & vbLf & _
                "1) invalid (nonnumeric)" & vbLf & _
                "2) out of the allowable min -- max range" & vbLf
        If defaultValue = "" Then
            EtipPD = EtipPD & vbLf & "No default value currently provided" & vbLf
        Else
            EtipPD = EtipPD & vbLf & "Current default value = " & defaultValue & vbLf
        End If
        ' Only "Default" and "Range" add a blue-background note; any other value adds nothing.
        If BlueCheck = "Default" Then
            EtipPD = EtipPD & vbLf & "Blue background indicates that the value differs from the default value" & vbLf
        ElseIf BlueCheck = "Range" Then
            EtipPD = EtipPD & vbLf & "Blue background indicates that the value is out of the allowable (min, max) range" & vbLf
        End If

        If EtipPD = "" Then EtipPD = "No ToolTip available for this control"

        Return EtipPD

    End Function

End Module
