<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step3a
    Inherits RISC5.MainStepsForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bGWsourceDissolved As System.Windows.Forms.Button
    Friend WithEvents bWell As System.Windows.Forms.Button
    Friend WithEvents bAquifer As System.Windows.Forms.Button
    Friend WithEvents bIndoor As System.Windows.Forms.Button
    Friend WithEvents bOutdoor As System.Windows.Forms.Button
    Friend WithEvents bUnsatToGWSource As System.Windows.Forms.Button
    Friend WithEvents bUnsatZone As System.Windows.Forms.Button
    Friend WithEvents bSoilGasSource As System.Windows.Forms.Button
    Friend WithEvents bSW As System.Windows.Forms.Button
    Friend WithEvents bOxygen As System.Windows.Forms.Button
    Friend WithEvents bDomLayers As System.Windows.Forms.Button
    Friend WithEvents bUnsatZoneVapor As System.Windows.Forms.Button
    Friend WithEvents bSatSoilSource As System.Windows.Forms.Button
    Friend WithEvents bLensLeaching As System.Windows.Forms.Button
    Friend WithEvents bLensVapor As System.Windows.Forms.Button
    Friend WithEvents bParticulate As System.Windows.Forms.Button
    Friend WithEvents bCapillary As System.Windows.Forms.Button
    Friend WithEvents bSurfaceSoil As System.Windows.Forms.Button
    Friend WithEvents bGWSourceVapor As System.Windows.Forms.Button
    Friend WithEvents bSoilSourceVapor As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pbSchematicPicture As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step3a))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.bWell = New System.Windows.Forms.Button
        Me.bAquifer = New System.Windows.Forms.Button
        Me.bGWsourceDissolved = New System.Windows.Forms.Button
        Me.bLensLeaching = New System.Windows.Forms.Button
        Me.bLensVapor = New System.Windows.Forms.Button
        Me.bSatSoilSource = New System.Windows.Forms.Button
        Me.bIndoor = New System.Windows.Forms.Button
        Me.bOutdoor = New System.Windows.Forms.Button
        Me.bUnsatToGWSource = New System.Windows.Forms.Button
        Me.bUnsatZone = New System.Windows.Forms.Button
        Me.bSoilGasSource = New System.Windows.Forms.Button
        Me.bSW = New System.Windows.Forms.Button
        Me.bOxygen = New System.Windows.Forms.Button
        Me.bDomLayers = New System.Windows.Forms.Button
        Me.bUnsatZoneVapor = New System.Windows.Forms.Button
        Me.bParticulate = New System.Windows.Forms.Button
        Me.bCapillary = New System.Windows.Forms.Button
        Me.bSurfaceSoil = New System.Windows.Forms.Button
        Me.bGWSourceVapor = New System.Windows.Forms.Button
        Me.bSoilSourceVapor = New System.Windows.Forms.Button
        Me.pbSchematicPicture = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        CType(Me.pbSchematicPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Name = "Panel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'bWell
        '
        resources.ApplyResources(Me.bWell, "bWell")
        Me.bWell.Name = "bWell"
        '
        'bAquifer
        '
        resources.ApplyResources(Me.bAquifer, "bAquifer")
        Me.bAquifer.Name = "bAquifer"
        '
        'bGWsourceDissolved
        '
        resources.ApplyResources(Me.bGWsourceDissolved, "bGWsourceDissolved")
        Me.bGWsourceDissolved.Name = "bGWsourceDissolved"
        '
        'bLensLeaching
        '
        resources.ApplyResources(Me.bLensLeaching, "bLensLeaching")
        Me.bLensLeaching.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bLensLeaching.Name = "bLensLeaching"
        '
        'bLensVapor
        '
        resources.ApplyResources(Me.bLensVapor, "bLensVapor")
        Me.bLensVapor.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.bLensVapor.Name = "bLensVapor"
        '
        'bSatSoilSource
        '
        resources.ApplyResources(Me.bSatSoilSource, "bSatSoilSource")
        Me.bSatSoilSource.Name = "bSatSoilSource"
        '
        'bIndoor
        '
        resources.ApplyResources(Me.bIndoor, "bIndoor")
        Me.bIndoor.Name = "bIndoor"
        '
        'bOutdoor
        '
        resources.ApplyResources(Me.bOutdoor, "bOutdoor")
        Me.bOutdoor.Name = "bOutdoor"
        '
        'bUnsatToGWSource
        '
        resources.ApplyResources(Me.bUnsatToGWSource, "bUnsatToGWSource")
        Me.bUnsatToGWSource.Name = "bUnsatToGWSource"
        '
        'bUnsatZone
        '
        resources.ApplyResources(Me.bUnsatZone, "bUnsatZone")
        Me.bUnsatZone.Name = "bUnsatZone"
        '
        'bSoilGasSource
        '
        resources.ApplyResources(Me.bSoilGasSource, "bSoilGasSource")
        Me.bSoilGasSource.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.bSoilGasSource.Name = "bSoilGasSource"
        '
        'bSW
        '
        resources.ApplyResources(Me.bSW, "bSW")
        Me.bSW.Name = "bSW"
        '
        'bOxygen
        '
        resources.ApplyResources(Me.bOxygen, "bOxygen")
        Me.bOxygen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bOxygen.Name = "bOxygen"
        '
        'bDomLayers
        '
        resources.ApplyResources(Me.bDomLayers, "bDomLayers")
        Me.bDomLayers.Name = "bDomLayers"
        '
        'bUnsatZoneVapor
        '
        resources.ApplyResources(Me.bUnsatZoneVapor, "bUnsatZoneVapor")
        Me.bUnsatZoneVapor.Name = "bUnsatZoneVapor"
        '
        'bParticulate
        '
        resources.ApplyResources(Me.bParticulate, "bParticulate")
        Me.bParticulate.ForeColor = System.Drawing.Color.Black
        Me.bParticulate.Name = "bParticulate"
        '
        'bCapillary
        '
        resources.ApplyResources(Me.bCapillary, "bCapillary")
        Me.bCapillary.Name = "bCapillary"
        '
        'bSurfaceSoil
        '
        resources.ApplyResources(Me.bSurfaceSoil, "bSurfaceSoil")
        Me.bSurfaceSoil.Name = "bSurfaceSoil"
        '
        'bGWSourceVapor
        '
        resources.ApplyResources(Me.bGWSourceVapor, "bGWSourceVapor")
        Me.bGWSourceVapor.Name = "bGWSourceVapor"
        '
        'bSoilSourceVapor
        '
        resources.ApplyResources(Me.bSoilSourceVapor, "bSoilSourceVapor")
        Me.bSoilSourceVapor.Name = "bSoilSourceVapor"
        '
        'pbSchematicPicture
        '
        resources.ApplyResources(Me.pbSchematicPicture, "pbSchematicPicture")
        Me.pbSchematicPicture.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbSchematicPicture.Name = "pbSchematicPicture"
        Me.pbSchematicPicture.TabStop = False
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.bLensLeaching)
        Me.Panel2.Controls.Add(Me.bSW)
        Me.Panel2.Controls.Add(Me.bGWSourceVapor)
        Me.Panel2.Controls.Add(Me.bSoilSourceVapor)
        Me.Panel2.Controls.Add(Me.bWell)
        Me.Panel2.Controls.Add(Me.bCapillary)
        Me.Panel2.Controls.Add(Me.bAquifer)
        Me.Panel2.Controls.Add(Me.bIndoor)
        Me.Panel2.Controls.Add(Me.bGWsourceDissolved)
        Me.Panel2.Controls.Add(Me.bUnsatZoneVapor)
        Me.Panel2.Controls.Add(Me.bSatSoilSource)
        Me.Panel2.Controls.Add(Me.bOutdoor)
        Me.Panel2.Controls.Add(Me.bDomLayers)
        Me.Panel2.Controls.Add(Me.bOxygen)
        Me.Panel2.Controls.Add(Me.bUnsatToGWSource)
        Me.Panel2.Controls.Add(Me.bParticulate)
        Me.Panel2.Controls.Add(Me.bUnsatZone)
        Me.Panel2.Controls.Add(Me.pbSchematicPicture)
        Me.Panel2.Controls.Add(Me.bSurfaceSoil)
        Me.Panel2.Controls.Add(Me.bSoilGasSource)
        Me.Panel2.Controls.Add(Me.bLensVapor)
        Me.Panel2.Name = "Panel2"
        '
        'Step3a
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "Step3a"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        CType(Me.pbSchematicPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
