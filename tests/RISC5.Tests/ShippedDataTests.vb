Imports System.Reflection
Imports RISC5

Public Class ShippedDataTests

    ' The shipped UIrisc5 folder: beside the test assembly when the build copied it, otherwise
    ' src/UIrisc5 of the work tree.
    Private Shared Function ShippedFolder() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do While dir IsNot Nothing
            For Each candidate As String In {Path.Combine(dir, "UIrisc5"), Path.Combine(dir, "src", "UIrisc5")}
                If File.Exists(Path.Combine(candidate, "InputFiles", "RISC Internal Database.XLS")) Then Return candidate
            Next
            dir = Path.GetDirectoryName(dir)
        Loop
        Throw New DirectoryNotFoundException("UIrisc5")
    End Function

    ' Start-up copies the four user workbooks from UIrisc5\InputFiles to the user folder and reads
    ' every sheet in SetInitialStates; Steps 3 and 4 then parse the receptor, chemical, soil and eco
    ' sheets. The readers report a failure in a message box, so every box that opens is recorded and
    ' closed.
    <Fact>
    Public Sub ShippedWorkbooks_LoadThroughTheProgramsReaders()
        Dim shipped As String = ShippedFolder()
        Dim userDir As String = Path.Combine(Path.GetTempPath(), "risc5data" & Guid.NewGuid().ToString("N"))
        Dim inputs As String = Path.Combine(userDir, "InputFiles")
        Directory.CreateDirectory(inputs)
        For Each name As String In {"ECO Receptor Calculations.XLS", "Human receptor database.XLS", "RISC Chemical DB.XLS", "Soil properties database.XLS"}
            File.Copy(Path.Combine(shipped, "InputFiles", name), Path.Combine(inputs, name))
        Next
        MainSteps.UIrisc5Path = shipped
        MainSteps.InputsPath = inputs
        MainSteps.fortranOutFwdStep3Dir = Directory.CreateDirectory(Path.Combine(userDir, "Step3")).FullName
        MainSteps.fortranOutFwdStep5Dir = Directory.CreateDirectory(Path.Combine(userDir, "Step5")).FullName
        MainSteps.fortranOutBkwStep5Dir = Directory.CreateDirectory(Path.Combine(userDir, "Bkw5")).FullName

        Dim messages As New List(Of String)
        Dim watcher As New Timer With {.Interval = 100}
        AddHandler watcher.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name.Contains("MessageBox") Then
                        Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                        f.Close()
                    End If
                Next
            End Sub
        Dim Said = Function() String.Join(" | ", messages)
        Dim cwd As String = Directory.GetCurrentDirectory()
        watcher.Start()
        Try
            Using form As New MainSteps
                Assert.True(form.SetInitialStates(True, "Loading"), Said())
            End Using
            With MainSteps.PD
                Assert.Equal(15, .GroupsStep3aTotalNumber)
                Assert.Equal("Building data", .GroupNames(13))
                Assert.Equal(9, .NumberSourceTypes)
                Assert.Equal(17, .RoutesDescriptions.Length)
                For g As Integer = 0 To .GroupsStep3aTotalNumber - 1
                    Assert.True(getFandTDefnsSingleGroupData(g), Said())
                Next
                Assert.Equal(New String() {"Clay", "Clay loam", "Loam", "Loamy sand", "Sand", "Sandy loam"}, .SOILDB.Soil_Types)
            End With

            Assert.True(ReadEXCELsheets(True, True, True, False, False, False), Said())
            For Each sheet As Integer In {0, 1}
                RDBorRDBMC = sheet
                Assert.True(DescriptionsSetsMatch(), Said())
                Assert.Equal(New String() {"Residential adult", "Residential child"}, MainSteps.PD.RDBMC(sheet).RecDBandMC_Col_Descriptions)
            Next

            ' MainSteps_Load raises this flag after SetInitialStates.
            MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True
            Assert.True(getChemDataBoundsPRJ(), Said())
            Assert.Equal(New String() {"Benzene", "Toluene", "Trichloroethylene"}, MainSteps.PDNS.CHEM.Chem_names)
            Assert.Equal(New String() {"71432", "108883", "79016"}, MainSteps.PDNS.CHEM.Chem_CASnumbers)
            Assert.True(getChemicalSpecificData(), Said())
            Assert.True(buildChemicalSpecificData("Step4"), Said())
            Assert.Equal(3, MainSteps.PDNS.SWQ_CD.chemNameCount)

            Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_Eco_ReceptorDB, MainSteps.PDNS.ECO_REC, "None"), Said())
            Assert.Equal(New String() {"Belted kingfisher", "Short-tailed shrew"}, MainSteps.PDNS.ECO_REC.Eco_receptorNames)
            Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_MammalianToxicity, MainSteps.PDNS.ECO_MT, "MammalAvian"), Said())
            Assert.True(LoadEcoReceptor_DBdata(MainSteps.PDNS.XLS_AvianToxicity, MainSteps.PDNS.ECO_AT, "MammalAvian"), Said())
            Dim uptakes = {MainSteps.PDNS.XLS_SmallMammalUptake, MainSteps.PDNS.XLS_WormUptake, MainSteps.PDNS.XLS_BenthicUptake,
                           MainSteps.PDNS.XLS_FishUptake, MainSteps.PDNS.XLS_PlantUptakeEco}
            For u As Integer = 0 To 4
                Assert.True(LoadEcoReceptor_DBdata(uptakes(u), MainSteps.PDNS.ECO_TOX(u), "Uptake"), Said())
                Assert.Equal(3, MainSteps.PDNS.ECO_TOX(u).Eco_receptorCount)
            Next
            Assert.True(buildECO_CS(False), Said())
        Finally
            watcher.Stop()
            Directory.SetCurrentDirectory(cwd)
            Try : Directory.Delete(userDir, True) : Catch : End Try
        End Try
        Assert.True(messages.Count = 0, Said())
    End Sub

End Class
