Partial Class Step4bHumanDetEditViewReceptorDB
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
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbAdditive1 As System.Windows.Forms.CheckBox
    Friend WithEvents comboBoxReceptor2 As System.Windows.Forms.ComboBox
    Friend WithEvents comboBoxReceptor1 As System.Windows.Forms.ComboBox
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents PanelBackGround As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents NewReceptor1Desc As System.Windows.Forms.TextBox
    Friend WithEvents NewReceptor2Desc As System.Windows.Forms.TextBox
    Friend WithEvents rbReceptorCountOne As System.Windows.Forms.RadioButton
    Friend WithEvents rbReceptorCountTwo As System.Windows.Forms.RadioButton
    Friend WithEvents Receptor2Label As System.Windows.Forms.Label
    Friend WithEvents PanelSingleRecp2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelSingleRecp1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelScroll As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4bHumanDetEditViewReceptorDB))
        Me.Label12 = New System.Windows.Forms.Label
        Me.PanelBackGround = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.NewReceptor1Desc = New System.Windows.Forms.TextBox
        Me.NewReceptor2Desc = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.PanelScroll = New System.Windows.Forms.Panel
        Me.PanelSingleRecp2 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.PanelSingleRecp1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.comboBoxReceptor2 = New System.Windows.Forms.ComboBox
        Me.comboBoxReceptor1 = New System.Windows.Forms.ComboBox
        Me.cbAdditive1 = New System.Windows.Forms.CheckBox
        Me.Receptor2Label = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.rbReceptorCountTwo = New System.Windows.Forms.RadioButton
        Me.rbReceptorCountOne = New System.Windows.Forms.RadioButton
        Me.PanelBackGround.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.PanelScroll.SuspendLayout()
        Me.PanelSingleRecp2.SuspendLayout()
        Me.PanelSingleRecp1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
        '
        'PanelBackGround
        '
        resources.ApplyResources(Me.PanelBackGround, "PanelBackGround")
        Me.PanelBackGround.Controls.Add(Me.Label3)
        Me.PanelBackGround.Controls.Add(Me.PanelBase)
        Me.PanelBackGround.Controls.Add(Me.GroupBox1)
        Me.PanelBackGround.Name = "PanelBackGround"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'PanelBase
        '
        resources.ApplyResources(Me.PanelBase, "PanelBase")
        Me.PanelBase.Controls.Add(Me.Label11)
        Me.PanelBase.Controls.Add(Me.NewReceptor1Desc)
        Me.PanelBase.Controls.Add(Me.NewReceptor2Desc)
        Me.PanelBase.Controls.Add(Me.Label10)
        Me.PanelBase.Controls.Add(Me.PanelScroll)
        Me.PanelBase.Name = "PanelBase"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'NewReceptor1Desc
        '
        resources.ApplyResources(Me.NewReceptor1Desc, "NewReceptor1Desc")
        Me.NewReceptor1Desc.Name = "NewReceptor1Desc"
        '
        'NewReceptor2Desc
        '
        resources.ApplyResources(Me.NewReceptor2Desc, "NewReceptor2Desc")
        Me.NewReceptor2Desc.Name = "NewReceptor2Desc"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'PanelScroll
        '
        resources.ApplyResources(Me.PanelScroll, "PanelScroll")
        Me.PanelScroll.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelScroll.Controls.Add(Me.PanelSingleRecp2)
        Me.PanelScroll.Controls.Add(Me.PanelSingleRecp1)
        Me.PanelScroll.Name = "PanelScroll"
        '
        'PanelSingleRecp2
        '
        resources.ApplyResources(Me.PanelSingleRecp2, "PanelSingleRecp2")
        Me.PanelSingleRecp2.Controls.Add(Me.Label5)
        Me.PanelSingleRecp2.Name = "PanelSingleRecp2"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'PanelSingleRecp1
        '
        resources.ApplyResources(Me.PanelSingleRecp1, "PanelSingleRecp1")
        Me.PanelSingleRecp1.Controls.Add(Me.Label2)
        Me.PanelSingleRecp1.Name = "PanelSingleRecp1"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.comboBoxReceptor2)
        Me.GroupBox1.Controls.Add(Me.comboBoxReceptor1)
        Me.GroupBox1.Controls.Add(Me.cbAdditive1)
        Me.GroupBox1.Controls.Add(Me.Receptor2Label)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.rbReceptorCountTwo)
        Me.GroupBox1.Controls.Add(Me.rbReceptorCountOne)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'comboBoxReceptor2
        '
        resources.ApplyResources(Me.comboBoxReceptor2, "comboBoxReceptor2")
        Me.comboBoxReceptor2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBoxReceptor2.Name = "comboBoxReceptor2"
        '
        'comboBoxReceptor1
        '
        resources.ApplyResources(Me.comboBoxReceptor1, "comboBoxReceptor1")
        Me.comboBoxReceptor1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBoxReceptor1.Name = "comboBoxReceptor1"
        '
        'cbAdditive1
        '
        resources.ApplyResources(Me.cbAdditive1, "cbAdditive1")
        Me.cbAdditive1.ForeColor = System.Drawing.Color.Navy
        Me.cbAdditive1.Name = "cbAdditive1"
        '
        'Receptor2Label
        '
        resources.ApplyResources(Me.Receptor2Label, "Receptor2Label")
        Me.Receptor2Label.Name = "Receptor2Label"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'rbReceptorCountTwo
        '
        resources.ApplyResources(Me.rbReceptorCountTwo, "rbReceptorCountTwo")
        Me.rbReceptorCountTwo.ForeColor = System.Drawing.Color.Navy
        Me.rbReceptorCountTwo.Name = "rbReceptorCountTwo"
        '
        'rbReceptorCountOne
        '
        resources.ApplyResources(Me.rbReceptorCountOne, "rbReceptorCountOne")
        Me.rbReceptorCountOne.ForeColor = System.Drawing.Color.Navy
        Me.rbReceptorCountOne.Name = "rbReceptorCountOne"
        '
        '$this
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Name = "Step4bHumanDetEditViewReceptorDB"
        Me.Controls.SetChildIndex(Me.PanelBackGround, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.PanelBackGround.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.PanelBase.PerformLayout()
        Me.PanelScroll.ResumeLayout(False)
        Me.PanelSingleRecp2.ResumeLayout(False)
        Me.PanelSingleRecp1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
