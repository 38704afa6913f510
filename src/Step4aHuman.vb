' Implements the form where the user picks which of 17 human exposure routes apply, shown as
' checkboxes grouped into soil, particulates, groundwater/irrigation, air, surface water and
' sediment panels. On load it copies PD.Routes into the shared routes array and sets the
' checkboxes from it. It then greys out and hides the panels whose exposure media are off, and
' clears the flags of hidden routes in both arrays. Each checkbox handler updates one routes entry
' and tags PD.RoutesAssociatedSources with a medium code. Save and Continue run Apply, which
' copies routes back to PD.Routes and resets later step flags when anything changed.
Imports System.Windows
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class Step4aHuman
    Inherits RISC5.MainStepsForm

    ''' <summary>
    ''' Shared working copy of the route flags, indexed 1 to 17 with index 0 unused; edits stay here
    ''' until Apply copies them to PD.Routes, and the next OnLoad overwrites them from PD.Routes.
    ''' </summary>
    Public Shared routes(17) As Boolean
    ''' <summary>
    ''' Field-level loop counter reused by OnLoad and Apply.
    ''' </summary>
    Dim i As Integer
    Dim GWRoutes As Boolean
    Dim SWRoutes As Boolean
    Dim IAirRoutes As Boolean
    Dim OAirRoutes As Boolean
    Dim SedRoutes As Boolean

    ''' <summary>
    ''' Original panel colours, captured in setInitialStatesOnScreen before unused media panels are
    ''' repainted with ControlDark.
    ''' </summary>
    Dim panelGWcolor As System.Drawing.Color
    Dim panelGWInnercolor As System.Drawing.Color
    Dim panelSoilcolor As System.Drawing.Color
    Dim panelSoilInnercolor As System.Drawing.Color
    Dim panelParticulatescolor As System.Drawing.Color
    Dim panelAircolor As System.Drawing.Color
    Dim panelIAircolor As System.Drawing.Color
    Dim panelOAircolor As System.Drawing.Color
    Dim panelSWSedcolor As System.Drawing.Color
    Dim panelSWcolor As System.Drawing.Color
    Dim panelSedcolor As System.Drawing.Color

    ''' <summary>
    ''' Scratch point used to move a visible panel into the slot of a hidden sibling.
    ''' </summary>
    Dim panelLocation As System.Drawing.Point

    Dim string2 As String
    Dim string3 As String

    ''' <summary>
    ''' Runs the steps in order: copy flags, build the panels, clear routes on hidden panels, fill
    ''' header fields, adjust the outdoor air labels, restore geometry, then check the duplicate
    ''' vegetable choice.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try
            EnableRequiredObjects()
            Me.Visible = False
            ' Setting the checkboxes afterwards raises their CheckedChanged handlers, which write
            ' the same values back into routes and set the matching RoutesAssociatedSources
            ' entries.
            For i = 1 To 17
                routes(i) = PD.Routes(i)
            Next i
            ' Must come before UncheckInactiveRoutes, which decides what to clear purely from the
            ' panel visibility set here.
            setInitialStatesOnScreen()

            ' Writes straight to PD.Routes as well, so routes on hidden panels are dropped even if
            ' the user leaves with Go Back and Apply never runs.
            UncheckInactiveRoutes()

            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel


            ' Outdoor air wording follows two flags. Example: Particulates False and OnVolOAir
            ' False gives "Inhalation of outdoor air". Particulates True and OnVolOAir False shows
            ' the particulates box and hides cbOAir. OnVolOAir True gives the volatiles text
            ' whatever Particulates is.
            If PD.ExposureMediaOAir = True Then
                If PD.Particulates = False And PD.OnVolOAir = False Then
                    cbOAir.Text = "Inhalation of outdoor air"
                End If
                If PD.Particulates = True Then
                    cbParticulates.Visible = True
                    If PD.OnVolOAir = False Then
                        cbOAir.Visible = False
                    End If
                Else
                    cbParticulates.Visible = False
                End If
                If PD.OnVolOAir = True Then
                    cbOAir.Text = "Inhalation of outdoor air (from volatiles)"
                End If
            End If
            ' Restores the geometry that OnClosing stored in the shared
            ' FormLeft/FormTop/FormHeight/FormWidth values.
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth

            ' When both soil and groundwater inner panels show, two vegetable routes are on
            ' screen: route 3 (cbSoilVeg) and route 10 (cbIrrigVeg). Only one may be checked. If
            ' both arrive checked, both are cleared. Their handlers then set routes(3) and
            ' routes(10) False and re-enable each other's box, while PD.Routes keeps the old
            ' values until Apply.
            If panelGWInner.Visible And panelSoilInner.Visible Then
                LabelDuplicateSelection.Text = "Only one of the   '" & cbIrrigVeg.Text & "  ' checkboxes can be selected."
                LabelDuplicateSelection.Visible = True
                If cbIrrigVeg.Checked And cbSoilVeg.Checked Then
                    MsgBox("Error:  The two   '" & cbIrrigVeg.Text & "  ' checkboxes cannot be selected simultaneously." & _
                           Chr(10) & "Only one can be checked at a time." & Chr(10) & "Both will be set unchecked." & Chr(10) & Chr(10) & _
                           "Check one or the other (but not both).")
                    cbIrrigVeg.Checked = False
                    cbSoilVeg.Checked = False
                End If
            Else
                LabelDuplicateSelection.Visible = False

            End If


            Me.Visible = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step4aHuman", "OnLoad", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Maps checkbox to route index. Particulates is route 15 although its box sits beside the soil
    ''' routes, and sediment uses 16 and 17.
    ''' </summary>
    Private Sub setInitialStatesOnScreen()
        Try

            cbSoilIng.Checked = routes(1)
            cbSoilDermal.Checked = routes(2)
            cbSoilVeg.Checked = routes(3)
            cbParticulates.Checked = routes(15)
            cbGWing.Checked = routes(4)
            cbGWdermal.Checked = routes(5)
            cbGWinh.Checked = routes(6)
            cbIrrigIng.Checked = routes(7)
            cbIrrigDermal.Checked = routes(8)
            cbIrrigInh.Checked = routes(9)
            cbIrrigVeg.Checked = routes(10)
            cbIAir.Checked = routes(11)
            cbOAir.Checked = routes(12)
            cbSWIng.Checked = routes(13)
            cbSWDermal.Checked = routes(14)
            cbSedIng.Checked = routes(16)
            cbSedDermal.Checked = routes(17)

            ' Colours are read here, before any panel below is repainted, so they hold the
            ' designer colours.
            panelGWcolor = panelGW.BackColor
            panelGWInnercolor = panelGWInner.BackColor
            panelSoilcolor = panelSoil.BackColor
            panelSoilInnercolor = panelSoilInner.BackColor

            panelAircolor = panelAir.BackColor
            panelIAircolor = panelIAir.BackColor
            panelOAircolor = panelOAir.BackColor
            panelSWSedcolor = panelSWSed.BackColor
            panelSWcolor = panelSW.BackColor
            panelSedcolor = panelSed.BackColor
            Me.Visible = True
            ' With soil media off, the outer soil panel is greyed and the inner one hidden, which
            ' later clears routes 1 to 3.
            If PD.ExposureMediaSoil = True Then
                If PD.ExposureMediaSoil = True Then
                    panelSoilInner.Visible = True
                Else
                    panelLocation = panelSoilInner.Location
                    panelSoilInner.BackColor = System.Drawing.SystemColors.ControlDark
                    panelSoilInner.Visible = False
                End If
            Else
                panelSoil.BackColor = System.Drawing.SystemColors.ControlDark
                panelSoilInner.BackColor = System.Drawing.SystemColors.ControlDark
                panelSoilInner.Visible = False
            End If

            ' With groundwater media off, the inner panel holding both groundwater and irrigation
            ' boxes is hidden, so routes 4 to 10 are all cleared later.
            If PD.ExposureMediaGW = True Then
            Else
                panelGW.BackColor = System.Drawing.SystemColors.ControlDark
                panelGWInner.BackColor = System.Drawing.SystemColors.ControlDark
                panelGWInner.Visible = False
            End If

            'Surface water & sediment
            If PD.ExposureMediaSW = True Or PD.ExposureMediaSed = True Then
                ' Surface water off but sediment on: the sediment panel is moved to the surface
                ' water panel's location so it fills that slot.
                If PD.ExposureMediaSW = True Then
                Else
                    panelLocation = panelSW.Location
                    panelSed.Location = panelLocation
                    panelSW.BackColor = System.Drawing.SystemColors.ControlDark
                    panelSW.Visible = False

                End If
                If PD.ExposureMediaSed = True Then
                Else
                    panelSed.BackColor = System.Drawing.SystemColors.ControlDark
                    panelSed.Visible = False
                End If
            Else
                panelSWSed.BackColor = System.Drawing.SystemColors.ControlDark
                panelSW.BackColor = System.Drawing.SystemColors.ControlDark
                panelSed.BackColor = System.Drawing.SystemColors.ControlDark
                panelSW.Visible = False
                panelSed.Visible = False
            End If

            'Air
            If PD.ExposureMediaIAir = True Or PD.ExposureMediaOAir = True Then
                If PD.ExposureMediaIAir = True Then
                Else
                    panelLocation = panelIAir.Location
                    panelOAir.Location = panelLocation
                    panelIAir.BackColor = System.Drawing.SystemColors.ControlDark
                    panelIAir.Visible = False
                End If
                If PD.ExposureMediaOAir = True Then
                    If PD.Particulates = True Then
                        panelParticulates.Visible = True
                    End If
                Else
                    panelOAir.BackColor = System.Drawing.SystemColors.ControlDark
                    panelOAir.Visible = False
                    panelParticulates.Visible = False
                End If
            Else
                panelAir.BackColor = System.Drawing.SystemColors.ControlDark
                panelIAir.BackColor = System.Drawing.SystemColors.ControlDark
                panelOAir.BackColor = System.Drawing.SystemColors.ControlDark
                panelIAir.Visible = False
                panelOAir.Visible = False
                panelParticulates.Visible = False
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step4aHuman", "setInitialStatesOnScreen", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Panel to route mapping: soil inner 1 to 3, particulates 15, groundwater inner 4 to 10,
    ''' indoor air 11, outdoor air 12, surface water 13 and 14, sediment 16 and 17. Both arrays are
    ''' cleared so Apply cannot restore a hidden route.
    ''' </summary>
    Private Sub UncheckInactiveRoutes()

        Try
            If panelSoilInner.Visible = False Then
                routes(1) = False
                routes(2) = False
                routes(3) = False
                PD.Routes(1) = False
                PD.Routes(2) = False
                PD.Routes(3) = False
            End If
            If panelParticulates.Visible = False Then
                routes(15) = False
                PD.Routes(15) = False
            End If
            If panelGWInner.Visible = False Then
                routes(4) = False
                routes(5) = False
                routes(6) = False
                routes(7) = False
                routes(8) = False
                routes(9) = False
                routes(10) = False
                PD.Routes(4) = False
                PD.Routes(5) = False
                PD.Routes(6) = False
                PD.Routes(7) = False
                PD.Routes(8) = False
                PD.Routes(9) = False
                PD.Routes(10) = False
            End If
            If panelIAir.Visible = False Then
                routes(11) = False
                PD.Routes(11) = False
            End If
            If panelOAir.Visible = False Then
                routes(12) = False
                PD.Routes(12) = False
            End If

            If panelSW.Visible = False Then
                routes(13) = False
                routes(14) = False
                PD.Routes(13) = False
                PD.Routes(14) = False
            End If
            If panelSed.Visible = False Then
                routes(16) = False
                routes(17) = False
                PD.Routes(16) = False
                PD.Routes(17) = False
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "Step4aHuman", "UncheckInactiveRoutes", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each handler copies its box state into routes(n) and writes a medium code into
    ''' RoutesAssociatedSources(n - 1). The codes are 1 for soil and particulates, 2 for groundwater
    ''' and irrigation, 3 for indoor air, 4 for outdoor air, 5 for surface water and 6 for sediment.
    ''' The code is written on uncheck too, so the entry stays set.
    ''' </summary>
    Private Sub cbSoilIng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSoilIng.CheckedChanged
        routes(1) = cbSoilIng.Checked
        PD.RoutesAssociatedSources(0) = 1
    End Sub

    Private Sub cbSoilDermal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSoilDermal.CheckedChanged
        routes(2) = cbSoilDermal.Checked
        PD.RoutesAssociatedSources(1) = 1
    End Sub

    ''' <summary>
    ''' Disables the irrigation vegetable box only while both inner panels are visible, matching the
    ''' duplicate-selection rule checked in OnLoad.
    ''' </summary>
    Private Sub cbSoilVeg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSoilVeg.CheckedChanged
        routes(3) = cbSoilVeg.Checked
        PD.RoutesAssociatedSources(2) = 1
        If panelGWInner.Visible And panelSoilInner.Visible Then
            cbIrrigVeg.Enabled = Not (cbSoilVeg.Checked)
        End If
    End Sub

    Private Sub cbParticulates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbParticulates.CheckedChanged
        routes(15) = cbParticulates.Checked
        PD.RoutesAssociatedSources(14) = 1
    End Sub

    Private Sub cbGWing_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGWing.CheckedChanged
        routes(4) = cbGWing.Checked
        PD.RoutesAssociatedSources(3) = 2
    End Sub

    Private Sub cbGWdermal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGWdermal.CheckedChanged
        routes(5) = cbGWdermal.Checked
        PD.RoutesAssociatedSources(4) = 2
    End Sub

    Private Sub cbGWInh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGWinh.CheckedChanged
        routes(6) = cbGWinh.Checked
        PD.RoutesAssociatedSources(5) = 2
    End Sub

    Private Sub cbIrrigIng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIrrigIng.CheckedChanged
        routes(7) = cbIrrigIng.Checked
        PD.RoutesAssociatedSources(6) = 2
    End Sub

    Private Sub cbIrrigDermal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIrrigDermal.CheckedChanged
        routes(8) = cbIrrigDermal.Checked
        PD.RoutesAssociatedSources(7) = 2
    End Sub

    Private Sub cbIrrigInh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIrrigInh.CheckedChanged
        routes(9) = cbIrrigInh.Checked
        PD.RoutesAssociatedSources(8) = 2
    End Sub

    ''' <summary>
    ''' Disables the soil vegetable box whenever this box is checked, with no panel visibility test.
    ''' </summary>
    Private Sub cbIrrigVeg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIrrigVeg.CheckedChanged
        routes(10) = cbIrrigVeg.Checked
        PD.RoutesAssociatedSources(9) = 2
        cbSoilVeg.Enabled = Not (cbIrrigVeg.Checked)
    End Sub


    Private Sub cbIAir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIAir.CheckedChanged
        routes(11) = cbIAir.Checked
        PD.RoutesAssociatedSources(10) = 3
    End Sub

    Private Sub cbOAir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOAir.CheckedChanged
        routes(12) = cbOAir.Checked
        PD.RoutesAssociatedSources(11) = 4
    End Sub

    Private Sub cbSWIng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSWIng.CheckedChanged
        routes(13) = cbSWIng.Checked
        PD.RoutesAssociatedSources(12) = 5
    End Sub

    Private Sub cbSWDermal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSWDermal.CheckedChanged
        routes(14) = cbSWDermal.Checked
        PD.RoutesAssociatedSources(13) = 5
    End Sub

    Private Sub cbSedIng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSedIng.CheckedChanged
        routes(16) = cbSedIng.Checked
        PD.RoutesAssociatedSources(15) = 6
    End Sub

    Private Sub cbSedDermal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSedDermal.CheckedChanged
        routes(17) = cbSedDermal.Checked
        PD.RoutesAssociatedSources(16) = 6
    End Sub

    ''' <summary>
    ''' Writes to file only after Apply succeeds; Apply returns False only when it catches an
    ''' exception.
    ''' </summary>
    Protected Overrides Sub MainSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not Apply() Then
            MsgBox("Data not saved to file")
        Else
            myFile_Save(False)
        End If
    End Sub

    Protected Overrides Sub FILE_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Apply() Then
            MsgBox("Data not saved to file")
        Else
            myFile_Save(False)
            Me.Visible = True
        End If
    End Sub

    Protected Overrides Sub FILE_SAVE_AS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Apply() Then
            MsgBox("Data not saved to file")
        Else
            myFile_SaveAs(False)
            Me.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the current geometry in the shared values that OnLoad reads on the next open.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)

        FormLeft = Me.Left
        FormTop = Me.Top
        FormHeight = Me.Height
        FormWidth = Me.Width
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Visible = False

    End Sub

    ''' <summary>
    ''' Closes with Cancel without calling Apply, so checkbox edits made on this visit are not
    ''' copied to PD.Routes.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Dim AnyRoutesMade As Boolean = False
        For routeIndex As Integer = 1 To 17
            If (PD.Routes(routeIndex)) Then
                AnyRoutesMade = True
                Exit For
            End If
        Next routeIndex
        If AnyRoutesMade Then
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Accepts the step only after Apply succeeds and at least one of PD.Routes(1) to PD.Routes(17)
    ''' is True. Example: all 17 False shows the message and keeps the form open, with
    ''' Step_4a_complete unchanged.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not Apply() Then
            Exit Sub
        End If
        Dim AnyRoutesMade As Boolean = False
        For routeIndex As Integer = 1 To 17
            If (PD.Routes(routeIndex)) Then
                AnyRoutesMade = True
                Exit For
            End If
        Next routeIndex
        If Not AnyRoutesMade Then
            MsgBox("No selections made." & Chr(10) & "Cannot proceed to Step4bHuman or beyond without any selections." & Chr(10) & Chr(10) _
                 & "Select Go Back if you do not wish to make any selections at this time.")
            Exit Sub
        End If

        PD.Step_4a_complete = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies all 17 flags into PD.Routes and notes whether any differed. Example: routes(11) True
    ''' against PD.Routes(11) False marks a change, so steps 4b, 4c, 4d, 4Human and 5 are set
    ''' incomplete. NeedToSaveProjectFile is set on every successful call, even with no change.
    ''' </summary>
    Private Function Apply() As Boolean
        Try
            ' Starts as False so an exception caught below makes the function return False.
            Apply = False
            Dim routesChangedFlag As Boolean = False
            For i = 1 To 17
                If routes(i) <> PD.Routes(i) Then
                    routesChangedFlag = True
                End If
                PD.Routes(i) = routes(i)
            Next i
            If routesChangedFlag Then
                PD.Step_4b_complete = False
                PD.Step_4c_complete = False
                PD.Step_4d_complete = False
                PD.Step_4Human_complete = False
                PD.Step_5_complete = False

            End If
            Me.Visible = True
            PDNS.NeedToSaveProjectFile = True

            Apply = True
        Catch ex As Exception
            GlobalCatchMessage("", Me.Name, "Apply", ex.Message)
        End Try
    End Function

End Class
