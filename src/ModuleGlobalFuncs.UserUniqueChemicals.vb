Imports System.Data.OleDb
Imports System.Math
Imports System.Globalization

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Maps each active project chemical to its row in the chemical database and copies the
    ''' project's units and values into that row. Returns False on load failure, user cancel or any
    ''' exception.
    ''' </summary>
    Public Function createEXCEL_CHEMdataPacketStructurePairsFromCHEMtbPRJfile() As Boolean
        Dim i As Integer, j As Integer
        Dim jx As Integer, ix As Integer

        Try
            createEXCEL_CHEMdataPacketStructurePairsFromCHEMtbPRJfile = False

            'Open and read the EXCEL file that contains the chemical identifiers and their property categories ----
            If PD.CHEMtbPRJ.numChemsActive > 0 Then
                ix = PD.CHEMtbPRJ.numChemsActive
                ' A load failure shows a message and the function returns False.
                If Not LoadChemical_DBdata(PDNS.XLS_ChemicalDB, PDNS.CHEM) Then
                    MsgBox("Error loading chemical data into internal EXCEL database structure")
                    Exit Function
                End If
            Else
                MsgBox("This file does not contain at least the Step1 data.")
                Exit Function
            End If
            '--------------------------------------------------------------------------------------------
            If Not checkForNoUserUniqueChemsInPRJfile() Then Exit Function

            ' indextbIntoChem has one slot per active project chemical, and -1 marks a chemical
            ' with no database row.
            ReDim PDNS.indextbIntoChem(PD.CHEMtbPRJ.numChemsActive - 1)

            For j = 0 To PD.CHEMtbPRJ.numChemsActive - 1 'Loop over the number of PRJ.CHEMtb active chemicals

                PDNS.indextbIntoChem(j) = -1 'Start with an index value of -1 indicating that this chemical was not found
                ' This match is case-sensitive and keeps scanning. If a name appears twice in
                ' Chem_names, the last match wins.
                For i = 0 To PDNS.CHEM.Chem_names.GetUpperBound(0) 'Loop over the number of EXCEL chemicals
                    If PD.CHEMtbPRJ.chemNamesActive(j) = PDNS.CHEM.Chem_names(i) Then
                        PDNS.indextbIntoChem(j) = i 'Remember the index value of the chemical we found
                        PDNS.CHEM.Chem_indexIntoCHEMtb(i) = j
                        'Transfer the data from the PRJ.CHEMtb array to the EXCEL array PDNS
                        For jx = 0 To (PDNS.CHEM.Chem_data_packets_count - 1)
                            'Transfer the units
                            PDNS.CHEM.Chem_dataPacketsStr(i, jx)(0) = PD.CHEMtbPRJ.LBpanels(j).data(jx, 0)
                            ' CAS and MW keep their database values; only their units are taken
                            ' from the project.
                            If Not (PDNS.CHEM.Chem_variableNames(jx) = "CAS") And Not (PDNS.CHEM.Chem_variableNames(jx) = "MW") Then
                                'Transfer the value
                                PDNS.CHEM.Chem_dataPacketsStr(i, jx)(1) = PD.CHEMtbPRJ.LBpanels(j).data(jx, 1)
                            End If
                        Next
                    End If
                Next
            Next

            createEXCEL_CHEMdataPacketStructurePairsFromCHEMtbPRJfile = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "createEXCEL_CHEMdataPacketStructurePairsFromCHEMtbPRJfile", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Lists project chemicals missing from the database and lets the user choose where to insert
    ''' them. Returns True when there are none or the insert succeeded.
    ''' </summary>
    Public Function checkForNoUserUniqueChemsInPRJfile() As Boolean
        Dim i As Integer, j As Integer, iX As Boolean
        Dim numChemNameMismatches As Integer = 0, messageBoxResult As Integer

        Dim indexUniqueChemsNamesIntoCHEMtbPRJ() As Integer
        Dim uniqueChemNames() As String

        Try
            checkForNoUserUniqueChemsInPRJfile = False
            PDNS.CHEMtbVerification.chemMismatchesPRJ = New ArrayList

            ' Sized for the case where every active chemical is missing; only the first
            ' numChemNameMismatches slots are filled.
            ReDim indexUniqueChemsNamesIntoCHEMtbPRJ(PD.CHEMtbPRJ.numChemsActive - 1)

            'Check the chemical names in the PRJ.PD.CHEMtb[] array to determine if the user has added any custom chemicals
            'to the table for use with this project.
            For j = 0 To PD.CHEMtbPRJ.numChemsActive - 1
                iX = False
                'Loop over the number of EXCEL chemical names and count all the equal
                For i = 0 To PDNS.CHEM.Chem_totalCount - 1
                    ' Names are compared case-sensitively, as in the mapping, and only the first
                    ' Chem_totalCount entries are scanned.
                    If PD.CHEMtbPRJ.chemNamesActive(j) = PDNS.CHEM.Chem_names(i) Then
                        iX = True
                        Exit For
                    End If
                Next
                'If and only if ix is not true, the chemName was not found in the EXCEL[] database
                If Not iX Then
                    numChemNameMismatches = numChemNameMismatches + 1
                    PDNS.CHEMtbVerification.chemMismatchesPRJ.Add(PD.CHEMtbPRJ.chemNamesActive(j))
                    ' This array stays parallel to chemMismatchesPRJ: mismatch k came from project
                    ' row j.
                    indexUniqueChemsNamesIntoCHEMtbPRJ(numChemNameMismatches - 1) = j
                End If
            Next
            '-----------------------------------------------------------------------------------------------------------
            'Load unique chemicals names into their proper position in the list sorted alphabetically if the user wants to
            If numChemNameMismatches > 0 Then
                Dim frmCEF As New CustomElementsFound
                frmCEF.numMismatches = numChemNameMismatches
                ReDim uniqueChemNames(numChemNameMismatches - 1)
                For j = 0 To numChemNameMismatches - 1
                    uniqueChemNames(j) = Trim(PDNS.CHEMtbVerification.chemMismatchesPRJ(j))
                Next
                frmCEF.uniqueNames = uniqueChemNames
                frmCEF.Title.Text = "EXCEL sheet name = Chemical DB"
                frmCEF.ShowDialog()
                ' returnState 0 inserts into the in-memory copy, 1 into the workbook, and 2
                ' aborts. Any other value falls through and reports success.
                messageBoxResult = frmCEF.returnState

                If messageBoxResult = 0 Then
                    If Not addUserUniqueChemsToXLSinternalDatabaseCopy(indexUniqueChemsNamesIntoCHEMtbPRJ, numChemNameMismatches) Then Exit Function
                    ' Only the in-memory path sets this flag; the workbook path saves the file
                    ' itself.
                    PDNS.willNeedToFlushXLS_ChemicalDB = True
                ElseIf messageBoxResult = 1 Then
                    If Not addUserUniqueChemsToExcelDatabase(indexUniqueChemsNamesIntoCHEMtbPRJ, numChemNameMismatches) Then Exit Function
                ElseIf messageBoxResult = 2 Then
                    Exit Function
                End If
            End If

            checkForNoUserUniqueChemsInPRJfile = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "checkForUserUniqueChemsInPRJfile", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each missing chemical into the workbook in sorted position, then saves and reloads
    ''' after every single insertion. A failure part way leaves earlier insertions saved.
    ''' </summary>
    Public Function addUserUniqueChemsToExcelDatabase(ByVal indexUniqueChemsNamesIntoCHEMtbPRJ() As Integer, ByVal numChemNameMismatches As Integer) As Boolean
        Dim XLSworkSheetName As String = "Chemical DB"
        Dim xlApp As New structEXL()
        Dim i As Integer
        Dim chemName As String
        Dim chemDBpath As String
        Dim k As Integer, j As Integer, z As Integer, indexy As Integer, TargetRow As Integer

        Dim msg As String, rangeOfDBtoUpdate As String

        ' Saved before any override so Finally can restore it.
        Dim currCultureFmtInfo As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            'Refer to MS KB 306022 but that is EXCEL 2003 and I updated it using current on-line info as 'overrideCultureFor2007'
            If EXCELcultureOverrideOn = "True" Then
                ' Excel calls run under en-US only when the setting is the string "True".
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If
            chemDBpath = project_fullPath_RISC_Chem_Properties_Database
            addUserUniqueChemsToExcelDatabase = False
            If Not ModuleXPorVista.bindEXL(xlApp) Then Exit Function
            xlApp.EXLwkbs = xlApp.EXLapp.Workbooks
            ' Range labels are written in column TargetRow + 1, which is 3.
            TargetRow = 2
            If Not openWithPassword("", xlApp, project_fullPath_RISC_Chem_Properties_Database, "YOUR_WORKBOOK_PASSWORD") Then Exit Function
            xlApp.EXLsheet = xlApp.EXLwkb.Worksheets(XLSworkSheetName)
            xlApp.EXLapp.Sheets(XLSworkSheetName).Select()

            'Enter the unique chemical names entered by the user in the custom list within the PRJ world----------------------
            For i = 0 To numChemNameMismatches - 1
                chemName = Trim(PDNS.CHEMtbVerification.chemMismatchesPRJ(i))
                'Find an index value for this uniqueChemName so we can locate where it belongs in the list already present*****
                For j = 0 To PDNS.CHEM.Chem_totalCount - 1
                    ' j becomes the first existing name that sorts at or after the new name,
                    ' ignoring case. If none does, j ends at Chem_totalCount and the row is
                    ' appended after the last chemical. With ACETONE and BENZENE in the list,
                    ' ARSENIC gives j = 1.
                    If chemName.ToUpper() <= PDNS.CHEM.Chem_names(j).ToUpper Then
                        Exit For
                    End If
                Next
                indexy = 1
                ' Pick a template row other than the blank row just inserted. Offset 1 is normally
                ' used, but when j = 1 the blank sits there, so offset 2 holds the shifted
                ' neighbour.
                If j = indexy Then indexy = 2

                xlApp.EXLapp.ScreenUpdating = False
                ' Inserting at this row shifts it and everything below, footnotes included, down
                ' by one.
                xlApp.EXLsheet.Rows(Str(j + PDNS.CHEM.Chem_data_first_row)).Select()
                xlApp.EXLapp.Selection.Entirerow.Insert()
                xlApp.EXLsheet.Range(xlApp.EXLsheet.Cells((indexy + PDNS.CHEM.Chem_data_first_row), 2), xlApp.EXLsheet.Cells((indexy + PDNS.CHEM.Chem_data_first_row), PDNS.CHEM.Chem_data_last_col)).Select()
                xlApp.EXLapp.Selection.copy()
                xlApp.EXLsheet.Range(xlApp.EXLsheet.Cells((j + PDNS.CHEM.Chem_data_first_row), 2), xlApp.EXLsheet.Cells((j + PDNS.CHEM.Chem_data_first_row), PDNS.CHEM.Chem_data_last_col)).Select()
                ' Everything on the template row is pasted, so columns not flagged in use below
                ' keep the template's copied content.
                xlApp.EXLapp.Selection.pastespecial(Paste:=Microsoft.Office.Interop.Excel.XlPasteType.xlPasteAll, _
                                          Operation:=Microsoft.Office.Interop.Excel.Constants.xlNone, _
                                          SkipBlanks:=False)
                ' Ends copy mode before values are written into the new row.
                xlApp.EXLapp.CutCopyMode = False
                xlApp.EXLsheet.Cells(j + PDNS.CHEM.Chem_data_first_row, 2) = chemName

                'Post the array in reverse to the sheet****************************************
                For indexy = 0 To PDNS.CHEM.Chem_data_packets_count - 1
                    For k = 0 To PDNS.CHEM.Chem_dataPacketsFlags(indexy).highestIndex
                        'Use the flag array to index the elements which are in use
                        If PDNS.CHEM.Chem_dataPacketsFlags(indexy).inUseFlag(k) Then
                            z = PDNS.CHEM.Chem_dataPacketsFlags(indexy).dataPacketsValueCol
                            ' Packet element k goes to column dataPacketsValueCol + k, and only
                            ' where its in-use flag is set.
                            xlApp.EXLsheet.Cells(j + PDNS.CHEM.Chem_data_first_row, z + k) = PD.CHEMtbPRJ.LBpanels(indexUniqueChemsNamesIntoCHEMtbPRJ(i)).data(indexy, k)
                        End If

                    Next k
                Next indexy
                xlApp.EXLapp.ScreenUpdating = True
                'Update the internal last row position value
                PDNS.CHEM.Chem_data_last_row = PDNS.CHEM.Chem_data_last_row + 1

                ' Str pads positive numbers with a leading space, hence Trim. For example, B, 5, X
                ' and 120 give "B5:X120".
                rangeOfDBtoUpdate = PDNS.CHEM.Chem_data_first_col_Alpha + Trim(Str(PDNS.CHEM.Chem_data_first_row)) & ":" & PDNS.CHEM.Chem_data_last_col_Alpha & Trim(Str(PDNS.CHEM.Chem_data_last_row))

                'Override the previous DBaccessRange text content with the new one-----Special F5 enters 1-referenced values
                xlApp.EXLsheet.Cells(PDNS.CHEM.Chem_data_label_row, TargetRow + 1) = rangeOfDBtoUpdate

                ' A footnote block below the data moves down one row per inserted chemical. A
                ' first row of 0 means there is no block.
                If PDNS.CHEM.Chem_footnotes_first_row > 0 Then
                    'Update the internal footnotes positions
                    PDNS.CHEM.Chem_footnotes_first_row = PDNS.CHEM.Chem_footnotes_first_row + 1
                    PDNS.CHEM.Chem_footnotes_last_row = PDNS.CHEM.Chem_footnotes_last_row + 1
                    'Update the footnotes position text
                    rangeOfDBtoUpdate = PDNS.CHEM.Chem_footnotes_first_col_Alpha & Trim(Str(PDNS.CHEM.Chem_footnotes_first_row)) & ":" & PDNS.CHEM.Chem_footnotes_last_col_Alpha & Trim(Str(PDNS.CHEM.Chem_footnotes_last_row))
                    xlApp.EXLsheet.Cells(PDNS.CHEM.Chem_footnotes_label_row, TargetRow + 1) = rangeOfDBtoUpdate
                End If

                ' Suppress Excel prompts so Save runs without a dialog.
                xlApp.EXLapp.DisplayAlerts = False
                'Save it
                xlApp.EXLapp.ActiveWorkbook.Save()

                'Reload the EXCEL sheet with new content------------------------------------------------------------------------
                If Not GetXLS_objArray(xlApp, chemDBpath, XLSworkSheetName, PDNS.XLS_ChemicalDB) Then Exit Function
                'Extract the Chemical names array from the EXCEL data
                PDNS.CHEM.needToRead_Chem_DB_names = True
                '--------------------------------------------------------------------------------------------
                'Load chemicals from EXCEL file to PD.XLS_chemical_Database*********************************
                If Not LoadChemical_DBdata(PDNS.XLS_ChemicalDB, PDNS.CHEM) Then
                    ' A message is shown and the remaining chemicals are not inserted.
                    MsgBox("Error loading chemical data into internal EXCEL database structure")
                    Exit Function
                End If

                xlApp.EXLapp.ScreenUpdating = True

            Next i

            'Close the Chemical DB workbook
            GFcloseMyWorkbook(xlApp, False)

            msg = "EXCEL database file '" & ExcelShortFilename & "' update complete"
            MsgBox(msg)

            addUserUniqueChemsToExcelDatabase = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueChemsToExcelDatabase", ex.Message)
            'Close the Chemical DB workbook
            GFcloseMyWorkbook(xlApp, False)
        Finally
            ' Runs on every exit path, including after the explicit closes above, and puts back
            ' the thread culture.
            GFcloseMyWorkbook(xlApp, False)
            If EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = currCultureFmtInfo
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same insertion as addUserUniqueChemsToExcelDatabase, but against the in-memory array only,
    ''' with nothing written to the workbook.
    ''' </summary>
    Public Function addUserUniqueChemsToXLSinternalDatabaseCopy(ByVal indexUniqueChemsNamesIntoCHEMtbPRJ() As Integer, ByVal numChemNameMismatches As Integer) As Boolean
        Dim XLSworkSheetName As String = "Chemical DB"
        Dim i As Integer
        Dim chemName As String
        Dim k As Integer, j As Integer, z As Integer, indexy As Integer, TargetRow As Integer

        Dim rangeOfDBtoUpdate As String
        Try
            addUserUniqueChemsToXLSinternalDatabaseCopy = False
            TargetRow = 2
            For i = 0 To numChemNameMismatches - 1
                chemName = Trim(PDNS.CHEMtbVerification.chemMismatchesPRJ(i))
                'Find an index value for this uniqueChemName so we can locate where it belongs in the list already present*****
                For j = 0 To PDNS.CHEM.Chem_totalCount - 1
                    ' Same sorted-position search as the workbook path, so both copies get
                    ' identical row layouts.
                    If chemName.ToUpper() <= PDNS.CHEM.Chem_names(j).ToUpper Then
                        Exit For
                    End If
                Next
                indexy = 1
                If j = indexy Then indexy = 2

                ' A False result aborts the remaining chemicals; those already inserted stay in
                ' the array.
                If Not ReDim_XLS_SheetDBaddOneRow(PDNS.XLS_ChemicalDB, chemName, j, PDNS.CHEM.Chem_data_first_row) Then
                    Exit Function
                End If

                ' Column 2 holds the chemical name, as in the workbook.
                PDNS.XLS_ChemicalDB(j + PDNS.CHEM.Chem_data_first_row, 2) = chemName

                'Post the array in reverse to the sheet****************************************
                For indexy = 0 To PDNS.CHEM.Chem_data_packets_count - 1
                    For k = 0 To PDNS.CHEM.Chem_dataPacketsFlags(indexy).highestIndex
                        'Use the flag array to index the elements which are in use
                        If PDNS.CHEM.Chem_dataPacketsFlags(indexy).inUseFlag(k) Then
                            z = PDNS.CHEM.Chem_dataPacketsFlags(indexy).dataPacketsValueCol
                            PDNS.XLS_ChemicalDB(j + PDNS.CHEM.Chem_data_first_row, z + k) = PD.CHEMtbPRJ.LBpanels(indexUniqueChemsNamesIntoCHEMtbPRJ(i)).data(indexy, k)
                        End If
                    Next k
                Next indexy

                'Update the internal last row position value
                PDNS.CHEM.Chem_data_last_row = PDNS.CHEM.Chem_data_last_row + 1

                rangeOfDBtoUpdate = PDNS.CHEM.Chem_data_first_col_Alpha & Trim(Str(PDNS.CHEM.Chem_data_first_row)) & ":" & PDNS.CHEM.Chem_data_last_col_Alpha & Trim(Str(PDNS.CHEM.Chem_data_last_row))

                'Override the previous DBaccessRange text content with the new one-----Special F5 enters 1-referenced values
                PDNS.XLS_ChemicalDB(PDNS.CHEM.Chem_data_label_row, TargetRow + 1) = rangeOfDBtoUpdate

                If PDNS.CHEM.Chem_footnotes_first_row > 0 Then
                    'Update the internal footnotes positions
                    PDNS.CHEM.Chem_footnotes_first_row = PDNS.CHEM.Chem_footnotes_first_row + 1
                    PDNS.CHEM.Chem_footnotes_last_row = PDNS.CHEM.Chem_footnotes_last_row + 1
                    'Update the footnotes position text
                    rangeOfDBtoUpdate = PDNS.CHEM.Chem_footnotes_first_col_Alpha & Trim(Str(PDNS.CHEM.Chem_footnotes_first_row)) & ":" & PDNS.CHEM.Chem_footnotes_last_col_Alpha & Trim(Str(PDNS.CHEM.Chem_footnotes_last_row))
                    PDNS.XLS_ChemicalDB(PDNS.CHEM.Chem_footnotes_label_row, TargetRow + 1) = rangeOfDBtoUpdate
                End If
                '--------------------------------------------------------------------------------------------
                PDNS.CHEM.needToRead_Chem_DB_names = True
                'Load chemicals from EXCEL file to PD.XLS_chemical_Database*********************************
                If Not LoadChemical_DBdata(PDNS.XLS_ChemicalDB, PDNS.CHEM) Then
                    MsgBox("Error loading chemical data into internal EXCEL database structure")
                    Exit Function
                End If

            Next i

            addUserUniqueChemsToXLSinternalDatabaseCopy = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueChemsToXLSinternalDatabaseCopy", ex.Message)
        End Try

    End Function
End Module
