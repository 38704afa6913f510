<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step2
    Inherits MainStepsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Step3 As System.Windows.Forms.Button
    Friend WithEvents rbSoiltoIAir As System.Windows.Forms.RadioButton
    Friend WithEvents cbDirectSoil As System.Windows.Forms.CheckBox
    Friend WithEvents cbParticulates As System.Windows.Forms.CheckBox
    Friend WithEvents rbOffLake As System.Windows.Forms.RadioButton
    Friend WithEvents rbOffRiver As System.Windows.Forms.RadioButton
    Friend WithEvents cbOffGWtoSW As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbSatSoil As System.Windows.Forms.RadioButton
    Friend WithEvents lPanModelsTitle As System.Windows.Forms.Label
    Friend WithEvents rbDomLayer As System.Windows.Forms.RadioButton
    Friend WithEvents rbJnE As System.Windows.Forms.RadioButton
    Friend WithEvents rbOxygen As System.Windows.Forms.RadioButton
    Friend WithEvents rbSoilGas As System.Windows.Forms.RadioButton
    Friend WithEvents rbSubsurfaceSoil As System.Windows.Forms.RadioButton
    Friend WithEvents rbSurfaceSoil As System.Windows.Forms.RadioButton
    Friend WithEvents rbOffsite As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnsite As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents labDirectSource As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rbHumanHealth As System.Windows.Forms.RadioButton
    Friend WithEvents rbEcological As System.Windows.Forms.RadioButton
    Friend WithEvents rbAquatic As System.Windows.Forms.RadioButton
    Friend WithEvents rbTerrestrial As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents rbSWSedSource As System.Windows.Forms.RadioButton
    Friend WithEvents rbIAirSource As System.Windows.Forms.RadioButton
    Friend WithEvents rbOAirSource As System.Windows.Forms.RadioButton
    Friend WithEvents panHuman_vs_Eco As System.Windows.Forms.Panel
    Friend WithEvents labChooseMedia As System.Windows.Forms.Label
    Friend WithEvents labExposurePointLocation As System.Windows.Forms.Label
    Friend WithEvents panModeledOrDirect As System.Windows.Forms.Panel
    Friend WithEvents panOnsiteorOffsite As System.Windows.Forms.Panel
    Friend WithEvents panSourceChoice As System.Windows.Forms.Panel
    Friend WithEvents rbDirect As System.Windows.Forms.RadioButton
    Friend WithEvents rbModeled As System.Windows.Forms.RadioButton
    Friend WithEvents rbSoilSource As System.Windows.Forms.RadioButton
    Friend WithEvents rbGWSource As System.Windows.Forms.RadioButton
    Friend WithEvents pbMainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents gbSurfaceSubsurface As System.Windows.Forms.Panel
    Friend WithEvents panIAirModels As System.Windows.Forms.Panel
    Friend WithEvents panLowerMain As System.Windows.Forms.Panel
    Friend WithEvents labLowerLeft1 As System.Windows.Forms.Label
    Friend WithEvents panLowerLeft As System.Windows.Forms.Panel
    Friend WithEvents cbVolOAir As System.Windows.Forms.CheckBox
    Friend WithEvents cbVolIAir As System.Windows.Forms.CheckBox
    Friend WithEvents panSWModels As System.Windows.Forms.Panel
    Friend WithEvents panLowerLeftDirect As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents labDirectExpTitle As System.Windows.Forms.Label
    Friend WithEvents labDirectExpDesc As System.Windows.Forms.Label
    Friend WithEvents cbSedimentPathways As System.Windows.Forms.CheckBox
    Friend WithEvents cbSurfaceWaterPathways As System.Windows.Forms.CheckBox
    Friend WithEvents panSWSedDirect As System.Windows.Forms.Panel
    Friend WithEvents cbGWIngestion As System.Windows.Forms.CheckBox
    Friend WithEvents labSWExpMedia As System.Windows.Forms.Label
    Friend WithEvents labSoilExpMedia As System.Windows.Forms.Label
    Friend WithEvents labOAirExpMedia As System.Windows.Forms.Label
    Friend WithEvents labGWExpMedia As System.Windows.Forms.Label
    Friend WithEvents labIAirExpMedia As System.Windows.Forms.Label
    Friend WithEvents labVegExpMedia As System.Windows.Forms.Label
    Friend WithEvents panTerrVSAquatic As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step2))
        Me.rbSatSoil = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.panTerrVSAquatic = New System.Windows.Forms.Panel
        Me.rbAquatic = New System.Windows.Forms.RadioButton
        Me.rbTerrestrial = New System.Windows.Forms.RadioButton
        Me.panHuman_vs_Eco = New System.Windows.Forms.Panel
        Me.rbHumanHealth = New System.Windows.Forms.RadioButton
        Me.rbEcological = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.panSourceChoice = New System.Windows.Forms.Panel
        Me.rbIAirSource = New System.Windows.Forms.RadioButton
        Me.labChooseMedia = New System.Windows.Forms.Label
        Me.rbSoilSource = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.rbSoiltoIAir = New System.Windows.Forms.RadioButton
        Me.rbGWSource = New System.Windows.Forms.RadioButton
        Me.rbOAirSource = New System.Windows.Forms.RadioButton
        Me.rbSoilGas = New System.Windows.Forms.RadioButton
        Me.gbSurfaceSubsurface = New System.Windows.Forms.Panel
        Me.rbSubsurfaceSoil = New System.Windows.Forms.RadioButton
        Me.rbSurfaceSoil = New System.Windows.Forms.RadioButton
        Me.rbSWSedSource = New System.Windows.Forms.RadioButton
        Me.labExposurePointLocation = New System.Windows.Forms.Label
        Me.rbOffsite = New System.Windows.Forms.RadioButton
        Me.rbOnsite = New System.Windows.Forms.RadioButton
        Me.panModeledOrDirect = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.rbDirect = New System.Windows.Forms.RadioButton
        Me.rbModeled = New System.Windows.Forms.RadioButton
        Me.panOnsiteorOffsite = New System.Windows.Forms.Panel
        Me.panIAirModels = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.rbOxygen = New System.Windows.Forms.RadioButton
        Me.rbDomLayer = New System.Windows.Forms.RadioButton
        Me.rbJnE = New System.Windows.Forms.RadioButton
        Me.cbVolIAir = New System.Windows.Forms.CheckBox
        Me.labDirectSource = New System.Windows.Forms.Label
        Me.labSWExpMedia = New System.Windows.Forms.Label
        Me.labSoilExpMedia = New System.Windows.Forms.Label
        Me.labOAirExpMedia = New System.Windows.Forms.Label
        Me.labGWExpMedia = New System.Windows.Forms.Label
        Me.labIAirExpMedia = New System.Windows.Forms.Label
        Me.labVegExpMedia = New System.Windows.Forms.Label
        Me.pbMainPicture = New System.Windows.Forms.PictureBox
        Me.panLowerLeft = New System.Windows.Forms.Panel
        Me.cbVolOAir = New System.Windows.Forms.CheckBox
        Me.cbDirectSoil = New System.Windows.Forms.CheckBox
        Me.labLowerLeft1 = New System.Windows.Forms.Label
        Me.cbOffGWtoSW = New System.Windows.Forms.CheckBox
        Me.panSWModels = New System.Windows.Forms.Panel
        Me.rbOffLake = New System.Windows.Forms.RadioButton
        Me.rbOffRiver = New System.Windows.Forms.RadioButton
        Me.cbParticulates = New System.Windows.Forms.CheckBox
        Me.cbGWIngestion = New System.Windows.Forms.CheckBox
        Me.lPanModelsTitle = New System.Windows.Forms.Label
        Me.panLowerMain = New System.Windows.Forms.Panel
        Me.panLowerLeftDirect = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.labDirectExpTitle = New System.Windows.Forms.Label
        Me.panSWSedDirect = New System.Windows.Forms.Panel
        Me.cbSurfaceWaterPathways = New System.Windows.Forms.CheckBox
        Me.cbSedimentPathways = New System.Windows.Forms.CheckBox
        Me.labDirectExpDesc = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.panTerrVSAquatic.SuspendLayout()
        Me.panHuman_vs_Eco.SuspendLayout()
        Me.panSourceChoice.SuspendLayout()
        Me.gbSurfaceSubsurface.SuspendLayout()
        Me.panModeledOrDirect.SuspendLayout()
        Me.panOnsiteorOffsite.SuspendLayout()
        Me.panIAirModels.SuspendLayout()
        CType(Me.pbMainPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLowerLeft.SuspendLayout()
        Me.panSWModels.SuspendLayout()
        Me.panLowerMain.SuspendLayout()
        Me.panLowerLeftDirect.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.panSWSedDirect.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbSatSoil
        '
        Me.rbSatSoil.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rbSatSoil, "rbSatSoil")
        Me.rbSatSoil.ForeColor = System.Drawing.Color.Black
        Me.rbSatSoil.Name = "rbSatSoil"
        Me.rbSatSoil.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.panTerrVSAquatic)
        Me.Panel1.Controls.Add(Me.panHuman_vs_Eco)
        Me.Panel1.Controls.Add(Me.Label13)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'panTerrVSAquatic
        '
        resources.ApplyResources(Me.panTerrVSAquatic, "panTerrVSAquatic")
        Me.panTerrVSAquatic.BackColor = System.Drawing.SystemColors.Control
        Me.panTerrVSAquatic.Controls.Add(Me.rbAquatic)
        Me.panTerrVSAquatic.Controls.Add(Me.rbTerrestrial)
        Me.panTerrVSAquatic.Name = "panTerrVSAquatic"
        '
        'rbAquatic
        '
        Me.rbAquatic.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.rbAquatic, "rbAquatic")
        Me.rbAquatic.Name = "rbAquatic"
        Me.rbAquatic.UseVisualStyleBackColor = False
        '
        'rbTerrestrial
        '
        Me.rbTerrestrial.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.rbTerrestrial, "rbTerrestrial")
        Me.rbTerrestrial.Name = "rbTerrestrial"
        Me.rbTerrestrial.UseVisualStyleBackColor = False
        '
        'panHuman_vs_Eco
        '
        resources.ApplyResources(Me.panHuman_vs_Eco, "panHuman_vs_Eco")
        Me.panHuman_vs_Eco.BackColor = System.Drawing.SystemColors.Control
        Me.panHuman_vs_Eco.Controls.Add(Me.rbHumanHealth)
        Me.panHuman_vs_Eco.Controls.Add(Me.rbEcological)
        Me.panHuman_vs_Eco.Name = "panHuman_vs_Eco"
        '
        'rbHumanHealth
        '
        Me.rbHumanHealth.BackColor = System.Drawing.SystemColors.Control
        Me.rbHumanHealth.Checked = True
        resources.ApplyResources(Me.rbHumanHealth, "rbHumanHealth")
        Me.rbHumanHealth.Name = "rbHumanHealth"
        Me.rbHumanHealth.TabStop = True
        Me.rbHumanHealth.UseVisualStyleBackColor = False
        '
        'rbEcological
        '
        Me.rbEcological.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.rbEcological, "rbEcological")
        Me.rbEcological.Name = "rbEcological"
        Me.rbEcological.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Name = "Label13"
        '
        'panSourceChoice
        '
        resources.ApplyResources(Me.panSourceChoice, "panSourceChoice")
        Me.panSourceChoice.BackColor = System.Drawing.SystemColors.Control
        Me.panSourceChoice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSourceChoice.Controls.Add(Me.rbIAirSource)
        Me.panSourceChoice.Controls.Add(Me.labChooseMedia)
        Me.panSourceChoice.Controls.Add(Me.rbSoilSource)
        Me.panSourceChoice.Controls.Add(Me.Label2)
        Me.panSourceChoice.Controls.Add(Me.rbSoiltoIAir)
        Me.panSourceChoice.Controls.Add(Me.rbGWSource)
        Me.panSourceChoice.Controls.Add(Me.rbSatSoil)
        Me.panSourceChoice.Controls.Add(Me.rbOAirSource)
        Me.panSourceChoice.Controls.Add(Me.rbSoilGas)
        Me.panSourceChoice.Controls.Add(Me.gbSurfaceSubsurface)
        Me.panSourceChoice.Controls.Add(Me.rbSWSedSource)
        Me.panSourceChoice.Name = "panSourceChoice"
        '
        'rbIAirSource
        '
        resources.ApplyResources(Me.rbIAirSource, "rbIAirSource")
        Me.rbIAirSource.Name = "rbIAirSource"
        '
        'labChooseMedia
        '
        resources.ApplyResources(Me.labChooseMedia, "labChooseMedia")
        Me.labChooseMedia.BackColor = System.Drawing.Color.White
        Me.labChooseMedia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labChooseMedia.ForeColor = System.Drawing.Color.Navy
        Me.labChooseMedia.Name = "labChooseMedia"
        '
        'rbSoilSource
        '
        Me.rbSoilSource.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rbSoilSource, "rbSoilSource")
        Me.rbSoilSource.ForeColor = System.Drawing.Color.Black
        Me.rbSoilSource.Name = "rbSoilSource"
        Me.rbSoilSource.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Name = "Label2"
        '
        'rbSoiltoIAir
        '
        Me.rbSoiltoIAir.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rbSoiltoIAir, "rbSoiltoIAir")
        Me.rbSoiltoIAir.ForeColor = System.Drawing.Color.Black
        Me.rbSoiltoIAir.Name = "rbSoiltoIAir"
        Me.rbSoiltoIAir.UseVisualStyleBackColor = False
        '
        'rbGWSource
        '
        Me.rbGWSource.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rbGWSource, "rbGWSource")
        Me.rbGWSource.ForeColor = System.Drawing.Color.Black
        Me.rbGWSource.Name = "rbGWSource"
        Me.rbGWSource.UseVisualStyleBackColor = False
        '
        'rbOAirSource
        '
        resources.ApplyResources(Me.rbOAirSource, "rbOAirSource")
        Me.rbOAirSource.Name = "rbOAirSource"
        '
        'rbSoilGas
        '
        Me.rbSoilGas.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rbSoilGas, "rbSoilGas")
        Me.rbSoilGas.ForeColor = System.Drawing.Color.Black
        Me.rbSoilGas.Name = "rbSoilGas"
        Me.rbSoilGas.UseVisualStyleBackColor = False
        '
        'gbSurfaceSubsurface
        '
        resources.ApplyResources(Me.gbSurfaceSubsurface, "gbSurfaceSubsurface")
        Me.gbSurfaceSubsurface.Controls.Add(Me.rbSubsurfaceSoil)
        Me.gbSurfaceSubsurface.Controls.Add(Me.rbSurfaceSoil)
        Me.gbSurfaceSubsurface.Name = "gbSurfaceSubsurface"
        '
        'rbSubsurfaceSoil
        '
        resources.ApplyResources(Me.rbSubsurfaceSoil, "rbSubsurfaceSoil")
        Me.rbSubsurfaceSoil.BackColor = System.Drawing.Color.Transparent
        Me.rbSubsurfaceSoil.Name = "rbSubsurfaceSoil"
        Me.rbSubsurfaceSoil.UseVisualStyleBackColor = False
        '
        'rbSurfaceSoil
        '
        resources.ApplyResources(Me.rbSurfaceSoil, "rbSurfaceSoil")
        Me.rbSurfaceSoil.BackColor = System.Drawing.Color.Transparent
        Me.rbSurfaceSoil.Name = "rbSurfaceSoil"
        Me.rbSurfaceSoil.UseVisualStyleBackColor = False
        '
        'rbSWSedSource
        '
        Me.rbSWSedSource.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rbSWSedSource, "rbSWSedSource")
        Me.rbSWSedSource.ForeColor = System.Drawing.Color.Black
        Me.rbSWSedSource.Name = "rbSWSedSource"
        Me.rbSWSedSource.UseVisualStyleBackColor = False
        '
        'labExposurePointLocation
        '
        resources.ApplyResources(Me.labExposurePointLocation, "labExposurePointLocation")
        Me.labExposurePointLocation.BackColor = System.Drawing.Color.White
        Me.labExposurePointLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labExposurePointLocation.ForeColor = System.Drawing.Color.Navy
        Me.labExposurePointLocation.Name = "labExposurePointLocation"
        '
        'rbOffsite
        '
        resources.ApplyResources(Me.rbOffsite, "rbOffsite")
        Me.rbOffsite.Name = "rbOffsite"
        '
        'rbOnsite
        '
        resources.ApplyResources(Me.rbOnsite, "rbOnsite")
        Me.rbOnsite.Name = "rbOnsite"
        '
        'panModeledOrDirect
        '
        Me.panModeledOrDirect.BackColor = System.Drawing.SystemColors.Control
        Me.panModeledOrDirect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panModeledOrDirect.Controls.Add(Me.Label18)
        Me.panModeledOrDirect.Controls.Add(Me.Label23)
        Me.panModeledOrDirect.Controls.Add(Me.rbDirect)
        Me.panModeledOrDirect.Controls.Add(Me.rbModeled)
        Me.panModeledOrDirect.Controls.Add(Me.panOnsiteorOffsite)
        resources.ApplyResources(Me.panModeledOrDirect, "panModeledOrDirect")
        Me.panModeledOrDirect.Name = "panModeledOrDirect"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Name = "Label18"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Name = "Label23"
        '
        'rbDirect
        '
        resources.ApplyResources(Me.rbDirect, "rbDirect")
        Me.rbDirect.BackColor = System.Drawing.SystemColors.Control
        Me.rbDirect.Name = "rbDirect"
        Me.rbDirect.UseVisualStyleBackColor = False
        '
        'rbModeled
        '
        resources.ApplyResources(Me.rbModeled, "rbModeled")
        Me.rbModeled.BackColor = System.Drawing.SystemColors.Control
        Me.rbModeled.Name = "rbModeled"
        Me.rbModeled.UseVisualStyleBackColor = False
        '
        'panOnsiteorOffsite
        '
        resources.ApplyResources(Me.panOnsiteorOffsite, "panOnsiteorOffsite")
        Me.panOnsiteorOffsite.BackColor = System.Drawing.SystemColors.Control
        Me.panOnsiteorOffsite.Controls.Add(Me.labExposurePointLocation)
        Me.panOnsiteorOffsite.Controls.Add(Me.rbOnsite)
        Me.panOnsiteorOffsite.Controls.Add(Me.rbOffsite)
        Me.panOnsiteorOffsite.Name = "panOnsiteorOffsite"
        '
        'panIAirModels
        '
        resources.ApplyResources(Me.panIAirModels, "panIAirModels")
        Me.panIAirModels.Controls.Add(Me.Label12)
        Me.panIAirModels.Controls.Add(Me.rbOxygen)
        Me.panIAirModels.Controls.Add(Me.rbDomLayer)
        Me.panIAirModels.Controls.Add(Me.rbJnE)
        Me.panIAirModels.Name = "panIAirModels"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'rbOxygen
        '
        resources.ApplyResources(Me.rbOxygen, "rbOxygen")
        Me.rbOxygen.Name = "rbOxygen"
        '
        'rbDomLayer
        '
        resources.ApplyResources(Me.rbDomLayer, "rbDomLayer")
        Me.rbDomLayer.Name = "rbDomLayer"
        '
        'rbJnE
        '
        resources.ApplyResources(Me.rbJnE, "rbJnE")
        Me.rbJnE.Name = "rbJnE"
        '
        'cbVolIAir
        '
        resources.ApplyResources(Me.cbVolIAir, "cbVolIAir")
        Me.cbVolIAir.Name = "cbVolIAir"
        '
        'labDirectSource
        '
        resources.ApplyResources(Me.labDirectSource, "labDirectSource")
        Me.labDirectSource.Name = "labDirectSource"
        '
        'labSWExpMedia
        '
        resources.ApplyResources(Me.labSWExpMedia, "labSWExpMedia")
        Me.labSWExpMedia.Name = "labSWExpMedia"
        '
        'labSoilExpMedia
        '
        resources.ApplyResources(Me.labSoilExpMedia, "labSoilExpMedia")
        Me.labSoilExpMedia.Name = "labSoilExpMedia"
        '
        'labOAirExpMedia
        '
        resources.ApplyResources(Me.labOAirExpMedia, "labOAirExpMedia")
        Me.labOAirExpMedia.BackColor = System.Drawing.Color.Transparent
        Me.labOAirExpMedia.Name = "labOAirExpMedia"
        '
        'labGWExpMedia
        '
        resources.ApplyResources(Me.labGWExpMedia, "labGWExpMedia")
        Me.labGWExpMedia.Name = "labGWExpMedia"
        '
        'labIAirExpMedia
        '
        resources.ApplyResources(Me.labIAirExpMedia, "labIAirExpMedia")
        Me.labIAirExpMedia.BackColor = System.Drawing.Color.Transparent
        Me.labIAirExpMedia.Name = "labIAirExpMedia"
        '
        'labVegExpMedia
        '
        resources.ApplyResources(Me.labVegExpMedia, "labVegExpMedia")
        Me.labVegExpMedia.BackColor = System.Drawing.Color.Transparent
        Me.labVegExpMedia.Name = "labVegExpMedia"
        '
        'pbMainPicture
        '
        resources.ApplyResources(Me.pbMainPicture, "pbMainPicture")
        Me.pbMainPicture.BackColor = System.Drawing.SystemColors.GrayText
        Me.pbMainPicture.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbMainPicture.Name = "pbMainPicture"
        Me.pbMainPicture.TabStop = False
        '
        'panLowerLeft
        '
        resources.ApplyResources(Me.panLowerLeft, "panLowerLeft")
        Me.panLowerLeft.BackColor = System.Drawing.Color.LemonChiffon
        Me.panLowerLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panLowerLeft.Controls.Add(Me.panIAirModels)
        Me.panLowerLeft.Controls.Add(Me.cbVolIAir)
        Me.panLowerLeft.Controls.Add(Me.cbVolOAir)
        Me.panLowerLeft.Controls.Add(Me.cbDirectSoil)
        Me.panLowerLeft.Controls.Add(Me.labLowerLeft1)
        Me.panLowerLeft.Controls.Add(Me.cbOffGWtoSW)
        Me.panLowerLeft.Controls.Add(Me.panSWModels)
        Me.panLowerLeft.Controls.Add(Me.cbParticulates)
        Me.panLowerLeft.Controls.Add(Me.cbGWIngestion)
        Me.panLowerLeft.Name = "panLowerLeft"
        '
        'cbVolOAir
        '
        resources.ApplyResources(Me.cbVolOAir, "cbVolOAir")
        Me.cbVolOAir.Name = "cbVolOAir"
        '
        'cbDirectSoil
        '
        resources.ApplyResources(Me.cbDirectSoil, "cbDirectSoil")
        Me.cbDirectSoil.BackColor = System.Drawing.Color.Transparent
        Me.cbDirectSoil.Name = "cbDirectSoil"
        Me.cbDirectSoil.UseVisualStyleBackColor = False
        '
        'labLowerLeft1
        '
        resources.ApplyResources(Me.labLowerLeft1, "labLowerLeft1")
        Me.labLowerLeft1.Name = "labLowerLeft1"
        '
        'cbOffGWtoSW
        '
        resources.ApplyResources(Me.cbOffGWtoSW, "cbOffGWtoSW")
        Me.cbOffGWtoSW.Name = "cbOffGWtoSW"
        '
        'panSWModels
        '
        resources.ApplyResources(Me.panSWModels, "panSWModels")
        Me.panSWModels.Controls.Add(Me.rbOffLake)
        Me.panSWModels.Controls.Add(Me.rbOffRiver)
        Me.panSWModels.Name = "panSWModels"
        '
        'rbOffLake
        '
        resources.ApplyResources(Me.rbOffLake, "rbOffLake")
        Me.rbOffLake.Name = "rbOffLake"
        '
        'rbOffRiver
        '
        resources.ApplyResources(Me.rbOffRiver, "rbOffRiver")
        Me.rbOffRiver.Name = "rbOffRiver"
        '
        'cbParticulates
        '
        resources.ApplyResources(Me.cbParticulates, "cbParticulates")
        Me.cbParticulates.Name = "cbParticulates"
        '
        'cbGWIngestion
        '
        resources.ApplyResources(Me.cbGWIngestion, "cbGWIngestion")
        Me.cbGWIngestion.Name = "cbGWIngestion"
        '
        'lPanModelsTitle
        '
        resources.ApplyResources(Me.lPanModelsTitle, "lPanModelsTitle")
        Me.lPanModelsTitle.BackColor = System.Drawing.Color.White
        Me.lPanModelsTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lPanModelsTitle.ForeColor = System.Drawing.Color.Navy
        Me.lPanModelsTitle.Name = "lPanModelsTitle"
        '
        'panLowerMain
        '
        resources.ApplyResources(Me.panLowerMain, "panLowerMain")
        Me.panLowerMain.BackColor = System.Drawing.SystemColors.Control
        Me.panLowerMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panLowerMain.Controls.Add(Me.labSoilExpMedia)
        Me.panLowerMain.Controls.Add(Me.labIAirExpMedia)
        Me.panLowerMain.Controls.Add(Me.labVegExpMedia)
        Me.panLowerMain.Controls.Add(Me.labGWExpMedia)
        Me.panLowerMain.Controls.Add(Me.labSWExpMedia)
        Me.panLowerMain.Controls.Add(Me.labOAirExpMedia)
        Me.panLowerMain.Controls.Add(Me.pbMainPicture)
        Me.panLowerMain.Controls.Add(Me.lPanModelsTitle)
        Me.panLowerMain.Controls.Add(Me.panLowerLeft)
        Me.panLowerMain.Controls.Add(Me.panLowerLeftDirect)
        Me.panLowerMain.Name = "panLowerMain"
        '
        'panLowerLeftDirect
        '
        resources.ApplyResources(Me.panLowerLeftDirect, "panLowerLeftDirect")
        Me.panLowerLeftDirect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panLowerLeftDirect.Controls.Add(Me.Panel6)
        Me.panLowerLeftDirect.Controls.Add(Me.Panel3)
        Me.panLowerLeftDirect.Name = "panLowerLeftDirect"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.LemonChiffon
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.labDirectExpTitle)
        Me.Panel6.Controls.Add(Me.panSWSedDirect)
        Me.Panel6.Controls.Add(Me.labDirectExpDesc)
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
        '
        'labDirectExpTitle
        '
        resources.ApplyResources(Me.labDirectExpTitle, "labDirectExpTitle")
        Me.labDirectExpTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labDirectExpTitle.Name = "labDirectExpTitle"
        '
        'panSWSedDirect
        '
        Me.panSWSedDirect.BackColor = System.Drawing.Color.Transparent
        Me.panSWSedDirect.Controls.Add(Me.labDirectSource)
        Me.panSWSedDirect.Controls.Add(Me.cbSurfaceWaterPathways)
        Me.panSWSedDirect.Controls.Add(Me.cbSedimentPathways)
        resources.ApplyResources(Me.panSWSedDirect, "panSWSedDirect")
        Me.panSWSedDirect.Name = "panSWSedDirect"
        '
        'cbSurfaceWaterPathways
        '
        resources.ApplyResources(Me.cbSurfaceWaterPathways, "cbSurfaceWaterPathways")
        Me.cbSurfaceWaterPathways.Name = "cbSurfaceWaterPathways"
        '
        'cbSedimentPathways
        '
        resources.ApplyResources(Me.cbSedimentPathways, "cbSedimentPathways")
        Me.cbSedimentPathways.Name = "cbSedimentPathways"
        '
        'labDirectExpDesc
        '
        resources.ApplyResources(Me.labDirectExpDesc, "labDirectExpDesc")
        Me.labDirectExpDesc.Name = "labDirectExpDesc"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LemonChiffon
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Step2
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panModeledOrDirect)
        Me.Controls.Add(Me.panSourceChoice)
        Me.Controls.Add(Me.panLowerMain)
        Me.Name = "Step2"
        Me.Controls.SetChildIndex(Me.panLowerMain, 0)
        Me.Controls.SetChildIndex(Me.panSourceChoice, 0)
        Me.Controls.SetChildIndex(Me.panModeledOrDirect, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.panTerrVSAquatic.ResumeLayout(False)
        Me.panHuman_vs_Eco.ResumeLayout(False)
        Me.panSourceChoice.ResumeLayout(False)
        Me.panSourceChoice.PerformLayout()
        Me.gbSurfaceSubsurface.ResumeLayout(False)
        Me.panModeledOrDirect.ResumeLayout(False)
        Me.panModeledOrDirect.PerformLayout()
        Me.panOnsiteorOffsite.ResumeLayout(False)
        Me.panIAirModels.ResumeLayout(False)
        Me.panIAirModels.PerformLayout()
        CType(Me.pbMainPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLowerLeft.ResumeLayout(False)
        Me.panSWModels.ResumeLayout(False)
        Me.panLowerMain.ResumeLayout(False)
        Me.panLowerLeftDirect.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.panSWSedDirect.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
