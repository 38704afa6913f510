Imports RISC5

''' <summary>
''' Each check reads the state startWithDatabases leaves in MainSteps.PD and MainSteps.PDNS, and
''' passes said() as the failure text.
''' </summary>
Public Class ShippedDataTests
    Inherits TestSupport

    ' Start-up copies the four user workbooks from UIrisc5\InputFiles to the user folder and reads
    ' every sheet in SetInitialStates; Steps 3 and 4 then parse the receptor, chemical, soil and eco
    ' sheets. The readers report a failure in a message box, which is recorded.
    <Fact>
    Public Sub ShippedWorkbooks_LoadThroughTheProgramsReaders()
        startWithDatabases()
        With MainSteps.PD
            Assert.Equal(15, .GroupsStep3aTotalNumber)
            Assert.Equal("Building data", .GroupNames(13))
            Assert.Equal(9, .NumberSourceTypes)
            ' Seventeen route descriptions, indices 0 to 16.
            Assert.Equal(17, .RoutesDescriptions.Length)
            For g As Integer = 0 To .GroupsStep3aTotalNumber - 1
                ' Groups are read one by one, indices 0 to 14 for the 15 groups.
                Assert.True(getFandTDefnsSingleGroupData(g), said())
            Next
            Assert.Equal(New String() {"Clay", "Clay loam", "Loam", "Loamy sand", "Sand", "Sandy loam"}, .SOILDB.Soil_Types)
        End With

        Assert.True(ReadEXCELsheets(True, True, True, False, False, False), said())
        For Each sheet As Integer In {0, 1}
            ' RDBorRDBMC is shared state, so it has to be set to sheet 0 and then sheet 1 before
            ' each DescriptionsSetsMatch call.
            RDBorRDBMC = sheet
            Assert.True(DescriptionsSetsMatch(), said())
            Assert.Equal(New String() {"Residential adult", "Residential child"}, MainSteps.PD.RDBMC(sheet).RecDBandMC_Col_Descriptions)
        Next

        Assert.True(getChemDataBoundsPRJ(), said())
        Assert.Equal(New String() {"Benzene", "Toluene", "Trichloroethylene"}, MainSteps.PDNS.CHEM.Chem_names)
        ' The shipped CAS numbers are stored without hyphens.
        Assert.Equal(New String() {"71432", "108883", "79016"}, MainSteps.PDNS.CHEM.Chem_CASnumbers)
        Assert.True(getChemicalSpecificData(), said())
        Assert.True(buildChemicalSpecificData("Step4"), said())
        ' The count of 3 matches the three chemicals read above.
        Assert.Equal(3, MainSteps.PDNS.SWQ_CD.chemNameCount)

        Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None"), said())
        Assert.Equal(New String() {"Belted kingfisher", "Short-tailed shrew"}, MainSteps.PDNS.ECO_REC.Eco_receptorNames)
        Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_MammalianToxicity, MainSteps.PDNS.ECO_MT, "MammalAvian"), said())
        Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_AvianToxicity, MainSteps.PDNS.ECO_AT, "MammalAvian"), said())
        Dim uptakes = {MainSteps.PDNS.XLS_SmallMammalUptake, MainSteps.PDNS.XLS_WormUptake, MainSteps.PDNS.XLS_BenthicUptake,
                       MainSteps.PDNS.XLS_FishUptake, MainSteps.PDNS.XLS_PlantUptakeEco}
        For u As Integer = 0 To 4
            ' The five uptake workbooks fill ECO_TOX(0) to ECO_TOX(4) in the array's order, and
            ' each holds three rows.
            Assert.True(LoadEcoReceptor_DBdata(uptakes(u), MainSteps.PDNS.ECO_TOX(u), "Uptake"), said())
            Assert.Equal(3, MainSteps.PDNS.ECO_TOX(u).Eco_receptorCount)
        Next
        Assert.True(buildECO_CS(False), said())
        ' Checked last, so a message box raised by any reader above fails the test even when that
        ' reader returned True.
        Assert.True(messages.Count = 0, said())
    End Sub

End Class
