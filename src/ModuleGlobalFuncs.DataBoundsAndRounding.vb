Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Math
Imports RISC5.MainSteps

Partial Module ModuleGlobalFuncs

#Region "Rounding and Conversions"

    ''' <summary>
    ''' Treats the input string as a TextBox entry, converts to a VB.NET number
    ''' then rounds to myPrecision significant figures.
    ''' The point here is to preserve the number of sig figures of the original TextBox string
    ''' when new data is entered.
    ''' </summary>
    ''' <param name="strIn">TextBox value as a string</param>
    ''' <param name="newStr">output string after rounding, also a string in VB.NET form</param>
    ''' <param name="myPrecision">number of significant figures</param>
    ''' <returns>true if successful</returns>
    Public Function myRoundingRoutine(ByVal strIn As String, ByRef newStr As String, ByVal myPrecision As Integer) As Boolean
        ' Starts as False so any failure, including the inner Catch that exits early, reports
        ' failure to the caller.
        myRoundingRoutine = False
        Dim strOld As String
        Try
            ' Input that fails myIsNumeric is passed through to newStr unchanged, and the function
            ' still returns True.
            If myIsNumeric(strIn) Then
                Try
                    ' Round the value to significant digits
                    strOld = strIn
                    ' Val always reads a period as the decimal point and stops at the first
                    ' character it cannot parse, so "1,5" gives 1; numberContainsComma exists to
                    ' catch that case before this point.
                    Dim X As Double = Val(strIn)
                    ' Log10(0) is negative infinity, so zero is handled here and always gives
                    ' "0.0", whatever myPrecision is.
                    If X = 0 Then
                        newStr = "0.0"
                        ' Exit Try jumps past the inner End Try to the line that sets the result
                        ' to True.
                        Exit Try
                    End If
                    Dim Y As Double
                    Dim ORDER As Integer
                    ' Log10 is only defined for positive numbers, so the negative branch below
                    ' drops the sign, rounds the magnitude, then puts the sign back.
                    If X > 0 Then
                        Y = Log10(X)
                        ' location of first sig fig in X
                        ORDER = CInt(-Y)
                        ' shift X so that all sig figs are greater than 1
                        ' and round the value so that decimal point
                        ' is one space past the last significant figure
                        X = X * 10 ^ (ORDER + myPrecision)
                        X = Round(X, 0)
                        ' Shift X back to the original position
                        X = X * 10 ^ (-(ORDER + myPrecision))
                        ' Str puts a leading space in front of positive numbers to hold the sign,
                        ' and Trim removes it.
                        newStr = Trim(Str(X))
                        Exit Try
                    Else
                        ' The magnitude gets the same shift and round as the positive branch, so
                        ' keep the two branches in step.
                        X = -X
                        Y = Log10(X)
                        ' location of first sig fig in X
                        ORDER = CInt(-Y)
                        ' shift X so that all sig figs are greater than 1
                        ' and round the value so that decimal point
                        ' is one space past the last significant figure
                        X = X * 10 ^ (ORDER + myPrecision)
                        X = Round(X, 0)
                        ' Shift X back to the original position
                        X = X * 10 ^ (-(ORDER + myPrecision))
                        X = -X
                        newStr = Trim(Str(X))
                    End If
                Catch ex As Exception
                    ' Shows a message, then leaves the function with the result still False.
                    MsgBox("Error processing textbox entry  '" & strOld & "'  Unable to continue")
                    Exit Function
                End Try
            Else
                newStr = strIn
            End If
            myRoundingRoutine = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "myRoundingRoutine", ex.Message)
        End Try
    End Function

#End Region


#Region "Reset DC Concentrations"

    ''' <summary>
    ''' Resets the default chemical concentrations selected in Step 3a.
    ''' Also resets the default 'use default' key so that the user has to select
    ''' defaults. This is a quick fix... 
    ''' </summary>
    Public Function resetDCconcentrations() As Boolean
        ' Only reaches True when every chemical has been processed without an exception.
        resetDCconcentrations = False
        Try
            Dim DCcount As Integer
            Dim Sourcecount As Integer
            Dim counter As Integer

            ' Both completion flags are rebuilt as new two-element arrays, so the sources must be
            ' completed again after a reset.
            PD.DCsourcesInUseCompleted = New Boolean(1) {}
            PD.DCsourcesInUseCompleted(0) = False
            PD.DCsourcesInUseCompleted(1) = False
            PD.DCMCsourcesInUseCompleted = New Boolean(1) {}
            PD.DCMCsourcesInUseCompleted(0) = False
            PD.DCMCsourcesInUseCompleted(1) = False

            For DCcount = 0 To PDNS.CHEM.Chem_totalCount - 1
                ' Only chemicals that are both in use and still marked to use defaults are reset.
                ' Clearing the UseDefaults flag at the end of this block means a second call skips
                ' them.
                If PDNS.CHEM.Chem_inUse(DCcount) = True And PDNS.CHEM.Chem_inUse_UseDefaults(DCcount) = True Then
                    ' The degradation rates are only refilled when Step 3a has already been
                    ' completed.
                    If PD.Step_3a_complete Then
                        ' There are five degradation entries, indexes 0 to 4. Only entries whose
                        ' UseDefault is 0 are overwritten, and each is then marked 1.
                        For counter = 0 To 4 ' total degradation rates
                            If PD.DegradationUseDefault(counter, DCcount) = 0 Then
                                ' Index 4 always gets a fixed value of 3.0. Indexes 0 to 3 take
                                ' element 0 of the low-degradation data packet.
                                If counter = 4 Then
                                    PD.DegradationValueStr(counter, DCcount) = Trim(Str(3.0))
                                Else
                                    PD.DegradationValueStr(counter, DCcount) = CStr(PDNS.CHEM.Chem_dataPacketsStr(DCcount, DEGRADE_LO_PACKET_NUMBER)(0))
                                End If
                                ' The reference text for all five entries comes from element 1 of
                                ' the same packet.
                                PD.DegradationReferenceStr(counter, DCcount) = CStr(PDNS.CHEM.Chem_dataPacketsStr(DCcount, DEGRADE_LO_PACKET_NUMBER)(1))
                                PD.DegradationUseDefault(counter, DCcount) = 1
                            End If
                        Next
                    End If
                    ' MWinclude and MolecularWeightStr are indexed by source only, not by
                    ' chemical, so every matching chemical writes the same values to them.
                    For Sourcecount = 0 To PD.NumberSourceTypes - 1
                        'for calculation of concentration
                        PD.SourceUseDefaultValuesFlag(Sourcecount, DCcount) = True
                        'for determination of IA
                        PD.MWinclude(Sourcecount) = False 'determine MW inclusion
                        PD.MolecularWeightStr(Sourcecount) = "85" 'operates as a flag to determine existence of default values for SIA
                    Next
                    ' The six RDC default flags (0 to 5) are only set when at least one source
                    ' type exists.
                    If PD.NumberSourceTypes > 0 Then
                        For counter = 0 To 5
                            PD.RDC.DCuseDefaultValuesFlag(counter, DCcount) = True
                        Next
                    End If
                    ' Must stay after the resets above. It marks this chemical as already reset.
                    PDNS.CHEM.Chem_inUse_UseDefaults(DCcount) = False
                End If
            Next
            resetDCconcentrations = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "resetDCconcentrations", ex.Message)
        End Try
    End Function

#End Region

#Region "Familiar..and should generate errors"
    ''' <summary>
    ''' Checks whether a VB.NET number (as a string) contains a comma and returns
    ''' true if this is the case.
    ''' </summary>
    ''' <param name="numberStr">Number as a string; text from a textbox, for
    ''' example.</param>
    ''' <param name="description">
    ''' Any description of the numeric string that needs to be in the message
    ''' to the user.
    ''' </param>
    ''' <returns>Returns true if the numberStr includes a ','</returns>
    Public Function numberContainsComma(ByVal numberStr As String, _
                                        ByVal description As String) As Boolean
        ' Starts as True, so an exception inside the Try also reports the number as containing a
        ' comma.
        numberContainsComma = True
        Try
            ' Does the string contain a comma?
            If InStr(numberStr, ",") > 0 Then
                ' Yes
                If description.Length > 0 Then
                    ' When a comma is present, description must not be Nothing. Reading .Length on
                    ' Nothing raises an error that is caught below, and the result stays True.
                    MsgBox(description & vbLf & "Value =  " & numberStr & "  contains a comma (,)" & vbLf & vbLf & "Comma (,) is not valid in a number." & vbLf & "Decimal numbers must use periods (.) not commas (,).")
                Else
                    MsgBox("Number " & numberStr & " contains a comma (,)" & vbLf & "Comma (,) is not valid for a number." & vbLf & "Decimal numbers must use periods (.) not commas (,).")
                End If
            Else
                ' This is the only path that returns False.
                numberContainsComma = False
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "numberContainsComma", ex.Message)
        End Try
    End Function

#End Region

#Region "GFWT Debug"

    ''' <summary>
    ''' Sets 'checkmarks' next to all the Debug items in menu bar of the MainSteps Form.
    ''' Uses MainSteps.EXCELcompareOn and MainSteps.GWFTfortranCode as set into this
    ''' module. 
    ''' </summary>
    ''' <returns>true if successful</returns>
    Public Function setDebugCheckmarks() As Boolean
        ' Any GWFTfortranCode value other than the four listed leaves the GWFT menu items as they
        ' were, but still returns True.
        setDebugCheckmarks = False
        Try
            With MainSteps
                ' The On and Off items are always set as opposites, so exactly one of them is
                ' checked.
                If EXCELcompareOn Then
                    .Debug_EXCEL_On.Checked = True
                    .Debug_EXCEL_Off.Checked = False
                Else
                    .Debug_EXCEL_On.Checked = False
                    .Debug_EXCEL_Off.Checked = True
                End If
                ' Each branch checks one GWFT item and clears the other three, so the four behave
                ' like one choice.
                If GWFTfortranCode = "QuickWin" Then
                    .Debug_GWFT_Quickwin.Checked = True
                    .Debug_GWFT_DLLrelativePath.Checked = False
                    .Debug_GWFT_DLLfixedPath.Checked = False
                    .Debug_GWFT_SelectAtRunTime.Checked = False
                ElseIf GWFTfortranCode = "DLLrelative" Then
                    .Debug_GWFT_Quickwin.Checked = False
                    .Debug_GWFT_DLLrelativePath.Checked = True
                    .Debug_GWFT_DLLfixedPath.Checked = False
                    .Debug_GWFT_SelectAtRunTime.Checked = False
                ElseIf GWFTfortranCode = "DLLfixed" Then
                    .Debug_GWFT_Quickwin.Checked = False
                    .Debug_GWFT_DLLrelativePath.Checked = False
                    .Debug_GWFT_DLLfixedPath.Checked = True
                    .Debug_GWFT_SelectAtRunTime.Checked = False
                ElseIf GWFTfortranCode = "FortranSelect" Then
                    .Debug_GWFT_Quickwin.Checked = False
                    .Debug_GWFT_DLLrelativePath.Checked = False
                    .Debug_GWFT_DLLfixedPath.Checked = False
                    .Debug_GWFT_SelectAtRunTime.Checked = True
                End If
            End With
            setDebugCheckmarks = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "setDebugCheckmarks", ex.Message)
        End Try
    End Function

#End Region

#Region "app_path: 1. fortran dlls and 2. user program data directory in documents folder"

    ''' <summary>
    ''' Saves the fullpathfilename string to a save file within the user app_data directory.
    ''' </summary>
    ''' <param name="type">Extension added to file name (..\FORinPath & type & .txt</param>
    ''' <param name="fullPathFileName">Fully qualified pathfilename to save</param>
    ''' <returns>True if successfully saved.</returns>
    ''' <remarks>
    ''' These files - FORinPath*.txt include the following fully-qualified pathfilenames for the following variable names
    ''' 
    ''' RISC5.GWFT:  in ModuleGlobalVariables.vb, public const GWFT_FIXED_DLL_NAME = "RISC5.dll" " 
    ''' RISC5Steps:  in ModuleRISCdllpath.vb, public const DEFAULT_RUNSTEPS_DLL = "DLLsteps.dll"
    ''' 
    ''' The current public copy of the DLLsteps.dll is in a relative path to the installation 
    ''' directory -> DLLsteps.dll -> .\BIN\RISC_DLLS\DLLsteps.dll
    ''' 
    ''' The fileNames found in each are
    ''' 
    ''' FORinPathGWFTRLSE.txt
    ''' FORinPathMAIN.txt
    ''' 
    ''' Change from RISC5 to RISC5RLSE
    ''' 
    ''' </remarks>
    Public Function saveFortranPath(ByVal type As String, ByVal fullPathFileName As String)
        ' Only set to True after the path has been written.
        saveFortranPath = False
        ' loc records the last step reached, so the error message shows whether creating the file,
        ' the writer, or the write itself failed.
        Dim loc As Integer = 0
        Dim fs As FileStream
        Dim streamWriter As StreamWriter
        Try
            ' Change from RISC5 to RISC5RLSE
            Dim fileName As String = RISC5userDirPath & "\FORinPath" & type & ".txt"
            loc = 1
            ' FileMode.Create replaces any existing file, so the file always holds only the latest
            ' path.
            fs = New FileStream(fileName, FileMode.Create)
            loc = 2
            streamWriter = New StreamWriter(fs)
            loc = 3
            ' Writes one line containing the full path.
            streamWriter.WriteLine("{0}", fullPathFileName)
            loc = 4
            saveFortranPath = True
        Catch ex As Exception
            GlobalCatchMessage("Loc = " & Str(loc), "ModuleGlobalFuncs", "saveFortranPath", ex.Message)
        Finally
            ' The writer is closed first so its buffered text is flushed to the stream before the
            ' stream itself is closed.
            If streamWriter IsNot Nothing Then streamWriter.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

    End Function

#End Region

#Region "Database data bounds"

    ''' <summary>
    ''' Reads the data bounds and initial chemical parameters of the chemical database
    ''' for the project, or resizes the chemical arrays when the names were already read.
    ''' </summary>
    ''' <returns>true if successful</returns>
    Public Function getChemDataBoundsPRJ() As Boolean
        getChemDataBoundsPRJ = False
        Try
            Dim lastIndex As Integer
            Dim sheetName As String = "Chemical DB"
            ' The first call reads the bounds and initial parameters from the workbook. Later
            ' calls only resize the arrays to match the names that are already loaded.
            If PDNS.CHEM.needToRead_Chem_DB_names Then
                If Not ReadFromDB_AllDataBounds(PDNS.XLS_ChemicalDB, PDNS.DB, project_fullPath_RISC_Chem_Properties_Database, "Chemical DB", True) OrElse Not ReadFromDB_InitialChemicalParameters_PRJ(PDNS.XLS_ChemicalDB, PDNS.CHEM, PDNS.DB) Then
                    Exit Function
                End If
                ' Cleared here so that later calls take the resize branch instead of reading the
                ' workbook again.
                PDNS.CHEM.needToRead_Chem_DB_names = False
            Else
                ' The count is one more than the upper bound of Chem_names. For example, names 0
                ' to 49 give a count of 50.
                PDNS.CHEM.Chem_totalCount = PDNS.CHEM.Chem_names.GetUpperBound(0) + 1
                lastIndex = PDNS.CHEM.Chem_totalCount - 1
                ' ReDim without Preserve leaves these four arrays empty at the new size, so any
                ' earlier values in them are discarded.
                ReDim PDNS.CHEM.Chem_DegradationRateLowDefault(lastIndex)
                ReDim PDNS.CHEM.Chem_DegradationRateLowDefaultSelected(lastIndex)
                ReDim PDNS.CHEM.Chem_parameterDegrRateHigh(lastIndex)
                ReDim PDNS.CHEM.Chem_parameterMCL(lastIndex)
            End If
            getChemDataBoundsPRJ = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "getChemDataBoundsPRJ", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads the data bounds and initial chemical parameters of the chemical database
    ''' into the given database structure.
    ''' </summary>
    ''' <param name="DB_XLS">database structure that receives the bounds</param>
    ''' <returns>true if successful</returns>
    Public Function getChemDataBoundsXLS(ByRef DB_XLS As MainSteps.DBchemEcoData) As Boolean
        getChemDataBoundsXLS = False
        Try
            Dim sheetName As String = "Chemical DB"
            ' This reads into the DB_XLS argument rather than PDNS.DB, and it reads the workbook
            ' on every call.
            If Not ReadFromDB_AllDataBounds(PDNS.XLS_ChemicalDB, DB_XLS, project_fullPath_RISC_Chem_Properties_Database, "Chemical DB", True) OrElse Not ReadFromDB_InitialChemicalParameters_XLS(PDNS.XLS_ChemicalDB, DB_XLS) Then
                Exit Function
            End If
            getChemDataBoundsXLS = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "getChemDataBoundsXLS", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds the rows and columns of the Title, Parameters, Keys, Units, Data,
    ''' Footnotes and Variables sections of a database sheet.
    ''' </summary>
    ''' <param name="sEXLall">Excel sheet contents</param>
    ''' <param name="DB">database structure that receives the bounds</param>
    ''' <param name="fullPath">fully qualified path of the workbook</param>
    ''' <param name="sheetName">name of the worksheet</param>
    ''' <param name="keysFlag">true if the sheet has a Keys section</param>
    ''' <returns>true if successful</returns>
    Public Function ReadFromDB_AllDataBounds(ByRef sEXLall As MainSteps.structEXL, ByRef DB As MainSteps.DBchemEcoData, ByVal fullPath As String, ByVal sheetName As String, ByVal keysFlag As Boolean) As Boolean
        Dim paramName As String
        Dim firstCol As Integer
        Dim firstColAlpha As String
        Dim lastCol As Integer
        Dim lastColAlpha As String
        Dim lastRow As Integer
        Dim firstRow As Integer
        ' The same searchRow and searchLimit are passed to every findParamBound call below, and
        ' each label row is read back as searchRow - 1. Because of that, the order of these calls
        ' is part of the lookup.
        Dim searchRow As Integer = 1
        Dim searchLimit As Integer = 20
        Try
            ReadFromDB_AllDataBounds = False
            ' Any section that is not found stops the function with False. Sections found before
            ' it keep the values already written to DB.
            If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Title", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            ' Title and Units store rows and columns only; they have no label row and no letter
            ' columns.
            DB.Sheet_title_first_row = firstRow
            DB.Sheet_title_last_row = lastRow
            DB.Sheet_title_first_col = firstCol
            DB.Sheet_title_last_col = lastCol
            If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Parameters", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_parameters_label_row = searchRow - 1
            DB.Sheet_parameters_first_row = firstRow
            DB.Sheet_parameters_last_row = lastRow
            DB.Sheet_parameters_first_col = firstCol
            DB.Sheet_parameters_last_col = lastCol
            DB.Sheet_parameters_first_col_Alpha = firstColAlpha
            DB.Sheet_parameters_last_col_Alpha = lastColAlpha
            ' When keysFlag is False, the Keys fields in DB are left as they were.
            If keysFlag Then
                If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Keys", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                    Exit Function
                End If
                DB.Sheet_keys_label_row = searchRow - 1
                DB.Sheet_keys_first_row = firstRow
                DB.Sheet_keys_last_row = lastRow
                DB.Sheet_keys_first_col = firstCol
                DB.Sheet_keys_last_col = lastCol
                DB.Sheet_keys_first_col_Alpha = firstColAlpha
                DB.Sheet_keys_last_col_Alpha = lastColAlpha
            End If
            If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Units", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_units_first_row = firstRow
            DB.Sheet_units_last_row = lastRow
            DB.Sheet_units_first_col = firstCol
            DB.Sheet_units_last_col = lastCol
            If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Data", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_data_label_row = searchRow - 1
            DB.Sheet_data_first_row = firstRow
            DB.Sheet_data_first_col = firstCol
            DB.Sheet_data_last_row = lastRow
            DB.Sheet_data_last_col = lastCol
            DB.Sheet_data_first_col_Alpha = firstColAlpha
            DB.Sheet_data_last_col_Alpha = lastColAlpha
            If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Footnotes", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_footnotes_label_row = searchRow - 1
            DB.Sheet_footnotes_first_row = firstRow
            DB.Sheet_footnotes_first_col = firstCol
            DB.Sheet_footnotes_last_row = lastRow
            DB.Sheet_footnotes_last_col = lastCol
            DB.Sheet_footnotes_first_col_Alpha = firstColAlpha
            DB.Sheet_footnotes_last_col_Alpha = lastColAlpha
            If Not findParamBound(sEXLall, fullPath, sheetName, 2, "Variables", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_variables_label_row = searchRow - 1
            DB.Sheet_variables_first_row = firstRow
            DB.Sheet_variables_first_col = firstCol
            DB.Sheet_variables_last_row = lastRow
            DB.Sheet_variables_last_col = lastCol
            DB.Sheet_variables_first_col_Alpha = firstColAlpha
            DB.Sheet_variables_last_col_Alpha = lastColAlpha
            ReadFromDB_AllDataBounds = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_AllDataBounds", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds the rows and columns of the Title, Parameters, Keys, Units, Data,
    ''' Footnotes and Variables sections of a database sheet.
    ''' </summary>
    ''' <param name="WSheetAll">worksheet contents as a string array</param>
    ''' <param name="DB">database structure that receives the bounds</param>
    ''' <param name="fullPath">fully qualified path of the workbook</param>
    ''' <param name="sheetName">name of the worksheet</param>
    ''' <param name="keysFlag">true if the sheet has a Keys section</param>
    ''' <returns>true if successful</returns>
    Public Function ReadFromDB_AllDataBounds(ByRef WSheetAll As String(,), ByRef DB As MainSteps.DBchemEcoData, ByVal fullPath As String, ByVal sheetName As String, ByVal keysFlag As Boolean) As Boolean
        ' This overload takes the sheet as a string array instead of a structEXL. Otherwise it
        ' matches the one above, so changes to the section order or fields need to be made in
        ' both.
        Dim paramName As String
        Dim firstCol As Integer
        Dim firstColAlpha As String
        Dim lastCol As Integer
        Dim lastColAlpha As String
        Dim lastRow As Integer
        Dim firstRow As Integer
        Dim searchRow As Integer = 1
        Dim searchLimit As Integer = 20
        Try
            ReadFromDB_AllDataBounds = False
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Title", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_title_first_row = firstRow
            DB.Sheet_title_last_row = lastRow
            DB.Sheet_title_first_col = firstCol
            DB.Sheet_title_last_col = lastCol
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Parameters", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_parameters_label_row = searchRow - 1
            DB.Sheet_parameters_first_row = firstRow
            DB.Sheet_parameters_last_row = lastRow
            DB.Sheet_parameters_first_col = firstCol
            DB.Sheet_parameters_last_col = lastCol
            DB.Sheet_parameters_first_col_Alpha = firstColAlpha
            DB.Sheet_parameters_last_col_Alpha = lastColAlpha
            If keysFlag Then
                If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Keys", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                    Exit Function
                End If
                DB.Sheet_keys_label_row = searchRow - 1
                DB.Sheet_keys_first_row = firstRow
                DB.Sheet_keys_last_row = lastRow
                DB.Sheet_keys_first_col = firstCol
                DB.Sheet_keys_last_col = lastCol
                DB.Sheet_keys_first_col_Alpha = firstColAlpha
                DB.Sheet_keys_last_col_Alpha = lastColAlpha
            End If
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Units", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_units_first_row = firstRow
            DB.Sheet_units_last_row = lastRow
            DB.Sheet_units_first_col = firstCol
            DB.Sheet_units_last_col = lastCol
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Data", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_data_label_row = searchRow - 1
            DB.Sheet_data_first_row = firstRow
            DB.Sheet_data_first_col = firstCol
            DB.Sheet_data_last_row = lastRow
            DB.Sheet_data_last_col = lastCol
            DB.Sheet_data_first_col_Alpha = firstColAlpha
            DB.Sheet_data_last_col_Alpha = lastColAlpha
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Footnotes", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_footnotes_label_row = searchRow - 1
            DB.Sheet_footnotes_first_row = firstRow
            DB.Sheet_footnotes_first_col = firstCol
            DB.Sheet_footnotes_last_row = lastRow
            DB.Sheet_footnotes_last_col = lastCol
            DB.Sheet_footnotes_first_col_Alpha = firstColAlpha
            DB.Sheet_footnotes_last_col_Alpha = lastColAlpha
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Variables", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            DB.Sheet_variables_label_row = searchRow - 1
            DB.Sheet_variables_first_row = firstRow
            DB.Sheet_variables_first_col = firstCol
            DB.Sheet_variables_last_row = lastRow
            DB.Sheet_variables_last_col = lastCol
            DB.Sheet_variables_first_col_Alpha = firstColAlpha
            DB.Sheet_variables_last_col_Alpha = lastColAlpha
            ReadFromDB_AllDataBounds = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_AllDataBounds", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds the Data and Variables sections of the Step 3a map sheet.
    ''' </summary>
    ''' <param name="WSheetAll">worksheet contents as a string array</param>
    ''' <param name="fullPath">fully qualified path of the workbook</param>
    ''' <param name="sheetName">name of the worksheet</param>
    ''' <returns>true if successful</returns>
    Public Function ReadFromDB_MapForStep3a_DataBounds(ByRef WSheetAll As String(,), ByVal fullPath As String, ByVal sheetName As String) As Boolean
        Dim paramName As String
        Dim firstCol As Integer
        Dim firstColAlpha As String
        Dim lastCol As Integer
        Dim lastColAlpha As String
        Dim lastRow As Integer
        Dim firstRow As Integer
        Dim searchRow As Integer = 1
        Dim searchLimit As Integer = 20
        Try
            ReadFromDB_MapForStep3a_DataBounds = False
            ' Only the Data and Variables sections are looked up, in that order, starting from
            ' searchRow 1.
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Data", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            Map_Step3a_data_first_column = firstCol
            Map_Step3a_data_last_column = lastCol
            Map_Step3a_data_first_row = firstRow
            Map_Step3a_data_last_row = lastRow
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Variables", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            Map_Step3a_variables_first_column = firstCol
            Map_Step3a_variables_last_column = lastCol
            ' The first row of the Variables section is stored as the row that holds the Step 2
            ' selection names.
            Map_Step3a_step2_selection_names_row = firstRow
            ReadFromDB_MapForStep3a_DataBounds = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_MapForStep3a_DataBounds", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds the Units, Data and Variables columns of the fate and transport definitions sheet.
    ''' </summary>
    ''' <param name="WSheetAll">worksheet contents as a string array</param>
    ''' <param name="fullPath">fully qualified path of the workbook</param>
    ''' <param name="sheetName">name of the worksheet</param>
    ''' <returns>true if successful</returns>
    Public Function ReadFromDB_FTDefns_DataBounds(ByRef WSheetAll As String(,), ByVal fullPath As String, ByVal sheetName As String) As Boolean
        Dim paramName As String
        Dim firstCol As Integer
        Dim firstColAlpha As String
        Dim lastCol As Integer
        Dim lastColAlpha As String
        Dim lastRow As Integer
        Dim firstRow As Integer
        Dim searchRow As Integer = 1
        Dim searchLimit As Integer = 20
        Try
            ReadFromDB_FTDefns_DataBounds = False
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Units", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            FT_Defns_units_col = firstCol
            ' The description column is taken to be the column directly left of the Units column.
            FT_Defns_descriptions_col = FT_Defns_units_col - 1
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Data", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            ' The first row, last row and last column of the sheet come from the Data section.
            FT_Defns_first_row = firstRow
            FT_Defns_last_col = lastCol
            FT_Defns_last_row = lastRow
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Variables", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            ' The Variables block is a fixed run of seven columns from the name column: min +1,
            ' max +2, tooltip +3, calculated +4, database label +5, initial default +6. Inserting
            ' a column in the sheet shifts all of them.
            FT_Defns_variable_name_col = firstCol
            FT_Defns_min_col = FT_Defns_variable_name_col + 1
            FT_Defns_max_col = FT_Defns_variable_name_col + 2
            FT_Defns_tooltip_col = FT_Defns_variable_name_col + 3
            FT_Defns_calculated_col = FT_Defns_variable_name_col + 4
            FT_Defns_database_label_col = FT_Defns_variable_name_col + 5
            FT_Defns_initial_default_col = FT_Defns_variable_name_col + 6
            ReadFromDB_FTDefns_DataBounds = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_FTDefns_DataBounds", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds the Units, Data and Variables columns of the plant uptake sheet.
    ''' </summary>
    ''' <param name="WSheetAll">worksheet contents as a string array</param>
    ''' <param name="fullPath">fully qualified path of the workbook</param>
    ''' <param name="sheetName">name of the worksheet</param>
    ''' <returns>true if successful</returns>
    Public Function ReadFromDB_PlantUptake_DataBounds(ByRef WSheetAll As String(,), ByVal fullPath As String, ByVal sheetName As String) As Boolean
        Dim paramName As String
        Dim firstCol As Integer
        Dim firstColAlpha As String
        Dim lastCol As Integer
        Dim lastColAlpha As String
        Dim lastRow As Integer
        Dim firstRow As Integer
        Dim searchRow As Integer = 1
        Dim searchLimit As Integer = 20
        Try
            ReadFromDB_PlantUptake_DataBounds = False
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Units", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            Plant_Uptake_units_col = firstCol
            ' As in the fate and transport sheet, the description column sits directly left of the
            ' Units column.
            Plant_Uptake_descriptions_col = Plant_Uptake_units_col - 1
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Data", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            Plant_Uptake_first_row = firstRow
            Plant_Uptake_last_col = lastCol
            Plant_Uptake_last_row = lastRow
            If Not findParamBound(WSheetAll, fullPath, sheetName, 2, "Variables", paramName, searchRow, searchLimit, firstRow, firstCol, lastRow, lastCol, firstColAlpha, lastColAlpha, False) Then
                Exit Function
            End If
            ' This layout has no database label column, so the initial default is at +5 here
            ' instead of +6 as in the fate and transport sheet.
            Plant_Uptake_variable_name_col = firstCol
            Plant_Uptake_min_col = Plant_Uptake_variable_name_col + 1
            Plant_Uptake_max_col = Plant_Uptake_variable_name_col + 2
            Plant_Uptake_tooltip_col = Plant_Uptake_variable_name_col + 3
            Plant_Uptake_calculated_col = Plant_Uptake_variable_name_col + 4
            Plant_Uptake_initial_default_col = Plant_Uptake_variable_name_col + 5
            ReadFromDB_PlantUptake_DataBounds = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "ReadFromDB_PlantUptake_DataBounds", ex.Message)
        End Try
    End Function

#End Region

End Module
