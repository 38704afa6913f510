' Loads the chemical-specific ecological parameter rows from a worksheet array into the
' PDNS.ECO_CS parallel arrays, checking each min and max cell. It also writes the GWFT input text
' file from project settings in PD and chemical data in PDNS. CreateGWFTINfile first writes a
' fixed header of flags, directories, times and model choices. When PD.noModelNames is positive it
' hands the group blocks to writeGroupData and the source block to writeSourceData, and it always
' finishes with writeChemicalDataGWFT. Writing stops as soon as any helper returns False. Every
' function reports exceptions through GlobalCatchMessage and returns True only when it reaches its
' end.
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.Globalization
Imports RISC5.MainSteps

Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' Returns True when reading is switched off or when every row parses. It returns False after a
    ''' message box if a min or max cell is blank or holds unaccepted text.
    ''' </summary>
    Public Function getChemicalSpecificEcoData() As Boolean

        Const myName As String = "Chemical specific eco"

        ' The result is set to False first, so any jump to localExit or any exception leaves the
        ' function returning False.
        Try : getChemicalSpecificEcoData = False

            ' When needToRead_ChemicalSpecific is False, the ECO_CS arrays are left untouched and
            ' the function still reports success.
            If PDNS.ECO_CS.needToRead_ChemicalSpecific = False Then getChemicalSpecificEcoData = True : GoTo localExit
            ' Both row bounds are inclusive. For example, first row 10 and last row 14 give
            ' chemCount 4, so Count is 5 and the arrays use indices 0 to 4.
            Dim chemCount As Integer = Chemical_Specific_Eco_last_row - Chemical_Specific_Eco_first_row
            PDNS.ECO_CS.Count = 1 + chemCount
            ' ReDim without Preserve discards any earlier contents. An upper bound of chemCount
            ' gives chemCount + 1 elements, one for each worksheet row.
            ReDim PDNS.ECO_CS.Descriptions(chemCount)
            ReDim PDNS.ECO_CS.Units(chemCount)
            ReDim PDNS.ECO_CS.InputValuesStr(chemCount)
            ReDim PDNS.ECO_CS.Min(chemCount)
            ReDim PDNS.ECO_CS.Max(chemCount)
            ReDim PDNS.ECO_CS.ToolTipText(chemCount)
            ReDim PDNS.ECO_CS.Used_In_Food_Web(chemCount)
            ReDim PDNS.ECO_CS.Used_In_Plant_Uptake(chemCount)
            ReDim PDNS.ECO_CS.XLSsheetName(chemCount)
            ReDim PDNS.ECO_CS.Default_Database(chemCount)
            Dim s As String

            ' c is the zero-based offset from the first worksheet row, so array index c holds the
            ' data of row r.
            For c As Integer = 0 To chemCount
                Dim r As Integer = Chemical_Specific_Eco_first_row + c
                PDNS.ECO_CS.Descriptions(c) = Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_descriptions_col))
                PDNS.ECO_CS.Units(c) = Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_units_col))
                s = Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_min_col))
                ' A non-numeric min cell is accepted only if it is one of the sentinel keywords. A
                ' blank cell or any other text stops loading with a message naming the sheet,
                ' description, row and column.
                If myIsNumeric(s) = False Then
                    ' "NOT_ZERO" stores 1e-32 and "non-numeric" stores -1. Both jump past the Val
                    ' conversion below.
                    If s = "NOT_ZERO" Then : PDNS.ECO_CS.Min(c) = 1.0E-32 : GoTo minSkip
                    ElseIf s = "non-numeric" Then : PDNS.ECO_CS.Min(c) = -1 : GoTo minSkip
                    ElseIf s = "" Then
                        MsgBox("Illegal data in sheet '" & myName & "'" & vbLf & _
                               "Variable description = " & PDNS.ECO_CS.Descriptions(c) & vbLf & _
                               "Min specification at row " & Str(r) & ", col " & Str(Chemical_Specific_Eco_min_col) & vbLf & _
                               "Cell value = BLANK" & vbLf & vbLf & "Unable to continue", _
                               MsgBoxStyle.OkOnly, "Illegal Data")
                        GoTo localExit
                    Else
                        MsgBox("Illegal data in sheet '" & myName & "'" & vbLf & _
                               "Variable description = " & PDNS.ECO_CS.Descriptions(c) & vbLf & _
                               "Min specification at row " & Str(r) & ", col " & Str(Chemical_Specific_Eco_min_col) & vbLf & _
                               "Cell value = '" & s & "'" & vbLf & vbLf & "Unable to continue", _
                               MsgBoxStyle.OkOnly, "Illegal Data")
                        GoTo localExit
                    End If
                End If
                ' Val reads the raw, untrimmed cell, which is fine because Val ignores spaces.
                PDNS.ECO_CS.Min(c) = Val(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_min_col))
minSkip:        s = Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_max_col))
                If myIsNumeric(s) = False Then
                    ' For max, "BIG_NUMBER" is the only keyword accepted, and it stores 1e32.
                    If s = "BIG_NUMBER" Then : PDNS.ECO_CS.Max(c) = 1.0E+32 : GoTo maxSkip
                    ElseIf s = "" Then
                        MsgBox("Illegal data in sheet '" & myName & "'" & vbLf & _
                               "Variable description = " & PDNS.ECO_CS.Descriptions(c) & vbLf & _
                               "Max specification at row " & Str(r) & ", col " & Str(Chemical_Specific_Eco_max_col) & vbLf & _
                               "Cell value = 'BLANK'" & vbLf & vbLf & "Unable to continue", _
                             MsgBoxStyle.OkOnly, "Illegal Data")
                        GoTo localExit
                    Else
                        MsgBox("Illegal data in sheet '" & myName & "'" & vbLf & _
                               "Variable description = " & PDNS.ECO_CS.Descriptions(c) & vbLf & _
                               "Max specification at row " & Str(r) & ", col " & Str(Chemical_Specific_Eco_max_col) & vbLf & _
                               "Cell value = '" & s & "'" & vbLf & vbLf & "Unable to continue", _
                               MsgBoxStyle.OkOnly, "Illegal Data")
                        GoTo localExit
                    End If

                End If
                PDNS.ECO_CS.Max(c) = Val(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_max_col))
' The tooltip is stored untrimmed, unlike the other text columns, so its leading and trailing
' spaces are kept.
maxSkip:        PDNS.ECO_CS.ToolTipText(c) = PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_tooltip_col)
                If Trim(PDNS.ECO_CS.ToolTipText(c)) = "" Then
                End If
                ' The remaining columns are copied as trimmed text with no validation.
                PDNS.ECO_CS.Used_In_Food_Web(c) = _
                            Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_Used_In_Food_Web_col))
                PDNS.ECO_CS.Used_In_Plant_Uptake(c) = _
                            Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_Used_In_Plant_Uptake_col))
                PDNS.ECO_CS.XLSsheetName(c) = _
                            Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_XLS_Sheet_Name_col))
                PDNS.ECO_CS.Default_Database(c) = _
                            Trim(PDNS.XLS_ChemicalSpecificEco(r, Chemical_Specific_Eco_Default_Database_col))
            Next c
            ' This line is reached only after every row has passed the min and max checks.
            getChemicalSpecificEcoData = True

        Catch ex As Exception
            ' After an exception the message names the module and procedure, and the result stays
            ' False.
            GlobalCatchMessage("", _
                              "ModuleGlobalFuncs", "getChemicalSpecificecoData", ex.Message)
        End Try
' The skip path and the validation failures both end here. Each has already set the result before
' jumping.
localExit:
    End Function


    Public Function buildChemicalSpecificEcoData() As Boolean

        ' The result is set to False and then to True in the same Try block, so callers get True
        ' unless an exception is raised.
        Try : buildChemicalSpecificEcoData = False


            buildChemicalSpecificEcoData = True

        Catch ex As Exception
            GlobalCatchMessage("", _
                               "ModuleGlobalFuncs", "buildStep4cChemicalSpecificEcoData", _
                               ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates or overwrites fileNameIN. A backflag of 0 selects the forward output directory, and
    ''' any other value selects the backward one. Returns True only when every section has been
    ''' written.
    ''' </summary>
    Public Function CreateGWFTINfile(ByVal fileNameIN As String, ByVal backflag As Integer) As Boolean

        CreateGWFTINfile = False
        ' The writer and stream are declared outside the Try block so that the Finally block can
        ' close them on every exit path.
        Dim FS As FileStream = Nothing
        Dim SW As System.IO.StreamWriter = Nothing
        '-----------------------------------------------------------------------------------------------------
        ' Change current culture to "en-US" for this procedure only.
        Dim originalCultureInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            ' The culture override is switched on only when this setting equals the exact string
            ' "True". With en-US, numbers formatted with {0} use a period as the decimal
            ' separator.
            If EXCELcultureOverrideOn = "True" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            End If
            ' FileMode.Create truncates an existing file, so a failed run leaves only the lines
            ' written before the failure.
            FS = New FileStream(fileNameIN, FileMode.Create)
            SW = New StreamWriter(FS)
            '-----------------------------------------------------------------------------------------------------
            SW.WriteLine("{0},                0=no, 1=yes ( perform back calculation )", backflag)
            SW.WriteLine("'{0}','Version {1}'", PD.ProjectDesc, PD.myUserData.RISC5version)
            SW.WriteLine("'{0}'", PD.CurrentSaveFileName)
            SW.WriteLine("'{0}'", PD.SaveDate)
            ' The same directory is written twice, each time with a trailing backslash. A backflag
            ' of 0 uses the forward step 3 directory, and any other value uses the backward step 5
            ' directory.
            If backflag = 0 Then
                SW.WriteLine("'{0}'", fortranOutFwdStep3Dir & "\")
                SW.WriteLine("'{0}'", fortranOutFwdStep3Dir & "\")
            Else
                SW.WriteLine("'{0}'", fortranOutBkwStep5Dir & "\")
                SW.WriteLine("'{0}'", fortranOutBkwStep5Dir & "\")
            End If
            Dim Chem_selectedActiveCount As Integer = PDNS.CHEM.Chem_selectedActiveCount
            SW.WriteLine("{0},   'Number of chemicals'", Chem_selectedActiveCount)
            ' Str always uses a period as the decimal separator and adds a leading space to
            ' non-negative numbers, so 30 is written as " 30".
            SW.WriteLine("{0},   'Simulation time (years)'", Str(PD.SimTimeStep3C))
            SW.WriteLine("{0},   'Averaging time for back-calculation'", Str(PD.AveragingTime))
            SW.WriteLine("{0},   'Convergence tolerance for back-calculation'", Str(PD.ZBRENTconvergeTol))
            SW.WriteLine("{0},   'Time Step (years)'", Str(PD.TimeStepStep3c))
            SW.WriteLine("{0},   'Length of source pulse (years)'", Str(PD.PulseTimeStep3c))
            SW.WriteLine("{0},   'SourceNumber'", PD.SourceChosenNo)
            SW.WriteLine("'{0}',   'Source Depletion option'", PD.SourceDepletionOption)
            SW.WriteLine("'{0}',   'Exposure location '", PD.OnSiteExposureLocation)
            ' The soil flag is T only when model names exist and SoilLocation is exactly
            ' "Surface". The comparison is case-sensitive.
            If PD.noModelNames > 0 And PD.SoilLocation = "Surface" Then
                SW.WriteLine("'{0}',   'Soil (surface or subsurface)'", "T")
            Else
                SW.WriteLine("'{0}',   'Soil (surface or subsurface)'", "F")
            End If
            SW.WriteLine("'{0}',   'GW model'", PD.GWmodel)
            SW.WriteLine("'{0}',   'IAir model'", PD.IAirmodel)
            SW.WriteLine("'{0}',   'IAir model source'", PD.IAirSource)
            SW.WriteLine("'{0}',   'OAir model'", PD.OAirModel)
            SW.WriteLine("'{0}',   'OAir model source'", PD.OAirSource)
            If PD.OnVolOAir Then
                SW.WriteLine("'T',   'Volatilization to outdoor air (T or F)'")
            Else
                SW.WriteLine("'F',   'Volatilization to outdoor air (T or F)'")
            End If
            If PD.Particulates Then
                SW.WriteLine("'T',   'Particulates (T or F)'")
            Else
                SW.WriteLine("'F',   'Particulates (T or F)'")
            End If
            ' The group and source blocks are written only when noModelNames is positive.
            ' Otherwise the SW model line is written as None and both blocks are left out.
            If PD.noModelNames > 0 Then
                ' A blank SWmodel stops writing. If Step2Choice is neither "Human" nor
                ' "Ecological", no SW model line is written, but writing continues with the group
                ' data.
                If PD.SWmodel = "" Then
                    MsgBox("Error in module ModuleGlobalFunc, function CreateGWFTINfile()" & vbLf & _
 "   .SWmodel = blank")
                    ' Jumping out of the Try block still runs Finally, which closes the file and
                    ' restores the culture, and the result stays False.
                    GoTo errorSection
                ElseIf PD.Step2Choice = "Human" Then
                    SW.WriteLine("'{0}',   'SW model'", PD.SWmodel)
                ElseIf PD.Step2Choice = "Ecological" Then
                    SW.WriteLine("'{0}',   'SW model'", PD.SWmodel)
                End If
                If writeGroupData(SW) = False Then GoTo errorSection
                If writeSourceData(SW) = False Then GoTo errorSection
            Else
                SW.WriteLine("'{0}',   'SW model'", "None")
            End If

            ' Chemical data is always the last section, on both the model-names path and the None
            ' path.
            If writeChemicalDataGWFT(SW) = False Then GoTo errorSection
            ' The cleanUp and errorSection labels both simply end the function. The only
            ' difference between the two paths is the result value.
            CreateGWFTINfile = True : GoTo cleanUp
        Catch ex As Exception
            GlobalCatchMessage("", _
                              "ModuleGlobalFuncs", "CreateGWFTINfile", ex.Message)
            GoTo cleanUp
        Finally
            '-----------------------------------------------------------------------------------------------------
            If SW IsNot Nothing Then SW.Close()
            If FS IsNot Nothing Then FS.Close()
            ' Set back the culture to the original setting. 
            If EXCELcultureOverrideOn = "True" Then
                ' The original culture is restored on success, on early exit and after exceptions
                ' alike.
                Thread.CurrentThread.CurrentCulture = originalCultureInfo
            End If
            '-----------------------------------------------------------------------------------------------------
        End Try
errorSection:

cleanUp:
    End Function
    ''' <summary>
    ''' Writes one block for each group index from 0 to GroupsStep3aTotalNumber - 1. An unused group
    ''' gets a single "Not used" line. A used group gets a header line and then a body whose layout
    ''' depends on its index.
    ''' </summary>
    Private Function writeGroupData(ByRef SW As System.IO.StreamWriter) As Boolean

        Try : writeGroupData = False
            Dim lineStr As String

            For Ngrp As Integer = 0 To (PD.GroupsStep3aTotalNumber - 1)
                If PD.GroupStep3aButtonsInUse(Ngrp) = False Then
                    ' Str adds a leading space, so Ngrp 2 produces "'*** Group 3'", which matches
                    ' the spacing of the used-group header.
                    lineStr = "'*** Group" & Str(Ngrp + 1) & "'   '',   'Not used'"
                    SW.WriteLine("{0}", lineStr)
                Else
                    SW.WriteLine("'*** Group {0}'   '{1}',  'Used'", Ngrp + 1, PD.GroupFTDefns(Ngrp).AquiferTitle)
                    ' Group index 11 writes four rows, and each row carries the three values
                    ' SoilTypeValuesStr(0..2, row).
                    If Ngrp = 11 Then                           'not using boundary layer
                        SW.WriteLine("{0},{1},{2},  'Thickness (m)'", _
                        PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, 0), _
                        PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(1, 0), _
                        PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(2, 0))
                        '-----------------------------------------------------------------------------------------------------
                        SW.WriteLine("{0},{1},{2},  'Total porosity (cm3/cm3)'", _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, 1), _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(1, 1), _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(2, 1))
                        '-----------------------------------------------------------------------------------------------------
                        SW.WriteLine("{0},{1},{2},  'Moisture content (cm3/cm3)'", _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, 2), _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(1, 2), _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(2, 2))
                        '-----------------------------------------------------------------------------------------------------
                        SW.WriteLine("{0},{1},{2},  'Air content (cm3/cm3)'", _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, 3), _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(1, 3), _
                                     PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(2, 3))

                    ElseIf Ngrp = 13 Then
                        ' Group index 13 writes three option values. It then writes fourteen
                        ' parameter lines, each with a value, a name, and a label with units taken
                        ' from lbQsoilParam and lbQsoilUnits at indices 0 to 13.
                        SW.WriteLine("{0},{1},{2}", PD.rbDiffusionOnly, "rbDiffusionOnly", " - ")
                        SW.WriteLine("{0},{1},{2}", PD.rbQsoil_to_Qb, "rbQsoil_to_Qb", " - ")
                        SW.WriteLine("{0},{1},{2}", PD.rbEnterQsoil, "rbEnterQsoil", " - ")

                        SW.WriteLine("{0},    {1},    {2}", PD.ntbLbValueStr, "Lb", PD.lbQsoilParam(0) & "   (" & PD.lbQsoilUnits(0) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbWbValueStr, "Wb", PD.lbQsoilParam(1) & "   (" & PD.lbQsoilUnits(1) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbHbValueStr, "Hb", PD.lbQsoilParam(2) & "   (" & PD.lbQsoilUnits(2) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbERValueStr, "ER", PD.lbQsoilParam(3) & "   (" & PD.lbQsoilUnits(3) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbLcrackValueStr, "Lcrack", PD.lbQsoilParam(4) & "   (" & PD.lbQsoilUnits(4) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbZcrackValueStr, "Zcrack", PD.lbQsoilParam(5) & "   (" & PD.lbQsoilUnits(5) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbEtaValueStr, "eta", PD.lbQsoilParam(6) & "   (" & PD.lbQsoilUnits(6) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbThetaTValueStr, "ThetaT", PD.lbQsoilParam(7) & "   (" & PD.lbQsoilUnits(7) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbThetaWValueStr, "ThetaW", PD.lbQsoilParam(8) & "   (" & PD.lbQsoilUnits(8) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbQsoilValueStr, "Qsoil", PD.lbQsoilParam(9) & "   (" & PD.lbQsoilUnits(9) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbDeltaPValueStr, "deltaP", PD.lbQsoilParam(10) & "   (" & PD.lbQsoilUnits(10) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbKvValueStr, "kv", PD.lbQsoilParam(11) & "   (" & PD.lbQsoilUnits(11) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbRcrackValueStr, "Rcrack", PD.lbQsoilParam(12) & "   (" & PD.lbQsoilUnits(12) & ")")
                        SW.WriteLine("{0},    {1},    {2}", PD.ntbQsoil_to_QbValueStr, "Qsoil_to_Qb", PD.lbQsoilParam(13) & "   (" & PD.lbQsoilUnits(13) & ")")
                    Else
                        ' n walks this group's row range in the shared name, description and unit
                        ' arrays. n1 counts from 0 as the index into this group's own arrays, so
                        ' rows 20 to 24 map to n1 0 to 4.
                        Dim n1 As Integer = 0
                        For n As Integer = PD.FandTgroupFirstRowIndex(Ngrp) To PD.FandTgroupLastRowIndex(Ngrp)
                            ' A used variable whose value is Nothing, NA or ND (in any case) is
                            ' written as -1. Any other value is written as its stored string. An
                            ' unused variable is written as 0.
                            If PD.GroupFTDefns(Ngrp).SFTDefnsDescriptionsUsedNow(n1) = True Then      'if this one is used
                                ' Nothing is checked first so that ToUpper in the next branch is
                                ' never called on a missing value.
                                If PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, n1) Is Nothing Then
                                    SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", -1, _
                                                                                    PD.ValidVariableNames(n), _
                                                                                    PD.FandTdescriptions(n), _
                                                                                    PD.FandTunits(n))
                                ElseIf PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, n1).ToUpper = "NA" Or PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, n1).ToUpper = "ND" Then
                                    SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", -1, _
                                                                                    PD.ValidVariableNames(n), _
                                                                                    PD.FandTdescriptions(n), _
                                                                                    PD.FandTunits(n))
                                Else
                                    SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", PD.GroupFTDefns(Ngrp).SoilTypeValuesStr(0, n1), _
                                                                                    PD.ValidVariableNames(n), _
                                                                                    PD.FandTdescriptions(n), _
                                                                                    PD.FandTunits(n))
                                End If
                            Else
                                SW.WriteLine("{0},      '{1}',  '{2}  ({3})'", 0, _
                                                                                PD.ValidVariableNames(n), _
                                                                                PD.FandTdescriptions(n), _
                                                                                PD.FandTunits(n))
                            End If
                            n1 = n1 + 1
                        Next n
                    End If
                End If
            Next Ngrp
            ' True is returned only after every group has been written without an exception.
            writeGroupData = True

        Catch ex As Exception
            GlobalCatchMessage("", _
                              "ModuleGlobalFuncs", "writeGroupData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes the chosen source's header and a density line, then an optional MW line. It then
    ''' writes an initial concentration for each in-use chemical, plus a TPH concentration when
    ''' required.
    ''' </summary>
    Private Function writeSourceData(ByRef SW As System.IO.StreamWriter) As Boolean

        Try : writeSourceData = False

            Dim M As Integer
            Dim chem As Integer
            ' Source number is SourceChosen + 1
            M = PD.SourceChosenNo - 1
            SW.WriteLine("'*** {0}',  'Used'", PD.SourceModelTypes(M))
            ' The density value is always written as the constant 1.
            SW.WriteLine("{0},       'Density of TPH (g/cm^3)' Where does this come from?", 1)
            ' The MW line appears only when SourceTPHrequired equals "YES", ignoring case. When
            ' MWinclude is False, 0 is written in its place.
            If PD.SourceTPHrequired(M).ToUpper = "YES" Then
                '---------------------------------------------------------------------------------------------
                If PD.MWinclude(M) = True Then
                    ' The string is compared with 0 numerically. Text that cannot be converted
                    ' raises an exception, which the Catch block reports.
                    If PD.MolecularWeightStr(M) <= 0 Then
                        MsgBox("Molecular Weight value specified in Step4b = " & PD.MolecularWeightStr(M) & vbLf & _
                                "It must be > 0")
                        GoTo errorSection
                    End If
                    ' Writing stops whenever numberContainsComma returns True for the molecular
                    ' weight text.
                    If numberContainsComma(PD.MolecularWeightStr(M), "The molecular weight value specified in Step4b  --- " & PD.MolecularWeightStr(M)) Then GoTo errorSection
                    SW.WriteLine("{0},       'MW TPH (g/mole)'", PD.MolecularWeightStr(M))
                Else
                    SW.WriteLine("{0},       'MW TPH (g/mole)'", 0)
                End If
            End If
            ' The loop scans every chemical index and writes only the chemicals marked in use, in
            ' index order.
            For chem = 0 To (PDNS.CHEM.Chem_totalCount - 1)
                If PDNS.CHEM.Chem_inUse(chem) Then
                    Dim index As Integer = chem
                    ' An initial concentration that is empty or Nothing stops writing with a
                    ' message naming the chemical.
                    If PD.Concentrations_Source_TPH_MWStr(0, M, chem) = "" Or PD.Concentrations_Source_TPH_MWStr(0, M, chem) Is Nothing Then
                        MsgBox("Missing Initial concentrations data for chemical " & PDNS.CHEM.Chem_names(index) & " in Step 3b")
                        GoTo errorSection
                    End If
                    ' Mid with a start of 7 drops the first six characters of the rate title, so
                    ' "Rate: soil" becomes "soil".
                    SW.WriteLine("{0} ,   'Initial concentration in {1}     ({2})'", PD.Concentrations_Source_TPH_MWStr(0, M, chem), _
                                    Mid(PD.SourceRateTitles(M), 7), PDNS.CHEM.Chem_names(index))
                    If PD.SourceTPHrequired(M).ToUpper = "YES" Then
                        If PD.MWinclude(M) = True Then
                            ' A TPH concentration is required, and written, only when the source
                            ' needs TPH and MWinclude is True.
                            If PD.Concentrations_Source_TPH_MWStr(1, M, chem) = "" Or PD.Concentrations_Source_TPH_MWStr(1, M, chem) Is Nothing Then
                                MsgBox("Missing TPH concentrations data for chemical " & PDNS.CHEM.Chem_names(index) & " in Step 3b")
                                GoTo errorSection
                            End If
                            If numberContainsComma(PD.Concentrations_Source_TPH_MWStr(1, M, chem), "The TPH concentrations data for chemical " & _
                                                    PDNS.CHEM.Chem_names(index) & " in Step 3b -- ") Then GoTo errorSection
                            SW.WriteLine("{0},       'TPH concentration for {1} (mg/kg)'", PD.Concentrations_Source_TPH_MWStr(1, M, chem), _
                                          PDNS.CHEM.Chem_names(index))
                        End If
                    End If
                End If
            Next chem
            ' Success is set only after every in-use chemical has been written.
            writeSourceData = True

        Catch ex As Exception
            GlobalCatchMessage("", _
                              "ModuleGlobalFuncs", "writeSourceData", ex.Message)
        End Try
' Validation failures jump here with the result still False, which makes CreateGWFTINfile stop
' writing.
errorSection:
    End Function
End Module
