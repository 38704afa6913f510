Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4bHumanMCEditViewReceptorDBMC
    Inherits MainStepsForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbReceptor As System.Windows.Forms.ListBox
    Friend WithEvents PanelMCparameters As System.Windows.Forms.Panel
    Friend WithEvents PanelScroll As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LabelDist As System.Windows.Forms.Label
    Friend WithEvents LabelMean As System.Windows.Forms.Label
    Friend WithEvents LabelStdDev As System.Windows.Forms.Label
    Friend WithEvents LabelMin As System.Windows.Forms.Label
    Friend WithEvents LabelMax As System.Windows.Forms.Label
    Friend WithEvents MCtitle As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4bHumanMCEditViewReceptorDBMC))
        Me.MCtitle = New System.Windows.Forms.Label()
        Me.lbReceptor = New System.Windows.Forms.ListBox()
        Me.PanelMCparameters = New System.Windows.Forms.Panel()
        Me.LabelMax = New System.Windows.Forms.Label()
        Me.LabelMin = New System.Windows.Forms.Label()
        Me.LabelStdDev = New System.Windows.Forms.Label()
        Me.LabelMean = New System.Windows.Forms.Label()
        Me.LabelDist = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PanelScroll = New System.Windows.Forms.Panel()
        Me.PanelMCparameters.SuspendLayout()
        Me.SuspendLayout()
        '
        'MCtitle
        '
        resources.ApplyResources(Me.MCtitle, "MCtitle")
        Me.MCtitle.BackColor = System.Drawing.Color.White
        Me.MCtitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MCtitle.ForeColor = System.Drawing.Color.Navy
        Me.MCtitle.Name = "MCtitle"
        '
        'lbReceptor
        '
        Me.lbReceptor.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.lbReceptor, "lbReceptor")
        Me.lbReceptor.Name = "lbReceptor"
        '
        'PanelMCparameters
        '
        resources.ApplyResources(Me.PanelMCparameters, "PanelMCparameters")
        Me.PanelMCparameters.BackColor = System.Drawing.SystemColors.Control
        Me.PanelMCparameters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelMCparameters.Controls.Add(Me.LabelMax)
        Me.PanelMCparameters.Controls.Add(Me.LabelMin)
        Me.PanelMCparameters.Controls.Add(Me.LabelStdDev)
        Me.PanelMCparameters.Controls.Add(Me.LabelMean)
        Me.PanelMCparameters.Controls.Add(Me.LabelDist)
        Me.PanelMCparameters.Controls.Add(Me.Label10)
        Me.PanelMCparameters.Controls.Add(Me.PanelScroll)
        Me.PanelMCparameters.Name = "PanelMCparameters"
        '
        'LabelMax
        '
        resources.ApplyResources(Me.LabelMax, "LabelMax")
        Me.LabelMax.Name = "LabelMax"
        '
        'LabelMin
        '
        resources.ApplyResources(Me.LabelMin, "LabelMin")
        Me.LabelMin.Name = "LabelMin"
        '
        'LabelStdDev
        '
        resources.ApplyResources(Me.LabelStdDev, "LabelStdDev")
        Me.LabelStdDev.Name = "LabelStdDev"
        '
        'LabelMean
        '
        resources.ApplyResources(Me.LabelMean, "LabelMean")
        Me.LabelMean.Name = "LabelMean"
        '
        'LabelDist
        '
        resources.ApplyResources(Me.LabelDist, "LabelDist")
        Me.LabelDist.Name = "LabelDist"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'PanelScroll
        '
        resources.ApplyResources(Me.PanelScroll, "PanelScroll")
        Me.PanelScroll.BackColor = System.Drawing.SystemColors.Control
        Me.PanelScroll.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelScroll.Name = "PanelScroll"
        '
        'Step4bHumanMCEditViewReceptorDBMC
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelMCparameters)
        Me.Controls.Add(Me.lbReceptor)
        Me.Controls.Add(Me.MCtitle)
        Me.Name = "Step4bHumanMCEditViewReceptorDBMC"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Controls.SetChildIndex(Me.MCtitle, 0)
        Me.Controls.SetChildIndex(Me.lbReceptor, 0)
        Me.Controls.SetChildIndex(Me.PanelMCparameters, 0)
        Me.PanelMCparameters.ResumeLayout(False)
        Me.PanelMCparameters.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
