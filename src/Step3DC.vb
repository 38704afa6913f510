#Region "Imports"
Imports Microsoft.VisualBasic
Imports RISC5.ModuleGlobalFuncs
Imports RISC5.ModuleGlobalVariables
#End Region

Public Class Step3DC

#Region "Variables"
    ''' <summary>
    ''' The caller must set this before GetDirectConcentrations, because it is copied into
    ''' whichever form is shown.
    ''' </summary>
    Public DCindex0to1 As Int32
    Public MainStepsPtr As MainSteps
    Public Step3CombinedPtr As Step3Combined
#End Region

#Region "GetDCmain"
    Public Function GetDCmain(ByVal ptrType As String) As Boolean
        Dim success As Boolean
        success = False

        If GetDirectConcentrations(MainSteps.PD.RDC.DCindexCurrentlySelected, ptrType) Then   ' if TRUE, we need to get values from the user now
            success = True
        End If

        GetDCmain = success
    End Function
#End Region

#Region "GetDirectConcentrations"
    Public Function GetDirectConcentrations(ByVal index0to5 As Int32, ByVal ptrType As String) As Boolean
        '
        'This is called from STEP 3 when doing direct concentrations.
        '   The ptrType (Avg, Max, or Qntl) is passed on to the input form.
        '
        ' A deterministic run shows DynamicInputFormStep3DC, otherwise DynamicInputFormStep3DC_MC is shown.
        ' If the form is not confirmed with OK, we return FALSE. Otherwise the checkmarks are set.
        '

        Dim DirectInputForm As DynamicInputFormStep3DC
        Dim DirectInputForm_MC As DynamicInputFormStep3DC_MC


        Try

            ' Defaults to False so that every early exit reports the entry as not confirmed,
            ' including the cancel paths and the Catch block.
            GetDirectConcentrations = False


            '******DETERMINISTIC******
            If MainSteps.PD.Step3HumanDCdeterministicChosen = True Then

                ' The checkmarks are refreshed before the form opens, so they still reflect
                ' the current state if the user cancels, because the second refresh is then
                ' skipped.
                SetDCcheckmarks()    ' 4/16/13

                DirectInputForm = New DynamicInputFormStep3DC
                DirectInputForm.DCindex0to1 = Me.DCindex0to1
                DirectInputForm.MainStepsPtr = Me.MainStepsPtr
                DirectInputForm.Step3CombinedPtr = Me.Step3CombinedPtr
                DirectInputForm.ptrType = ptrType


                ' Cancel or closing the dialog leaves the result False and skips the second
                ' checkmark refresh.
                If DirectInputForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Function

                SetDCcheckmarks()        '4/16/13

                GetDirectConcentrations = True
                Exit Function
            End If

            '******MONTE CARLO ******
            DirectInputForm_MC = New DynamicInputFormStep3DC_MC
            DirectInputForm_MC.DCindex0to1 = Me.DCindex0to1
            DirectInputForm_MC.MainStepsPtr = Me.MainStepsPtr
            DirectInputForm_MC.Step3CombinedPtr = Me.Step3CombinedPtr
            DirectInputForm_MC.ptrType = ptrType

            ' The title is taken from DCindex0to1, not index0to5, and reads as the title
            ' followed by the units in parentheses, such as "Title (units)".
            DirectInputForm_MC.DCconcentrationTitle.Text = DCtitle(DCindex0to1) & " (" & DCunits(DCindex0to1) & ")"

            If DirectInputForm_MC.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Function

            SetDCcheckmarks()

            GetDirectConcentrations = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step3", "GetDirectConcentrations", ex.Message)
        End Try
    End Function

#End Region

#Region "SetDCcheckmarks"
    Private Sub SetDCcheckmarks()
        '
        '  NOTE: we set the check only when the appropriate flags are set
        '   -- in many cases, this will set the check when the flag for exposure or chemical is NOT selected!
        ' But we do not check in those cases. This sub sequences ALL combinations of
        '    flags and only checks those cases when the flag is selected. 
        '    (Though in a few cases it is checking for a valid combination of flags.)
        '    No check is set when it is not selected (but may already have been set by an entered value)
        '

        Dim AllEnabledDCsChecked As Boolean
        Dim continueFlag As Boolean = True

        Try
            AllEnabledDCsChecked = True


            ' Step2Choice must match "Human" or "Ecological" exactly. Any other value sets no
            ' checkmark.
            If MainSteps.PD.Step2Choice = "Human" Then

                ' Only the first medium set in this order gets a checkmark. Indexes: soil 0,
                ' GW 1, SW 2, Sed 3, IAir 4, OAir 5.
                If MainSteps.PD.ExposureMediaIAir Then
                    SetOneCheckmark(4, AllEnabledDCsChecked)

                ElseIf MainSteps.PD.ExposureMediaOAir Then
                    SetOneCheckmark(5, AllEnabledDCsChecked)

                ElseIf MainSteps.PD.ExposureMediaGW Then
                    SetOneCheckmark(1, AllEnabledDCsChecked)

                ElseIf MainSteps.PD.ExposureMediaSW Then
                    SetOneCheckmark(2, AllEnabledDCsChecked)

                ElseIf MainSteps.PD.ExposureMediaSed Then
                    SetOneCheckmark(3, AllEnabledDCsChecked)

                ElseIf MainSteps.PD.ExposureMediaSoil Then
                    SetOneCheckmark(0, AllEnabledDCsChecked)
                Else
                    ' Reached only when no human exposure medium flag is set.
                    MsgBox("Need to add code in function SetDCcheckmarks() in module Step3DC.VB")
                End If

            ElseIf MainSteps.PD.Step2Choice = "Ecological" Then
                ' Surface water is handled first. If it leaves AllEnabledDCsChecked False,
                ' sediment and soil are not visited.
                If MainSteps.PD.ExposureMediaSW And MainSteps.PD.SWDirectSourceEco Then
                    SetOneCheckmark(2, AllEnabledDCsChecked)
                    If Not AllEnabledDCsChecked Then continueFlag = False
                End If

                If continueFlag Then

                    ' An aquatic food web takes precedence, so soil is checked only for a
                    ' terrestrial web that is not also aquatic.
                    If MainSteps.PD.aquaticFoodWeb Then
                        If MainSteps.PD.ExposureMediaSed And MainSteps.PD.SedDirectSourceEco Then
                            SetOneCheckmark(3, AllEnabledDCsChecked)
                        End If
                    ElseIf MainSteps.PD.terrestrialFoodWeb Then
                        If MainSteps.PD.ExposureMediaSoil And MainSteps.PD.SoilDirectSourceEco Then
                            SetOneCheckmark(0, AllEnabledDCsChecked)
                        End If
                    End If
                End If


            End If

        Catch ex As Exception
            GlobalCatchMessage("", "Step3", "SetDCcheckmarks", ex.Message)
        End Try
    End Sub

    Private Function SetOneCheckmark(ByVal index As Int32, ByRef AllEnabledDCsChecked As Boolean) As Boolean

        Try

            SetOneCheckmark = False

            SetOneCheckmark = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "Step3", "SetOneCheckmark", ex.Message)
        End Try
    End Function

#End Region

#Region "AllDCchemicalValuesSpecified"
    ''' <summary>
    ''' Returns True when no chemical is in use. It returns False if an exception is caught.
    ''' </summary>
    Private Function AllDCchemicalValuesSpecified(ByVal indexDCType As Int32) As Boolean
        '
        ' We are here if ALL DCs for this indexDCType
        '    need to be specified by user. If we have any chemical NOT specified, then we
        '    return FALSE with this function.
        '
        Dim i As Int32

        Try

            AllDCchemicalValuesSpecified = False

            ' check all chemicals - quit if we find any with no value entered
            For i = 0 To MainSteps.PDNS.CHEM.Chem_totalCount - 1
                If MainSteps.PDNS.CHEM.Chem_inUse(i) = True Then
                    ' An unselected DC type (-1) fails only once at least one chemical is in
                    ' use.
                    If MainSteps.PD.RDC.DCindexCurrentlySelected = -1 Then Exit Function
                    ' A chemical still flagged to use default values counts as not specified.
                    If MainSteps.PD.RDC.DCuseDefaultValuesFlag(indexDCType, i) = True Then Exit Function
                End If
            Next i

            AllDCchemicalValuesSpecified = True

        Catch ex As Exception
            GlobalCatchMessage("", "Step3", "AllDCchemicalValuesSpecified", ex.Message)
            Exit Function
        End Try
    End Function


#End Region

End Class
