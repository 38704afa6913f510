' Copies the Chemical-Specific worksheet rows held in MainSteps.PDNS.XLS_ChemicalSpecific into
' parallel arrays on MainSteps.PDNS.CS. It then checks each row's default chemical parameter name
' against MainSteps.PDNS.CHEM.Chem_variableNames and marks which rows are in use for Step 3 models
' or Step 4 routes. GetCSdataStep4 drives the Step 4 path in order: getChemicalSpecificData fills
' the arrays, then buildChemicalSpecificData validates the names and hands off to
' fillInUseStep4Flags. fillInUseStep3Flags and fillInUseStep4Flags record, for each row in use,
' the index of its matching chemical variable. Each function sets its result to False first, so
' any early exit or caught exception returns False.
Option Strict Off
Option Explicit On

Imports RISC5.Global_RISC_Classes.Errors
Imports Microsoft.VisualBasic.ControlChars
Partial Module ModuleGlobalFuncs

    ''' <summary>
    ''' The order is required: buildChemicalSpecificData reads DefaultChemicalParameterName and
    ''' Used_In_Step4Route, which only getChemicalSpecificData fills.
    ''' </summary>
    Public Function GetCSdataStep4() As Boolean
        'This function gets the chemical specific data and chem data needed for PDS Step 4.

        Try
            ' Starting at False makes every Exit Function below report failure without setting the
            ' result again.
            GetCSdataStep4 = False


            If getChemicalSpecificData() = False Then
                Exit Function
            End If

            'Build chem specific data structure
            If buildChemicalSpecificData("Step4") = False Then
                Exit Function
            End If

            
            'Note that there is no data formatting necessary

            MainSteps.PDNS.CS.needToRead_ChemicalSpecific = False
            ' Both the read and the build succeeded at this point. The flag cleared just above
            ' makes later calls to getChemicalSpecificData return at once instead of rereading the
            ' sheet. A failure earlier leaves the flag set, so the next call reads the sheet
            ' again.
            updateSelectedChemicalsMapIntoChemicalData()
            'Everythings fine, GetCSdataStep4 = TRUE
            GetCSdataStep4 = True

        Catch ex As Exception
            ' A caught exception leaves the result False and skips the flag reset, so callers see
            ' a failed read.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "GetCSdataStep4", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills one entry per worksheet row, from Chemical_Specific_first_row to
    ''' Chemical_Specific_last_row inclusive. Min and Max cells are checked for numbers or known
    ''' sentinel words. Any other value shows a message and returns False, leaving the arrays only
    ''' partly filled.
    ''' </summary>
    Public Function getChemicalSpecificData() As Boolean

        'This function reads the chemical specific data.
        'It is called by Step3 and Step4


        Dim minStr As String
        Dim ChemDescBaseStep3ModelNamesBound As Integer
        Dim CS_numLocations As Integer
        Dim CS_boundm1 As Integer
        Dim mySheet As String
        Dim j2 As Integer
        Dim index As Integer

        mySheet = "Chemical-Specific"

        Try
            getChemicalSpecificData = False

            'Don't have to get CS data if already done
            If MainSteps.PDNS.CS.needToRead_ChemicalSpecific = False Then
                getChemicalSpecificData = True
                Exit Function
            End If


            ' The bound is one less than the row count. For example, first row 5 and last row 14
            ' give CS_boundm1 = 9, Count = 10 and arrays indexed 0 to 9.
            CS_boundm1 = Chemical_Specific_last_row - Chemical_Specific_first_row
            MainSteps.PDNS.CS.Count = 1 + CS_boundm1

            ChemDescBaseStep3ModelNamesBound = MainSteps.PDNS.CHEM.Chem_variableNames.GetUpperBound(0)

            ' ReDim without Preserve throws away anything stored by an earlier read, so every
            ' array is rebuilt from the sheet.
            ReDim MainSteps.PDNS.CS.Descriptions(CS_boundm1)
            ReDim MainSteps.PDNS.CS.Units(CS_boundm1)
            ReDim MainSteps.PDNS.CS.InputValuesStr(CS_boundm1)
            ReDim MainSteps.PDNS.CS.Min(CS_boundm1)
            ReDim MainSteps.PDNS.CS.Max(CS_boundm1)
            ReDim MainSteps.PDNS.CS.ToolTipText(CS_boundm1)
            ReDim MainSteps.PDNS.CS.Used_In_Step3Model(CS_boundm1)
            ReDim MainSteps.PDNS.CS.Used_In_Step4Route(CS_boundm1)
            ReDim MainSteps.PDNS.CS.Default_Database(CS_boundm1)
            ReDim MainSteps.PDNS.CS.DefaultChemicalParameterName(CS_boundm1)

            ' Sized here but filled only later, by fillInUseStep3Flags or fillInUseStep4Flags, and
            ' only for rows they mark as in use.
            ReDim MainSteps.PDNS.CS.ChemPacket_inUseStep3Or4(CS_boundm1)

            index = -1
            For j2 = 0 To CS_boundm1

                ' Converts the array index to a sheet row: j2 = 0 reads
                ' Chemical_Specific_first_row, j2 = 1 the row after it, and so on.
                CS_numLocations = Chemical_Specific_first_row + j2

                If j2 > ChemDescBaseStep3ModelNamesBound Then
                    index = index + 1
                End If

                MainSteps.PDNS.CS.Descriptions(j2) = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_descriptions_col))
                MainSteps.PDNS.CS.Units(j2) = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_units_col))

                minStr = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_min_col))

                ' The Min cell may hold a number or one of two sentinels. NOT_ZERO becomes
                ' 1.0E-32, a tiny positive floor, and non-numeric becomes -1. A blank cell or any
                ' other text stops the whole read, and the message names the sheet row and column.
                If Not myIsNumeric(minStr) Then
                    If minStr = "NOT_ZERO" Then
                        MainSteps.PDNS.CS.Min(j2) = 1.0E-32
                        GoTo SkipMin
                    ElseIf minStr = "non-numeric" Then
                        MainSteps.PDNS.CS.Min(j2) = -1
                        GoTo SkipMin
                    ElseIf minStr = "" Then
                        MsgBox("Illegal data in sheet '" & mySheet & "'" & vbLf & _
                         "Variable description = " & MainSteps.PDNS.CS.Descriptions(j2) & vbLf & _
                         "Min specification at row " & Str(CS_numLocations) & _
                         ", col " & Str(Chemical_Specific_min_col) & vbLf & _
                         "Cell value = BLANK" & vbLf & vbLf & _
                         "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    Else
                        MsgBox("Illegal data in sheet '" & mySheet & "'" & vbLf & _
                         "Variable description = " & MainSteps.PDNS.CS.Descriptions(j2) & vbLf & _
                         "Min specification at row " & Str(CS_numLocations) & _
                         ", col " & Str(Chemical_Specific_min_col) & vbLf & _
                         "Cell value = '" & minStr & "'" & vbLf & vbLf & _
                         "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    End If
                Else
                    ' Val reads the cell text directly rather than minStr; only leading spaces
                    ' differ, and Val skips those anyway.
                    MainSteps.PDNS.CS.Min(j2) = Val(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_min_col))
                End If

SkipMin:
                ' minStr is reused here for the Max cell. The only sentinel is BIG_NUMBER, which
                ' becomes 1.0E+32; unlike Min, the word non-numeric is rejected here.
                minStr = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_max_col))
                If Not myIsNumeric(minStr) Then
                    If minStr = "BIG_NUMBER" Then
                        MainSteps.PDNS.CS.Max(j2) = 1.0E+32
                        GoTo SkipMax
                    ElseIf minStr = "" Then
                        MsgBox("Illegal data in sheet '" & mySheet & "'" & vbLf & _
                         "Variable description = " & MainSteps.PDNS.CS.Descriptions(j2) & vbLf & _
                         "Max specification at row " & Str(CS_numLocations) & _
                         ", col " & Str(Chemical_Specific_max_col) & vbLf & _
                         "Cell value = 'BLANK'" & vbLf & vbLf & _
                         "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    Else
                        MsgBox("Illegal data in sheet '" & mySheet & "'" & vbLf & _
                         "Variable description = " & MainSteps.PDNS.CS.Descriptions(j2) & vbLf & _
                         "Max specification at row " & Str(CS_numLocations) & _
                         ", col " & Str(Chemical_Specific_max_col) & vbLf & _
                         "Cell value = '" & minStr & "'" & vbLf & vbLf & _
                         "Unable to continue", MsgBoxStyle.OkOnly, "Illegal Data")
                        Exit Function
                    End If
                Else
                    MainSteps.PDNS.CS.Max(j2) = Val(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_max_col))

                End If

SkipMax:
                ' The tooltip is stored untrimmed, unlike the other text columns.
                MainSteps.PDNS.CS.ToolTipText(j2) = MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_tooltip_col)

                ' Packed keeps the raw comma-separated list of model names, and Unpacked holds its
                ' pieces. For example, "A,B" splits into two entries, so count = 2.
                MainSteps.PDNS.CS.Used_In_Step3Model(j2).Packed = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_Used_In_Model_col))

                MainSteps.PDNS.CS.Used_In_Step3Model(j2).Unpacked = Split(MainSteps.PDNS.CS.Used_In_Step3Model(j2).Packed, ",")
                MainSteps.PDNS.CS.Used_In_Step3Model(j2).count = UBound(MainSteps.PDNS.CS.Used_In_Step3Model(j2).Unpacked) + 1

                ' A single entry of NONE in any letter case means no models, so count becomes 0.
                ' Lists that only contain NONE among other names keep their full count.
                If MainSteps.PDNS.CS.Used_In_Step3Model(j2).count = 1 And _
                  MainSteps.PDNS.CS.Used_In_Step3Model(j2).Unpacked(0).ToUpper = "NONE" Then
                    MainSteps.PDNS.CS.Used_In_Step3Model(j2).count = 0
                End If


                ' The route list is stored still packed. fillInUseStep4Flags splits it and reads
                ' route numbers later.
                MainSteps.PDNS.CS.Used_In_Step4Route(j2) = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_Used_In_Route_col))

                MainSteps.PDNS.CS.Default_Database(j2) = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_Default_Database_col))

                ' This name is the key that buildChemicalSpecificData and the fill-in functions
                ' match, ignoring case, against Chem_variableNames.
                MainSteps.PDNS.CS.DefaultChemicalParameterName(j2) = Trim(MainSteps.PDNS.XLS_ChemicalSpecific(CS_numLocations, Chemical_Specific_Default_Chemical_Parameter_Name_col))

            Next j2

            'Everythings fine, getChemicalSpecificData = TRUE
            getChemicalSpecificData = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "getChemicalSpecificData", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Expects getChemicalSpecificData to have filled the CS arrays first; both compute the same
    ''' bound from the sheet row range. Only the exact strings "Step3" and "Step4" set in-use flags.
    ''' Any other value skips that step and still returns True.
    ''' </summary>
    Public Function buildChemicalSpecificData(ByVal step3Or4 As String) As Boolean

        'Description
        'This function builds an internal representation of the chemical
        'specific data.

        'Method
        'It is called by Step3 and Step4

        'Declaration of variables
        Dim ParamNumberFound As Boolean
        Dim i As Integer
        Dim j3 As Integer
        Dim CDbound As Integer
        Dim boundm1 As Integer

        Try
            ' Returns TRUE if successful,
            ' Returns FALSE if not successful,

            buildChemicalSpecificData = False

            'initialization
            boundm1 = Chemical_Specific_last_row - Chemical_Specific_first_row        'CS count -1
            ' Upper bound of the chemical variable names. fillInUseStep3Flags and
            ' fillInUseStep4Flags also receive it to search the same list.
            CDbound = MainSteps.PDNS.CHEM.Chem_variableNames.GetUpperBound(0)                        ' chem vars count -1

            For j3 = 0 To boundm1
                'Given the name of the CS parameter, get the packet number of the original PDS data set
                ParamNumberFound = False
                ' Matching ignores letter case. The special name ZERO is accepted without needing
                ' a matching chemical variable, but only when the list has at least one entry,
                ' since the loop must run once.
                For i = 0 To CDbound
                    If (MainSteps.PDNS.CHEM.Chem_variableNames(i).ToUpper = MainSteps.PDNS.CS.DefaultChemicalParameterName(j3).ToUpper()) Or _
                        (MainSteps.PDNS.CS.DefaultChemicalParameterName(j3).ToUpper() = "ZERO") Then
                        ParamNumberFound = True
                        Exit For
                    End If
                Next i
                ' The first name with no match stops the build at once. Later rows are not checked
                ' and no in-use flags are set.
                If ParamNumberFound = False Then
                    MsgBox("Chemical-Specific parameter (" & Str(j3) & ") = " & _
                        MainSteps.PDNS.CS.DefaultChemicalParameterName(j3) & vbLf & _
                        "  not found in chemical variables nameset.  A match must exist." & vbLf & _
                        "Unable to continue.")
                    Exit Function
                End If

            Next j3


            If step3Or4 = "Step3" Then
                If fillInUseStep3Flags(boundm1, CDbound) = False Then
                    Exit Function
                End If

            ElseIf step3Or4 = "Step4" Then
                If fillInUseStep4Flags(boundm1, CDbound) = False Then
                    Exit Function
                End If


            End If

            'Everythings fine, buildChemicalSpecificData = TRUE
            buildChemicalSpecificData = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "buildChemicalSpecificData", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Fills index, description, min and max arrays from fixed columns 1, 2, 4 and 5, over the same
    ''' row range as getChemicalSpecificData. This path is looser: the sentinels are compared
    ''' exactly, without trimming. Any other text, including blanks, goes through Val and becomes 0
    ''' instead of raising an error.
    ''' </summary>
    Public Function buildChemicalSpecificDataDescMinMax() As Boolean

        Dim cdl As Integer
        Dim j As Integer


        Try
            buildChemicalSpecificDataDescMinMax = False

            'Get bound on chemical data. check for Chemical-Specific data
            cdl = Chemical_Specific_last_row - Chemical_Specific_first_row


            ' These four arrays are rebuilt on every call; ReDim without Preserve drops earlier
            ' contents.
            ReDim MainSteps.PDNS.XLS_ChemicalSpecificIndexStr(cdl)
            ReDim MainSteps.PDNS.XLS_ChemicalSpecificDesc(cdl)
            ReDim MainSteps.PDNS.XLS_ChemicalSpecificMin(cdl)
            ReDim MainSteps.PDNS.XLS_ChemicalSpecificMax(cdl)

            For j = 0 To cdl

                MainSteps.PDNS.XLS_ChemicalSpecificIndexStr(j) = MainSteps.PDNS.XLS_ChemicalSpecific(Chemical_Specific_first_row + j, 1)
                MainSteps.PDNS.XLS_ChemicalSpecificDesc(j) = MainSteps.PDNS.XLS_ChemicalSpecific(Chemical_Specific_first_row + j, 2)


                If MainSteps.PDNS.XLS_ChemicalSpecific(Chemical_Specific_first_row + j, 4) = "NOT_ZERO" Then
                    MainSteps.PDNS.XLS_ChemicalSpecificMin(j) = 1.0E-32
                Else
                    MainSteps.PDNS.XLS_ChemicalSpecificMin(j) = Val(MainSteps.PDNS.XLS_ChemicalSpecific(Chemical_Specific_first_row + j, 4))
                End If

                If MainSteps.PDNS.XLS_ChemicalSpecific(Chemical_Specific_first_row + j, 5) = "BIG_NUMBER" Then
                    MainSteps.PDNS.XLS_ChemicalSpecificMax(j) = 1.0E+32
                Else
                    MainSteps.PDNS.XLS_ChemicalSpecificMax(j) = Val(MainSteps.PDNS.XLS_ChemicalSpecific(Chemical_Specific_first_row + j, 5))
                End If
            Next j

            'Everythings fine, buildChemicalSpecificDataDescMinMax = TRUE
            buildChemicalSpecificDataDescMinMax = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "buildChemicalSpecificDataDescMinMax", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' A row is in use when its Used_In_Step3Model text, trimmed and upper-cased, is ALL or blank,
    ''' and not in use when it is NONE. Otherwise the text is a comma list, and the row is in use
    ''' when any trimmed entry matches one of the first noModelNames entries of
    ''' MainSteps.PD.ModelNames, ignoring case. For example, "a, B" with a model named "b" gives
    ''' True.
    ''' </summary>
    Public Function fillInUseStep3Flags(ByVal CSbound As Integer, ByVal CHEMvariableNamesbound As Integer) As Boolean

        ' Returns TRUE if successful,
        ' Returns FALSE if not successful,

        Dim UBound_PDSused As Integer
        Dim foundOne As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim s As String
        Dim z() As String
        Dim k As Integer

        Try
            fillInUseStep3Flags = False

            ReDim MainSteps.PDNS.CS.Parameters_inUseStep3(CSbound)

            For j = 0 To CSbound

                s = Trim(MainSteps.PDNS.CS.Used_In_Step3Model(j).Packed).ToUpper

                If s = "ALL" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep3(j) = True

                ElseIf s = "NONE" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep3(j) = False


                ElseIf s = "" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep3(j) = True

                Else

                    z = Split(s, ",")
                    UBound_PDSused = UBound(z)

                    If UBound_PDSused = -1 Then
                        MsgBox("Chemical-Specific parameter (" & Str(j) & ") = " & MainSteps.PDNS.CS.Descriptions(j) & vbLf & _
                            "Its 'Used in model' entry is invalid", "Unable to continue.")
                        Exit Function
                    Else
                        foundOne = False
                        For i = 0 To UBound_PDSused
                            s = Trim(z(i)).ToUpper
                            ' Exit For leaves only the k loop. The i loop still checks the
                            ' remaining entries, but foundOne cannot return to False.
                            For k = 0 To MainSteps.PD.noModelNames - 1
                                If MainSteps.PD.ModelNames(k).ToUpper = s Then
                                    foundOne = True
                                    Exit For
                                End If
                            Next k
                        Next i

                        If foundOne Then
                            MainSteps.PDNS.CS.Parameters_inUseStep3(j) = True
                        Else
                            MainSteps.PDNS.CS.Parameters_inUseStep3(j) = False
                        End If
                    End If

                End If

                ' For a row in use, the chemical packet is the index of the first chemical
                ' variable whose name matches, ignoring case. GoTo skipj moves straight on to the
                ' next row. A row named ZERO normally has no match here, so its entry is not set.
                If MainSteps.PDNS.CS.Parameters_inUseStep3(j) = True Then
                    For i = 0 To CHEMvariableNamesbound
                        If MainSteps.PDNS.CHEM.Chem_variableNames(i).ToUpper = _
                            MainSteps.PDNS.CS.DefaultChemicalParameterName(j).ToUpper Then

                            MainSteps.PDNS.CS.ChemPacket_inUseStep3Or4(j) = i
                            GoTo skipj
                        End If
                    Next i
                End If
skipj:
            Next j


            'Everythings fine, fillInUseStep3Flags = TRUE
            fillInUseStep3Flags = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleGlobalFuncs", "fillInUseStep3Flags", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same scheme as fillInUseStep3Flags, but it reads Used_In_Step4Route: ALL, blank and STEP 5
    ''' mean in use, and NONE means not in use. Any other text is a comma list of route numbers. The
    ''' row is in use when MainSteps.PD.Routes is True at any listed number.
    ''' </summary>
    Public Function fillInUseStep4Flags(ByVal CSbound As Integer, ByVal CHEMvariableNamesbound As Integer) As Boolean

        ' Returns TRUE if successful,
        ' Returns FALSE if not successful,

        Dim UBound_PDSused As Integer
        Dim foundOne As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim s As String
        Dim z() As String
        Dim route As Integer

        Try
            fillInUseStep4Flags = False

            ReDim MainSteps.PDNS.CS.Parameters_inUseStep4(CSbound)
            For j = 0 To CSbound

                s = Trim(MainSteps.PDNS.CS.Used_In_Step4Route(j)).ToUpper

                If s = "ALL" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep4(j) = True

                ElseIf s = "NONE" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep4(j) = False

                ElseIf s = "" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep4(j) = True

                    'Note suspect data usage treated same as ALL
                ElseIf s = "STEP 5" Then
                    MainSteps.PDNS.CS.Parameters_inUseStep4(j) = True


                Else
                    z = Split(s, ",")
                    UBound_PDSused = UBound(z)

                    If UBound_PDSused = -1 Then
                        MsgBox("Chemical-Specific parameter (" & Str(j) & ") = " & MainSteps.PDNS.CS.Descriptions(j) & _
                            vbLf & "Its 'Used in routes' entry is invalid", "Unable to continue.")
                        Exit Function
                    Else
                        foundOne = False
                        For i = 0 To UBound_PDSused
                            ' Each entry is trimmed, read with Val and converted with CInt. For
                            ' example, " 3" becomes 3, and text with no leading number becomes 0,
                            ' so that entry checks Routes(0).
                            route = CInt(Val(Trim(z(i))))

                            If MainSteps.PD.Routes(route) Then
                                'Check user's chosen route
                                foundOne = True
                                Exit For
                            End If
                        Next i

                        If foundOne Then
                            MainSteps.PDNS.CS.Parameters_inUseStep4(j) = True
                        Else
                            MainSteps.PDNS.CS.Parameters_inUseStep4(j) = False
                        End If
                    End If


                End If

                ' Records the matching chemical variable index for rows in use, as in Step 3. Rows
                ' not in use keep whatever value the entry already held.
                If MainSteps.PDNS.CS.Parameters_inUseStep4(j) = True Then
                    For i = 0 To CHEMvariableNamesbound
                        If MainSteps.PDNS.CHEM.Chem_variableNames(i).ToUpper = MainSteps.PDNS.CS.DefaultChemicalParameterName(j).ToUpper Then
                            MainSteps.PDNS.CS.ChemPacket_inUseStep3Or4(j) = i
                            GoTo skipj
                        End If
                    Next i
                End If
skipj:
            Next j


            'Everythings fine, fillInUseStep4Flags = TRUE
            fillInUseStep4Flags = True

        Catch ex As Exception
            ' An exception here, for example from the route lookup, returns False, and
            ' buildChemicalSpecificData then reports failure too.
            GlobalCatchMessage("", "ModuleGlobalFuncs", "fillInUseStep4Flags", ex.Message)
        End Try
    End Function


End Module
