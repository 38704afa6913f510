' Provides an input step form that shows a schematic picture with one button per input group, and
' opens that group's dialog when a button is clicked. OnLoad loads the base bitmap, sets the media
' flags and places the form, and the picture box's Paint handler draws that bitmap and moves some
' buttons by exposure location. Each group button stores its index in
' PD.GroupIndexCurrentlySelected, then Step3aGroupButton_part2 opens the dialog through
' SetRequestedFTDefnsSoilData, sets a checkmark if the group is valid, and rechecks all groups to
' choose between GoBackB and ContinueB. Both navigation buttons run Apply and then close the form.
Imports System.Windows
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlCellType
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports System.Data.OleDb

Partial Public Class Step3a
    Inherits MainStepsForm

    Public tBitMapsPath As String                              'Path where all bitmaps are stored
    ''' <summary>
    ''' Shared, so a single copy of each of these arrays is held for every instance of the form.
    ''' </summary>
    Public Shared SoilTypeValuesStr_Org(,) As String 'SandyLoam
    Public Shared SoilIndexSelected_Org As Integer 'SandyLoam
    Public Shared DegradationValueStr_Org() As String
    Public Shared DCchemConcentrationsStr_Org(,) As String
    ''' <summary>
    ''' These flags are only ever set to True in OnLoad, so a medium whose PD flag is off keeps the
    ''' Boolean default of False.
    ''' </summary>
    Dim inAir As Boolean, outAir As Boolean, GW As Boolean, Soil As Boolean, SW As Boolean, Sed As Boolean, Particulates As Boolean  'conceptual model media flags
    ''' <summary>
    ''' Holds the Graphics of the current Paint event, so myBitmaps can only draw while
    ''' pbSchematicPicture_Paint is running.
    ''' </summary>
    Dim G0 As Graphics

    'Bitmaps
    Dim BmpBase1 As Bitmap, bmpGWSource As Bitmap, bmpSoilSource As Bitmap, bmpHouse As Bitmap, bmpBox As Bitmap, bmpHouseBox As Bitmap, bmpBlob As Bitmap, bmpBoxGW As Bitmap
    Dim bmpMiddleSection As Bitmap
    Dim bmpVol As Bitmap, bmpVolSoil As Bitmap, bmpVolGW As Bitmap, bmpVolUp As Bitmap 'middle section
    Dim bmpSatSource As Bitmap
    Dim bmpUnsatSource As Bitmap
    Dim bmpSWsection As Bitmap
    Dim bmpDissolvedSource As Bitmap
    Dim bmpBlankBase As Bitmap

    Dim xSoil As Int32, ySoil As Int32, xHouse As Int32, yHouse As Int32, xBox As Int32, yBox As Int32, xGWSource As Int32, yGWSource As Int32

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Uses nested Try blocks: the inner one only handles a failure to load the bitmap, while the
    ''' outer one reports any other error, and Finally shows the form in either case.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim BmpBase1Name As String
        Try
            Try

                Dim ipath As Integer
                ' InStr is 1-based and ignores case here because both sides are upper-cased. For
                ' "C:\X\UIrisc5\B.gif" it returns 6, so Mid starts at 6 + 7 = 13 and gives
                ' "\B.gif", which is then joined to UIrisc5Path.
                ipath = InStr(PD.BmpBase1Filename.ToUpper, ("UIrisc5").ToUpper)
                ' If "UIrisc5" is not found, InStr returns 0 and Mid starts at character 7 of the
                ' whole filename. Any exception raised while opening the resulting path falls
                ' through to the default image.
                BmpBase1Name = Mid(PD.BmpBase1Filename, ipath + Len("UIrisc5"))
                ' GDI+ requires the source stream to stay open for as long as a Bitmap built from
                ' a stream is in use, so the stream is not closed here.
                BmpBase1 = New Bitmap(IO.File.OpenRead(UIrisc5Path & BmpBase1Name))
            Catch ex As Exception
                BmpBase1 = New Bitmap(IO.File.OpenRead(UIrisc5Path & "\Bitmaps_bmp\onsite\Surface Soil onsite.gif"))
            End Try

            'default button states
            If PD.ExposureMediaSoil Then Soil = True
            ' The bWell caption also depends on whether groundwater is an exposure medium.
            If PD.ExposureMediaGW Then
                GW = True
                bWell.Text = "  Well Data"

            Else
                bWell.Text = "  Receptor Location"
            End If
            If PD.ExposureMediaSW Then SW = True
            If PD.ExposureMediaSed Then Sed = True
            If PD.ExposureMediaIAir Then inAir = True
            If PD.ExposureMediaOAir Then outAir = True
            Me.Left = FormLeft
            Me.Top = FormTop
            Me.Height = FormHeight
            Me.Width = FormWidth
            EnableRequiredObjects()
            ' This is the same GoBack/Continue toggle that Step3aGroupButton_part2 applies after
            ' each group is edited.
            If PD.Step_3a_complete Then
                GoBackB.Visible = False
                ContinueB.Visible = True

            Else
                GoBackB.Visible = True
                ContinueB.Visible = False
            End If
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            labVersionHead.Text = VersionPanel
        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "OnLoad", ex.Message)
        Finally
            Me.Visible = True
        End Try
    End Sub


    ''' <summary>
    ''' G0 must be set before myBitmaps runs, because myBitmaps draws onto it. The button positions
    ''' are reapplied on every repaint. Only the Offsite branch changes any Top values, and any
    ''' other location value leaves the buttons where they are.
    ''' </summary>
    Private Sub pbSchematicPicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbSchematicPicture.Paint
        G0 = e.Graphics
        myBitmaps("OnPaint")

        If PD.OnSiteExposureLocation = "Onsite" Then
            bWell.Left = 326
            bIndoor.Left = 196
            bOutdoor.Left = 428
        ElseIf PD.OnSiteExposureLocation = "Offsite" Then
            bWell.Left = 606
            bIndoor.Left = 647
            bIndoor.Top = 200
            bOutdoor.Left = 840
            bOutdoor.Top = 200
            bUnsatZoneVapor.Left = 606

        End If
    End Sub

    ''' <summary>
    ''' Returns True when drawing succeeds, and also when no base bitmap was loaded. It returns
    ''' False only if an exception occurs. The Paint handler does not check the result.
    ''' </summary>
    Private Function myBitmaps(ByVal callFlag As String) As Boolean
        Dim ipath As Integer
        Dim BmpsFilename As String

        Try
            myBitmaps = False
            If Not IsNothing(BmpBase1) Then G0.DrawImage(BmpBase1, 0, 0)
            myBitmaps = True
        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "myBitmaps " & PD.BmpBase1Filename, ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' The group name is compared in upper case, so "Building Data" in any casing opens the
    ''' building dialog, and every other group opens the general dialog. Both dialogs are modal and
    ''' receive this form through Step3aPtr. It returns True only when the checkmark step succeeds.
    ''' Otherwise UseDefaultStep3aValuesFlag is left unchanged.
    ''' </summary>
    Private Function SetRequestedFTDefnsSoilData(ByVal GroupNameCurrent As String, ByVal sizeTotal As Integer, ByRef GroupValues() As Double, ByRef GroupFTDefns() As SFTDefns, ByVal sender As Object) As Boolean
        SetRequestedFTDefnsSoilData = False
        Try
            If GroupNameCurrent.ToUpper = "BUILDING DATA" Then
                Dim MyBuildingForm As New DynamicInputFormStep3a_buildingIndoorAir
                MyBuildingForm.Step3aPtr = Me
                MyBuildingForm.ShowDialog()
            Else
                Dim MyForm As New DynamicInputFormStep3a
                MyForm.Step3aPtr = Me
                MyForm.ShowDialog()
            End If

            ' Re-reads the header fields from PD once the modal dialog has closed.
            tbProjectDesc.Text = PD.ProjectDesc
            tbCurrentShortFileName.Text = PD.CurrentShortFileName
            lbSaveDate.Text = PD.SaveDate
            Me.Visible = True

            If Not SetGroupStep3aCheckmarkState(sender) Then Exit Function

            ' This uses PD.GroupIndexCurrentlySelected rather than a parameter, so it depends on
            ' Step3aGroupButton_Click having set that index first.
            GroupFTDefns(PD.GroupIndexCurrentlySelected).UseDefaultStep3aValuesFlag = False 'Changed to False here so, results can be transferred to R(i,j) in IntrinsicRemediation() in SetupGroup(). We want to use the user input val.s instead of group default values for IntrinsicRemediation() to operate upon.
            SetRequestedFTDefnsSoilData = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "SetRequestedFTDefnsSoilData", ex.Message)
        End Try

    End Function
    Private Sub EditFandT_DB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Visible = False

        MsgBox("Need to add code to open and close the database here")

        Me.Visible = True

    End Sub
    ''' <summary>
    ''' Returns False and leaves both the button image and GroupStep3aChecked untouched when the
    ''' selected group's soil data is not valid. Otherwise it adds the check image to the clicked
    ''' button and records the group as checked.
    ''' </summary>
    Private Function SetGroupStep3aCheckmarkState(ByVal sender As Object) As Boolean
        Dim tButton As Button, tImage As System.Drawing.Image, natDouble As Double, IntPerPtr As IntPtr

        Try
            SetGroupStep3aCheckmarkState = False
            If PD.GroupSoilPRJValid(PD.GroupIndexCurrentlySelected) Then
                tButton = CType(sender, Button)
                Dim BmpFile As String, tPath As String
                tPath = UIrisc5Path & "\Bitmaps"
                BmpFile = tPath & "\Check_bmp.gif"
                Dim BmpStream As IO.FileStream = IO.File.OpenRead(BmpFile)
                tImage = System.Drawing.Image.FromStream(BmpStream)
                ' GetThumbnailImage creates a separate square image whose side equals the button
                ' height (a 30-pixel button gets a 30x30 icon). Because it is a separate image,
                ' the source image and its stream can be disposed right afterwards.
                tButton.Image = tImage.GetThumbnailImage(tButton.Height, tButton.Height, Nothing, IntPerPtr)
                tImage.Dispose()
                BmpStream.Dispose()
                tButton.ImageAlign = ContentAlignment.MiddleRight
                PD.GroupStep3aChecked(PD.GroupIndexCurrentlySelected) = True
                SetGroupStep3aCheckmarkState = True
                Exit Function
            End If

            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "SetGroupStep3aCheckmarkState", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' The index must be stored before part2 runs, because the dialog and checkmark code read
    ''' PD.GroupIndexCurrentlySelected and not this argument.
    ''' </summary>
    Protected Sub Step3aGroupButton_Click(ByVal indexOfButton As Integer, ByVal sender As Object)
        PD.GroupIndexCurrentlySelected = indexOfButton
        Step3aGroupButton_part2(indexOfButton, sender, Nothing)   'supports soil data safe default values

    End Sub
    ''' <summary>
    ''' Returns False if the dialog/checkmark step fails. In that case the completion state and the
    ''' navigation buttons are not re-evaluated.
    ''' </summary>
    Private Function Step3aGroupButton_part2(ByRef indexOfButton As Integer, ByRef sender As Object, ByRef cellStr As String) As Boolean
        Dim freeFile As Integer

        Try
            Step3aGroupButton_part2 = False
            Dim GroupNameCurrent As String = PD.GroupNames(indexOfButton)
            If Not SetRequestedFTDefnsSoilData(GroupNameCurrent, freeFile + 1, PD.GroupFTDefns(indexOfButton).GroupValues, PD.GroupFTDefns, sender) Then Exit Function

            Dim FixedSourceFlag As Boolean
            ' A "Fixed" source depletion option is passed on to the all-groups check as a flag,
            ' and any other value counts as not fixed.
            If PD.SourceDepletionOption = "Fixed" Then FixedSourceFlag = True Else FixedSourceFlag = False

            ' Once every group passes the check, the step is marked complete and the override flag
            ' is cleared.
            If VerifyAllGroupsChecked(FixedSourceFlag) Then
                PD.Step_3a_complete = True
                PD.Step_3a_complete_Override = False
                GoBackB.Visible = False
                ContinueB.Visible = True
            Else
                GoBackB.Visible = True
                ContinueB.Visible = False
            End If

            Step3aGroupButton_part2 = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "Step3aGroupButton_part2", ex.Message)
            ' Puts the cursor back to the default after an error so that a wait cursor is not left
            ' showing.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Some buttons share a group index: 0 is used by three buttons and 6 by two. They edit the
    ''' same PD group entry, but only the clicked button receives the checkmark image.
    ''' </summary>
    Private Sub bUnsatToGWSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bUnsatToGWSource.Click
        Step3aGroupButton_Click(0, sender)
    End Sub

    Private Sub bSurfaceSoil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bSurfaceSoil.Click
        Step3aGroupButton_Click(0, sender)
    End Sub

    Private Sub bSoilSourceVapor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bSoilSourceVapor.Click
        Step3aGroupButton_Click(0, sender)

    End Sub

    Private Sub bUnsatZone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bUnsatZone.Click
        Step3aGroupButton_Click(1, sender)
    End Sub

    Private Sub bLensLeaching_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bLensLeaching.Click
        Step3aGroupButton_Click(2, sender)
    End Sub

    Private Sub bOutdoor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bOutdoor.Click
        Step3aGroupButton_Click(3, sender)
    End Sub

    Private Sub bParticulate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bParticulate.Click
        Step3aGroupButton_Click(4, sender)
    End Sub

    Private Sub bAquifer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bAquifer.Click
        Step3aGroupButton_Click(5, sender)
    End Sub

    Private Sub bGWsourceDissolved_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bGWsourceDissolved.Click
        Step3aGroupButton_Click(6, sender)
    End Sub

    Private Sub bGWSourceVapor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bGWSourceVapor.Click
        Step3aGroupButton_Click(6, sender)
    End Sub

    Private Sub bWell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bWell.Click
        Step3aGroupButton_Click(7, sender)
    End Sub

    Private Sub bUnsatZoneVapor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bUnsatZoneVapor.Click
        Step3aGroupButton_Click(8, sender)
    End Sub
    Private Sub bCapillary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bCapillary.Click
        Step3aGroupButton_Click(9, sender)
    End Sub

    Private Sub bSW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bSW.Click
        Step3aGroupButton_Click(10, sender)
    End Sub

    Private Sub bDomLayers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bDomLayers.Click
        Step3aGroupButton_Click(11, sender)
    End Sub

    Private Sub bSatSoilSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bSatSoilSource.Click
        Step3aGroupButton_Click(12, sender)
    End Sub

    Private Sub bIndoor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bIndoor.Click
        Step3aGroupButton_Click(13, sender)
    End Sub

    Private Sub bOxygen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bOxygen.Click
        Step3aGroupButton_Click(14, sender)
    End Sub
    ''' <summary>
    ''' The result of Apply is ignored, so the form closes even if Apply reported an error.
    ''' </summary>
    Protected Overrides Sub ContinueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Apply()
        Me.Visible = True
        Close()

    End Sub
    ''' <summary>
    ''' Uses the same Apply-then-Close sequence as ContinueB_Click.
    ''' </summary>
    Protected Overrides Sub GoBackB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Apply()
        Me.Visible = True
        Close()


    End Sub
    ''' <summary>
    ''' Returns False only when an exception occurs. The return value of VerifyAllGroupsChecked is
    ''' not used here.
    ''' </summary>
    Private Function Apply() As Boolean
        Dim FixedSourceFlag As Boolean

        Try
            Apply = False
            If PD.SourceDepletionOption = "Fixed" Then FixedSourceFlag = True Else FixedSourceFlag = False

            VerifyAllGroupsChecked(FixedSourceFlag)

            Apply = True
            Exit Function

        Catch ex As Exception
            GlobalCatchMessage("", "Step3a", "Apply", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Repeats the Apply-then-Close sequence of ContinueB_Click.
    ''' </summary>
    Private Sub ContinueB_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Apply()
        Me.Visible = True
        Close()
    End Sub
End Class
