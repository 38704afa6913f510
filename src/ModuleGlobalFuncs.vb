' Copies project inputs and results into the in-memory project structure PD, and parses receptor
' workbooks into it. Result capture runs SaveAllTheResultsDiskFilesToPD, then ReadInOneSetOfFiles,
' then ReadOneByteFile, filling PD.theFiles slots 0 to 2 with raw file bytes;
' SaveAllTheEXCELfilesToPD fills slot 3 with the workbooks. Workbooks are opened through
' openWithPassword and readChemicalDBFile. ReadEXCELsheets routes sheet arrays already held in
' PDNS to LoadRecDefnsData and LoadRecDBandRecDBMCdata, which fill PD.RecDB and PD.RDBMC, and
' DescriptionsSetsMatch then checks that the two agree row by row. The global RDBorRDBMC picks the
' receptor database in use, and failures are reported through GlobalCatchMessage with a False
' result.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System
Imports System.Reflection
Imports System.Security.Permissions
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing.Printing


Imports Microsoft.Office.Interop.Excel
Imports System.ComponentModel
Imports System.Data
Imports System.Threading

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Rebuilds slots 0, 1 and 2 of PD.theFiles from the forward step 3, forward step 5 and
    ''' backward step 5 output folders. It takes *.IN, *.GRF, *.OUT and *.DAT files in that order
    ''' for each folder. The result is True once all three folders are processed; only an exception
    ''' raised directly in this routine leaves it False.
    ''' </summary>
    Public Function SaveAllTheResultsDiskFilesToPD() As Boolean

        Try
            SaveAllTheResultsDiskFilesToPD = False
            ' Resetting the count to zero makes ReadOneByteFile treat every file as new. Its ReDim
            ' Preserve then shrinks oneFile back to the files read now, as soon as one file is
            ' stored.
            PD.theFiles(0).numFiles = 0

            'save forward step 3 files to PD

            ReadInOneSetOfFiles("*.IN", fortranOutFwdStep3Dir, 0, PD.theFiles(0).numFiles)
            ReadInOneSetOfFiles("*.GRF", fortranOutFwdStep3Dir, 0, PD.theFiles(0).numFiles)
            ReadInOneSetOfFiles("*.OUT", fortranOutFwdStep3Dir, 0, PD.theFiles(0).numFiles)
            ReadInOneSetOfFiles("*.DAT", fortranOutFwdStep3Dir, 0, PD.theFiles(0).numFiles)

            'save forward step 5 files to PD

            PD.theFiles(1).numFiles = 0

            ReadInOneSetOfFiles("*.IN", fortranOutFwdStep5Dir, 1, PD.theFiles(1).numFiles)
            ReadInOneSetOfFiles("*.GRF", fortranOutFwdStep5Dir, 1, PD.theFiles(1).numFiles)
            ReadInOneSetOfFiles("*.OUT", fortranOutFwdStep5Dir, 1, PD.theFiles(1).numFiles)
            ReadInOneSetOfFiles("*.DAT", fortranOutFwdStep5Dir, 1, PD.theFiles(1).numFiles)

            'save backward step 5 files to PD

            PD.theFiles(2).numFiles = 0

            ReadInOneSetOfFiles("*.IN", fortranOutBkwStep5Dir, 2, PD.theFiles(2).numFiles)
            ReadInOneSetOfFiles("*.GRF", fortranOutBkwStep5Dir, 2, PD.theFiles(2).numFiles)
            ReadInOneSetOfFiles("*.OUT", fortranOutBkwStep5Dir, 2, PD.theFiles(2).numFiles)
            ReadInOneSetOfFiles("*.DAT", fortranOutBkwStep5Dir, 2, PD.theFiles(2).numFiles)

            ' The risk coefficient text file is optional: it is added to slot 2 only when present.
            ' This inner handler swallows any failure so it cannot turn the whole save into False.
            Try

                Dim fullPath As String = fortranOutBkwStep5Dir + "\Riskcoefv5.txt"

                If System.IO.File.Exists(fullPath) Then

                    ReadOneByteFile(fullPath, 2, PD.theFiles(2).numFiles)

                End If

            Catch ex As Exception
            End Try



            SaveAllTheResultsDiskFilesToPD = True
            Exit Function

        Catch ex As Exception

            GlobalCatchMessage("", "ModuleGlobalFuncs", "SaveAllTheResultsDiskFilesToPD", ex.Message)


        End Try

    End Function
    ''' <summary>
    ''' Stores four project workbooks as raw bytes in PD.theFiles slot 3, after the result files
    ''' held in slots 0 to 2.
    ''' </summary>
    Public Function SaveAllTheEXCELfilesToPD() As Boolean

        Try

            SaveAllTheEXCELfilesToPD = False

            ' ReDim Preserve guarantees that slot 3 exists while keeping the result files already
            ' held in slots 0 to 2.
            ReDim Preserve PD.theFiles(3)

            'save EXCEL files to PD

            PD.theFiles(3).numFiles = 0

            ' The chemical database path is held without an extension, so .XLS is appended here;
            ' the other three paths are used as stored.
            ReadOneByteFile(project_fullPath_RISC_Chem_Properties_Database & ".XLS", 3, PD.theFiles(3).numFiles)
            ReadOneByteFile(project_fullPath_Human_Receptor_database(0), 3, PD.theFiles(3).numFiles)
            ReadOneByteFile(project_fullPath_Eco_Receptor_database, 3, PD.theFiles(3).numFiles)
            ReadOneByteFile(project_fullPath_Soil_properties_database, 3, PD.theFiles(3).numFiles)

            SaveAllTheEXCELfilesToPD = True
            Exit Function

        Catch ex As Exception

            GlobalCatchMessage("", "ModuleGlobalFuncs", "SaveAllTheEXCELfilesToPD", ex.Message)

        End Try

    End Function
    ''' <summary>
    ''' Stores every file in outDir that matches the wildcard filter by handing each path to
    ''' ReadOneByteFile, which appends to or updates slot theFilesIndex and advances numFiles
    ''' through the ByRef chain. A missing folder throws from GetFiles, which is reported and
    ''' returns False.
    ''' </summary>
    Public Function ReadInOneSetOfFiles(ByVal filter As String, ByVal outDir As String, ByVal theFilesIndex As Integer, ByRef numFiles As Integer) As Boolean

        Dim allFiles() As String
        Dim ifile As Integer

        Try

            ReadInOneSetOfFiles = False

            allFiles = System.IO.Directory.GetFiles(outDir, filter)
            ' With no matches GetFiles returns an empty array whose UBound is -1, so the loop is
            ' skipped and the result is still True.
            For ifile = 0 To UBound(allFiles)
                ReadOneByteFile(allFiles(ifile), theFilesIndex, numFiles)
            Next ifile

            ReadInOneSetOfFiles = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadInOneSetOfFiles", ex.Message)


        End Try

    End Function
    ''' <summary>
    ''' Loads one file's bytes into PD.theFiles(thefilesindex).oneFile, keyed by the exact full-path
    ''' text. A path already among the first numFiles entries is overwritten in place and numFiles
    ''' stays the same; a new path is appended at index numFiles and numFiles grows by one. Example:
    ''' with numFiles = 2 and a new path, the array gets upper bound 2, the bytes go to entry 2 and
    ''' numFiles becomes 3.
    ''' </summary>
    Public Function ReadOneByteFile(ByVal fullPath As String, ByVal thefilesindex As Integer, ByRef numFiles As Integer) As Boolean

        Dim filePath As String
        Dim thisFileName As String


        Dim fs As FileStream
        Dim br As BinaryReader
        Dim i As Integer
        Dim index As Integer
        Dim numFilesSoFar As Integer
        Dim foundFlag As Boolean


        Dim index2 As Integer
        Dim inumFiles As Integer



        inumFiles = numFiles - 1

        foundFlag = False

        Try

            ReadOneByteFile = False

            ' Linear search for a matching path; on a match, Exit For leaves index2 pointing at
            ' that entry, which is reused below.
            For index2 = 0 To inumFiles
                If (PD.theFiles(thefilesindex).oneFile(index2).fullPath = fullPath) Then
                    foundFlag = True
                    Exit For
                End If
            Next index2
            ' The bare file name is kept only for the error handler, which uses it to decide
            ' whether a failure is reported.
            index = InStrRev(fullPath, "\")
            If index > 0 Then
                thisFileName = Mid(fullPath, index + 1)
            End If


            fs = New FileStream(fullPath, FileMode.Open, FileAccess.Read)
            br = New BinaryReader(fs)

            br.BaseStream.Seek(0, SeekOrigin.Begin)

            ' Zero-length files are opened but leave the list and the count untouched, and the
            ' result is still True.
            If fs.Length > 0 Then

                If foundFlag Then
                    numFilesSoFar = index2
                Else
                    inumFiles = inumFiles + 1
                    numFilesSoFar = inumFiles
                    ' ReDim Preserve grows the array by one while keeping earlier entries; after
                    ' the caller resets numFiles to 0, this shrinks it to a single element.
                    ReDim Preserve PD.theFiles(thefilesindex).oneFile(inumFiles)
                End If

                With PD.theFiles(thefilesindex).oneFile(numFilesSoFar)
                    .fullPath = fullPath
                    ' Data is sized to the file length (upper bound Length - 1) and filled one
                    ' byte at a time from the FileStream; the BinaryReader only wraps the stream
                    ' and is closed with it.
                    ReDim .data(fs.Length - 1)
                    For i = 0 To fs.Length - 1
                        .data(i) = fs.ReadByte
                    Next i
                End With

                ' Only appended files raise the caller's count; overwriting an existing entry
                ' keeps entries and count aligned.
                If Not foundFlag Then
                    numFiles = numFiles + 1
                End If
            End If

            br.Close()
            fs.Close()

            ReadOneByteFile = True

            Exit Try

        Catch ex As Exception

            ' Failures on GWFT.IN and GWFT_MSG.DAT are closed out silently, while a failure on any
            ' other file is reported; either way the result stays False. Each close sits in its
            ' own Try because a reader or stream may not exist yet.
            If (thisFileName.ToUpper() = "GWFT.IN" Or _
                thisFileName.ToUpper() = "GWFT_MSG.DAT") Then

                Try : br.Close() : fs.Close() : Catch ex2 As Exception : End Try

            Else

                Try : br.Close() : fs.Close() : Catch ex2 As Exception : End Try

                GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadOneByteFile", ex.Message)



            End If


        End Try

    End Function
    ''' <summary>
    ''' Opens fullPath into EXL.EXLwkb through the workbooks collection already bound in EXL. It
    ''' first passes pw as both the open password and the write-reservation password (the fifth and
    ''' sixth Workbooks.Open arguments); if that throws, it retries with only the open password. The
    ''' reported message carries errLoc and is prefixed with msgArg to identify the caller.
    ''' </summary>
    Public Function openWithPassword(ByRef msgArg As String, ByRef EXL As structEXL, ByVal fullPath As String, ByVal pw As String) As Boolean

        Dim pwString As Object
        Dim errLoc As String

        Dim msg As String


        Try

            openWithPassword = False

            ' The password goes in an Object because Workbooks.Open declares its optional
            ' arguments as Object.
            pwString = pw
            Try
                errLoc = "101"
                EXL.EXLwkb = EXL.EXLwkbs.Open(fullPath, , , , pwString, pwString)

            Catch ex As Exception
                errLoc = "102"
                EXL.EXLwkb = EXL.EXLwkbs.Open(fullPath, , , , pwString)

            End Try

            openWithPassword = True


        Catch ex As Exception

            If msgArg <> "" Then
                msg = msgArg & vbLf
            Else
                msg = ""
            End If
            msg = msg & vbLf & vbLf & "Error " & errLoc & " opening file " & fullPath & vbLf & vbLf
            msg = msg & "Please contact your RISC5 vendor."
            GlobalCatchMessage(msg, "ModuleGlobalFuncs", "openWithPassword", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Decides which receptor sheets to parse. Each Abs flag forces its sheet to be reloaded and
    ''' leaves the matching needToRead flag untouched; each plain flag reloads only when that PD
    ''' needToRead flag is set, and then clears it so later calls skip the work. The first failing
    ''' load shows a message, sets False and stops, so later sheets are not read.
    ''' </summary>
    Public Function ReadEXCELsheets(ByVal AbsReceptor_Defns_Flag As Boolean, _
                                    ByVal AbsReceptor_DB_Flag As Boolean, _
                                    ByVal AbsReceptor_DB_MC_Flag As Boolean, _
                                    ByVal Receptor_Defns_Flag As Boolean, _
                                    ByVal Receptor_DB_Flag As Boolean, _
                                    ByVal Receptor_DB_MC_Flag As Boolean) As Boolean

        Dim Sheetname As String

        Try

            ReadEXCELsheets = True


            If AbsReceptor_Defns_Flag Or _
                (Receptor_Defns_Flag And PD.needToRead_Receptor_Defns) Then

                Sheetname = "Receptor Defns"
                ' Passes the sheet array already held in PDNS; this load reads only that array.
                If Not LoadRecDefnsData(PDNS.XLS_Receptordefns, Sheetname) Then
                    MsgBox("Error creating EXCEL sheet Receptor Defns." & vbLf & "Unable to build data entry panel and continue")
                    ReadEXCELsheets = False
                    Exit Try
                Else
                    If Not AbsReceptor_Defns_Flag Then
                        PD.needToRead_Receptor_Defns = False
                    End If
                End If

            End If

            ' The outer test is the union of the two inner tests, so the block is entered only
            ' when Receptor DB, Receptor DB MC or both must be read.
            If AbsReceptor_DB_Flag Or _
                AbsReceptor_DB_MC_Flag Or _
                (Receptor_DB_Flag And PD.RDBMC(0).needToRead_Receptor_DB) Or _
                (Receptor_DB_MC_Flag And PD.RDBMC(1).needToRead_Receptor_DB_MC) Then


                If AbsReceptor_DB_Flag Or _
                (Receptor_DB_Flag And PD.RDBMC(0).needToRead_Receptor_DB) Then

                    Sheetname = "Receptor DB"
                    ' Both databases share one loader; the sheet name tells it which PD.RDBMC slot
                    ' to fill.
                    If Not LoadRecDBandRecDBMCdata(PDNS.XLS_ReceptorDB, Sheetname) Then
                        MsgBox("Error creating EXCEL sheet Receptor DB." & vbLf & "Unable to build data entry panel and continue")
                        ReadEXCELsheets = False
                        Exit Try
                    Else
                        If Not AbsReceptor_DB_Flag Then
                            PD.RDBMC(0).needToRead_Receptor_DB = False
                        End If
                    End If

                End If

                If AbsReceptor_DB_MC_Flag Or _
                    (Receptor_DB_MC_Flag And PD.RDBMC(1).needToRead_Receptor_DB_MC) Then

                    Sheetname = "Receptor DB MC"
                    If Not LoadRecDBandRecDBMCdata(PDNS.XLS_ReceptorDBMC, Sheetname) Then
                        MsgBox("Error creating EXCEL sheet Receptor DB MC." & vbLf & "Unable to build data entry panel and continue")
                        ReadEXCELsheets = False
                        Exit Try
                    Else
                        If Not AbsReceptor_DB_MC_Flag Then
                            PD.RDBMC(1).needToRead_Receptor_DB_MC = False
                        End If
                    End If

                End If


            End If

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadEXCELsheets", ex.Message)


        End Try

    End Function
    ''' <summary>
    ''' Closes the workbook held in tEXL through COpenCloseExcelDB; msgFlag only controls whether a
    ''' failure is reported, since the failure is caught either way.
    ''' </summary>
    Public Sub GFcloseMyWorkbook(ByRef tEXL As structEXL, ByVal msgFlag As Boolean)

        Try

            Dim ocde As New COpenCloseExcelDB

            ocde.CloseExcelDB(tEXL)

        Catch ex As Exception
            If msgFlag Then
                GlobalCatchMessage("", "ModuleGlobalFuncs", "GFcloseMyWorkbook", ex.Message)
            End If
        End Try
    End Sub
    Public Sub NAR(ByVal o As Object)

        'Do nothing, serves as "no action required" placeholder

    End Sub

    'these routines are the bare bones level, they merely read in the data and put it in the data structure

    Public Function LoadRecDefnsData(ByRef tWSheet(,) As String, _
                                      ByVal SheetName As String) As Boolean

        ' Parses the 'Receptor Defns' sheet array (1-based rows and columns) into PD.RecDB. Rows 5
        ' to 65 are scanned; a row with text in column 3 is a parameter, and a row with column 3
        ' blank is a group heading whose column 2 text goes to RecDefns_GroupDescriptions.
        ' Parameters fill the parallel RecDefns_* arrays in sheet order, and RecDefns_Row_Count
        ' ends as their number.
        Dim str1 As String
        Dim strArr() As String
        Dim dim1 As Integer
        Dim groupCount As Integer = 0
        Dim theDatacount As Integer
        Dim theGroupCounter As Integer = -1
        Dim lastR1C1Row As Integer
        Dim i1 As Integer
        Dim i2 As Integer


        Try


            LoadRecDefnsData = False

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'this is the terminal row in the EXCEL sheet
            lastR1C1Row = 65

            ' 61 sheet rows (5 through 65) are covered, headings and parameters together.
            PD.RecDB.RecDefns_EXCEL_Row_Count = 1 + lastR1C1Row - 5


            For i1 = 5 To lastR1C1Row
                If (Trim(tWSheet(i1, 3)) <> "") Then
                    groupCount = groupCount + 1
                End If
            Next i1

            ' theDatacount is the upper bound for the parameter arrays. Example: 50 parameter rows
            ' give theDatacount = 49. The group array then gets upper bound 65 - 5 - 49 - 1 = 10,
            ' which is 11 slots for the 61 - 50 heading rows.
            theDatacount = groupCount - 1

            'resize dimensions for data to be read in

            ReDim PD.RecDB.RecDefns_GroupDescriptions(lastR1C1Row - 5 - theDatacount _
                                                      - 1)
            ReDim PD.RecDB.RecDefns_Tags(theDatacount)
            ReDim PD.RecDB.RecDefns_Descriptions(theDatacount)
            ReDim PD.RecDB.RecDefns_Descriptions_IndexIntoEXCELRecDefns(theDatacount)
            ReDim PD.RecDB.RecDefns_Units(theDatacount)
            ReDim PD.RecDB.RecDefns_Min(theDatacount)
            ReDim PD.RecDB.RecDefns_Max(theDatacount)
            ReDim PD.RecDB.RecDefns_ToolTip(theDatacount)
            ReDim PD.RecDB.RecDefns_RouteNumsStr(theDatacount)
            ' Each parameter holds at most 17 route numbers (second index 0 to 16); a longer list
            ' raises an index error that the handler reports, returning False.
            ReDim PD.RecDB.RecDefns_RouteNumbers(theDatacount, 16)
            ReDim PD.RecDB.RecDefns_RouteNumbersCount(theDatacount)
            ReDim PD.RecDB.RecDefns_Calculated(theDatacount)

            PD.RecDB.RecDefns_Row_Count = 0


            ' i1 starts at 4 so that i1 + 1 walks sheet rows 5 to 65, the same range counted
            ' above; the stored EXCEL index is that 1-based row.
            For i1 = 4 To lastR1C1Row - 1
                'is this a group description or a parameter?

                str1 = Trim(tWSheet(i1 + 1, 3))
                If (str1 = "") Then

                    theGroupCounter = theGroupCounter + 1

                    'is a group description
                    PD.RecDB.RecDefns_GroupDescriptions(theGroupCounter) = Trim(tWSheet(i1 + 1, 2))

                Else

                    'is a parameter

                    'set index back to the original 1 based index into the EXCEL sheet
                    PD.RecDB.RecDefns_Descriptions_IndexIntoEXCELRecDefns(PD.RecDB.RecDefns_Row_Count) = i1 + 1

                    ' The units text in column 3 is what marked this row as a parameter.
                    PD.RecDB.RecDefns_Units(PD.RecDB.RecDefns_Row_Count) = str1

                    '       1    Index
                    '       2    Parameter
                    '       3    Units
                    '       4    Min Value
                    '       5    Max Value
                    '       6    Tooltip
                    '       7    Route Numbers
                    '       8    Calculated Parameter

                    str1 = Trim(tWSheet(i1 + 1, 1))
                    PD.RecDB.RecDefns_Tags(PD.RecDB.RecDefns_Row_Count) = str1

                    'Parameter
                    str1 = Trim(tWSheet(i1 + 1, 2))
                    PD.RecDB.RecDefns_Descriptions(PD.RecDB.RecDefns_Row_Count) = str1

                    'Min Value
                    str1 = Trim(tWSheet(i1 + 1, 4))
                    ' The text NOT_ZERO becomes a tiny positive lower bound, and BIG_NUMBER below
                    ' becomes a huge upper bound. Other text goes through Val, which reads the
                    ' leading number and gives 0 for non-numeric text.
                    If str1 = "NOT_ZERO" Then
                        PD.RecDB.RecDefns_Min(PD.RecDB.RecDefns_Row_Count) = 1.0E-32
                    Else
                        PD.RecDB.RecDefns_Min(PD.RecDB.RecDefns_Row_Count) = Val(str1)
                    End If

                    'Max Value
                    str1 = Trim(tWSheet(i1 + 1, 5))
                    If str1 = "BIG_NUMBER" Then
                        PD.RecDB.RecDefns_Max(PD.RecDB.RecDefns_Row_Count) = 1.0E+32
                    Else
                        PD.RecDB.RecDefns_Max(PD.RecDB.RecDefns_Row_Count) = Val(str1)
                    End If

                    'ToolTip
                    str1 = Trim(tWSheet(i1 + 1, 6))
                    PD.RecDB.RecDefns_ToolTip(PD.RecDB.RecDefns_Row_Count) = str1

                    'Route Numbers
                    str1 = Trim(tWSheet(i1 + 1, 7))
                    PD.RecDB.RecDefns_RouteNumsStr(PD.RecDB.RecDefns_Row_Count) = str1
                    ' A blank route list still records the parameter, with a route count of 0,
                    ' after warning the user; the cursor is reset first so the message box shows a
                    ' normal pointer.
                    If str1 = "" Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        MsgBox("Zero entries for '" & Trim(tWSheet(i1 + 1, 2)) & "' route numbers")
                        PD.RecDB.RecDefns_RouteNumbersCount(PD.RecDB.RecDefns_Row_Count) = 0
                    Else
                        ' Example: "1, 3, 7" splits into three parts, storing 1, 3 and 7 at
                        ' positions 0 to 2 with a count of 3; the count is rewritten on each pass
                        ' but ends the same.
                        strArr = Split(str1, ",")
                        dim1 = UBound(strArr)
                        For i2 = 0 To dim1
                            PD.RecDB.RecDefns_RouteNumbers(PD.RecDB.RecDefns_Row_Count, i2) = CInt(Val(Trim(strArr(i2))))
                            PD.RecDB.RecDefns_RouteNumbersCount(PD.RecDB.RecDefns_Row_Count) = dim1 + 1
                        Next
                    End If

                    'Calculated Parameter
                    str1 = Trim(tWSheet(i1 + 1, 8))
                    PD.RecDB.RecDefns_Calculated(PD.RecDB.RecDefns_Row_Count) = str1

                    ' Advancing the row count last keeps all parallel arrays indexed by the same
                    ' parameter number.
                    PD.RecDB.RecDefns_Row_Count = PD.RecDB.RecDefns_Row_Count + 1

                End If
            Next i1

            LoadRecDefnsData = True

        Catch ex As Exception

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            GlobalCatchMessage("", "ModuleGlobalFuncs", "LoadRecDefnsData", ex.Message)

        Finally

            ' Finally restores the cursor on every path, including a thrown exception.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End Try

    End Function
    ''' <summary>
    ''' Loads one receptor database sheet. ReadFromDB_AllDataBounds first reads the sheet into
    ''' WSheetReceptor from the workbook path chosen by the global RDBorRDBMC, then
    ''' ReadFromDB_Receptor_DB_Parameters parses it. Either step failing shows a message and returns
    ''' False.
    ''' </summary>
    Public Function LoadRecDBandRecDBMCdata(ByRef WSheetReceptor(,) As String, _
                                            ByVal SheetName As String) As Boolean
        Dim i1 As Integer
        Dim thisC As Integer = 0

        Try

            LoadRecDBandRecDBMCdata = False

            If (Not ReadFromDB_AllDataBounds(WSheetReceptor, PDNS.DB, project_fullPath_Human_Receptor_database(RDBorRDBMC), SheetName, True)) Then
                MsgBox("Error reading EXCEL sheet Receptor DB." & vbLf & "Unable to build data entry panel and continue")
                Exit Try
            End If

            'read 'Receptor DB' or 'Receptor DB MC' parameters

            i1 = -1
            ' The sheet name selects the PD.RDBMC slot: 0 for Receptor DB, 1 for Receptor DB MC,
            ' and -1 is passed on for any other name.
            If SheetName = "Receptor DB" Then
                i1 = 0
            Else
                If SheetName = "Receptor DB MC" Then
                    i1 = 1
                End If
            End If
            If Not ReadFromDB_Receptor_DB_Parameters(i1, WSheetReceptor, SheetName) Then
                MsgBox("Error reading EXCEL sheet Receptor DB." & vbLf & "Unable to build data entry panel and continue")
                Exit Try
            End If


            LoadRecDBandRecDBMCdata = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "LoadRecDBandRecDBMCdata", ex.Message)

        End Try

    End Function
    ''' <summary>
    ''' Checks that the parsed Receptor Defns parameters line up with the receptor database chosen
    ''' by RDBorRDBMC. The counts must be equal, and each description must equal the database row at
    ''' the same position, ignoring case. The first mismatch is shown to the user and returns False,
    ''' so both sheets must be loaded first.
    ''' </summary>
    Public Function DescriptionsSetsMatch() As Boolean

        Dim Sheetname As String
        Dim i1 As Integer

        Try

            DescriptionsSetsMatch = False

            If RDBorRDBMC = 0 Then
                Sheetname = "'Receptor DB'"
            Else
                Sheetname = "'Receptor DB MC'"

            End If


            If PD.RecDB.RecDefns_Row_Count <> PD.RDBMC(RDBorRDBMC).RecDBandMC_Row_Count Then
                MsgBox("Error:" & vbLf & vbLf & _
                       "Description count = " & Str(PD.RecDB.RecDefns_Row_Count) & " in sheet 'Receptor Defns'" & vbLf & _
                       "does not match parameter count = " & Str(PD.RDBMC(RDBorRDBMC).RecDBandMC_Row_Count) & " in sheet " & Sheetname & vbLf & _
                       "Correct the EXCEL spreadsheet file and retry.")
                Exit Try
            End If

            ' The comparison is positional, so the same names in a different order still fail;
            ' with zero rows on both sides the loop is skipped and the result is True.
            For i1 = 0 To PD.RecDB.RecDefns_Row_Count - 1
                If PD.RecDB.RecDefns_Descriptions(i1).ToUpper <> PD.RDBMC(RDBorRDBMC).RecDBandMC_Row_Descriptions(i1).ToUpper Then
                    MsgBox("Error:" & vbLf & vbLf & _
                           "Description " & PD.RecDB.RecDefns_Descriptions(i1) & " in sheet 'Receptor Defns'" & vbLf & _
                           "does not match parameter " & PD.RDBMC(RDBorRDBMC).RecDBandMC_Row_Descriptions(i1) & " in sheet " & Sheetname & vbLf & _
                           "Correct the EXCEL spreadsheet file and retry.")
                    Exit Try
                End If
            Next i1

            DescriptionsSetsMatch = True

        Catch ex As Exception

            MsgBox("Fatal error trying to process function DescriptionsSetsMatch() in ModuleGlobalFuncs " & vbLf & ex.Message)
            GlobalCatchMessage("", "ModuleGlobalFuncs", "DescriptionsSetsMatch", ex.Message)
        End Try


    End Function
    ''' <summary>
    ''' Opens the chemical properties workbook and copies its 'Chemical DB' sheet into
    ''' PDNS.XLS_ChemicalDB through GetXLS_objArray. With flag "Reload", the Excel application is
    ''' bound again and its Workbooks collection refreshed before opening; otherwise sEXLinit must
    ''' already hold a bound collection. programLoc only labels the error message passed to
    ''' openWithPassword.
    ''' </summary>
    Public Function readChemicalDBFile(ByVal flag As String, _
                                       ByRef sEXLinit As structEXL, _
                                       ByRef programLoc As Integer) As Boolean

        Dim fullPath As String
        Dim sheetName As String
        Dim currentUserCulture As System.Globalization.CultureInfo

        readChemicalDBFile = False


        ' The user's culture is captured before the Try so that Finally can restore it whether the
        ' read succeeds, exits early or throws.
        currentUserCulture = System.Threading.Thread.CurrentThread.CurrentCulture

        Try


            'when the Excel culture override is on, run the Excel objects under en-US

            If EXCELcultureOverrideOn = "True" Then
                ' The test is against the string "True", so any other value, including a different
                ' casing, leaves the user's culture in place.
                Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            fullPath = project_fullPath_RISC_Chem_Properties_Database

            If flag = "Reload" Then
                If Not ModuleXPorVista.bindEXL(sEXLinit) Then Exit Try
                sEXLinit.EXLwkbs = sEXLinit.EXLapp.Workbooks
            End If

            If Not openWithPassword("ProgramLoc = " + Str(programLoc), sEXLinit, fullPath, "WORKBOOK_PASSWORD_PLACEHOLDER") Then Exit Try

            sheetName = "Chemical DB"
            ' The sheet is fetched by name and also activated in the application before its
            ' contents are copied.
            sEXLinit.EXLsheet = sEXLinit.EXLwkb.Worksheets(sheetName)
            sEXLinit.EXLapp.Sheets(sheetName).select()

            If Not GetXLS_objArray(sEXLinit, fullPath, sheetName, PDNS.XLS_ChemicalDB) Then Exit Try

            readChemicalDBFile = True

        Catch ex As Exception

            GlobalCatchMessage("", "ModuleGlobalFuncs", "readChemicalDBFile", ex.Message)

        Finally

            If EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = currentUserCulture
            End If

        End Try


    End Function

End Module
