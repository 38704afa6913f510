Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection
Imports VB = Microsoft.VisualBasic

Partial Module ModuleGlobalFuncs


    '************VERIFIED 11Jun12
    Public Function LoadEcoReceptor_DBdata(ByRef XLS_eco(,) As String, ByRef ECO As MainSteps.ECOdata, ByVal [override] As String) As Boolean
        'Read Ecological receptor parameter values from database file, save values in module level arrays
        Dim initialMsg As String = "Eco Receptor_DB"
        Try
            LoadEcoReceptor_DBdata = False

            ' Reads the sheet bounds from the file first. The override block below then replaces
            ' the last-column values, so the parameter read at the next step uses the narrowed
            ' width.
            If Not ReadFromDB_AllDataBounds(XLS_eco, MainSteps.PDNS.DB, project_fullPath_Eco_Receptor_database, initialMsg, True) Then Exit Function

            ' "MammalAvian" caps every section at column 7 (G). Any other override value,
            ' including an empty one, keeps the bounds read from the file. Both the number and the
            ' letter form are held, so change them together.
            If [override] = "MammalAvian" Then
                MainSteps.PDNS.DB.Sheet_parameters_last_col = 7
                MainSteps.PDNS.DB.Sheet_parameters_last_col_Alpha = "G"
                MainSteps.PDNS.DB.Sheet_keys_last_col = 7
                MainSteps.PDNS.DB.Sheet_keys_last_col_Alpha = "G"
                MainSteps.PDNS.DB.Sheet_units_last_col = 7
                MainSteps.PDNS.DB.Sheet_data_last_col = 7
                MainSteps.PDNS.DB.Sheet_data_last_col_Alpha = "G"
                MainSteps.PDNS.DB.Sheet_variables_last_col = 7
            ElseIf [override] = "Uptake" Then                           '***PROBABLY REDUNDANT???
                ' "Uptake" caps every section at column 6 (F), with the number and letter forms
                ' kept in step.
                MainSteps.PDNS.DB.Sheet_parameters_last_col = 6
                MainSteps.PDNS.DB.Sheet_parameters_last_col_Alpha = "F"
                MainSteps.PDNS.DB.Sheet_keys_last_col = 6
                MainSteps.PDNS.DB.Sheet_keys_last_col_Alpha = "F"
                MainSteps.PDNS.DB.Sheet_units_last_col = 6
                MainSteps.PDNS.DB.Sheet_data_last_col = 6
                MainSteps.PDNS.DB.Sheet_data_last_col_Alpha = "F"
                MainSteps.PDNS.DB.Sheet_variables_last_col = 6
            End If

            ' Must run after the override block so the parameter read uses the narrowed column
            ' bounds. On failure needToRead_Eco_Receptor_DB keeps its value, so a later call reads
            ' the file again.
            If Not ReadFromDB_EcoParameters(XLS_eco, MainSteps.PDNS.DB, ECO, initialMsg, False) Then Exit Function


            'DB file (Sheet_...) variables contain valid information at this point
            ECO.needToRead_Eco_Receptor_DB = False
            ' Reached only when both reads succeed. An exception is reported, not rethrown, so the
            ' caller sees False.
            LoadEcoReceptor_DBdata = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "LoadEcoReceptor_DBdata", ex.Message)
        End Try
    End Function

    'For the soil database
    'Intended for soil only
    Public Function LoadFandT_DB_SoilDBdata(ByRef DB As MainSteps.DBchemEcoData, ByRef SoilDB As MainSteps.FandT_DB_Soil_from_file) As Boolean
        ' Returns the result of GetTheSoilDBdata unchanged.
        LoadFandT_DB_SoilDBdata = GetTheSoilDBdata(DB, SoilDB)
    End Function

    'AppK3Med
    'NOT USED ELSEWHERE IN APPLICATION
    'Currently (12Jul12) not used anywhere
    Public Function copySheetDataFrom_DBtoCHEMnamesCASandConstOnly(ByVal resetInUseData As Boolean, ByRef DB As MainSteps.DBchemEcoData) As Boolean
        'Copies only names and CAS numbers from DB to Chem arrays, ifneeded
        Dim i As Integer
        Dim totalCount As Integer
        Dim row As Integer
        Dim msg As String

        Try
            copySheetDataFrom_DBtoCHEMnamesCASandConstOnly = False

            msg = ""


            '*****************************************************************************************************************
            '************************ Copy titles and indecies from DB object to CHEM object *********************************
            '*****************************************************************************************************************
            MainSteps.PDNS.CHEM.Chem_title_database = DB.Sheet_title_database
            ' Layout bounds are copied unchanged so CHEM addresses the same sheet rows and columns
            ' as DB.
            MainSteps.PDNS.CHEM.Chem_title_first_row = DB.Sheet_title_first_row
            MainSteps.PDNS.CHEM.Chem_title_last_row = DB.Sheet_title_last_row
            MainSteps.PDNS.CHEM.Chem_title_first_col = DB.Sheet_title_first_col
            MainSteps.PDNS.CHEM.Chem_title_last_col = DB.Sheet_title_last_col

            MainSteps.PDNS.CHEM.Chem_parameters_label_row = DB.Sheet_parameters_label_row
            MainSteps.PDNS.CHEM.Chem_parameters_first_row = DB.Sheet_parameters_first_row
            MainSteps.PDNS.CHEM.Chem_parameters_last_row = DB.Sheet_parameters_last_row
            MainSteps.PDNS.CHEM.Chem_parameters_first_col = DB.Sheet_parameters_first_col
            MainSteps.PDNS.CHEM.Chem_parameters_last_col = DB.Sheet_parameters_last_col
            MainSteps.PDNS.CHEM.Chem_parameters_first_col_Alpha = DB.Sheet_parameters_first_col_Alpha
            MainSteps.PDNS.CHEM.Chem_parameters_last_col_Alpha = DB.Sheet_parameters_last_col_Alpha

            MainSteps.PDNS.CHEM.Chem_keys_label_row = DB.Sheet_keys_label_row
            MainSteps.PDNS.CHEM.Chem_keys_first_row = DB.Sheet_keys_first_row
            MainSteps.PDNS.CHEM.Chem_keys_last_row = DB.Sheet_keys_last_row
            MainSteps.PDNS.CHEM.Chem_keys_first_col = DB.Sheet_keys_first_col
            MainSteps.PDNS.CHEM.Chem_keys_last_col = DB.Sheet_keys_last_col
            MainSteps.PDNS.CHEM.Chem_keys_first_col_Alpha = DB.Sheet_keys_first_col_Alpha
            MainSteps.PDNS.CHEM.Chem_keys_last_col_Alpha = DB.Sheet_keys_last_col_Alpha

            MainSteps.PDNS.CHEM.Chem_units_first_row = DB.Sheet_units_first_row
            MainSteps.PDNS.CHEM.Chem_units_last_row = DB.Sheet_units_last_row
            MainSteps.PDNS.CHEM.Chem_units_first_col = DB.Sheet_units_first_col
            MainSteps.PDNS.CHEM.Chem_units_last_col = DB.Sheet_units_last_col

            MainSteps.PDNS.CHEM.Chem_data_label_row = DB.Sheet_data_label_row
            MainSteps.PDNS.CHEM.Chem_data_first_row = DB.Sheet_data_first_row
            MainSteps.PDNS.CHEM.Chem_data_last_row = DB.Sheet_data_last_row
            MainSteps.PDNS.CHEM.Chem_data_first_col = DB.Sheet_data_first_col
            MainSteps.PDNS.CHEM.Chem_data_last_col = DB.Sheet_data_last_col
            MainSteps.PDNS.CHEM.Chem_data_first_col_Alpha = DB.Sheet_data_first_col_Alpha
            MainSteps.PDNS.CHEM.Chem_data_last_col_Alpha = DB.Sheet_data_last_col_Alpha

            MainSteps.PDNS.CHEM.Chem_footnotes_label_row = DB.Sheet_footnotes_label_row
            MainSteps.PDNS.CHEM.Chem_footnotes_first_row = DB.Sheet_footnotes_first_row
            MainSteps.PDNS.CHEM.Chem_footnotes_last_row = DB.Sheet_footnotes_last_row
            MainSteps.PDNS.CHEM.Chem_footnotes_first_col = DB.Sheet_footnotes_first_col
            MainSteps.PDNS.CHEM.Chem_footnotes_last_col = DB.Sheet_footnotes_last_col
            MainSteps.PDNS.CHEM.Chem_footnotes_first_col_Alpha = DB.Sheet_footnotes_first_col_Alpha
            MainSteps.PDNS.CHEM.Chem_footnotes_last_col_Alpha = DB.Sheet_footnotes_last_col_Alpha

            MainSteps.PDNS.CHEM.Chem_variables_label_row = DB.Sheet_variables_label_row
            MainSteps.PDNS.CHEM.Chem_variables_first_row = DB.Sheet_variables_first_row
            MainSteps.PDNS.CHEM.Chem_variables_last_row = DB.Sheet_variables_last_row
            MainSteps.PDNS.CHEM.Chem_variables_first_col = DB.Sheet_variables_first_col
            MainSteps.PDNS.CHEM.Chem_variables_last_col = DB.Sheet_variables_last_col
            MainSteps.PDNS.CHEM.Chem_variables_first_col_Alpha = DB.Sheet_variables_first_col_Alpha
            MainSteps.PDNS.CHEM.Chem_variables_last_col_Alpha = DB.Sheet_variables_last_col_Alpha

            'There should be fewer chemicals in chemical database than input to Chem structure???????
            MainSteps.PDNS.CHEM.Chem_totalCount = DB.Sheet_dataRowsCount
            MainSteps.PDNS.CHEM.Chem_totalCount = DB.Sheet_dataRowsCount
            MainSteps.PDNS.CHEM.Chem_footnotesCount = DB.Sheet_footnotesCount
            ' Upper bound for 0-based arrays, e.g. 12 data rows give indices 0 to 11. With zero
            ' rows the arrays are empty and the loop does nothing.
            totalCount = DB.Sheet_dataRowsCount - 1
            MainSteps.PDNS.CHEM.Chem_totalCount = DB.Sheet_dataRowsCount
            ReDim MainSteps.PDNS.CHEM.Chem_names(totalCount)
            ReDim MainSteps.PDNS.CHEM.Chem_CASnumbers(totalCount)
            ReDim MainSteps.PDNS.CHEM.Chem_indexIntoCHEMtb(totalCount)

            For i = 0 To totalCount
                ' The source arrays must hold at least Sheet_dataRowsCount entries. Otherwise the
                ' exception is reported and False returned.
                MainSteps.PDNS.CHEM.Chem_names(i) = DB.Sheet_rowNames(i)
                MainSteps.PDNS.CHEM.Chem_CASnumbers(i) = DB.Sheet_CASnumbers(i)
            Next
            copySheetDataFrom_DBtoCHEMnamesCASandConstOnly = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copySheetDataFrom_DBtoCHEMnamesCASandConstOnl", ex.Message)
        End Try
    End Function
    'AppK4Med
    Public Function copySheetDataFrom_DBtoCHEMInitial() As Boolean
        'Copies parameter definition data to Chem arrays.  These data are the same for all chemicals in the database
        Dim msg As String
        Dim totalCount As Integer
        Dim i As Integer
        Dim colCount As Integer
        Dim pdcCount As Integer
        Dim dataFoundFlag As Boolean
        Dim cm As Integer
        Dim dp As Integer

        Try
            copySheetDataFrom_DBtoCHEMInitial = False
            msg = ""

            ' The one-time copy is guarded by needInitialData. The flag is cleared only after the
            ' log Kow column is found, so a failed lookup makes the next call repeat the whole
            ' copy.
            If MainSteps.PDNS.CHEM.needInitialData Then
                ' These are upper bounds (count - 1). Per-chemical arrays are sized by database
                ' rows, per-packet arrays by packet count.
                totalCount = MainSteps.PDNS.DB.Sheet_dataRowsCount - 1 'Same as monimum number of chemicals available in database
                pdcCount = MainSteps.PDNS.DB.Sheet_data_packets_count - 1
                colCount = MainSteps.PDNS.DB.Sheet_footnotesCount - 1
                ReDim MainSteps.PDNS.CHEM.Chem_footnotes(0 To colCount)
                For i = 0 To colCount
                    MainSteps.PDNS.CHEM.Chem_footnotes(i) = MainSteps.PDNS.DB.Sheet_footnotes(i)
                Next
                MainSteps.PDNS.CHEM.Chem_data_packets_count = MainSteps.PDNS.DB.Sheet_data_packets_count
                colCount = MainSteps.PDNS.CHEM.Chem_parameters_last_col - MainSteps.PDNS.CHEM.Chem_parameters_first_col
                ReDim MainSteps.PDNS.CHEM.Chem_units(pdcCount)
                ReDim MainSteps.PDNS.CHEM.Chem_variableNames(pdcCount)
                ReDim MainSteps.PDNS.CHEM.Chem_parameterNames(pdcCount)
                ReDim MainSteps.PDNS.CHEM.Chem_DegradationRateLowDefault(totalCount)        ' added 15Jan08
                ReDim MainSteps.PDNS.CHEM.Chem_DegradationRateLowDefaultSelected(totalCount)        ' added 17Jan08
                ReDim MainSteps.PDNS.CHEM.Chem_parameterDegrRateHigh(totalCount)     ' added 22Jan08
                ReDim MainSteps.PDNS.CHEM.Chem_parameterMCL(totalCount)      ' added 04Nov08

                ReDim MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(pdcCount)
                ' A chemicals-by-packets grid. Entries stay Nothing until
                ' copySheetDataFrom_DBtoOneCHEM fills that chemical's row.
                ReDim MainSteps.PDNS.CHEM.Chem_dataPacketsStr(totalCount, pdcCount)
                ReDim MainSteps.PDNS.CHEM.Chem_dataPacketsStrOrg(totalCount, pdcCount)
                ReDim MainSteps.PDNS.CHEM.Chem_data_performValidityCheckOfPacketDataCol(pdcCount)

                For i = 0 To pdcCount
                    MainSteps.PDNS.CHEM.Chem_units(i) = MainSteps.PDNS.DB.Sheet_units(i)
                    MainSteps.PDNS.CHEM.Chem_variableNames(i) = MainSteps.PDNS.DB.Sheet_variableNames(i)
                    MainSteps.PDNS.CHEM.Chem_parameterNames(i) = MainSteps.PDNS.DB.Sheet_rowParameterNames(i)
                    MainSteps.PDNS.CHEM.Chem_data_performValidityCheckOfPacketDataCol(i) = MainSteps.PDNS.DB.Chem_Sheet_performValidityCheckOfPacketDataCol(i)
                    ' Each packet gets its own new flags object and new 6-element arrays (0 to 5).
                    ' The CHEM arrays are therefore separate objects from the DB arrays. The DB
                    ' arrays must hold at least six entries.
                    MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(i) = New MainSteps.dataPacketFlags
                    ReDim MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(i).inUseFlag(5)
                    ReDim MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(i).DBcolumnOffsetFromValue(5)
                    For j As Integer = 0 To 5
                        MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(i).inUseFlag(j) = MainSteps.PDNS.DB.Sheet_dataPacketsFlags(i).inUseFlag(j)
                        MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(i).DBcolumnOffsetFromValue(j) = MainSteps.PDNS.DB.Sheet_dataPacketsFlags(i).DBcolumnOffsetFromValue(j)
                    Next
                    MainSteps.PDNS.CHEM.Chem_dataPacketsFlags(i).highestIndex = MainSteps.PDNS.DB.Sheet_dataPacketsFlags(i).highestIndex
                Next

                dataFoundFlag = False
                ' A name matches when its first 7 characters equal "LOG KOW" ignoring case, e.g.
                ' "log Kow (unitless)". The first match wins.
                For j As Integer = 0 To MainSteps.PDNS.CHEM.Chem_data_packets_count - 1
                    If Mid(MainSteps.PDNS.CHEM.Chem_parameterNames(j), 1, 7).ToUpper = "log Kow".ToUpper() Then
                        MainSteps.PDNS.CHEM.Chem_logKowPacketCol = j
                        dataFoundFlag = True
                        Exit For
                    End If
                Next
                ' If no column matches, the user is told, the function returns False, and
                ' needInitialData stays True.
                If dataFoundFlag = False Then
                    MsgBox("Error: Unable to find 'log KOW' parameter column in Chemical database file" + vbLf + "Unable to continue")
                    Exit Function
                End If
                MainSteps.PDNS.CHEM.needInitialData = False
            End If

            'only package parameters are needed for ECO
            copySheetDataFrom_DBtoCHEMInitial = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copySheetDataFrom_DBtoCHEMInitial", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Needs copySheetDataFrom_DBtoCHEMInitial to have sized the CHEM arrays first. indexChem must
    ''' be in 0 to Sheet_dataRowsCount - 1.
    ''' </summary>
    Public Function copySheetDataFrom_DBtoOneCHEM(ByVal indexChem As Integer) As Boolean
        'Copies parameter specific data to Chem arrays.  These data are specific to a given chemical in the database
        Dim i As Integer
        Dim j As Integer
        Dim pdcCount As Integer

        Try
            copySheetDataFrom_DBtoOneCHEM = False

            pdcCount = MainSteps.PDNS.DB.Sheet_data_packets_count - 1
            'This routine copies only one chemicals data to the CHEM instance in memory
            'Load these parameters separately to save space in memory
            ' 07May12 - Changed to save space in memory

            MainSteps.PDNS.CHEM.Chem_DegradationRateLowDefault(indexChem) = MainSteps.PDNS.DB.Chem_Sheet_DegradationRateLowDefault(indexChem)        ' added 15Jan08
            MainSteps.PDNS.CHEM.Chem_DegradationRateLowDefaultSelected(indexChem) = MainSteps.PDNS.DB.Chem_Sheet_DegradationRateLowDefaultSelected(indexChem)
            MainSteps.PDNS.CHEM.Chem_parameterMCL(indexChem) = MainSteps.PDNS.DB.Chem_Sheet_parameterMCL(indexChem)        ' added 15Jan
            MainSteps.PDNS.CHEM.Chem_parameterDegrRateHigh(indexChem) = MainSteps.PDNS.DB.Chem_Sheet_parameterDegrRateHigh(indexChem)     ' added 22Jan08

            For j = 0 To pdcCount
                ' Each call replaces both lists with new ArrayLists, so loading the same chemical
                ' again discards earlier entries instead of appending. Str and StrOrg are separate
                ' list objects, so replacing an element in the working list leaves the StrOrg list
                ' unchanged.
                MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, j) = Nothing        ' 543-0    07May12 added
                MainSteps.PDNS.CHEM.Chem_dataPacketsStrOrg(indexChem, j) = Nothing        ' 543-0    07May12 added
                MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, j) = New ArrayList()        ' 543-0    07May12 added
                MainSteps.PDNS.CHEM.Chem_dataPacketsStrOrg(indexChem, j) = New ArrayList()        ' 543-0    07May12 added
                ' Six entries, indices 0 to 5. Each source packet must hold at least six elements
                ' or the exception is reported and False returned.
                For i = 0 To 5   ' Bug 533-1 04May12 replace 4 by 5
                    ' Capacity is never set below Count here, because at most five items exist
                    ' when it is assigned.
                    MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, j).Capacity = 6
                    MainSteps.PDNS.CHEM.Chem_dataPacketsStr(indexChem, j).Add(MainSteps.PDNS.DB.Sheet_dataPacketsStr(indexChem, j)(i))        ' added 30Jan08
                    MainSteps.PDNS.CHEM.Chem_dataPacketsStrOrg(indexChem, j).Capacity = 6        ' 543-0    07May12 added
                    MainSteps.PDNS.CHEM.Chem_dataPacketsStrOrg(indexChem, j).Add(MainSteps.PDNS.DB.Sheet_dataPacketsStr(indexChem, j)(i))      ' 543-0    07May12 added
                Next
            Next
            ' The in-use flags are set first, so UpdateOneUseDefaultFlagsAndArrays initialises the
            ' default degradation, source and mesh flags for this chemical, and then clears the
            ' use-defaults flag when there are source types.
            MainSteps.PDNS.CHEM.Chem_inUse(indexChem) = True
            MainSteps.PDNS.CHEM.Chem_inUse_UseDefaults(indexChem) = True
            If Not UpdateOneUseDefaultFlagsAndArrays(indexChem, True) Then Exit Function         ' 16Mar09 add True

            copySheetDataFrom_DBtoOneCHEM = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "copySheetDataFrom_DBtoOneCHEMs", ex.Message)
        End Try
    End Function
    'New function (copied from copySheetDataFrom_DBtoOneCHEM)

    Public Function UpdateUseDefaultFlagsAndArrays() As Boolean
        'Two error conditions when checked start of default data, default values not copied to use default values
        'Two stage process:
        '  1 - If default value exists for contaminant X, and use default data for contaminant X is selected
        '      copy default values to PD variable
        '  2 - Set use defaults flags to false so data tabs will have current default values copied into 
        '      current values (deleting any changes after defaults selected).
        Try
            MsgBox("Do not need routine UpdateUseDefaultFlagsAndArrays anymore.  (I think)")
            UpdateUseDefaultFlagsAndArrays = False

            UpdateUseDefaultFlagsAndArrays = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "UpdateUseDefaultFlagsAndArrays", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' ReDim Preserve can only change the last dimension. The first dimension of each array must
    ''' match its existing size unless the array is still Nothing, or an exception is raised.
    ''' </summary>
    Public Function UpdateOneUseDefaultFlagsAndArrays(ByVal indexchem As Integer, ByVal updateUseDefaultFlag As Boolean) As Boolean
        'Two error conditions when checked start of default data, default values not copied to use default values
        'Two stage process:
        '  1 - If default value exists for contaminant X, and use default data for contaminant X is selected
        '      copy default values to PD variable
        '  2 - Set use defaults flags to false so data tabs will have current default values copied into 
        '      current values (deleting any changes after defaults selected).
        Dim flag As Integer
        Try
            UpdateOneUseDefaultFlagsAndArrays = False

            ' flag records progress for the catch message: 0 while resizing, 1 after resizing, 2
            ' in the degradation defaults, 3 in the source flags, 4 in the mesh flags.
            flag = 0
            ' Widens to one column per chemical and keeps existing values. For example, 5 source
            ' types and 40 chemicals give indices (0 to 4, 0 to 39).
            ReDim Preserve MainSteps.PD.SourceUseDefaultValuesFlag(MainSteps.PD.NumberSourceTypes - 1, MainSteps.PDNS.CHEM.Chem_totalCount - 1)       ' 11Mar09 add
            ReDim Preserve MainSteps.PD.RDC.DCtop(5, MainSteps.PDNS.CHEM.Chem_totalCount - 1)     ' added 12Mar09
            ReDim Preserve MainSteps.PD.RDC.DCleft(5, MainSteps.PDNS.CHEM.Chem_totalCount - 1)        ' added 12Mar09
            ReDim Preserve MainSteps.PD.RDC.DCchemConcentrationsStr(5, MainSteps.PDNS.CHEM.Chem_totalCount - 1)       ' added 12Mar09
            ReDim Preserve MainSteps.PD.RDC.DCchemConcentrations_BackCalcStr(1, MainSteps.PDNS.CHEM.Chem_totalCount - 1)        ' added 13Mar09
            ReDim Preserve MainSteps.PD.RDC.DCuseDefaultValuesFlag(5, MainSteps.PDNS.CHEM.Chem_totalCount - 1)        ' added 15Mar09

            flag = 1

            'Are there cases of Chem_inUse is false but Chem_inUse_UseDefaults is true????????
            If MainSteps.PDNS.CHEM.Chem_inUse(indexchem) And MainSteps.PDNS.CHEM.Chem_inUse_UseDefaults(indexchem) Then
                flag = 2
                'now has value of input, not index, do not use Chem_indexXLStoARRAY
                For i As Integer = 0 To 4
                    ' Only defaultNotUsed entries become defaultInitialized. Any other state of
                    ' the five entries is kept.
                    If MainSteps.PD.DegradationUseDefault(i, indexchem) = MainSteps.PD_DegradationDefaults.defaultNotUsed Then 'Set all org defaults flags to one, unused
                        MainSteps.PD.DegradationUseDefault(i, indexchem) = MainSteps.PD_DegradationDefaults.defaultInitialized
                    End If
                Next
                ' When updateUseDefaultFlag is False the source and mesh flags are left alone.
                ' copySheetDataFrom_DBtoOneCHEM always passes True.
                If updateUseDefaultFlag Then          ' 16Mar09 add if, end if
                    flag = 3
                    For j As Integer = 0 To MainSteps.PD.NumberSourceTypes - 1
                        MainSteps.PD.SourceUseDefaultValuesFlag(j, indexchem) = True
                        ' MWinclude and MolecularWeightStr are indexed by source type only, so
                        ' loading any chemical overwrites them for every source type.
                        MainSteps.PD.MWinclude(j) = True
                        MainSteps.PD.MolecularWeightStr(j) = "85"
                    Next
                    flag = 4
                    ' With zero source types this block is skipped. Chem_inUse_UseDefaults then
                    ' stays True and the next call repeats the default setup.
                    If MainSteps.PD.NumberSourceTypes > 0 Then
                        For j As Integer = 0 To 5             ' 12Mar09 Change to 5 (6 mesh sizes)
                            MainSteps.PD.RDC.DCuseDefaultValuesFlag(j, indexchem) = True             ' 11Mar09 add j
                        Next
                        ' Once cleared, later calls for this chemical skip the default block until
                        ' the flag is set True again, as copySheetDataFrom_DBtoOneCHEM does.
                        MainSteps.PDNS.CHEM.Chem_inUse_UseDefaults(indexchem) = False             ' added 17Mar09
                    End If
                End If   ' 16Mar09 add if
            End If
            UpdateOneUseDefaultFlagsAndArrays = True
        Catch ex As Exception
            ' Str puts a leading space before non-negative numbers, e.g. "flag =  3".
            GlobalCatchMessage("flag = " & Str(flag), "ModuleGlobalFuncs", "UpdateOneUseDefaultFlagsAndArrays", ex.Message)
        End Try
    End Function
End Module
