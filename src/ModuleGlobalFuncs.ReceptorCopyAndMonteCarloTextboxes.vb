Option Strict Off
Option Explicit On


Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ModuleGlobalFuncs
    ''' <summary>
    ''' This appends one column block per mismatched receptor name to the in-memory sheet copy: 2
    ''' columns for RDB, 6 for RDBMC. It then advances the stored last columns and range labels and
    ''' reloads the sheet structure.
    ''' </summary>
    Public Function addUserUniqueRecDBMCsToXLSinternalDatabaseCopy(ByVal argRDBorRDBMC As Integer, ByVal SheetName As String, ByVal indexUniqueRecDBMCNamesIntoRecDBMCtbPRJ() As Integer, ByVal numSoilNameMismatches As Integer) As Boolean
        Dim row As Integer
        Dim col As Integer
        Dim newcol As Integer
        Dim indexOfUniqueDBMCName As Integer

        Dim par As Integer

        Dim lastcol_alpha As String = Nothing
        Dim theLabel As String

        Dim currentName As String
        Dim numMissing As Integer

        Dim irec As Integer
        Dim numStrGrpsPerOneRecMC As Integer = 0

        Try

            irec = argRDBorRDBMC

            Select Case argRDBorRDBMC

                Case Is = 0  ' RDB
                    numStrGrpsPerOneRecMC = 2

                Case Is = 1  ' RDBMC
                    numStrGrpsPerOneRecMC = 6

            End Select


            ' Starting at False makes every GoTo Line999 and the Catch return failure.
            addUserUniqueRecDBMCsToXLSinternalDatabaseCopy = False

            ''''''''''''''''''''''''''''''''''''''

            newcol = 2

            ' With zero mismatches nothing is appended, and only the reload below runs.
            For mismatch = 0 To numSoilNameMismatches - 1

                If argRDBorRDBMC = 0 Then
                    ' ReDim Preserve can only resize the last dimension, so each mismatch widens
                    ' the sheet copy by one block of columns and keeps the row count.
                    ReDim Preserve PDNS.XLS_ReceptorDB(PDNS.XLS_ReceptorDB.GetUpperBound(0), PDNS.XLS_ReceptorDB.GetUpperBound(1) + numStrGrpsPerOneRecMC)
                ElseIf argRDBorRDBMC = 1 Then
                    ReDim Preserve PDNS.XLS_ReceptorDBMC(PDNS.XLS_ReceptorDBMC.GetUpperBound(0), PDNS.XLS_ReceptorDBMC.GetUpperBound(1) + numStrGrpsPerOneRecMC)
                End If

                'The new parameter with the unique recDBMCs will be added to the last columns 
                'so use numbers above to update the XLS_ReceptorDB with the copy of the PRJ Panel

                currentName = Trim(PDNS.RecDBMCtbVerification(argRDBorRDBMC).recDBMCmismatchesPRJ(mismatch))
                ' This array must line up with recDBMCmismatchesPRJ and hold at least
                ' numSoilNameMismatches entries.
                indexOfUniqueDBMCName = indexUniqueRecDBMCNamesIntoRecDBMCtbPRJ(mismatch)

                For par = 0 To numStrGrpsPerOneRecMC - 1 ' in one loop add the paramdesc (the label) and the data from the PRJ copy of the unique recDBMC panel   

                    If argRDBorRDBMC = 0 Then
                        If par = 0 Then
                            ' under first label row in XLSrecDB/MC... Add column beginning the sequence of strings, the unique recDBMC name 
                            PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_variables_first_row, PD.RDBMC(irec).RecDBandMC_variables_last_col + 1) = currentName
                        End If

                        ' The source is the last numStrGrpsPerOneRecMC key columns already
                        ' present, so the new block repeats the layout of the block before it. For
                        ' example, with 6 groups and keys_last_col 20, source columns 15 to 20 are
                        ' copied.
                        PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_keys_first_row, PD.RDBMC(irec).RecDBandMC_data_last_col + 1 + par) = PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_keys_first_row, PD.RDBMC(irec).RecDBandMC_keys_last_col + 1 + par - numStrGrpsPerOneRecMC)
                        PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_variables_first_row + 1, PD.RDBMC(irec).RecDBandMC_variables_last_col + 1 + par) = PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_variables_first_row + 1, PD.RDBMC(irec).RecDBandMC_variables_last_col + 1 + par - numStrGrpsPerOneRecMC)

                    ElseIf argRDBorRDBMC = 1 Then
                        If par = 0 Then
                            ' under first label row after the others... Add column following the sequence of strings, the unique recDBMC name 
                            PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_variables_first_row, PD.RDBMC(irec).RecDBandMC_variables_last_col + 1) = currentName
                        End If

                        PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_keys_first_row, PD.RDBMC(irec).RecDBandMC_data_last_col + 1 + par) = PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_keys_first_row, PD.RDBMC(irec).RecDBandMC_keys_last_col + 1 + par - numStrGrpsPerOneRecMC)
                        PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_variables_first_row + 1, PD.RDBMC(irec).RecDBandMC_variables_last_col + 1 + par) = PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_variables_first_row + 1, PD.RDBMC(irec).RecDBandMC_variables_last_col + 1 + par - numStrGrpsPerOneRecMC)
                        ' under labels added above, the data is added below:

                    End If

                Next par

                ' copy the data from RecDBMCtbPRJ to Excel

                numMissing = 0
                Dim XLrow As Integer
                Dim XLactualRow As Integer
                Dim XLactualCol As Integer


                ' row runs over every data row of the sheet copy, and panel rows are addressed
                ' relative to it.
                For row = 0 To (PD.RDBMC(irec).RecDBandMC_data_last_row - PD.RDBMC(irec).RecDBandMC_data_first_row)


                    ' first check if data exists in one of the columns

                    XLrow = PD.RDBMC(argRDBorRDBMC).RecDBandMC_data_first_row + row
                    Dim strData As String
                    ' A row counts as missing when its units cell is blank. It gets no data, and
                    ' each later row reads panel row (row - numMissing), so the panel holds only
                    ' the non-blank rows packed together. For example, if sheet rows 0 to 2 have
                    ' row 1 blank, sheet row 2 takes panel row 1.
                    If argRDBorRDBMC = 0 Then
                        strData = Trim(PDNS.XLS_ReceptorDB(XLrow, PD.RDBMC(irec).RecDBandMC_units_first_col))
                    Else
                        strData = Trim(PDNS.XLS_ReceptorDBMC(XLrow, PD.RDBMC(irec).RecDBandMC_units_first_col))
                    End If
                    If strData = "" Then
                        numMissing = numMissing + 1
                        GoTo nextRow
                    End If

                    ' if data exists, go ahead and copy data into XLS_ReceptorDB or XLS_ReceptorDBMC 

                    XLactualRow = PD.RDBMC(irec).RecDBandMC_data_first_row + row

                    For col = 0 To numStrGrpsPerOneRecMC - 1

                        XLactualCol = PD.RDBMC(irec).RecDBandMC_data_last_col + 1 + col

                        If argRDBorRDBMC = 0 Then

                            PDNS.XLS_ReceptorDB(XLactualRow, XLactualCol) = PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(indexOfUniqueDBMCName).data(row - numMissing, col)
                        ElseIf argRDBorRDBMC = 1 Then
                            PDNS.XLS_ReceptorDBMC(XLactualRow, XLactualCol) = PD.RecDBMCtbPRJ(argRDBorRDBMC).LBpanels(indexOfUniqueDBMCName).data(row - numMissing, col)
                        End If

                    Next col

nextRow:

                Next row

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' the Excel sheet should be ready for changes in the data panels
                ' So update PD values so that the Interactions form can accomodate the new changes in the panel

                ' Update the column variables so this makes start of a change through the initialized set4TextBoxes subroutine (in ModuleGlobalFuncsC.vb)
                PD.RDBMC(irec).RecDBandMC_data_last_col = PD.RDBMC(irec).RecDBandMC_data_last_col + numStrGrpsPerOneRecMC

                ' If this fails, the function returns False, but the arrays stay widened and
                ' columns already advanced for this or earlier mismatches stay advanced.
                If convertIntegerToAlpha(PD.RDBMC(irec).RecDBandMC_data_last_col, lastcol_alpha) Then
                    PD.RDBMC(irec).RecDBandMC_data_last_col_Alpha = lastcol_alpha
                Else
                    GoTo Line999
                End If
                ' Str puts a leading space before positive numbers, so Trim is needed to build a
                ' range such as "C5:H40" from column C, row 5, column H and row 40.
                theLabel = PD.RDBMC(irec).RecDBandMC_data_first_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_data_first_row)) & ":" & PD.RDBMC(irec).RecDBandMC_data_last_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_data_last_row))

                If argRDBorRDBMC = 0 Then
                    ' newcol stays 2, so every mismatch overwrites the same label cell with the
                    ' range widened so far.
                    PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_data_label_row, newcol + 1) = theLabel
                ElseIf argRDBorRDBMC = 1 Then
                    PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_data_label_row, newcol + 1) = theLabel
                End If


                PD.RDBMC(irec).RecDBandMC_variables_last_col = PD.RDBMC(irec).RecDBandMC_variables_last_col + numStrGrpsPerOneRecMC

                If convertIntegerToAlpha(PD.RDBMC(irec).RecDBandMC_variables_last_col, lastcol_alpha) Then
                    PD.RDBMC(irec).RecDBandMC_variables_last_col_Alpha = lastcol_alpha
                Else
                    GoTo Line999
                End If

                theLabel = PD.RDBMC(irec).RecDBandMC_variables_first_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_variables_first_row)) & ":" & PD.RDBMC(irec).RecDBandMC_variables_last_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_variables_last_row))

                If argRDBorRDBMC = 0 Then
                    PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_variables_label_row, newcol + 1) = theLabel
                ElseIf argRDBorRDBMC = 1 Then
                    PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_variables_label_row, newcol + 1) = theLabel
                End If


                PD.RDBMC(irec).RecDBandMC_keys_last_col = PD.RDBMC(irec).RecDBandMC_keys_last_col + numStrGrpsPerOneRecMC

                If convertIntegerToAlpha(PD.RDBMC(irec).RecDBandMC_keys_last_col, lastcol_alpha) Then
                    PD.RDBMC(irec).RecDBandMC_keys_last_col_Alpha = lastcol_alpha
                Else
                    GoTo Line999
                End If

                theLabel = PD.RDBMC(irec).RecDBandMC_keys_first_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_keys_first_row)) & ":" & PD.RDBMC(irec).RecDBandMC_keys_last_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_keys_last_row))
                If argRDBorRDBMC = 0 Then
                    PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_keys_label_row, newcol + 1) = theLabel
                ElseIf argRDBorRDBMC = 1 Then
                    PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_keys_label_row, newcol + 1) = theLabel
                End If

                PD.RDBMC(irec).RecDBandMC_parameters_last_col = PD.RDBMC(irec).RecDBandMC_parameters_last_col + numStrGrpsPerOneRecMC

                If convertIntegerToAlpha(PD.RDBMC(irec).RecDBandMC_parameters_last_col, lastcol_alpha) Then
                    PD.RDBMC(irec).RecDBandMC_parameters_last_col_Alpha = lastcol_alpha
                Else
                    GoTo Line999
                End If

                theLabel = PD.RDBMC(irec).RecDBandMC_parameters_first_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_parameters_first_row)) & ":" & PD.RDBMC(irec).RecDBandMC_parameters_last_col_Alpha & Trim(Str(PD.RDBMC(irec).RecDBandMC_parameters_last_row))
                If argRDBorRDBMC = 0 Then
                    PDNS.XLS_ReceptorDB(PD.RDBMC(irec).RecDBandMC_parameters_label_row, newcol + 1) = theLabel
                ElseIf argRDBorRDBMC = 1 Then
                    PDNS.XLS_ReceptorDBMC(PD.RDBMC(irec).RecDBandMC_parameters_label_row, newcol + 1) = theLabel
                End If

            Next

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'address issues 706_OCR reported on 6/23/2015 by showing any added MC data to the internal EXCEL database file and the XLS_RecDB and XLS_RecDBMC copies in PDNS structure
            ' This is a follow-on to the solution of problem 503_GRP reported on 6/22/2015 implemented earlier today
            ' do this below for RecDB or RecDBMC depending on type of data added by the user as defined in the input function argument: argRDBorRDBMC

            If argRDBorRDBMC = 0 Then

                ' The reload runs once, after all blocks are appended. The needToRead flag is
                ' cleared only after a successful load, so a failed load leaves it set.
                If LoadRecDBandRecDBMCdata(PDNS.XLS_ReceptorDB, SheetName) = False Then
                    MsgBox("Error loading Human Receptor data into internal EXCEL database structure")
                    GoTo Line999
                End If

                PD.RDBMC(0).needToRead_Receptor_DB = False
            ElseIf argRDBorRDBMC = 1 Then


                If LoadRecDBandRecDBMCdata(PDNS.XLS_ReceptorDBMC, SheetName) = False Then
                    MsgBox("Error loading Human Receptor Monte Carlo data into internal EXCEL database structure")
                    GoTo Line999
                End If

                PD.RDBMC(1).needToRead_Receptor_DB = False

            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            addUserUniqueRecDBMCsToXLSinternalDatabaseCopy = True



            'end of address issues 706_OCR ...
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''

        Catch ex As Exception

            GlobalCatchMessage("", "ModuleGlobalFuncs", "addUserUniqueRecDBMCsToXLSinternalDatabaseCopy", ex.Message)
            GoTo Line999

        End Try

Line999:

    End Function
    Public Function makeMCname(ByVal prefix As String, ByVal rowIndex As Integer, ByVal dataColumnIndex_0_to_4 As Integer) As String
        ' For example, prefix "tb_", row 3 and column 2 give "tb_3_2". Trim removes the leading
        ' space that Str adds.
        Dim MCname As String = prefix & Trim(Str(rowIndex)) & "_" & Trim(Str(dataColumnIndex_0_to_4))

        Return MCname

    End Function
    ''' <summary>
    ''' This fetches the four boxes named "tb_&lt;row&gt;_1" through "tb_&lt;row&gt;_4" from the
    ''' panel. For example, row 3 gives "tb_3_1" to "tb_3_4".
    ''' </summary>
    Public Function get4TextBoxes(ByVal rowIndex As Integer, ByRef tb1 As numberTextBox.numberTextBox, ByRef tb2 As numberTextBox.numberTextBox,
                         ByRef tb3 As numberTextBox.numberTextBox, ByRef tb4 As numberTextBox.numberTextBox, ByRef PanelScrollArg As Panel) As Boolean

        Try


            get4TextBoxes = False

            ' The search stops at the first box not found. Boxes already returned through ByRef
            ' keep their values when the function returns False.
            If Not get1TextBox("tb_" & Trim(Str(rowIndex)) & "_" & "1", tb1, PanelScrollArg) Then
                MsgBox("Error retrieving textbox 1 in 'get4TextBoxes function'. ")
                GoTo Line999
            End If

            If Not get1TextBox("tb_" & Trim(Str(rowIndex)) & "_" & "2", tb2, PanelScrollArg) Then
                MsgBox("Error retrieving textbox 1 in 'get4TextBoxes function'. ")
                GoTo Line999
            End If

            If Not get1TextBox("tb_" & Trim(Str(rowIndex)) & "_" & "3", tb3, PanelScrollArg) Then
                MsgBox("Error retrieving textbox 1 in 'get4TextBoxes function'. ")
                GoTo Line999
            End If

            If Not get1TextBox("tb_" & Trim(Str(rowIndex)) & "_" & "4", tb4, PanelScrollArg) Then
                MsgBox("Error retrieving textbox 1 in 'get4TextBoxes function'. ")
                GoTo Line999
            End If


            get4TextBoxes = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncsC", "get4TextBoxes", ex.Message)
            GoTo Line999

        End Try

Line999:

    End Function

    Public Function get1TextBox(ByVal tAccessiblename As String, ByRef tbx As numberTextBox.numberTextBox, ByRef PanelScrollArg As Panel) As Boolean
        Dim Ctrl As Object
        Try
            get1TextBox = False

            For k As Integer = 0 To PanelScrollArg.Controls.Count - 1
                Ctrl = PanelScrollArg.Controls(k)
                ' This is an exact type match, so controls derived from numberTextBox are skipped.
                ' Only direct children of the panel are searched, and the first matching name
                ' wins.
                If Ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    ' tbx is overwritten for every numberTextBox scanned, so on failure it holds
                    ' the last one inspected. Callers must test the return value.
                    tbx = Ctrl
                    ' A box with an empty AccessibleName never matches, even if the requested name
                    ' is empty.
                    If tbx.AccessibleName <> "" Then
                        If tbx.AccessibleName = tAccessiblename Then
                            get1TextBox = True
                            GoTo Line999
                        End If
                    End If
                End If
            Next

Line999:

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "get1TextBox", ex.Message)

        End Try


    End Function


    Public Function setTextBoxStates(ByVal cbxSelectedText As String, ByRef tb1 As numberTextBox.numberTextBox, ByRef tb2 As numberTextBox.numberTextBox,
                         ByRef tb3 As numberTextBox.numberTextBox, ByRef tb4 As numberTextBox.numberTextBox, ByRef tb5 As TextBox) As Boolean

        ' ToUpper makes the match case-insensitive. It runs before the Try, so a Nothing argument
        ' throws to the caller.
        Dim selectedText As String = cbxSelectedText.ToUpper

        Try


            setTextBoxStates = False


            Select Case selectedText
                Case Is = "CONSTANT"
                    'constant selected, display textbox 1 only
                    tb1.Visible = True
                    tb2.Visible = False
                    tb3.Visible = False
                    tb4.Visible = False

                Case Is = "NORMAL"
                    tb1.Visible = True
                    tb2.Visible = True
                    tb3.Visible = True
                    tb4.Visible = True

                Case Is = "LOG-NORMAL"
                    tb1.Visible = True
                    tb2.Visible = True
                    tb3.Visible = True
                    tb4.Visible = True

                ' Uniform shows only boxes 3 and 4.
                Case Is = "UNIFORM"
                    tb1.Visible = False
                    tb2.Visible = False
                    tb3.Visible = True
                    tb4.Visible = True

                ' Triangular hides box 2 and shows boxes 1, 3 and 4.
                Case Is = "TRIANGULAR"
                    tb1.Visible = True
                    tb2.Visible = False
                    tb3.Visible = True
                    tb4.Visible = True

                ' Unmatched text leaves visibility unchanged, and the function still returns True
                ' after the message.
                Case Else
                    MsgBox("No match in setTextBoxStates()")


            End Select


            setTextBoxStates = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "setTextBoxStates", ex.Message)

        End Try

    End Function


    ''' <summary>
    ''' This finds the first numberTextBox on the panel whose AccessibleName equals the sender's and
    ''' returns it in tbx.
    ''' </summary>
    Public Function compareMCtextBoxNames(ByRef sender As Object, ByRef tbx As numberTextBox.numberTextBox, ByRef PanelScrollArg As Panel) As Boolean
        Dim Ctrl As Object
        Try
            compareMCtextBoxNames = False

            For k As Integer = 0 To PanelScrollArg.Controls.Count - 1
                Ctrl = PanelScrollArg.Controls(k)
                If Ctrl.GetType Is GetType(numberTextBox.numberTextBox) Then
                    tbx = Ctrl
                    If tbx.AccessibleName <> "" Then
                        ' sender must be a numberTextBox. Any other type throws in CType, and the
                        ' Catch leaves the result False. The search can return sender itself,
                        ' since it shares its own name.
                        If tbx.AccessibleName = CType(sender, numberTextBox.numberTextBox).AccessibleName Then
                            compareMCtextBoxNames = True
                            GoTo Line999
                        End If
                    End If
                End If
            Next

Line999:

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "compareMCtextBoxNames", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' This builds the project soil panels from the loaded soil database: one panel per soil, with
    ''' row labels taken from the database row names.
    ''' </summary>
    Public Function create_SOILtbPRJandEXCEL_fromSoilStructure(ByRef SOILDB As FandT_DB_Soil_from_file, ByRef SOILtbPRJ As LBsoilData, ByVal use_dataPacketsStrFlag As Boolean, ByVal SaveFileFlag As Boolean) As Boolean
        'FYI: SaveFileFlag is currently not used
        Dim si, i, j As Integer
        Try
            create_SOILtbPRJandEXCEL_fromSoilStructure = False
            ' activated becomes True only after every soil is copied. Zero packets returns True
            ' with activated still False.
            SOILtbPRJ.activated = False

            ' create EXCEL database soil data

            'set PD values so expanding the soil data panels will work and load the files correctly


            'the following value is not necessarily correct because of the way LBsoilData is copied in the process of setting up Monte Carlo 
            'so don't use it : numsoils = PDNS.XLS_USERPRJsoilsChem.GetUpperBound(1) - 2

            If SOILDB.Soil_data_packets_count = 0 Then
            End If


            If SOILDB.Soil_data_packets_count > 0 Then

                SOILtbPRJ.numSoilsInUse = SOILDB.Soil_data_packets_count
                ' Rows 0 through GetUpperBound - 1 are used, so the last entry of Soil_rowNames is
                ' not copied into paramDesc.
                SOILtbPRJ.numLBrows = SOILDB.Soil_rowNames.GetUpperBound(0) ' dimension out 1 less than the index of Upperbound dimension index
                ' numLBcols is taken from soil 0's highestIndex. A soil with a higher
                ' highestIndex gets a panel wide enough for its own columns.
                SOILtbPRJ.numLBcols = SOILDB.Soil_dataPacketsFlags(0).highestIndex + 1 ' same as dimension out 1 less than the index of Upperbound dimension 


                ReDim SOILtbPRJ.soilNamesInUse(SOILtbPRJ.numSoilsInUse - 1)

                ReDim SOILtbPRJ.paramDesc(SOILtbPRJ.numLBrows - 1)

                ReDim SOILtbPRJ.LBpanels(SOILtbPRJ.numSoilsInUse - 1)
                For si = 0 To SOILtbPRJ.numLBrows - 1
                    SOILtbPRJ.paramDesc(si) = SOILDB.Soil_rowNames(si)
                Next

                For si = 0 To SOILtbPRJ.numSoilsInUse - 1

                    SOILtbPRJ.soilNamesInUse(si) = SOILDB.Soil_Types(si)

                    ReDim SOILtbPRJ.LBpanels(si).data(SOILtbPRJ.numLBrows - 1, Math.Max(SOILtbPRJ.numLBcols, SOILDB.Soil_dataPacketsFlags(si).highestIndex + 1) - 1)

                    If use_dataPacketsStrFlag Then
                        For j = 0 To SOILtbPRJ.numLBrows - 1
                            ' Column 0 always comes from Soil_dataPacketsStr. The flag only
                            ' chooses the source for columns 1 and up.
                            SOILtbPRJ.LBpanels(si).data(j, 0) = SOILDB.Soil_dataPacketsStr(j, si).Item(0)
                            For i = 1 To SOILDB.Soil_dataPacketsFlags(si).highestIndex
                                SOILtbPRJ.LBpanels(si).data(j, i) = SOILDB.Soil_dataPacketsStr(j, si).Item(i)
                            Next i
                        Next j

                    Else
                        ' This code block is bad and salts doesn't read in properly
                        For j = 0 To SOILtbPRJ.numLBrows - 1
                            SOILtbPRJ.LBpanels(si).data(j, 0) = SOILDB.Soil_dataPacketsStr(j, si).Item(0)
                            For i = 1 To SOILDB.Soil_dataPacketsFlags(si).highestIndex
                                SOILtbPRJ.LBpanels(si).data(j, i) = SOILDB.Soil_dataPacketsStrOrg(j, si).Item(i)
                            Next i
                        Next j

                    End If


                Next si

                SOILtbPRJ.activated = True

            End If


            create_SOILtbPRJandEXCEL_fromSoilStructure = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "create_SOILtbPRJandEXCEL_fromSoilStructure", ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' This loads the soil database into PD.SOILDB and then checks the spreadsheet copy for soils
    ''' that are not in that database.
    ''' </summary>
    Public Function createEXCEL_SOILdataPacketStructurePairsFromPRJfile() As Boolean
        'create the soil data packet string structures to allow for the opening of the soil databases menu selections from the input data menu options
        ' If there are no user unique opened soil data packets (from the PRJ file data or user selections after input data menu selections) proceed to next step
        Try
            createEXCEL_SOILdataPacketStructurePairsFromPRJfile = False


            ' needToRead_FandT_DB_soil is cleared only after a successful read, so a failed read
            ' is retried on the next call.
            If Not GetTheSoilDBdata(PDNS.DB, PD.SOILDB) Then
                GoTo Line999
            End If

            ' Set the flag to alert that the soil database no longer needs to be read again.  


            PD.SOILDB.needToRead_FandT_DB_soil = False

            ' The EXCEL sheet PRJname_DB is supposed to show the substances, properties, and their data. 

            ' Added 7/16/2015: need to check if there are no user-unique soils added from the PRJ file on the XLS EXCEL sheet
            ' To accomplish this, compare the EXCEL soil names with the official soil database names, then find the names 

            ' Ensure the XLS file is upto date with the XLS variable structure in PDNS
            ' the following function assumes so


            If Not checkForNoUserUniqueSoilsInPRJfile() Then
                GoTo Line999
            End If

            createEXCEL_SOILdataPacketStructurePairsFromPRJfile = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "createEXCEL_SOILdataPacketStructurePairsFromPRJfile", ex.Message)

        End Try

Line999:

    End Function

End Module
