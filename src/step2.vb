' Runs the second step of a multi-step risk-assessment setup as a Windows form. The user picks
' human-health or ecological assessment, modeled or directly entered concentrations, on-site or
' off-site exposure, a source medium and the pathways to follow. OnLoad copies the current choices
' out of MainSteps.PD into the form's own fields, and the radio-button and checkbox handlers then
' keep redrawing the visible options, the derived exposure media and a matching diagram. Every
' handler drives the same refresh chain: setUpModeled or setUpDirect, then updateLowerRightPanel,
' then GetBitmapFile, and allowSideEffects suppresses that chain while code sets controls itself.
' On Continue, ApplyForModeled or ApplyForDirect works out the model list or the number of direct
' media, stores them with the exposure media in PD, and raises MainSteps' change flags for later
' steps.
Imports Microsoft.VisualBasic

''' <summary>
''' Overrides the GoBackB_Click and ContinueB_Click of its MainStepsForm base. The form closes with
''' DialogResult OK only after every step 2 check passes, and with Cancel when the user goes back.
''' </summary>
Public Class Step2
    Inherits MainStepsForm

    ''' <summary>
    ''' Reference to the MainSteps form that opened this one; OnLoad hides it, so it has to be
    ''' assigned before the form loads or OnLoad ends in GlobalCatchMessage.
    ''' </summary>
    Public MainStepsPtr As MainSteps

    ''' <summary>
    ''' When False, the handlers only record the new control state and skip the setUp/update refresh
    ''' chain, and the getExposureMedia getters keep their current values. OnLoad turns it off while
    ''' it fills controls from PD so that loading does not recompute the saved choices.
    ''' </summary>
    Dim allowSideEffects As Boolean

    ''' <summary>
    ''' Snapshot of step 2 as last completed, taken in OnLoad from MainSteps.PD. step2Choice_org is
    ''' compared in CheckExposureMediaForChanges, so switching between human and ecological counts
    ''' as an exposure media change; these members are public and readable from outside the form.
    ''' </summary>
    Public step2Choice_org As String
    Public sourceChosen_org As String
    Public noModelNames_org As Integer
    ''' <summary>
    ''' Sized in OnLoad to noModelNames_org + 1 slots, of which only the first noModelNames_org are
    ''' filled.
    ''' </summary>
    Public ModelNames_org() As String

    ''' <summary>
    ''' Model chosen for the source medium itself by ApplyForModeled, such as SubsurfAll, SatSoil,
    ''' Dissolved, SoilGas, or NoVolNoGW set by the air model pickers; Nothing means no source
    ''' model, and then no models are listed at all.
    ''' </summary>
    Dim sourcemodel As String
    ''' <summary>
    ''' Count of directly entered media (0 to 2) worked out by ApplyForDirect, then checked and
    ''' stored by ContinueB_Click.
    ''' </summary>
    Dim nDirectMedia As Integer
    ''' <summary>
    ''' Working list of model names with 11 slots (indices 0 to 10). ApplyForModeled fills it from
    ''' index 0 and copies all 11 slots into MainSteps.PD.ModelNames; noModelNames gives how many of
    ''' them belong to the current choice.
    ''' </summary>
    Dim ModelNames(10) As String
    Dim noModelNames As Integer
    ''' <summary>
    ''' Medium that feeds the outdoor and indoor air models (GW, Soil, SoilGas or None), set by
    ''' getOAirModel and getIAirModel and saved to PD.
    ''' </summary>
    Dim OAirSource As String
    Dim IAirSource As String

    ''' <summary>
    ''' Picture box size captured at each paint so the diagram is stretched to fill the box.
    ''' </summary>
    Private pbHeight As Integer
    Private pbWidth As Integer

    Dim Step2Choice As String   ' "Human" or "Ecological"

    ''' <summary>
    ''' Ecological sub-choice; the aquatic and terrestrial handlers always set the two flags as
    ''' opposites. Aquatic allows modeled off-site sources, while terrestrial forces direct soil
    ''' entry.
    ''' </summary>
    Dim aquaticFoodWeb As Boolean
    Dim terrestrialFoodWeb As Boolean

    Dim Modeled As Boolean  ' True is Modeled, False is for Direct
    ''' <summary>
    ''' Media the receptor is exposed through, rebuilt by updateLowerRightPanel and written into PD
    ''' by CheckExposureMediaForChanges.
    ''' </summary>
    Dim ExposureMediaSoil As Boolean
    Dim ExposureMediaGW As Boolean
    Dim ExposureMediaSW As Boolean
    Dim ExposureMediaSed As Boolean
    Dim ExposureMediaIAir As Boolean
    Dim ExposureMediaOAir As Boolean
    Dim SourceChosen As String  ' "Soil" or "SatSoil" or "GW" or "SoiltoIAir" or "SoilGas" or "OAir" or "IAir" or "SWSed"
    ''' <summary>
    ''' Numeric code kept in step with SourceChosen: Soil 1, SatSoil 2, GW 3, SoiltoIAir 4, SoilGas
    ''' 5, SWSed 6, IAir 8, OAir 9. No code in this form assigns 7.
    ''' </summary>
    Dim SourceChosenNo As Integer
    Dim SoilLocation As String   'Surface or subsurface both currently set to subsurface since gui does not allow surface soil to indoor air
    Dim OnSite As Boolean   ' True is Onsite, False is Offsite

    ''' <summary>
    ''' Model names for groundwater, surface water, indoor and outdoor air. ApplyForModeled resets
    ''' them to None and the pickers fill them; the values already in PD are compared with them
    ''' afterwards to set MainSteps.modelsChosenChanged.
    ''' </summary>
    Dim GWModel As String
    Dim SWModel As String
    Dim iAirModel As String
    Dim oAirModel As String
    ''' <summary>
    ''' One flag per model that may join the model list. ApplyForModeled clears all of them first,
    ''' GetGWandSWModels, getIAirModel and getOAirModel set the relevant ones, and the list is then
    ''' built from them in a fixed order.
    ''' </summary>
    Dim Box As Boolean
    Dim Particulates As Boolean
    Dim Summers As Boolean
    Dim AT123D As Boolean
    Dim Well As Boolean
    Dim JnE As Boolean
    Dim DomLayer As Boolean
    Dim Oxygen As Boolean
    Dim OAirfromGW As Boolean
    Dim OAirfromSoil As Boolean
    Dim Capillary As Boolean
    Dim River As Boolean
    Dim Lake As Boolean

    ''' <summary>
    ''' Mirrors of the pathway checkboxes. Their CheckedChanged handlers update them even while
    ''' allowSideEffects is off, and ApplyForModeled saves them to PD.
    ''' </summary>
    Dim OffGWtoSW As Boolean
    Dim GWIngestion As Boolean
    Dim VolIAir As Boolean
    Dim VolOAir As Boolean
    Dim DirectSoil As Boolean

    '============================
    Dim i As Integer
    Dim string2 As String, string3 As String

    ''' <summary>
    ''' Set True by ContinueB_Click once the choices are applied, and back to False when PD then
    ''' holds no exposure media at all; GoBackB_Click reads it.
    ''' </summary>
    Dim found As Boolean

    ''' <summary>
    ''' Graphics of the latest Paint event; it can only be drawn on during that event.
    ''' </summary>
    Dim G0 As Graphics
    ''' <summary>
    ''' Diagram currently shown. GetBitmapFile replaces it whenever the choices change, and the
    ''' Paint handler draws it.
    ''' </summary>
    Dim BmpBase1 As Bitmap
    '===============================================================
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Loads step 2 from MainSteps.PD in a fixed order: header texts, a snapshot of the
        ' completed step, the working fields, the pathway checkboxes, then the radio buttons and
        ' panels, and last the position and size from MainSteps. Any exception is reported through
        ' GlobalCatchMessage, and the form stays as far as loading got.
        Dim j As Integer
        Try
            EnableRequiredObjects()
            ' The form stays disabled while the fields and checkboxes are filled, and is enabled
            ' again before the panels are laid out.
            Me.Enabled = False
            tbProjectDesc.Text = MainSteps.PD.ProjectDesc
            tbCurrentShortFileName.Text = MainSteps.PD.CurrentShortFileName
            lbSaveDate.Text = MainSteps.PD.SaveDate
            labVersionHead.Text = MainSteps.VersionPanel

            '-----------------------------------------------------------
            ' Remember the original choices when step 2 was already completed
            '-----------------------------------------------------------
            If MainSteps.PD.Step_2_complete Then
                sourceChosen_org = MainSteps.PD.SourceChosen
                step2Choice_org = MainSteps.PD.Step2Choice
                noModelNames_org = MainSteps.PD.noModelNames
                ' ReDim with the count gives count + 1 slots (0 to noModelNames_org). With zero
                ' models the loop is skipped and one empty slot remains.
                ReDim ModelNames_org(noModelNames_org)
                For j = 0 To noModelNames_org - 1
                    ModelNames_org(j) = MainSteps.PD.ModelNames(j)
                Next
            Else
                ' Without a completed step the original choice is blank, so
                ' CheckExposureMediaForChanges counts either Human or Ecological as a change;
                ' sourceChosen_org and ModelNames_org are left as they were.
                step2Choice_org = ""
                noModelNames_org = 0
            End If

            Step2Choice = MainSteps.PD.Step2Choice
            terrestrialFoodWeb = MainSteps.PD.terrestrialFoodWeb
            aquaticFoodWeb = MainSteps.PD.aquaticFoodWeb
            SourceChosen = MainSteps.PD.SourceChosen
            SourceChosenNo = MainSteps.PD.SourceChosenNo
            ' Any stored location other than exactly Onsite or Offsite, including an empty one,
            ' falls back to on-site.
            If MainSteps.PD.OnSiteExposureLocation = "Onsite" Then
                OnSite = True
            ElseIf MainSteps.PD.OnSiteExposureLocation = "Offsite" Then
                OnSite = False
            Else
                OnSite = True
            End If
            ' Always starts at Subsurface; the soil picture chooser forces Subsurface on-site, and
            ' ApplyForModeled sets Surface for a Soil source.
            SoilLocation = "Subsurface"
            ExposureMediaSoil = MainSteps.PD.ExposureMediaSoil
            ExposureMediaGW = MainSteps.PD.ExposureMediaGW
            ExposureMediaSW = MainSteps.PD.ExposureMediaSW
            ExposureMediaSed = MainSteps.PD.ExposureMediaSed
            ExposureMediaIAir = MainSteps.PD.ExposureMediaIAir
            ExposureMediaOAir = MainSteps.PD.ExposureMediaOAir
            GWIngestion = MainSteps.PD.GWIngestion
            VolOAir = MainSteps.PD.OnVolOAir
            Particulates = MainSteps.PD.Particulates
            VolIAir = MainSteps.PD.OnVolIAir
            DirectSoil = MainSteps.PD.OnDirectSoil
            OffGWtoSW = MainSteps.PD.OffGWtoSW
            SWModel = MainSteps.PD.SWmodel
            oAirModel = MainSteps.PD.OAirModel
            iAirModel = MainSteps.PD.IAirmodel

            ' Setting Checked raises each checkbox's CheckedChanged, which copies the state into
            ' its flag. With allowSideEffects off, the handler skips updateLowerRightPanel so the
            ' half-loaded form is not recomputed, but cbVolIAir's handler still shows or hides the
            ' indoor air model panel.
            allowSideEffects = False
            cbSurfaceWaterPathways.Checked = ExposureMediaSW
            cbSedimentPathways.Checked = ExposureMediaSed
            cbGWIngestion.Checked = GWIngestion
            cbVolOAir.Checked = VolOAir
            cbParticulates.Checked = Particulates
            cbVolIAir.Checked = VolIAir
            cbDirectSoil.Checked = DirectSoil
            cbOffGWtoSW.Checked = OffGWtoSW
            allowSideEffects = True

            ' Modeled has to be read before InitializeRadioButtons and the setUp calls, because
            ' they branch on it.
            Modeled = MainSteps.PD.Modeled
            Me.Enabled = True

            ' With side effects off, the modeled getters in updateLowerRightPanel keep the media
            ' loaded from PD, so the labels and picture show the saved choices; the direct branch
            ' still derives its media from the source. setUpModeled and setUpDirect each exit
            ' unless Modeled matches, so only one of them lays out the panel.
            allowSideEffects = False
            Call InitializeRadioButtons()
            Call setUpModeled()
            Call setUpDirect()
            Call updateLowerRightPanel()
            allowSideEffects = True

            ' Clearing both change flags here means that only changes ContinueB_Click detects in
            ' this session mark later steps for reprocessing.
            MainStepsPtr.Visible = False
            MainSteps.exposureMediaChanged = False
            MainSteps.modelsChosenChanged = False

            ' Position and size come from the values shared in MainSteps, so each step form opens
            ' where the previous one was.
            Me.Left = MainSteps.FormLeft
            Me.Top = MainSteps.FormTop
            Me.Height = MainSteps.FormHeight
            Me.Width = MainSteps.FormWidth
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "OnLoad", ex.Message)
        End Try
    End Sub  'OnLoad
    '===============================================================
    Private Sub InitializeRadioButtons()
        '-----------------------------------------------------------
        ' Setting up the 2nd major choice of Human or Ecological
        '-----------------------------------------------------------
        If Step2Choice = "Human" Then
            ' Human health hides the terrestrial/aquatic panel; any other Step2Choice, including
            ' an empty one, is laid out as ecological.
            rbHumanHealth.Checked = True
            panTerrVSAquatic.Visible = False
        Else
            rbEcological.Checked = True
            panTerrVSAquatic.Visible = True
        End If
        '-----------------------------------------------------------
        ' Aquatic or terrestrial on this form is determined by the set
        ' of source medias actually chosen on Step1
        '-----------------------------------------------------------
        If aquaticFoodWeb = True Then
            ' Only aquaticFoodWeb is tested, so a project with neither flag set opens as
            ' terrestrial.
            rbAquatic.Checked = True
        Else
            rbTerrestrial.Checked = True
        End If

        '----------------------------------------------------------
        ' Radiobutton to choose surface water model
        '----------------------------------------------------------
        If SWModel = "Lake" Then
            ' Any SWModel other than Lake, including None, selects River.
            rbOffLake.Checked = True
        Else
            rbOffRiver.Checked = True
        End If

        '-----------------------------------------------------------
        ' Setting up the 3rd major choice of Modeled or Direct
        '-----------------------------------------------------------
        rbOnsite.Checked = OnSite
        ' Both radios are set explicitly so that the pair agrees with OnSite.
        rbOffsite.Checked = Not OnSite
        If Modeled = True Then
            rbModeled.Checked = True
        Else
            rbDirect.Checked = True
        End If

        Call SetIAirModel()
    End Sub  'InitializeRadioButtons
    '===============================================================
    Private Sub SetIAirModel()
        ' Maps the stored indoor air model onto its radio button. Unknown values, including None
        ' from an earlier run without indoor air, become J&E in both the radio and the field.
        If iAirModel = "J&E" Then
            rbJnE.Checked = True
        ElseIf iAirModel = "DomLayer" Then
            rbDomLayer.Checked = True
        ElseIf iAirModel = "Oxygen" Then
            rbOxygen.Checked = True
        Else
            rbJnE.Checked = True
            iAirModel = "J&E"
        End If
    End Sub  'SetIAirModel
    '===============================================================
    Private Sub UpdateSourceChoice()
        ' Checks the radio that matches SourceChosen; an unknown value leaves the radios as they
        ' are.
        Select Case SourceChosen
            Case "Soil"
                rbSoilSource.Checked = True
            Case "SatSoil"
                rbSatSoil.Checked = True
            Case "GW"
                rbGWSource.Checked = True
            Case "IAir"
                rbIAirSource.Checked = True
            Case "SWSed"
                rbSWSedSource.Checked = True
            Case "SoiltoIAir"
                rbSoiltoIAir.Checked = True
            Case "SoilGas"
                rbSoilGas.Checked = True
            Case "OAir"
                rbOAirSource.Checked = True
        End Select
    End Sub  'UpdateSourceChoice
    '===============================================================
    Private Sub setUpModeled()
        '---------------------------------------------------------
        ' This sub lays out the appropriate radiobuttons for the
        '     SourceChoice panel when modeled is chosen.
        '---------------------------------------------------------
        If Modeled = False Then
            ' Paired with setUpDirect: the handlers call both, and Modeled decides which one does
            ' the work.
            Exit Sub
        End If
        ' Human modeled work offers soil, groundwater, soil to indoor air and soil gas, and the
        ' direct-only sources OAir, IAir and SWSed fall back to Soil (1).
        If Step2Choice = "Human" Then  ' human
            panOnsiteorOffsite.Visible = True
            rbSoilSource.Visible = True
            rbGWSource.Visible = True
            rbSoiltoIAir.Visible = True
            rbSoilGas.Visible = True
            If SourceChosen = "OAir" Or SourceChosen = "IAir" Or SourceChosen = "SWSed" Then
                SourceChosen = "Soil"
                SourceChosenNo = 1
            End If
            ' On-site hides saturated soil; off-site hides the two indoor-air sources and replaces
            ' a selection of either with Soil. A SatSoil choice is left as it is here when
            ' on-site, and rbOnsite_Click replaces it with Soil.
            If OnSite = True Then
                rbSatSoil.Visible = False
            Else    ' OFF SITE
                rbSoiltoIAir.Visible = False
                rbSoilGas.Visible = False
                rbSatSoil.Visible = True
                If SourceChosen = "SoiltoIAir" Or SourceChosen = "SoilGas" Then
                    SourceChosen = "Soil"
                    SourceChosenNo = 1
                End If
            End If
            rbOAirSource.Visible = False
            rbSWSedSource.Visible = False
            rbIAirSource.Visible = False
        Else
            ' Ecological modeled work shows no on/off-site choice. Aquatic adds saturated soil and
            ' groundwater and forces off-site, terrestrial offers soil only, and every source
            ' other than Soil, SatSoil and GW becomes Soil.
            panOnsiteorOffsite.Visible = False
            rbSoilSource.Visible = True
            If aquaticFoodWeb Then
                rbSatSoil.Visible = True
                rbGWSource.Visible = True
                OnSite = False
            Else
                rbSatSoil.Visible = False
                rbGWSource.Visible = False
            End If
            If SourceChosen = "OAir" Or SourceChosen = "IAir" Or SourceChosen = "SWSed" Or SourceChosen = "SoiltoIAir" Or SourceChosen = "SoilGas" Then
                SourceChosen = "Soil"
                SourceChosenNo = 1
            End If
            rbSoiltoIAir.Visible = False
            rbSoilGas.Visible = False

            rbOAirSource.Visible = False
            rbSWSedSource.Visible = False

            rbIAirSource.Visible = False
        End If


        ' The radio is updated after any fallback, so it matches SourceChosen before the
        ' lower-left panel is built from it.
        Call UpdateSourceChoice()

        Call updateLowerLeftPanel()

    End Sub  'setUpModeled
    '===============================================================
    Private Sub setUpDirect()
        '----------------------------------------------------------------
        ' This sub lays out the appropriate radiobuttons for the
        '     SourceChoice panel when direct is chosen.
        '----------------------------------------------------------------
        If Modeled = True Then
            ' Direct entry is always on-site, so the on/off-site panel is hidden and OnSite is
            ' reset.
            Exit Sub
        End If

        panOnsiteorOffsite.Visible = False
        OnSite = True
        rbOnsite.Checked = True

        ' Human direct work offers soil, groundwater, outdoor air, surface water/sediment and
        ' indoor air. Modeled-only sources become Soil and cbDirectSoil is checked, and its
        ' handler then sets DirectSoil as well.
        If Step2Choice = "Human" Then
            rbSoilSource.Visible = True
            rbGWSource.Visible = True
            rbOAirSource.Visible = True
            rbSWSedSource.Visible = True
            rbIAirSource.Visible = True
            rbSatSoil.Visible = False
            rbSoiltoIAir.Visible = False
            rbSoilGas.Visible = False
            If SourceChosen = "SatSoil" Or SourceChosen = "SoiltoIAir" Or SourceChosen = "SoilGas" Then
                SourceChosen = "Soil"
                SourceChosenNo = 1
                cbDirectSoil.Checked = True
            End If
        Else
            ' Ecological direct work offers a single source: SWSed (6) for an aquatic web, or Soil
            ' (1) for a terrestrial one, where the Modeled radio is also hidden because
            ' terrestrial work is direct only.
            rbSoilSource.Visible = False
            rbGWSource.Visible = False
            rbOAirSource.Visible = False
            rbIAirSource.Visible = False
            rbSatSoil.Visible = False
            rbGWSource.Visible = False
            rbSoiltoIAir.Visible = False
            rbSoilGas.Visible = False
            rbSWSedSource.Visible = False
            If aquaticFoodWeb Then
                rbSWSedSource.Visible = True
                SourceChosen = "SWSed"
                SourceChosenNo = 6
                rbModeled.Visible = True
            Else
                rbSoilSource.Visible = True
                rbModeled.Visible = False
                SourceChosen = "Soil"
                SourceChosenNo = 1
            End If
        End If


        Call UpdateSourceChoice()

        Call updateLowerLeftDirect()

    End Sub    'setUpDirect
    '===============================================================
    Private Sub rbHumanHealth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbHumanHealth.Click
        ' Switching to human shows the Modeled radio again, since the terrestrial path hides it,
        ' then reruns the layout chain.
        Try
            Step2Choice = "Human"
            rbModeled.Visible = True
            panTerrVSAquatic.Visible = False
            If allowSideEffects Then
                Call setUpModeled()
                Call setUpDirect()
                Call updateLowerRightPanel()
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "Step2HumanHealth_Click", ex.Message)
        End Try
    End Sub   'rbHumanHealth_Click
    '===============================================================
    Private Sub rbEcological_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEcological.Click
        Try
            ' Ecological shows the terrestrial/aquatic panel, and the layout chain then applies
            ' the current food web's source rules.
            Step2Choice = "Ecological"
            panTerrVSAquatic.Visible = True
            If allowSideEffects Then
                Call setUpModeled()
                Call setUpDirect()
                Call updateLowerRightPanel()
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "Step2Ecological_Click", ex.Message)
        End Try
    End Sub    'rbEcological_Click
    '===============================================================
    Private Sub rbTerrestrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTerrestrial.Click
        Try
            ' Terrestrial ecological work is direct only, so the handler forces direct, on-site, a
            ' Soil source and a checked cbDirectSoil before laying out the direct panel. Only
            ' setUpDirect is called because Modeled is now False.
            terrestrialFoodWeb = True
            aquaticFoodWeb = False
            If allowSideEffects Then
                OnSite = True
                rbDirect.Checked = True
                Modeled = False
                rbModeled.Checked = False
                rbModeled.Visible = False
                SourceChosen = "Soil"
                SourceChosenNo = 1
                cbDirectSoil.Checked = True
                Call setUpDirect()
                Call updateLowerRightPanel()
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "Terrestrial_Click", ex.Message)
        End Try
    End Sub   'rbTerrestrial_Click
    '===============================================================
    Private Sub rbAquatic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAquatic.Click
        Try
            ' Aquatic re-enables Modeled. Indoor-air sources fall back to Soil, and SatSoil or GW,
            ' which are only offered as modeled sources, switch the form to modeled. Example: a
            ' terrestrial user with direct Soil clicks Aquatic; Modeled stays False, so
            ' setUpDirect makes SWSed the source.
            aquaticFoodWeb = True
            terrestrialFoodWeb = False
            If allowSideEffects Then
                rbModeled.Visible = True
                If SourceChosen = "SoiltoIAir" Or SourceChosen = "SoilGas" Then
                    SourceChosen = "Soil"
                    SourceChosenNo = 1
                ElseIf SourceChosen = "SatSoil" Or SourceChosen = "GW" Then
                    Modeled = True
                End If
                Call setUpModeled()
                Call setUpDirect()
                Call updateLowerRightPanel()
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "Aquatic_Click", ex.Message)
        End Try
    End Sub  'rbAquatic_Click
    '===============================================================
    Private Sub rbModeled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbModeled.Click
        ' Switching to modeled lays out only the modeled panel, since setUpDirect would exit
        ' anyway.
        Modeled = True
        If allowSideEffects Then
            Call setUpModeled()
            Call updateLowerRightPanel()
        End If
    End Sub  'rbModeled_Click
    '===============================================================
    Private Sub rbDirect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDirect.Click
        ' Switching to direct lays out the direct panel, which also forces on-site.
        Modeled = False
        If allowSideEffects Then
            Call setUpDirect()
            Call updateLowerRightPanel()
        End If
    End Sub  'rbDirect_Click
    '===============================================================
    Private Sub rbOffsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOffsite.Click
        ' Off-site only affects the modeled layout, where setUpModeled hides the on-site-only
        ' sources and replaces them with Soil.
        OnSite = False
        labLowerLeft1.Text = "Off-Site Exposure Pathways"
        If allowSideEffects Then
            Call setUpModeled()
            Call updateLowerRightPanel()
        End If
    End Sub  'rbOffsite_Click
    '===============================================================
    Private Sub rbOnsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOnsite.Click
        ' On-site offers no saturated soil source, so SatSoil falls back to Soil before either
        ' layout runs.
        OnSite = True
        labLowerLeft1.Text = "On-Site Exposure Pathways"
        If SourceChosen = "SatSoil" Then
            SourceChosen = "Soil"
            SourceChosenNo = 1
        End If

        If allowSideEffects Then
            Call setUpDirect()
            Call setUpModeled()
            Call updateLowerRightPanel()
        End If
    End Sub  'rbOnsite_Click
    '===============================================================
    Private Sub rbSoilSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSoilSource.Click
        ' Each source click sets the name and its number together, then reruns both layouts so
        ' that whichever one applies can enforce its fallbacks. This and the next three handlers
        ' run without the allowSideEffects guard.
        SourceChosen = "Soil"
        SourceChosenNo = 1
        Call setUpModeled()
        Call setUpDirect()
        Call updateLowerRightPanel()
    End Sub   'rbSoilSource_Click
    '===============================================================
    Private Sub rbSurfaceSoil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSurfaceSoil.Click
        ' The soil location changes here, but ApplyForModeled sets Surface for a Soil source and
        ' the on-site picture chooser uses Subsurface.
        SoilLocation = "Surface"
        Call setUpModeled()
        Call setUpDirect()
        Call updateLowerRightPanel()
    End Sub  'rbSurfaceSoil_Click
    '===============================================================
    Private Sub rbSubsurfaceSoil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSubsurfaceSoil.Click
        SoilLocation = "Subsurface"
        Call setUpModeled()
        Call setUpDirect()
        Call updateLowerRightPanel()
    End Sub  'rbSubsurfaceSoil_Click
    '===============================================================
    Private Sub rbSatSoil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSatSoil.Click
        SourceChosen = "SatSoil"
        SourceChosenNo = 2
        Call setUpModeled()
        Call setUpDirect()
        Call updateLowerRightPanel()
    End Sub    ' rbSatSoil_Click
    '===============================================================
    Private Sub rbGWSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGWSource.Click
        SourceChosen = "GW"
        SourceChosenNo = 3
        Call setUpModeled()
        Call setUpDirect()
        Call updateLowerRightPanel()
    End Sub   'rbGWSource_Click
    '===============================================================
    Private Sub rbSoiltoIAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSoiltoIAir.Click
        ' The indoor-air sources only exist for modeled work, so only setUpModeled is rerun.
        SourceChosen = "SoiltoIAir"
        SourceChosenNo = 4
        If allowSideEffects Then
            Call setUpModeled()
            Call updateLowerRightPanel()
        End If
    End Sub   'rbSoiltoIAir_Click
    '===============================================================
    Private Sub rbSoilGas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSoilGas.Click
        SourceChosen = "SoilGas"
        SourceChosenNo = 5
        If allowSideEffects Then
            Call setUpModeled()
            Call updateLowerRightPanel()
        End If
    End Sub   'rbSoilGas_Click
    '===============================================================
    Private Sub rbSWSedsource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSWSedSource.Click
        ' The direct-only sources rerun only setUpDirect.
        SourceChosen = "SWSed"
        SourceChosenNo = 6
        If allowSideEffects Then
            Call setUpDirect()
            Call updateLowerRightPanel()
        End If
    End Sub  'rbSWSedsource_Click
    '===============================================================
    Private Sub rbiAirsource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbIAirSource.Click
        SourceChosen = "IAir"
        SourceChosenNo = 8
        If allowSideEffects Then
            Call setUpDirect()
            Call updateLowerRightPanel()
        End If
    End Sub  'rbiAirsource_Click
    '===============================================================
    Private Sub rboAirsource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOAirSource.Click
        SourceChosen = "OAir"
        SourceChosenNo = 9
        If allowSideEffects Then
            Call setUpDirect()
            Call updateLowerRightPanel()
        End If
    End Sub   'rboAirsource_Click
    '===============================================================
    Private Sub cbSurfaceWaterPathways_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSurfaceWaterPathways.CheckedChanged
        ' The surface water and sediment boxes only feed the exposure media, so only the right
        ' panel and the picture are refreshed.
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub  'cbSurfaceWaterPathways_CheckedChanged
    '===============================================================
    Private Sub cbSedimentPathways_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSedimentPathways.CheckedChanged
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub  'cbSedimentPathways_CheckedChanged
    '===============================================================
    Private Sub updateLowerLeftPanel()
        '-----------------------------------------------------------
        ' Called by:  setUpModeled()  
        '-----------------------------------------------------------
        If Step2Choice = "Human" Then
            ' Modeled human work gets the pathway checkboxes and direct human work gets the
            ' description panel; ecological work has its own layout in both cases.
            If Modeled = True Then
                Call updateLowerLeftHuman()
            Else
                Call updateLowerLeftDirect()
            End If
        Else
            Call updateLowerLeftEco()
        End If
    End Sub   ' updateLowerLeftPanel
    '===============================================================
    Private Sub hideAllLeftLowerObjects()
        ' Hides every lower-left pathway control so each layout can show only what its source
        ' allows; checked states are not changed here.
        cbDirectSoil.Visible = False
        cbVolOAir.Visible = False
        cbVolIAir.Visible = False
        panIAirModels.Visible = False
        cbParticulates.Visible = False
        cbGWIngestion.Visible = False
        cbOffGWtoSW.Visible = False
        panSWModels.Visible = False
    End Sub  'hideAllLeftLowerObjects
    '===============================================================
    Private Sub updateLowerLeftDirect()
        ' Shows the description panel in place of the pathway panel, with the wording chosen by
        ' assessment type.
        If Modeled = True Then Exit Sub
        panLowerLeft.Visible = False
        panLowerLeftDirect.Visible = True
        '------------------------------------------
        ' HUMAN HEALTH------------
        '-----------------------------------------
        If Step2Choice = "Human" Then
            Call setDirectDescriptionHuman()
        Else
            '------------------------------------------
            ' ECOLOGICAL------------
            '-----------------------------------------
            Call setDirectDescriptionEco()
        End If
    End Sub   'updateLowerLeftDirect
    '===============================================================
    Private Sub updateLowerLeftHuman()

        ' Starts with all pathway controls hidden, then shows those valid for the location and
        ' source. Boxes that stay hidden are also unchecked, and their handlers then clear
        ' VolIAir, DirectSoil and the other flags that ApplyForModeled and the model pickers read
        ' without checking visibility.
        hideAllLeftLowerObjects()
        panLowerLeft.Visible = True
        panLowerLeftDirect.Visible = False

        If OnSite Then
            Select Case SourceChosen
                Case "Soil"
                    ' On-site soil offers groundwater use, outdoor volatiles, direct soil contact
                    ' and particulates; indoor air and off-site surface water do not apply.
                    cbGWIngestion.Text = "Use of on-site groundwater"
                    cbGWIngestion.Visible = True
                    cbVolOAir.Visible = True
                    cbDirectSoil.Visible = True
                    cbParticulates.Visible = True
                    cbVolIAir.Checked = False
                    cbVolIAir.Visible = False
                    panIAirModels.Visible = False
                    cbOffGWtoSW.Checked = False
                    cbOffGWtoSW.Visible = False
                    panSWModels.Visible = False
                ' On-site groundwater adds indoor volatiles, and the indoor model panel only shows
                ' if that box is already checked. Soil contact and particulates do not apply.
                Case "GW"
                    cbGWIngestion.Visible = True
                    cbGWIngestion.Text = "Use of on-site groundwater"
                    cbVolOAir.Visible = True
                    cbVolIAir.Visible = True
                    If cbVolIAir.Checked = True Then panIAirModels.Visible = True
                    cbDirectSoil.Checked = False
                    cbDirectSoil.Visible = False
                    cbParticulates.Checked = False
                    cbParticulates.Visible = False
                    cbOffGWtoSW.Checked = False
                    cbOffGWtoSW.Visible = False
                    panSWModels.Visible = False
                ' The indoor-air sources force cbVolIAir checked while it stays hidden, and
                ' getExposureMediaIAir turns indoor air on for these sources regardless. Every
                ' other pathway is unchecked; cbGWIngestion is hidden but keeps its state, and
                ' ApplyForModeled clears GWIngestion for these sources.
                Case "SoiltoIAir"
                    cbVolIAir.Checked = True
                    panIAirModels.Visible = True
                    cbDirectSoil.Checked = False
                    cbDirectSoil.Visible = False
                    cbParticulates.Checked = False
                    cbParticulates.Visible = False
                    cbVolOAir.Checked = False
                    cbVolOAir.Visible = False
                    cbOffGWtoSW.Checked = False
                    cbOffGWtoSW.Visible = False
                    panSWModels.Visible = False
                Case "SoilGas"
                    cbVolIAir.Checked = True
                    panIAirModels.Visible = True
                    cbDirectSoil.Checked = False
                    cbDirectSoil.Visible = False
                    cbParticulates.Checked = False
                    cbParticulates.Visible = False
                    cbVolOAir.Checked = False
                    cbVolOAir.Visible = False
                    cbOffGWtoSW.Checked = False
                    cbOffGWtoSW.Visible = False
                    panSWModels.Visible = False
            End Select

        ElseIf OnSite = False Then
            ' Off-site, the three modeled sources share one layout: leaching to a well, outdoor
            ' and indoor volatiles, and discharge to surface water, whose model panel shows only
            ' when that box is checked. SoiltoIAir and SoilGas do not reach this branch because
            ' setUpModeled replaces them off-site.
            Select Case SourceChosen
                Case "Soil", "SatSoil", "GW"
                    cbGWIngestion.Visible = True
                    cbGWIngestion.Text = "Leaching to groundwater and transport downgradient to a well"
                    cbVolOAir.Visible = True
                    cbOffGWtoSW.Visible = True
                    If cbOffGWtoSW.Checked = True Then
                        panSWModels.Visible = True
                    End If
                    cbVolIAir.Visible = True
                    cbDirectSoil.Visible = False
                    cbDirectSoil.Checked = False
                    cbParticulates.Checked = False
                    cbParticulates.Visible = False
            End Select
        End If
    End Sub   'updateLowerLeftHuman
    '===============================================================
    Private Sub updateLowerLeftEco()
        ' In the ecological lower-left, modeled work is off-site and has one pathway, groundwater
        ' discharge to surface water, which is checked with its model panel shown. Direct work is
        ' on-site and uses the description panel.
        Call hideAllLeftLowerObjects()
        Panel3.Visible = False

        If Modeled Then
            OnSite = False
            panLowerLeft.Visible = True
            panLowerLeftDirect.Visible = False
            cbOffGWtoSW.Visible = True
            ' Checking the box raises cbOffGWtoSW_CheckedChanged, which shows the model panel and,
            ' with side effects on, refreshes the right panel.
            cbOffGWtoSW.Checked = True
            panSWModels.Visible = True
        Else
            OnSite = True
            panLowerLeft.Visible = False
            panLowerLeftDirect.Visible = True
            panSWSedDirect.Visible = True
            setDirectDescriptionEco()
        End If
    End Sub  ' updateLowerLeftEco
    '===============================================================
    Private Sub setDirectDescriptionHuman()

        ' Describes the single directly entered medium for the chosen source. Only SWSed shows the
        ' surface water and sediment checkboxes in place of a description.
        Panel3.Visible = True
        labDirectExpDesc.Visible = True

        labDirectSource.Text = "Select exposure media to consider"

        Select Case SourceChosen
            Case "Soil"
                labDirectExpTitle.Text = "For soil exposure media"
                labDirectExpDesc.Text = "Soil concentrations will be entered."
            Case "GW"
                labDirectExpTitle.Text = "For groundwater exposure media"
                labDirectExpDesc.Text = "Groundwater concentrations will be entered."
            Case "IAir"
                labDirectExpTitle.Text = "For indoor air exposure media"
                labDirectExpDesc.Text = "Indoor air concentrations will be entered."
            Case "SWSed"
                labDirectExpTitle.Text = "For surface water and sediment exposure media"
                labDirectExpDesc.Visible = False
                panSWSedDirect.Visible = True
            Case "OAir"
                labDirectExpTitle.Text = "For outdoor air exposure media"
                labDirectExpDesc.Text = "Outdoor air concentrations will be entered."
        End Select

        ' Any other source unchecks both boxes, so their states do not carry over into the media
        ' of a later direct choice.
        If SourceChosen <> "SWSed" Then
            panSWSedDirect.Visible = False
            cbSurfaceWaterPathways.Checked = False
            cbSedimentPathways.Checked = False
        End If
    End Sub  'setDirectDescriptionHuman
    '===============================================================
    Private Sub setDirectDescriptionEco()

        ' Terrestrial direct soil reuses the checkbox panel to offer surface water in addition to
        ' soil, with the sediment box hidden; aquatic direct work shows both boxes.
        panSWSedDirect.Visible = False
        labDirectExpDesc.Visible = True
        cbSedimentPathways.Visible = True

        Select Case SourceChosen
            Case "Soil"
                labDirectSource.Text = "Do you want to consider ingestion of surface water in addition to soil?"
                labDirectExpTitle.Text = "For terrestrial ecological risk assessment"
                labDirectExpDesc.Visible = False
                panSWSedDirect.Visible = True
                cbSedimentPathways.Visible = False
            Case "SWSed"
                labDirectSource.Text = "Select exposure media to consider"
                labDirectExpTitle.Text = "For aquatic ecological risk assessment"
                labDirectExpDesc.Visible = False
                panSWSedDirect.Visible = True
        End Select

    End Sub  'setDirectDescriptionEco
    '===============================================================
    Private Sub updateLowerRightPanel()
        '---------------------------------------------------------
        ' showing which exposure media are chosen, depending
        ' upon the sourcemedia and checkboxes
        '---------------------------------------------------------
        labSoilExpMedia.Visible = False
        labGWExpMedia.Visible = False
        labSWExpMedia.Visible = False
        labVegExpMedia.Visible = False
        labIAirExpMedia.Visible = False
        labOAirExpMedia.Visible = False

        ' Direct work derives the media from the source alone plus the surface water and sediment
        ' boxes: ecological soil adds surface water when it is checked, and SWSed gives whichever
        ' of the two boxes are checked. Modeled work asks each getter, and the getters read the
        ' visible pathway checkboxes.
        If Modeled = False Then
            '-------set all exposure media to false for direct -----------
            ExposureMediaSoil = False
            ExposureMediaGW = False
            ExposureMediaSed = False
            ExposureMediaSW = False
            ExposureMediaOAir = False
            ExposureMediaIAir = False
            Select Case SourceChosen
                Case "Soil"
                    ExposureMediaSoil = True
                    If Step2Choice = "Ecological" Then
                        If cbSurfaceWaterPathways.Checked = True Then
                            ExposureMediaSW = True
                        End If
                    End If
                Case "GW"
                    ExposureMediaGW = True
                Case "IAir"
                    ExposureMediaIAir = True
                Case "SWSed"
                    If cbSurfaceWaterPathways.Checked = True Then
                        ExposureMediaSW = True
                    End If
                    If cbSedimentPathways.Checked = True Then
                        ExposureMediaSed = True
                    End If
                Case "OAir"
                    ExposureMediaOAir = True
            End Select
        Else
            Call getExposureMediaSoil()
            Call getExposureMediaGW()
            Call getExposureMediaIAir()
            Call getExposureMediaOAir()
            Call getExposureMediaSW()
        End If

        ' For human health the soil label also shows the vegetables label.
        If ExposureMediaSoil = True Then
            labSoilExpMedia.Visible = True
            If Step2Choice = "Human" Then
                labVegExpMedia.Visible = True
            Else
                labVegExpMedia.Visible = False
            End If
        End If

        If ExposureMediaGW Then labGWExpMedia.Visible = True

        ' One label covers surface water and sediment, and its text names whichever are set.
        ' Example: surface water on and sediment off gives Surface water exposure, while both on
        ' gives the combined text.
        If ExposureMediaSW Or ExposureMediaSed Then
            labSWExpMedia.Visible = True
            If ExposureMediaSW = True And ExposureMediaSed = False Then
                labSWExpMedia.Text = "Surface water exposure"
            ElseIf ExposureMediaSW = False And ExposureMediaSed = True Then
                labSWExpMedia.Text = "Sediment exposure"
            Else
                labSWExpMedia.Text = "Surface water and sediment exposure"
            End If
        End If

        If ExposureMediaIAir Then labIAirExpMedia.Visible = True

        If ExposureMediaOAir Then labOAirExpMedia.Visible = True

        ' Every refresh ends by choosing a new picture and invalidating the box so that Paint
        ' draws it.
        Call update_pb()

    End Sub ' updateLowerRightPanel
    '===============================================================
    Private Sub getExposureMediaSoil()
        ' The getters leave the media untouched while allowSideEffects is off, so values loaded
        ' from PD survive OnLoad. Soil exposure only changes for a Soil source, where it needs a
        ' visible, checked direct soil box; other sources keep the previous value.
        If Not allowSideEffects Then Exit Sub
        If SourceChosen <> "Soil" Then Exit Sub
        If cbDirectSoil.Checked And cbDirectSoil.Visible Then
            ExposureMediaSoil = True
        Else
            ExposureMediaSoil = False
        End If
    End Sub   'getExposureMediaSoil
    '===============================================================
    Private Sub getExposureMediaGW()
        If Not allowSideEffects Then Exit Sub
        Select Case SourceChosen
            Case "Soil", "SatSoil", "GW"
                ' As in the other getters, a hidden box does not count.
                If cbGWIngestion.Checked And cbGWIngestion.Visible Then
                    ExposureMediaGW = True
                Else
                    ExposureMediaGW = False
                End If
        End Select
    End Sub   'getExposureMediaGW
    '===============================================================
    Private Sub getExposureMediaIAir()
        ' For the three subsurface sources, indoor air follows the visible cbVolIAir. For
        ' SoiltoIAir and SoilGas it is always on, and the hidden checkbox is not consulted.
        If Not allowSideEffects Then Exit Sub
        Select Case SourceChosen
            Case "Soil", "SatSoil", "GW"
                If cbVolIAir.Checked And cbVolIAir.Visible Then
                    ExposureMediaIAir = True
                Else
                    ExposureMediaIAir = False
                End If
            Case "SoiltoIAir", "SoilGas"
                ExposureMediaIAir = True
        End Select
    End Sub  'getExposureMediaIAir
    '===============================================================
    Private Sub getExposureMediaOAir()
        If Not allowSideEffects Then Exit Sub
        Select Case SourceChosen
            Case "Soil", "SatSoil", "GW"
                ' And binds tighter than Or, so outdoor air is set when either volatile emissions
                ' or particulates is both checked and visible. Example: on-site groundwater hides
                ' particulates, so only cbVolOAir counts.
                If cbVolOAir.Checked And cbVolOAir.Visible Or cbParticulates.Checked And cbParticulates.Visible Then
                    ExposureMediaOAir = True
                Else
                    ExposureMediaOAir = False
                End If
        End Select
    End Sub   'getExposureMediaOAir
    '===============================================================
    Private Sub getExposureMediaSW()
        If Not allowSideEffects Then Exit Sub
        Select Case SourceChosen
            Case "Soil", "SatSoil", "GW"
                ' Off-site discharge to surface water turns on the surface water and sediment
                ' media together.
                If cbOffGWtoSW.Checked And cbOffGWtoSW.Visible Then
                    ExposureMediaSW = True
                    ExposureMediaSed = True
                Else
                    ExposureMediaSW = False
                    ExposureMediaSed = False
                End If
        End Select
    End Sub   'getExposureMediaSW
    '===============================================================
    Private Sub update_pb()
        ' Loads the picture matching the current choices into BmpBase1, then forces a repaint.
        Call GetBitmapFile()

        pbMainPicture.Invalidate()

    End Sub  'update_pb
    '===============================================================
    Private Function saveFileName(ByVal fullFileName As String) As String
        ' Records the picture path in PD before the file is opened, and returns the path
        ' unchanged.
        MainSteps.PD.BmpBase1Filename = fullFileName
        Return fullFileName
    End Function
    '===============================================================
    Private Sub cbDirectSoil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDirectSoil.CheckedChanged
        ' Each pathway box copies its state into the matching flag before the guard, so the flags
        ' stay in step even while loading.
        DirectSoil = cbDirectSoil.Checked
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub    'cbDirectSoil_CheckedChanged
    '===============================================================
    Private Sub cbVolOAir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbVolOAir.CheckedChanged
        VolOAir = cbVolOAir.Checked
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub  'cbVolOAir_CheckedChanged
    '===============================================================
    Private Sub cbVolIAir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbVolIAir.CheckedChanged
        ' The indoor air model panel follows this box whether or not allowSideEffects is on.
        VolIAir = cbVolIAir.Checked
        If cbVolIAir.Checked = True Then
            panIAirModels.Visible = True
        Else
            panIAirModels.Visible = False
        End If
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If

    End Sub  'cbVolIAir_CheckedChanged
    '===============================================================
    Private Sub cbParticulates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbParticulates.CheckedChanged
        Particulates = cbParticulates.Checked
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub    'cbParticulates_CheckedChanged
    '===============================================================
    Private Sub cbGWingestion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGWIngestion.CheckedChanged
        GWIngestion = cbGWIngestion.Checked
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub  'cbGWingestion_CheckedChanged
    '===============================================================
    Private Sub cbOffGWtoSW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOffGWtoSW.CheckedChanged
        ' Discharge to surface water shows the lake/river choice; for ecological work it also
        ' forces off-site.
        If cbOffGWtoSW.Checked Then
            panSWModels.Visible = True
            If Step2Choice <> "Human" Then
                OnSite = False
            End If
        Else
            panSWModels.Visible = False
        End If
        If allowSideEffects Then
            Call updateLowerRightPanel()
        End If
    End Sub  'cbOffGWtoSW_CheckedChanged
    '===============================================================
    ' Override base to change behavior.
    Protected Overrides Sub GoBackB_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Going back closes with Cancel and writes nothing to PD here; PD keeps whatever a
        ' rejected Continue had already applied.
        Dim stepChanged As Boolean

        stepChanged = found
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub  'GoBackB_Click

    '===============================================================
    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Recomputes the exposure media from the current controls with side effects on, so the
        ' Apply functions start from what the user sees.
        Call updateLowerRightPanel()

        If Not Modeled Then   ' direct
            ' Direct work has to end with no models and one or two media. ApplyForDirect has
            ' already written its values to PD before these checks, and an exit leaves them there.
            If ApplyForDirect() = False Then Exit Sub
            If noModelNames > 0 Then
                MsgBox("'Specify concentrations' selected," & vbLf & "  but number of models found = " & Str(noModelNames) & vbLf & "Number of models must be zero." & vbLf & vbLf & "Unable to continue")
                Exit Sub
            ElseIf nDirectMedia = 0 Then
                MsgBox("'Specify concentrations' selected," & vbLf & "  but number of direct media found = zero." & vbLf & "Number of direct media must be one or two." & vbLf & vbLf & "Unable to continue")
                Exit Sub
            End If
        End If

        If Modeled = True Then  'modeled
            ' Modeled work needs at least one model name and no direct media. A False result from
            ' ApplyForModeled, after an invalid groundwater combination or an exception, stops
            ' here once its message has been shown.
            If ApplyForModeled() = False Then Exit Sub
            If noModelNames = 0 Then
                MsgBox("'Use model to specify concentrations' selected," & vbLf & _
                       "  but number of models found = zero." & Str(noModelNames) & vbLf & _
                       "Number of models must be greater than zero." & vbLf & vbLf & _
                       "Unable to continue")
                Exit Sub
            ElseIf nDirectMedia > 0 Then
                MsgBox("'Use model to specify concentrations' selected," & vbLf & _
                       "  but number of direct media found > 0" & vbLf & _
                       "Number of direct media must be zero." & vbLf & vbLf & _
                       "Unable to continue")
                Exit Sub
            End If
        End If

        MainSteps.PD.nDirectMedia = nDirectMedia

        ' found reflects the exposure media that the Apply function just wrote to PD through
        ' CheckExposureMediaForChanges; all six False means no route was chosen.
        found = True

        If MainSteps.PD.ExposureMediaGW = False And MainSteps.PD.ExposureMediaIAir = False And MainSteps.PD.ExposureMediaOAir = False And MainSteps.PD.ExposureMediaSed = False And MainSteps.PD.ExposureMediaSoil = False And MainSteps.PD.ExposureMediaSW = False Then
            found = False
        End If

        ' Ecological work keeps only soil, surface water and sediment in PD. The clearing happens
        ' after found is computed, so an ecological choice with only groundwater or air media
        ' passes the first test and is stopped by the next one.
        If MainSteps.PD.Step2Choice = "Ecological" Then
            MainSteps.PD.ExposureMediaGW = False
            MainSteps.PD.ExposureMediaOAir = False
            MainSteps.PD.ExposureMediaIAir = False
        End If

        If Not found Then
            MsgBox("No exposure routes have been chosen." & vbLf & _
                   "You cannot proceed to step 3 or beyond without selecting at least one exposure route." & vbLf & vbLf & _
                   "Select cancel if you do not wish to select any exposure routes at this time.")
            Exit Sub
        ElseIf MainSteps.PD.Step2Choice = "Ecological" And Not MainSteps.PD.ExposureMediaSoil And Not MainSteps.PD.ExposureMediaSW And Not MainSteps.PD.ExposureMediaSed Then
            MsgBox("Source media selection of 'Ecological'" & vbLf & _
                   "  requires  exposure media to be either 'surface water', 'soil' or 'sediment'." & vbLf & vbLf & _
                   "Unable to continue because of invalid exposure media selection")
            Exit Sub
        ElseIf Not CheckForStep2Changes(Me) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Only a fully validated Continue marks step 2 complete and returns OK.
        MainSteps.PD.Step_2_complete = True

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()

    End Sub   'ContinueB_Click

    '==========================================================================
    Private Function ApplyForModeled() As Boolean
        Try
            ' Returns False unless the whole setup succeeds; an exception is reported and also
            ' leaves the result False.
            ApplyForModeled = False
            If Modeled = False Then Exit Function

            ' Every model name and flag is reset first so that nothing from an earlier attempt on
            ' this form carries into the list.
            sourcemodel = "None"
            iAirModel = "None"
            oAirModel = "None"
            SWModel = "None"
            OAirfromGW = False
            OffGWtoSW = False
            Box = False
            Capillary = False
            River = False
            Lake = False
            Summers = False
            AT123D = False
            Well = False
            JnE = False
            DomLayer = False
            Oxygen = False
            OAirfromSoil = False

            ' Nothing marks the absence of a source model and replaces the None set above.
            sourcemodel = Nothing

            Select Case SourceChosen

                Case "Soil"
                    ' For a Soil source, any groundwater, surface water, sediment or outdoor
                    ' volatile pathway uses SubsurfAll, particulates alone use NoVolNoGW, and
                    ' anything else uses SubSurfAll.
                    SoilLocation = "Surface"  'Hard-coded to surface as of 5/30/2006
                    If GWIngestion Or ExposureMediaSW Or ExposureMediaSed Or VolOAir Then
                        sourcemodel = "SubsurfAll"
                    ElseIf Particulates And Not VolOAir Then
                        sourcemodel = "NoVolNoGW"
                    Else
                        sourcemodel = "SubSurfAll"
                    End If
                Case "SatSoil"
                    ExposureMediaSoil = False
                    sourcemodel = "SatSoil"
                Case "GW"
                    ExposureMediaSoil = False
                    ' Off-site groundwater uses the Dissolved source model. On-site groundwater
                    ' gets no source model here, and getIAirModel or getOAirModel sets NoVolNoGW
                    ' when an air pathway is chosen; with both volatile boxes visible and
                    ' unchecked the combination is rejected.
                    If Not OnSite Then
                        sourcemodel = "Dissolved"
                    Else
                        If cbVolIAir.Checked = False And cbVolIAir.Visible = True And cbVolOAir.Checked = False And cbVolOAir.Visible = True Then
                            MsgBox("The selection of" & vbLf & _
                                   "  1) 'Groundwater'" & vbLf & _
                                   "  2) 'Use model to estimate concentrations'" & vbLf & _
                                   "  3) 'Use of on-site groundwater'" & vbLf & _
                                   "      is an invalid combination because it does not result in specification of a model." & vbLf & vbLf & _
                                   "  Add the selection 'Volatile emissions to outdoor air' or 'Volatile emissions to indoor air' or both" & vbLf & _
                                   "     or make a different selection." & vbLf & vbLf & _
                                   "  Unable to continue.")
                            Exit Function
                        End If
                    End If
                ' The indoor-air-only sources clear every other medium and pathway, so only indoor
                ' air remains and only the indoor air model is chosen.
                Case "SoiltoIAir"
                    sourcemodel = "SoiltoIAir"
                    GWIngestion = False
                    ExposureMediaGW = False
                    ExposureMediaSW = False
                    ExposureMediaSed = False
                    ExposureMediaOAir = False
                    ExposureMediaSoil = False
                    VolOAir = False
                Case "SoilGas"
                    GWIngestion = False
                    ExposureMediaGW = False
                    ExposureMediaSW = False
                    ExposureMediaSed = False
                    ExposureMediaOAir = False
                    ExposureMediaSoil = False
                    VolOAir = False
                    sourcemodel = "SoilGas"
                ' The direct-only sources have no source model, so the list stays empty.
                Case "SWSed", "OAir", "IAir"
                    sourcemodel = Nothing
            End Select

            '--------------------------------------------------------------
            '  Now determine which GW and surface water models are
            '       to be used and save the settings globally
            '-----------------------------------------------------------
            Call GetGWandSWModels()
            ' Order matters here: the air pickers can replace sourcemodel with NoVolNoGW, so they
            ' have to run before the list below tests sourcemodel.
            Call getIAirModel()
            Call getOAirModel()

            '-----put all models found in ModelNames, and no of model names into noModelNames
            noModelNames = 0
            ' The source model always takes slot 0. Without one, no model is listed and all 11 of
            ' PD's slots are cleared.
            If sourcemodel <> Nothing Then
                ModelNames(0) = sourcemodel
                noModelNames = 1
            End If
            Dim j As Integer
            If noModelNames = 0 Then
                For j = 0 To 10
                    MainSteps.PD.ModelNames(j) = Nothing
                Next
            ElseIf noModelNames > 0 Then
                ' Further models are appended in a fixed order: Box (also for particulates alone),
                ' Particulates, Summers, AT123D, Well, one indoor air model, OAirfromGW,
                ' OAirfromSoil, Capillary, then River or Lake mixing. Example: on-site groundwater
                ' with both volatile boxes and J&E yields NoVolNoGW, Box, J&E, OAirfromGW and
                ' Capillary, so noModelNames is 5.
                If Box Or Particulates Then
                    ModelNames(noModelNames) = "Box"
                    noModelNames = noModelNames + 1
                End If
                ' Entries 12 and 15 of PD.Routes are cleared when the Box flag or Particulates is
                ' off.
                If Not Box Then
                    MainSteps.PD.Routes(12) = False
                End If
                If Particulates Then
                    ModelNames(noModelNames) = "Particulates"
                    noModelNames = noModelNames + 1
                Else
                    MainSteps.PD.Routes(15) = False
                End If
                If Summers Then
                    ModelNames(noModelNames) = "Summers"
                    noModelNames = noModelNames + 1
                End If
                If AT123D Then
                    ModelNames(noModelNames) = "AT123D"
                    noModelNames = noModelNames + 1
                End If
                If Well Then
                    ModelNames(noModelNames) = "Well"
                    noModelNames = noModelNames + 1
                End If
                If JnE Then
                    ModelNames(noModelNames) = "J&E"
                    noModelNames = noModelNames + 1
                End If
                If DomLayer Then
                    ModelNames(noModelNames) = "DomLayer"
                    noModelNames = noModelNames + 1
                End If
                If Oxygen Then
                    ModelNames(noModelNames) = "Oxygen"
                    noModelNames = noModelNames + 1
                End If
                If OAirfromGW Then
                    ModelNames(noModelNames) = "OAirfromGW"
                    noModelNames = noModelNames + 1
                End If
                If OAirfromSoil Then
                    ModelNames(noModelNames) = "OAirfromSoil"
                    noModelNames = noModelNames + 1
                End If
                ' Either air picker sets Capillary for a groundwater or off-site source, but it is
                ' left out of the list when DomLayer or Oxygen is the indoor model.
                If Capillary AndAlso (Not Oxygen And Not DomLayer) Then
                    ModelNames(noModelNames) = "Capillary"
                    noModelNames = noModelNames + 1
                End If
                If River Then
                    ModelNames(noModelNames) = "RiverMixing"
                    noModelNames = noModelNames + 1
                ElseIf Lake Then
                    ModelNames(noModelNames) = "LakeMixing"
                    noModelNames = noModelNames + 1
                End If
                ' All 11 slots are copied, and readers take the count from noModelNames.
                For j = 0 To 10
                    MainSteps.PD.ModelNames(j) = Nothing
                    MainSteps.PD.ModelNames(j) = ModelNames(j)
                Next
            End If  ' noModelNames

            ' The pathway flags are saved as the form holds them, including those cleared above
            ' for the indoor-air sources.
            MainSteps.PD.noModelNames = noModelNames
            MainSteps.PD.GWIngestion = GWIngestion
            MainSteps.PD.OnVolOAir = VolOAir
            MainSteps.PD.Particulates = Particulates
            MainSteps.PD.OnVolIAir = VolIAir
            MainSteps.PD.OnDirectSoil = DirectSoil
            MainSteps.PD.OffGWtoSW = OffGWtoSW

            ' The previous models are captured before PD is overwritten so that the change test
            ' below can compare against them.
            Dim orgGWModel As String = MainSteps.PD.GWmodel
            Dim orgSWModel As String = MainSteps.PD.SWmodel
            Dim orgIAirModel As String = MainSteps.PD.IAirmodel
            Dim orgOAirModel As String = MainSteps.PD.OAirModel
            MainSteps.PD.SWmodel = SWModel
            MainSteps.PD.GWmodel = GWModel
            MainSteps.PD.IAirmodel = iAirModel
            MainSteps.PD.OAirModel = oAirModel
            MainSteps.PD.OAirSource = OAirSource
            MainSteps.PD.IAirSource = IAirSource

            MainSteps.PD.SoilLocation = SoilLocation
            ' Any listed model means modeled concentrations; PD.Modeled is only set True here,
            ' while ApplyForDirect sets it False.
            If MainSteps.PD.noModelNames = 0 Then
                MainSteps.PD.UsingSomeModelConcentrations = False
            Else
                MainSteps.PD.UsingSomeModelConcentrations = True
                MainSteps.PD.Modeled = True
            End If
            MainSteps.PD.Step2Choice = Step2Choice
            MainSteps.PD.terrestrialFoodWeb = terrestrialFoodWeb
            MainSteps.PD.aquaticFoodWeb = aquaticFoodWeb
            MainSteps.PD.SourceChosen = SourceChosen

            MainSteps.PD.SourceChosenNo = SourceChosenNo
            If OnSite = True Then
                MainSteps.PD.OnSiteExposureLocation = "Onsite"
            ElseIf OnSite = False Then
                MainSteps.PD.OnSiteExposureLocation = "Offsite"
            End If

            ' Besides reporting changes, this call writes the six exposure media into PD.
            MainSteps.exposureMediaChanged = CheckExposureMediaForChanges()

            'if any exposure medias or model names are changed the reports and models must be processed again
            If SourceChosen = "Soil" Then
                If GWModel <> orgGWModel Or SWModel <> orgSWModel Or iAirModel <> orgIAirModel _
                        Or oAirModel <> orgOAirModel Then
                    MainSteps.modelsChosenChanged = True
                End If
            ElseIf SourceChosen = "GW" Then
                If iAirModel <> orgIAirModel Or GWModel <> orgGWModel Then
                    MainSteps.modelsChosenChanged = True
                End If
            ElseIf (SourceChosen = "SoilGas" Or SourceChosen = "SoiltoIAir") Then
                If iAirModel <> orgIAirModel Then
                    MainSteps.modelsChosenChanged = True
                End If
            End If
            Return True
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "Applyformodeled", ex.Message)
        End Try
    End Function 'Applyformodeled

    '==========================================================================
    Private Function ApplyForDirect() As Boolean
        Try
            ' Counts the directly entered media per source: one for soil, groundwater or either
            ' air, and two for ecological soil when surface water is also checked. For SWSed it is
            ' one per checked box, and with neither box checked the function warns and returns
            ' False. Example: SWSed with both boxes checked gives 2.
            ApplyForDirect = False

            '   Next bit to be determined by checkboxes or radiobuttons
            Select Case SourceChosen
                Case "Soil"
                    nDirectMedia = 1
                    If Step2Choice = "Ecological" Then
                        ExposureMediaSoil = True
                        If cbSurfaceWaterPathways.Checked = True Then
                            nDirectMedia = 2
                        End If
                    End If
                Case "GW"
                    ExposureMediaGW = True
                    nDirectMedia = 1

                Case "SWSed"
                    If cbSurfaceWaterPathways.Checked = True And cbSedimentPathways.Checked = True Then
                        nDirectMedia = 2
                    ElseIf cbSurfaceWaterPathways.Checked = True And cbSedimentPathways.Checked = False Then
                        nDirectMedia = 1
                    ElseIf cbSurfaceWaterPathways.Checked = False And cbSedimentPathways.Checked = True Then
                        nDirectMedia = 1
                    ElseIf cbSurfaceWaterPathways.Checked = False And cbSedimentPathways.Checked = False Then
                        nDirectMedia = 0
                        MsgBox("Need to 'Select exposure media to consider.'")
                        Exit Function
                    End If
                Case "IAir"
                    nDirectMedia = 1
                Case "OAir"
                    nDirectMedia = 1
            End Select

            ' Direct work stores no models and marks PD as not modeled, then saves the choices and
            ' the exposure media.
            noModelNames = 0  ' no models for direct exposure media
            MainSteps.PD.noModelNames = noModelNames
            MainSteps.PD.UsingSomeModelConcentrations = False
            MainSteps.PD.Modeled = False
            MainSteps.PD.Step2Choice = Step2Choice
            MainSteps.PD.terrestrialFoodWeb = terrestrialFoodWeb
            MainSteps.PD.aquaticFoodWeb = aquaticFoodWeb
            MainSteps.PD.SourceChosen = SourceChosen
            MainSteps.PD.SourceChosenNo = SourceChosenNo
            MainSteps.PD.nDirectMedia = nDirectMedia

            MainSteps.exposureMediaChanged = CheckExposureMediaForChanges()
            Return True
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "ApplyForDirect", ex.Message)
        End Try
    End Function   'ApplyForDirect

    '==========================================================================
    Private Sub GetGWandSWModels()
        '   defines GWModel,SWmodel, and the logical variables Summers,AT123D,Well,River,Lake
        '       
        GWModel = "None"
        ' GWModel starts as None and keeps it on-site unless the source is Soil with groundwater
        ' use, which selects Summers.
        If OnSite Then
            If GWIngestion And SourceChosen = "Soil" Then
                GWModel = "Summers"
                Summers = True
            End If
        ElseIf Not OnSite Then
            ' Off-site, the groundwater model follows the source, AT123D is always used, and a
            ' well is added for a visible groundwater use box or for indoor volatiles.
            If SourceChosen = "Soil" Then
                GWModel = "UnsatToGW"
            ElseIf SourceChosen = "SatSoil" Then
                GWModel = "SatSoil"
            ElseIf SourceChosen = "GW" Then
                GWModel = "Dissolved"
            End If
            AT123D = True
            Summers = False
            If (GWIngestion And cbGWIngestion.Visible) Or VolIAir Then
                Well = True
            End If
            ' Discharge to surface water picks River unless Lake is selected; without discharge,
            ' SWModel stays None from ApplyForModeled.
            If cbOffGWtoSW.Checked Then
                OffGWtoSW = True
                If rbOffRiver.Checked Then
                    SWModel = "River"
                    River = True
                    Lake = False
                Else
                    SWModel = "Lake"
                    Lake = True
                    River = False
                End If
            End If
        End If

    End Sub   'GetGWandSWModels
    '=======================================================================
    Private Sub getOAirModel()
        ' Outdoor air is only modeled when the medium is on and volatile emissions are chosen, not
        ' for particulates alone. Box always applies; the source is groundwater, with Capillary,
        ' for off-site or groundwater sources, and soil for an on-site soil source. Example:
        ' on-site soil with cbVolOAir gives Box, OAirSource Soil and OAirfromSoil.
        oAirModel = "None"
        OAirSource = "None"

        If ExposureMediaOAir And VolOAir Then
            Box = True
            oAirModel = "Box"
            If Not OnSite Or SourceChosen = "GW" Then
                Capillary = True
                OAirSource = "GW"
                OAirfromGW = True
                ' On-site groundwater has no source model of its own, so NoVolNoGW fills slot 0.
                If OnSite Then
                    sourcemodel = "NoVolNoGW"
                End If
            ElseIf SourceChosen = "Soil" Then
                OAirSource = "Soil"
                OAirfromSoil = True

            Else
                MsgBox("Exposure location is onsite and the concentrations are modeled." & vbLf & _
                       "However the source chosen is not soil." & vbLf & vbLf & "Therefore, there is a problem")
            End If
        End If
    End Sub     'getOAirModel
    '=======================================================================
    Private Sub getIAirModel()
        ' Indoor air is only modeled when both the medium and the volatile flag are on. Off-site
        ' or groundwater sources use groundwater with Capillary, SoiltoIAir and SoilGas name their
        ' own source, and any other source only raises a message before the model is chosen below.
        iAirModel = "None"
        IAirSource = "None"
        If ExposureMediaIAir And VolIAir Then
            If Not OnSite Or SourceChosen = "GW" Then
                Capillary = True
                IAirSource = "GW"
                If OnSite Then
                    sourcemodel = "NoVolNoGW"
                End If

            ElseIf SourceChosen = "SoiltoIAir" Then
                IAirSource = "Soil"
            ElseIf SourceChosen = "SoilGas" Then
                IAirSource = "SoilGas"
            ElseIf SourceChosen = "Soil" Then
                MsgBox("Exposure location is onsite and the concentrations are modeled." _
                  & vbLf & "However the source chosen is not one of: groundwater, soil to indoor air or soil gas" _
                  & vbLf & "SourceChosen = " & SourceChosen _
                  & vbLf & vbLf & "So, there is a problem")
            Else
                MsgBox("Exposure location is onsite and the concentrations are modeled." _
                  & vbLf & "However the source chosen is not one of: groundwater, soil to indoor air or soil gas" _
                  & vbLf & "SourceChosen = " & SourceChosen _
                  & vbLf & vbLf & "So, there is a problem")
            End If

            ' The model follows the checked radio; with none checked, J&E is selected in both the
            ' radio and the flag.
            If rbJnE.Checked Then
                iAirModel = "J&E"
                JnE = True
            ElseIf rbDomLayer.Checked Then
                iAirModel = "DomLayer"
                DomLayer = True
            ElseIf rbOxygen.Checked Then
                iAirModel = "Oxygen"
                Oxygen = True
            Else
                rbJnE.Checked = True
                iAirModel = "J&E"
                JnE = True
            End If
        End If

    End Sub    'getIAirModel

    ''' <summary>
    ''' Compares the form's six exposure media and Step2Choice with PD and the loaded original, and
    ''' sets MainSteps.exposureMediaChanged only on a difference; the six media are then written
    ''' into PD either way. Example: a first completion with Human against a blank original returns
    ''' True. An exception is reported.
    ''' </summary>
    Private Function CheckExposureMediaForChanges() As Boolean
        Try
            CheckExposureMediaForChanges = False

            If MainSteps.PD.ExposureMediaSoil <> ExposureMediaSoil Or _
                        MainSteps.PD.ExposureMediaGW <> ExposureMediaGW Or _
                        MainSteps.PD.ExposureMediaOAir <> ExposureMediaOAir Or _
                        MainSteps.PD.ExposureMediaIAir <> ExposureMediaIAir Or _
                        MainSteps.PD.ExposureMediaSW <> ExposureMediaSW Or _
                        MainSteps.PD.ExposureMediaSed <> ExposureMediaSed Or Step2Choice <> step2Choice_org Then
                MainSteps.exposureMediaChanged = True
                CheckExposureMediaForChanges = True
            End If
            MainSteps.PD.ExposureMediaSoil = ExposureMediaSoil
            MainSteps.PD.ExposureMediaOAir = ExposureMediaOAir
            MainSteps.PD.ExposureMediaIAir = ExposureMediaIAir
            MainSteps.PD.ExposureMediaGW = ExposureMediaGW
            MainSteps.PD.ExposureMediaSW = ExposureMediaSW
            MainSteps.PD.ExposureMediaSed = ExposureMediaSed
        Catch ex As Exception
            GlobalCatchMessage("", "Step2 pictures", "CheckExposureMediaForChanges", ex.Message)
        End Try

    End Function  '  CheckExposureMediaForChanges

#Region "Design and access with the Bitmaps"

    ''' <summary>
    ''' Keeps the Graphics and the current box size for myBitmaps, which draws during this event.
    ''' </summary>
    Private Sub pbmainpicture_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbMainPicture.Paint
        G0 = e.Graphics

        pbHeight = pbMainPicture.Height
        pbWidth = pbMainPicture.Width

        myBitmaps("OnPaint")
    End Sub   'pbmainpicture_Paint
    '=======================================================================
    Private Function myBitmaps(ByVal callFlag As String) As Boolean

        Try
            ' Draws the current picture stretched to the box when called from Paint. Any drawing
            ' error is swallowed, and the result is always True.
            myBitmaps = False
            Try
                If callFlag = "OnPaint" Then
                    If Not IsNothing(BmpBase1) Then
                        G0.DrawImage(BmpBase1, 0, 0, pbWidth, pbHeight)
                    End If
                End If
            Catch
            End Try
            myBitmaps = True
        Catch ex As Exception
            myBitmaps = True
        End Try
    End Function   'myBitmaps
    '=======================================================================
    Private Function GetBitmapFile() As Boolean
        ' The folder is picked by OnSite, then the source decides the file: soil, saturated soil
        ' and groundwater have their own choosers, and the other sources each use one fixed
        ' on-site picture. Errors are swallowed, so a failed load keeps the previous picture.
        Dim bmpDir As String
        If OnSite = True Then
            bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
        ElseIf OnSite = False Then
            bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\offsite\"
        End If
        Dim bmpFName As String = "blank.gif"
        ' The previous bitmap is kept so that it can be disposed once a new one replaces it; if
        ' nothing new was loaded, it stays in use.
        Dim oldBmp As Bitmap = BmpBase1

        Try
            If SourceChosen = "Soil" Then
                Call getbmpfilenamesoil()
            ElseIf SourceChosen = "SatSoil" Then
                Call getBMPFilenameSatsoil()
            ElseIf SourceChosen = "GW" Then
                Call getBMPFilenameGW()
            ElseIf SourceChosen = "IAir" Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "Direct Source IAir.gif"
                BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
            ElseIf SourceChosen = "OAir" Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "Direct Source OAir.gif"
                BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
            ElseIf SourceChosen = "SoiltoIAir" Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "Soil Onsite IAir.gif"
                BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
            ElseIf SourceChosen = "SoilGas" Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "SoilGas Onsite IAir.gif"
                BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
            ElseIf SourceChosen = "SW" Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "SW onsite.gif"
                BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
            ElseIf SourceChosen = "SWSed" Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "SW onsite.gif"
                BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
            End If
            Return True
        Catch ex As Exception
            Return True
        Finally
            If oldBmp IsNot Nothing AndAlso oldBmp IsNot BmpBase1 Then oldBmp.Dispose()
        End Try
    End Function   'GetBitmapFile
    '=============================================================================
    Sub getbmpfilenamesoil()
        ' Builds the soil picture name from a base name plus medium suffixes in a fixed order (gw,
        ' iair, oair, sw). Later tests overwrite earlier names, so the most complete match wins.
        Dim bmpDir As String = MainSteps.UIrisc5Path & "\Bitmaps_bmp\"
        Dim bmpFName As String
        Try
            If OnSite = True Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                ' On-site soil pictures always come from the subsurface set.
                SoilLocation = "Subsurface"
                If SoilLocation = "Surface" Then
                    bmpFName = "Surface Soil onsite.gif"
                    If GWIngestion = True Then
                        bmpFName = "surface soil onsite gw.gif"
                        If VolOAir = True Or Particulates = True Then
                            bmpFName = "surface soil onsite gw oair.gif"
                        End If
                    ElseIf VolOAir = True Or Particulates = True Then
                        bmpFName = "Surface soil Onsite OAir.gif"
                    End If
                End If
                ' Example: on-site with the groundwater and outdoor air media gives Subsurface
                ' soil onsite gw oair.gif.
                If SoilLocation = "Subsurface" Then
                    bmpFName = "Subsurface soil onsite.gif"
                    If ExposureMediaGW Then
                        bmpFName = "Subsurface soil onsite gw.gif"
                        If ExposureMediaOAir Then
                            bmpFName = "Subsurface soil onsite gw oair.gif"
                        End If
                    ElseIf ExposureMediaOAir Then
                        bmpFName = "Subsurface soil Onsite OAir.gif"
                    End If
                End If
            End If '========================= End OnSite = True
            ' Off-site, SoilLocation chooses between the surface and subsurface sets, and
            ' cbOffGWtoSW supplies the sw suffix directly rather than an exposure media flag.
            If OnSite = False Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\offsite\"
                If SoilLocation = "Surface" Then
                    bmpFName = "Surface Soil offsite.gif"
                    If ExposureMediaGW Then
                        bmpFName = "surface soil offSite gw.gif"
                        If ExposureMediaIAir Then
                            bmpFName = "surface soil offsite gw iair.gif"
                            If ExposureMediaOAir Then
                                bmpFName = "surface soil offsite gw iair oair.gif"
                            End If
                            If cbOffGWtoSW.Checked Then
                                bmpFName = "surface soil offsite gw iair sw.gif"
                            End If
                            If ExposureMediaOAir And cbOffGWtoSW.Checked Then
                                bmpFName = "surface soil offsite gw iair oair sw.gif"
                            End If
                        ElseIf ExposureMediaOAir Then
                            bmpFName = "surface soil offsite gw oair.gif"
                            If cbOffGWtoSW.Checked Then
                                bmpFName = "surface soil offsite gw oair sw.gif"
                            End If
                        ElseIf cbOffGWtoSW.Checked Then
                            bmpFName = "surface soil offsite gw sw.gif"
                        End If
                    ElseIf ExposureMediaIAir Then
                        bmpFName = "surface soil offsite iair.gif"
                        If ExposureMediaOAir Then
                            bmpFName = "surface soil offsite iair oair.gif"
                            If cbOffGWtoSW.Checked Then
                                bmpFName = "surface soil offsite iair oair sw.gif"
                            End If
                        ElseIf cbOffGWtoSW.Checked Then
                            If ExposureMediaIAir Then
                                bmpFName = "surface soil offsite iair sw.gif"
                            End If
                        End If
                    ElseIf ExposureMediaOAir Then
                        bmpFName = "surface soil offsite oair.gif"
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "surface soil offsite oair sw.gif"
                        End If
                    Else
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "surface soil offsite sw.gif"
                        End If
                    End If
                ElseIf SoilLocation = "Subsurface" Then
                    bmpFName = "Subsurface Soil offsite.gif"
                    ' Example: groundwater, indoor and outdoor air with discharge to surface water
                    ' first gives gw iair oair, then gw iair sw, and the combined test ends at
                    ' Subsurface soil offsite gw iair oair sw.gif.
                    If ExposureMediaGW Then
                        bmpFName = "Subsurface soil offsite gw.gif"
                        If ExposureMediaIAir Then
                            bmpFName = "Subsurface soil offsite gw iair.gif"
                            If ExposureMediaOAir Then
                                bmpFName = "Subsurface soil offsite gw iair oair.gif"
                            End If
                            If cbOffGWtoSW.Checked Then
                                bmpFName = "Subsurface soil offsite gw iair sw.gif"
                            End If
                            If ExposureMediaOAir And cbOffGWtoSW.Checked Then
                                bmpFName = "Subsurface soil offsite gw iair oair sw.gif"
                            End If
                        ElseIf ExposureMediaOAir Then
                            bmpFName = "Subsurface soil offsite gw oair.gif"
                            If cbOffGWtoSW.Checked Then
                                bmpFName = "Subsurface soil offsite gw oair sw.gif"
                            End If
                        ElseIf cbOffGWtoSW.Checked Then
                            bmpFName = "Subsurface soil offsite gw sw.gif"
                        End If
                    ElseIf ExposureMediaIAir Then
                        bmpFName = "Subsurface soil offsite iair.gif"
                        If ExposureMediaOAir Then
                            bmpFName = "Subsurface soil offsite iair oair.gif"
                            If cbOffGWtoSW.Checked Then
                                bmpFName = "Subsurface soil offsite iair oair sw.gif"
                            End If
                        ElseIf cbOffGWtoSW.Checked Then
                            If ExposureMediaIAir Then
                                bmpFName = "Subsurface soil offsite iair sw.gif"
                            End If
                        End If
                    ElseIf ExposureMediaOAir Then
                        bmpFName = "Subsurface soil offsite oair.gif"
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Subsurface soil offsite oair sw.gif"
                        End If
                    Else
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Subsurface soil offsite sw.gif"
                        End If
                    End If
                End If
            End If
            ' The file is opened through saveFileName, so PD records the path of the picture
            ' actually shown.
            BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
        Catch ex As Exception
            BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
        End Try
    End Sub    'getbmpfilenamesoil
    '=============================================================================
    Sub getBMPFilenameSatsoil()
        ' Saturated soil pictures follow the same suffix scheme, with no sw variant on-site.
        Dim bmpDir As String
        Dim bmpFName As String
        Try
            If OnSite = True Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "Satsoil onsite.gif"
                If ExposureMediaGW Then
                    bmpFName = "Satsoil onsite gw.gif"
                    If ExposureMediaIAir Then
                        bmpFName = "Satsoil onsite gw Iair.gif"
                    End If
                    If ExposureMediaOAir Then
                        bmpFName = "Satsoil onsite gw oair.gif"
                    End If
                    ' Later tests win: with both air media present, the combined gw iAir oair name
                    ' replaces the single-medium names.
                    If ExposureMediaIAir And ExposureMediaOAir Then
                        bmpFName = "Satsoil onsite gw iAir oair.gif"
                    End If
                ElseIf ExposureMediaIAir Then
                    bmpFName = "Satsoil Onsite IAir.gif"
                    If ExposureMediaOAir Then
                        bmpFName = "Satsoil onsite iair oair.gif"
                    End If
                ElseIf ExposureMediaOAir Then
                    bmpFName = "Satsoil onsite oair.gif"
                End If
            ElseIf OnSite = False Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\offsite\"
                bmpFName = "SatSoil offsite.gif"

                ' Example: indoor air only, with discharge to surface water, gives Satsoil offsite
                ' iair sw.gif.
                If ExposureMediaGW Then
                    bmpFName = "Satsoil offsite gw.gif"
                    If ExposureMediaIAir Then
                        bmpFName = "Satsoil offsite gw iair.gif"
                        If ExposureMediaOAir Then
                            bmpFName = "Satsoil offsite gw iair oair.gif"
                        End If
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Satsoil offsite gw iair sw.gif"
                        End If
                        If ExposureMediaOAir And cbOffGWtoSW.Checked Then
                            bmpFName = "Satsoil offsite gw iair oair sw.gif"
                        End If
                    ElseIf ExposureMediaOAir Then
                        bmpFName = "Satsoil offsite gw oair.gif"
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Satsoil offsite gw oair sw.gif"
                        End If
                    ElseIf cbOffGWtoSW.Checked Then
                        bmpFName = "Satsoil offsite gw sw.gif"
                    End If
                ElseIf ExposureMediaIAir Then
                    bmpFName = "Satsoil offsite iair.gif"
                    If ExposureMediaOAir Then
                        bmpFName = "Satsoil offsite iair oair.gif"
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Satsoil offsite iair oair sw.gif"
                        End If
                    ElseIf cbOffGWtoSW.Checked Then
                        If ExposureMediaIAir Then
                            bmpFName = "Satsoil offsite iair sw.gif"
                        End If
                    End If
                ElseIf ExposureMediaOAir Then
                    bmpFName = "Satsoil offsite oair.gif"
                    If cbOffGWtoSW.Checked Then
                        bmpFName = "Satsoil offsite oair sw.gif"
                    End If
                ElseIf cbOffGWtoSW.Checked Then
                    If ExposureMediaOAir Then
                        bmpFName = "Satsoil offsite sw.gif"
                    Else
                        bmpFName = "Satsoil offsite sw.gif"
                    End If
                End If
            End If
            BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
        Catch ex As Exception
            BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
        End Try
    End Sub    'getBMPFilenameSatsoil
    '================================================================
    Sub getBMPFilenameGW()
        ' Groundwater source pictures use the Dissolved base name with the same suffix scheme.
        Dim bmpDir As String
        Dim bmpFName As String
        Try
            If OnSite Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\"
                bmpFName = "Dissolved onsite.gif"
                If ExposureMediaGW Then
                    bmpFName = "Dissolved onsite gw.gif"
                    If ExposureMediaIAir Then
                        bmpFName = "Dissolved onsite gw iair.gif"
                    End If
                    If ExposureMediaOAir Then
                        bmpFName = "Dissolved onsite gw oair.gif"
                    End If
                    If ExposureMediaIAir And ExposureMediaOAir Then
                        bmpFName = "Dissolved Onsite gw IAir OAir.gif"
                    End If
                ElseIf ExposureMediaIAir Then
                    ' Without the groundwater medium, indoor plus outdoor air first gives the OAir
                    ' name, which the IAir OAir name then replaces.
                    bmpFName = "Dissolved Onsite IAir.gif"
                    If ExposureMediaOAir Then
                        bmpFName = "Dissolved Onsite OAir.gif"
                    End If
                    If ExposureMediaIAir And ExposureMediaOAir Then
                        bmpFName = "Dissolved Onsite IAir OAir.gif"
                    End If
                ElseIf ExposureMediaOAir Then
                    bmpFName = "Dissolved Onsite OAir.gif"
                End If
            ElseIf OnSite = False Then
                bmpDir = MainSteps.UIrisc5Path & "\Bitmaps_bmp\offsite\"
                bmpFName = "Dissolved offsite.gif"
                If ExposureMediaGW Then
                    bmpFName = "Dissolved offsite gw.gif"
                    If ExposureMediaIAir Then
                        bmpFName = "Dissolved offsite gw iair.gif"
                        If ExposureMediaOAir Then
                            bmpFName = "Dissolved offsite gw iair oair.gif"
                        End If
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Dissolved offsite gw iair sw.gif"
                        End If
                        If ExposureMediaOAir And cbOffGWtoSW.Checked Then
                            bmpFName = "Dissolved offsite gw iair oair sw.gif"
                        End If
                    ElseIf ExposureMediaOAir Then
                        bmpFName = "Dissolved offsite gw oair.gif"
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Dissolved offsite gw oair sw.gif"
                        End If
                    ElseIf cbOffGWtoSW.Checked Then
                        bmpFName = "Dissolved offsite gw sw.gif"
                    End If
                ElseIf ExposureMediaIAir Then
                    bmpFName = "Dissolved offsite iair.gif"
                    If ExposureMediaOAir Then
                        bmpFName = "Dissolved offsite iair oair.gif"
                        If cbOffGWtoSW.Checked Then
                            bmpFName = "Dissolved offsite iair oair sw.gif"
                        End If

                    ElseIf cbOffGWtoSW.Checked Then
                        If ExposureMediaIAir Then
                            bmpFName = "Dissolved offsite iair sw.gif"
                        End If
                    End If
                ElseIf ExposureMediaOAir Then
                    ' Example: outdoor air only, with discharge to surface water, gives Dissolved
                    ' offsite oair sw.gif.
                    bmpFName = "Dissolved offsite oair.gif"
                    If cbOffGWtoSW.Checked Then
                        bmpFName = "Dissolved offsite oair sw.gif"
                    End If
                ElseIf cbOffGWtoSW.Checked Then
                    If ExposureMediaOAir Then
                        bmpFName = "Dissolved offsite sw.gif"
                    Else
                        bmpFName = "Dissolved offsite sw.gif"
                    End If
                End If
            End If
            BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
        Catch ex As Exception
            BmpBase1 = New Bitmap(IO.File.OpenRead(saveFileName(bmpDir & bmpFName)))
        End Try
    End Sub    'getBMPFilenameGW


#End Region


End Class
