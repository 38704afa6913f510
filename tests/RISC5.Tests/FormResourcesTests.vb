Imports RISC5

''' <summary>
''' Checks that forms are built from their embedded resources. The theory creates each named form
''' through its parameterless constructor and checks one control's text and placement and the form's
''' title. The fact clicks the main window's Image Test button, captures the two pictures ImageTest
''' shows, and compares them by size and one middle pixel.
''' </summary>
Public Class FormResourcesTests
    Inherits TestSupport

    ' Each form is made as the program makes it; its constructor reads RISC5.<form>.resources
    ' (ApplyResources, GetObject, GetString) and throws if they are not embedded. The named
    ' control must then show the text and place its resources give it.
    <Theory>
    <InlineData("MainSteps", "Step1", "Go to Step 1")>
    <InlineData("Step1", "bSummaryTable", "Create Summary Table")>
    <InlineData("Step2", "rbModeled", "Model them from the source concentrations")>
    <InlineData("Step3a", "bAquifer", "Aquifer")>
    <InlineData("Step3dGWFT", "StartSimulation", "Start Simulation")>
    <InlineData("DynamicInputFormStep3a", "InputValueLabel", "Input Value")>
    <InlineData("DynamicInputFormStep3a_buildingIndoorAir", "lbER", "Air exchange rate")>
    <InlineData("DynamicInputFormStep3b", "ConcentrationLabel", "Concentration")>
    <InlineData("DynamicInputFormStep3DC", "DCchemicalNameLabel", "Chemical")>
    <InlineData("DynamicInputFormStep3DC_MC", "LabelDist", "Distribution")>
    <InlineData("DynamicInputFormStep4Criteria", "btCreateTable", "Create Criteria Table")>
    <InlineData("Step4Master", "Step4cHuman", "Step 4c")>
    <InlineData("Step4aHuman", "cbSoilIng", "Ingestion of soil")>
    <InlineData("Step4aFoodWeb", "SelectButtonLV", "Select >>")>
    <InlineData("Step4bHumanDetEditViewReceptorDB", "Receptor2Label", "Receptor 2:")>
    <InlineData("Step4bHumanMCEditViewReceptorDBMC", "LabelMean", "Mean")>
    <InlineData("Step5_Risk", "StartSimulation", "Start Simulation")>
    <InlineData("Step5_CleanupLevels", "StartSimulation", "Calculate Clean-up Levels")>
    <InlineData("CustomElementsFound", "rbUpdateAndContinue", "Update the EXCEL spreadsheet with the UNIQUE elements shown, so that they are added to the database.  Retain these elements in my project and continue.")>
    <InlineData("EmailToUserSupport", "btContinue", "Continue")>
    <InlineData("EmailForLicenseKey", "btLater", "Cancel")>
    <InlineData("Step4d", "bAdvancedParameters", "Show/Hide Advanced Parameters ")>
    <InlineData("Step4EcoPreMaster", "lbBuildFoodWeb", "Build Food Web")>
    <InlineData("DetOrMC", "btEnter", "Enter")>
    <InlineData("SheetReadProgress", "ProgressBar1", "")>
    Public Sub EachFormLoadsItsResources(ByVal formName As String, ByVal controlName As String, ByVal text As String)
        ' GetType with throwOnError True throws on an unknown form name, so a wrong InlineData
        ' fails here rather than with a null. The Using block disposes the form after each case.
        Using f As Form = CType(Activator.CreateInstance(GetType(MainSteps).Assembly.GetType("RISC5." & formName, True)), Form)
            ' Find searches nested containers too. Indexing (0) throws when no control has that
            ' name, so a renamed control fails the case.
            Dim c As Control = f.Controls.Find(controlName, True)(0)
            Assert.Equal(text, c.Text)
            ' Point.Empty is (0, 0). A control placed there would also fail, so only controls that
            ' resources move away from the corner fit this check.
            Assert.NotEqual(Drawing.Point.Empty, c.Location)
            Assert.NotEqual("", f.Text)
        End Using
    End Sub

    ' The main window's Image Test button: ImageTest shows the check picture from its file and from
    ' MainSteps' image list (the ImageStream of MainSteps.resx, keyed by file name), with no error.
    <Fact>
    Public Sub ImageTestShowsThePictureFromFileAndFromTheImageList()
        Dim fromFile As Drawing.Bitmap = Nothing, fromResource As Drawing.Bitmap = Nothing
        ' The handler runs against the ImageTest form. It keeps both button images and closes the
        ' form so that the click below can return.
        whenShown(Of ImageTest)(Sub(f)
                                    fromFile = CType(f.btFromFile.Image, Drawing.Bitmap)
                                    fromResource = CType(f.btFromResource.Image, Drawing.Bitmap)
                                    f.Close()
                                End Sub)
        startProgram()
        main.btImageTest.PerformClick()

        Assert.Empty(messages)
        Assert.NotNull(fromFile)
        Assert.NotNull(fromResource)
        Assert.Equal(fromFile.Size, fromResource.Size)
        ' Integer division gives the same value for x and y. For example, a width of 32 samples
        ' pixel (16, 16), which also needs a height above 16.
        Dim middle = fromFile.Width \ 2
        ' The sizes were checked equal above, so the same point lies inside both bitmaps.
        Assert.Equal(fromFile.GetPixel(middle, middle), fromResource.GetPixel(middle, middle))
    End Sub

End Class
