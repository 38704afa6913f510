<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4aHuman
    Inherits RISC5.MainStepsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Step3 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbSoilIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbSoilVeg As System.Windows.Forms.CheckBox
    Friend WithEvents cbSoilDermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbSWIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbSWDermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbOAir As System.Windows.Forms.CheckBox
    Friend WithEvents cbIAir As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbGWing_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWdermal_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWInh_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWdermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWing As System.Windows.Forms.CheckBox
    Friend WithEvents cbGWinh As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigInh_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigDermal_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigIng_junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigVeg_Junk As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigInh As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigDermal As System.Windows.Forms.CheckBox
    Friend WithEvents cbIrrigVeg As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbParticulates As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents panelSW As System.Windows.Forms.Panel
    Friend WithEvents panelIAir As System.Windows.Forms.Panel
    Friend WithEvents panelOAir As System.Windows.Forms.Panel
    Friend WithEvents panelAir As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents panelSWSed As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents panelGW As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents panelSoil As System.Windows.Forms.Panel
    Friend WithEvents panelGWInner As System.Windows.Forms.Panel
    Friend WithEvents panelSoilInner As System.Windows.Forms.Panel
    Friend WithEvents panelSed As System.Windows.Forms.Panel
    Friend WithEvents cbSedIng As System.Windows.Forms.CheckBox
    Friend WithEvents cbSedDermal As System.Windows.Forms.CheckBox
    Friend WithEvents panelParticulates As System.Windows.Forms.Panel
    Friend WithEvents LabelDuplicateSelection As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4aHuman))
        Me.cbSoilIng = New System.Windows.Forms.CheckBox
        Me.cbSoilVeg = New System.Windows.Forms.CheckBox
        Me.cbSoilDermal = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbIrrigVeg = New System.Windows.Forms.CheckBox
        Me.cbIrrigDermal = New System.Windows.Forms.CheckBox
        Me.cbIrrigInh = New System.Windows.Forms.CheckBox
        Me.cbIrrigIng = New System.Windows.Forms.CheckBox
        Me.cbGWinh = New System.Windows.Forms.CheckBox
        Me.cbGWing = New System.Windows.Forms.CheckBox
        Me.cbGWdermal = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cbIrrigInh_Junk = New System.Windows.Forms.CheckBox
        Me.cbIrrigIng_junk = New System.Windows.Forms.CheckBox
        Me.cbIrrigDermal_Junk = New System.Windows.Forms.CheckBox
        Me.cbGWInh_Junk = New System.Windows.Forms.CheckBox
        Me.cbGWing_Junk = New System.Windows.Forms.CheckBox
        Me.cbIrrigVeg_Junk = New System.Windows.Forms.CheckBox
        Me.cbGWdermal_Junk = New System.Windows.Forms.CheckBox
        Me.cbSWIng = New System.Windows.Forms.CheckBox
        Me.cbSWDermal = New System.Windows.Forms.CheckBox
        Me.cbOAir = New System.Windows.Forms.CheckBox
        Me.cbIAir = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.panelGW = New System.Windows.Forms.Panel
        Me.panelGWInner = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.panelSoil = New System.Windows.Forms.Panel
        Me.panelSoilInner = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.panelSWSed = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.panelSed = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbSedIng = New System.Windows.Forms.CheckBox
        Me.cbSedDermal = New System.Windows.Forms.CheckBox
        Me.panelSW = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.panelAir = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.panelIAir = New System.Windows.Forms.Panel
        Me.panelOAir = New System.Windows.Forms.Panel
        Me.panelParticulates = New System.Windows.Forms.Panel
        Me.cbParticulates = New System.Windows.Forms.CheckBox
        Me.LabelDuplicateSelection = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.panelGW.SuspendLayout()
        Me.panelGWInner.SuspendLayout()
        Me.panelSoil.SuspendLayout()
        Me.panelSoilInner.SuspendLayout()
        Me.panelSWSed.SuspendLayout()
        Me.panelSed.SuspendLayout()
        Me.panelSW.SuspendLayout()
        Me.panelAir.SuspendLayout()
        Me.panelIAir.SuspendLayout()
        Me.panelOAir.SuspendLayout()
        Me.panelParticulates.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbSoilIng
        '
        resources.ApplyResources(Me.cbSoilIng, "cbSoilIng")
        Me.cbSoilIng.ForeColor = System.Drawing.Color.Black
        Me.cbSoilIng.Name = "cbSoilIng"
        '
        'cbSoilVeg
        '
        resources.ApplyResources(Me.cbSoilVeg, "cbSoilVeg")
        Me.cbSoilVeg.ForeColor = System.Drawing.Color.Black
        Me.cbSoilVeg.Name = "cbSoilVeg"
        '
        'cbSoilDermal
        '
        resources.ApplyResources(Me.cbSoilDermal, "cbSoilDermal")
        Me.cbSoilDermal.ForeColor = System.Drawing.Color.Black
        Me.cbSoilDermal.Name = "cbSoilDermal"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'cbIrrigVeg
        '
        resources.ApplyResources(Me.cbIrrigVeg, "cbIrrigVeg")
        Me.cbIrrigVeg.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigVeg.Name = "cbIrrigVeg"
        '
        'cbIrrigDermal
        '
        resources.ApplyResources(Me.cbIrrigDermal, "cbIrrigDermal")
        Me.cbIrrigDermal.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigDermal.Name = "cbIrrigDermal"
        '
        'cbIrrigInh
        '
        resources.ApplyResources(Me.cbIrrigInh, "cbIrrigInh")
        Me.cbIrrigInh.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigInh.Name = "cbIrrigInh"
        '
        'cbIrrigIng
        '
        resources.ApplyResources(Me.cbIrrigIng, "cbIrrigIng")
        Me.cbIrrigIng.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigIng.Name = "cbIrrigIng"
        '
        'cbGWinh
        '
        resources.ApplyResources(Me.cbGWinh, "cbGWinh")
        Me.cbGWinh.ForeColor = System.Drawing.Color.Black
        Me.cbGWinh.Name = "cbGWinh"
        '
        'cbGWing
        '
        resources.ApplyResources(Me.cbGWing, "cbGWing")
        Me.cbGWing.ForeColor = System.Drawing.Color.Black
        Me.cbGWing.Name = "cbGWing"
        '
        'cbGWdermal
        '
        resources.ApplyResources(Me.cbGWdermal, "cbGWdermal")
        Me.cbGWdermal.ForeColor = System.Drawing.Color.Black
        Me.cbGWdermal.Name = "cbGWdermal"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'cbIrrigInh_Junk
        '
        resources.ApplyResources(Me.cbIrrigInh_Junk, "cbIrrigInh_Junk")
        Me.cbIrrigInh_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigInh_Junk.Name = "cbIrrigInh_Junk"
        '
        'cbIrrigIng_junk
        '
        resources.ApplyResources(Me.cbIrrigIng_junk, "cbIrrigIng_junk")
        Me.cbIrrigIng_junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigIng_junk.Name = "cbIrrigIng_junk"
        '
        'cbIrrigDermal_Junk
        '
        resources.ApplyResources(Me.cbIrrigDermal_Junk, "cbIrrigDermal_Junk")
        Me.cbIrrigDermal_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigDermal_Junk.Name = "cbIrrigDermal_Junk"
        '
        'cbGWInh_Junk
        '
        resources.ApplyResources(Me.cbGWInh_Junk, "cbGWInh_Junk")
        Me.cbGWInh_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbGWInh_Junk.Name = "cbGWInh_Junk"
        '
        'cbGWing_Junk
        '
        resources.ApplyResources(Me.cbGWing_Junk, "cbGWing_Junk")
        Me.cbGWing_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbGWing_Junk.Name = "cbGWing_Junk"
        '
        'cbIrrigVeg_Junk
        '
        resources.ApplyResources(Me.cbIrrigVeg_Junk, "cbIrrigVeg_Junk")
        Me.cbIrrigVeg_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbIrrigVeg_Junk.Name = "cbIrrigVeg_Junk"
        '
        'cbGWdermal_Junk
        '
        resources.ApplyResources(Me.cbGWdermal_Junk, "cbGWdermal_Junk")
        Me.cbGWdermal_Junk.ForeColor = System.Drawing.Color.Black
        Me.cbGWdermal_Junk.Name = "cbGWdermal_Junk"
        '
        'cbSWIng
        '
        resources.ApplyResources(Me.cbSWIng, "cbSWIng")
        Me.cbSWIng.ForeColor = System.Drawing.Color.Black
        Me.cbSWIng.Name = "cbSWIng"
        '
        'cbSWDermal
        '
        resources.ApplyResources(Me.cbSWDermal, "cbSWDermal")
        Me.cbSWDermal.ForeColor = System.Drawing.Color.Black
        Me.cbSWDermal.Name = "cbSWDermal"
        '
        'cbOAir
        '
        resources.ApplyResources(Me.cbOAir, "cbOAir")
        Me.cbOAir.ForeColor = System.Drawing.Color.Black
        Me.cbOAir.Name = "cbOAir"
        '
        'cbIAir
        '
        resources.ApplyResources(Me.cbIAir, "cbIAir")
        Me.cbIAir.ForeColor = System.Drawing.Color.Black
        Me.cbIAir.Name = "cbIAir"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.panelGW)
        Me.Panel1.Controls.Add(Me.panelSoil)
        Me.Panel1.Controls.Add(Me.panelSWSed)
        Me.Panel1.Controls.Add(Me.panelAir)
        Me.Panel1.Name = "Panel1"
        '
        'panelGW
        '
        Me.panelGW.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.panelGW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelGW.Controls.Add(Me.panelGWInner)
        Me.panelGW.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.panelGW, "panelGW")
        Me.panelGW.Name = "panelGW"
        '
        'panelGWInner
        '
        Me.panelGWInner.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.panelGWInner.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelGWInner.Controls.Add(Me.cbIrrigVeg)
        Me.panelGWInner.Controls.Add(Me.cbIrrigDermal)
        Me.panelGWInner.Controls.Add(Me.cbIrrigInh)
        Me.panelGWInner.Controls.Add(Me.cbIrrigIng)
        Me.panelGWInner.Controls.Add(Me.cbGWinh)
        Me.panelGWInner.Controls.Add(Me.cbGWing)
        Me.panelGWInner.Controls.Add(Me.cbGWdermal)
        Me.panelGWInner.Controls.Add(Me.Label1)
        Me.panelGWInner.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.panelGWInner, "panelGWInner")
        Me.panelGWInner.Name = "panelGWInner"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'panelSoil
        '
        Me.panelSoil.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.panelSoil.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSoil.Controls.Add(Me.panelSoilInner)
        Me.panelSoil.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.panelSoil, "panelSoil")
        Me.panelSoil.Name = "panelSoil"
        '
        'panelSoilInner
        '
        Me.panelSoilInner.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.panelSoilInner.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSoilInner.Controls.Add(Me.cbSoilIng)
        Me.panelSoilInner.Controls.Add(Me.cbSoilDermal)
        Me.panelSoilInner.Controls.Add(Me.cbSoilVeg)
        resources.ApplyResources(Me.panelSoilInner, "panelSoilInner")
        Me.panelSoilInner.Name = "panelSoilInner"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'panelSWSed
        '
        Me.panelSWSed.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.panelSWSed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSWSed.Controls.Add(Me.Label6)
        Me.panelSWSed.Controls.Add(Me.panelSed)
        Me.panelSWSed.Controls.Add(Me.panelSW)
        resources.ApplyResources(Me.panelSWSed, "panelSWSed")
        Me.panelSWSed.Name = "panelSWSed"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'panelSed
        '
        Me.panelSed.BackColor = System.Drawing.Color.DarkKhaki
        Me.panelSed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSed.Controls.Add(Me.Label4)
        Me.panelSed.Controls.Add(Me.cbSedIng)
        Me.panelSed.Controls.Add(Me.cbSedDermal)
        resources.ApplyResources(Me.panelSed, "panelSed")
        Me.panelSed.Name = "panelSed"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'cbSedIng
        '
        resources.ApplyResources(Me.cbSedIng, "cbSedIng")
        Me.cbSedIng.ForeColor = System.Drawing.Color.Black
        Me.cbSedIng.Name = "cbSedIng"
        '
        'cbSedDermal
        '
        resources.ApplyResources(Me.cbSedDermal, "cbSedDermal")
        Me.cbSedDermal.ForeColor = System.Drawing.Color.Black
        Me.cbSedDermal.Name = "cbSedDermal"
        '
        'panelSW
        '
        Me.panelSW.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.panelSW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSW.Controls.Add(Me.cbSWIng)
        Me.panelSW.Controls.Add(Me.cbSWDermal)
        Me.panelSW.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.panelSW, "panelSW")
        Me.panelSW.Name = "panelSW"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'panelAir
        '
        Me.panelAir.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.panelAir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelAir.Controls.Add(Me.Label5)
        Me.panelAir.Controls.Add(Me.panelIAir)
        Me.panelAir.Controls.Add(Me.panelOAir)
        resources.ApplyResources(Me.panelAir, "panelAir")
        Me.panelAir.Name = "panelAir"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'panelIAir
        '
        Me.panelIAir.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelIAir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelIAir.Controls.Add(Me.cbIAir)
        resources.ApplyResources(Me.panelIAir, "panelIAir")
        Me.panelIAir.Name = "panelIAir"
        '
        'panelOAir
        '
        Me.panelOAir.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.panelOAir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelOAir.Controls.Add(Me.cbOAir)
        Me.panelOAir.Controls.Add(Me.panelParticulates)
        resources.ApplyResources(Me.panelOAir, "panelOAir")
        Me.panelOAir.Name = "panelOAir"
        '
        'panelParticulates
        '
        Me.panelParticulates.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.panelParticulates.Controls.Add(Me.cbParticulates)
        resources.ApplyResources(Me.panelParticulates, "panelParticulates")
        Me.panelParticulates.Name = "panelParticulates"
        '
        'cbParticulates
        '
        resources.ApplyResources(Me.cbParticulates, "cbParticulates")
        Me.cbParticulates.ForeColor = System.Drawing.Color.Black
        Me.cbParticulates.Name = "cbParticulates"
        '
        'LabelDuplicateSelection
        '
        resources.ApplyResources(Me.LabelDuplicateSelection, "LabelDuplicateSelection")
        Me.LabelDuplicateSelection.Name = "LabelDuplicateSelection"
        '
        'Step4aHuman
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.LabelDuplicateSelection)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Step4aHuman"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.LabelDuplicateSelection, 0)
        Me.Panel1.ResumeLayout(False)
        Me.panelGW.ResumeLayout(False)
        Me.panelGW.PerformLayout()
        Me.panelGWInner.ResumeLayout(False)
        Me.panelGWInner.PerformLayout()
        Me.panelSoil.ResumeLayout(False)
        Me.panelSoil.PerformLayout()
        Me.panelSoilInner.ResumeLayout(False)
        Me.panelSWSed.ResumeLayout(False)
        Me.panelSWSed.PerformLayout()
        Me.panelSed.ResumeLayout(False)
        Me.panelSed.PerformLayout()
        Me.panelSW.ResumeLayout(False)
        Me.panelSW.PerformLayout()
        Me.panelAir.ResumeLayout(False)
        Me.panelAir.PerformLayout()
        Me.panelIAir.ResumeLayout(False)
        Me.panelOAir.ResumeLayout(False)
        Me.panelParticulates.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
