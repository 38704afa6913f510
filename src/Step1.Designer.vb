<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step1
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step1))
        Me.EditChemicalData = New System.Windows.Forms.Button
        Me.CurrentDatabaseText = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lab_No_CoCs = New System.Windows.Forms.Label
        Me.bSummaryTable = New System.Windows.Forms.Button
        Me.lbNumChems = New System.Windows.Forms.Label
        Me.Panel2Step1 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.ChooseChemLVright = New System.Windows.Forms.ListView
        Me.ColumnHeader1Right = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2Right = New System.Windows.Forms.ColumnHeader
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1Step1 = New System.Windows.Forms.Panel
        Me.ChooseChemLVleft = New System.Windows.Forms.ListView
        Me.ColumnHeader1Left = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2Left = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.SelectButtonLV = New System.Windows.Forms.Button
        Me.DeselectButtonLV = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2Step1.SuspendLayout()
        Me.Panel1Step1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditChemicalData
        '
        resources.ApplyResources(Me.EditChemicalData, "EditChemicalData")
        Me.EditChemicalData.BackColor = System.Drawing.SystemColors.ControlLight
        Me.EditChemicalData.Name = "EditChemicalData"
        Me.EditChemicalData.UseVisualStyleBackColor = False
        '
        'CurrentDatabaseText
        '
        resources.ApplyResources(Me.CurrentDatabaseText, "CurrentDatabaseText")
        Me.CurrentDatabaseText.AutoEllipsis = True
        Me.CurrentDatabaseText.ForeColor = System.Drawing.Color.Navy
        Me.CurrentDatabaseText.Name = "CurrentDatabaseText"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lab_No_CoCs)
        Me.Panel1.Controls.Add(Me.bSummaryTable)
        Me.Panel1.Controls.Add(Me.lbNumChems)
        Me.Panel1.Controls.Add(Me.CurrentDatabaseText)
        Me.Panel1.Controls.Add(Me.Panel2Step1)
        Me.Panel1.Controls.Add(Me.Panel1Step1)
        Me.Panel1.Controls.Add(Me.SelectButtonLV)
        Me.Panel1.Controls.Add(Me.DeselectButtonLV)
        Me.Panel1.Controls.Add(Me.EditChemicalData)
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Name = "Panel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.SystemColors.Info
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Name = "Label3"
        '
        'lab_No_CoCs
        '
        resources.ApplyResources(Me.lab_No_CoCs, "lab_No_CoCs")
        Me.lab_No_CoCs.Name = "lab_No_CoCs"
        '
        'bSummaryTable
        '
        resources.ApplyResources(Me.bSummaryTable, "bSummaryTable")
        Me.bSummaryTable.BackColor = System.Drawing.SystemColors.ControlLight
        Me.bSummaryTable.Name = "bSummaryTable"
        Me.bSummaryTable.UseVisualStyleBackColor = False
        '
        'lbNumChems
        '
        resources.ApplyResources(Me.lbNumChems, "lbNumChems")
        Me.lbNumChems.Name = "lbNumChems"
        '
        'Panel2Step1
        '
        resources.ApplyResources(Me.Panel2Step1, "Panel2Step1")
        Me.Panel2Step1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel2Step1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2Step1.Controls.Add(Me.Label4)
        Me.Panel2Step1.Controls.Add(Me.ChooseChemLVright)
        Me.Panel2Step1.Controls.Add(Me.Label2)
        Me.Panel2Step1.Name = "Panel2Step1"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Name = "Label4"
        '
        'ChooseChemLVright
        '
        Me.ChooseChemLVright.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ChooseChemLVright.AllowColumnReorder = True
        resources.ApplyResources(Me.ChooseChemLVright, "ChooseChemLVright")
        Me.ChooseChemLVright.BackColor = System.Drawing.SystemColors.Window
        Me.ChooseChemLVright.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1Right, Me.ColumnHeader2Right})
        Me.ChooseChemLVright.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChooseChemLVright.FullRowSelect = True
        Me.ChooseChemLVright.GridLines = True
        Me.ChooseChemLVright.Name = "ChooseChemLVright"
        Me.ChooseChemLVright.UseCompatibleStateImageBehavior = False
        Me.ChooseChemLVright.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1Right
        '
        resources.ApplyResources(Me.ColumnHeader1Right, "ColumnHeader1Right")
        '
        'ColumnHeader2Right
        '
        resources.ApplyResources(Me.ColumnHeader2Right, "ColumnHeader2Right")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'Panel1Step1
        '
        resources.ApplyResources(Me.Panel1Step1, "Panel1Step1")
        Me.Panel1Step1.BackColor = System.Drawing.Color.Tan
        Me.Panel1Step1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1Step1.Controls.Add(Me.ChooseChemLVleft)
        Me.Panel1Step1.Controls.Add(Me.Label1)
        Me.Panel1Step1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel1Step1.Name = "Panel1Step1"
        '
        'ChooseChemLVleft
        '
        Me.ChooseChemLVleft.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ChooseChemLVleft.AllowColumnReorder = True
        resources.ApplyResources(Me.ChooseChemLVleft, "ChooseChemLVleft")
        Me.ChooseChemLVleft.BackColor = System.Drawing.SystemColors.Window
        Me.ChooseChemLVleft.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1Left, Me.ColumnHeader2Left})
        Me.ChooseChemLVleft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChooseChemLVleft.FullRowSelect = True
        Me.ChooseChemLVleft.GridLines = True
        Me.ChooseChemLVleft.Name = "ChooseChemLVleft"
        Me.ChooseChemLVleft.UseCompatibleStateImageBehavior = False
        Me.ChooseChemLVleft.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1Left
        '
        resources.ApplyResources(Me.ColumnHeader1Left, "ColumnHeader1Left")
        '
        'ColumnHeader2Left
        '
        resources.ApplyResources(Me.ColumnHeader2Left, "ColumnHeader2Left")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'SelectButtonLV
        '
        resources.ApplyResources(Me.SelectButtonLV, "SelectButtonLV")
        Me.SelectButtonLV.Name = "SelectButtonLV"
        '
        'DeselectButtonLV
        '
        resources.ApplyResources(Me.DeselectButtonLV, "DeselectButtonLV")
        Me.DeselectButtonLV.Name = "DeselectButtonLV"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Name = "Label13"
        '
        'Step1
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Step1"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2Step1.ResumeLayout(False)
        Me.Panel2Step1.PerformLayout()
        Me.Panel1Step1.ResumeLayout(False)
        Me.Panel1Step1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CurrentDatabaseText As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents EditChemicalData As System.Windows.Forms.Button
    Friend WithEvents SelectButtonLV As System.Windows.Forms.Button
    Friend WithEvents DeselectButtonLV As System.Windows.Forms.Button
    Friend WithEvents Panel1Step1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2Step1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ChooseChemLVleft As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1Left As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2Left As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChooseChemLVright As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1Right As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2Right As System.Windows.Forms.ColumnHeader
    Friend WithEvents lab_No_CoCs As System.Windows.Forms.Label
    Friend WithEvents lbNumChems As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bSummaryTable As System.Windows.Forms.Button
End Class
