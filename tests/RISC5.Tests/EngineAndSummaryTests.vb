Imports System.Reflection
Imports RISC5

Public Class EngineAndSummaryTests

    <Fact>
    Public Sub Scratch()
        Dim shipped As String = "/work/main/src/UIrisc5"
        Dim userDir As String = Path.Combine(Path.GetTempPath(), "risc5gwft" & Guid.NewGuid().ToString("N"))
        Dim inputs As String = Path.Combine(userDir, "InputFiles")
        Directory.CreateDirectory(inputs)
        For Each name As String In {"ECO Receptor Calculations.XLS", "Human receptor database.XLS", "RISC Chemical DB.XLS", "Soil properties database.XLS"}
            File.Copy(Path.Combine(shipped, "InputFiles", name), Path.Combine(inputs, name))
        Next
        MainSteps.UIrisc5Path = shipped
        MainSteps.InputsPath = inputs
        Dim o As New List(Of String)
        Using form As New MainSteps
            o.Add("init " & form.SetInitialStates(True, "Loading"))
        End Using
        MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True
        o.Add("bounds " & getChemDataBoundsPRJ())
        With MainSteps.PDNS.CHEM
            o.Add("packets " & .Chem_data_packets_count & " vars " & String.Join("|", .Chem_variableNames) & " params " & String.Join("|", .Chem_parameterNames))
            o.Add("units " & String.Join("|", .Chem_units))
            o.Add("total " & .Chem_totalCount & " rows " & .Chem_dataRowsCount & " inuse " & If(.Chem_inUse Is Nothing, "nothing", .Chem_inUse.Length.ToString))
            o.Add("dp " & If(.Chem_dataPacketsStr Is Nothing, "nothing", .Chem_dataPacketsStr.GetUpperBound(0) & "," & .Chem_dataPacketsStr.GetUpperBound(1)))
        End With
        With MainSteps.PD
            o.Add("groups " & .GroupsStep3aTotalNumber & " " & String.Join("|", .GroupNames))
            o.Add("first " & String.Join("|", .FandTgroupFirstRowIndex) & " last " & String.Join("|", .FandTgroupLastRowIndex))
            o.Add("sources " & .NumberSourceTypes & " " & String.Join("|", .SourceModelTypes) & " titles " & String.Join("|", .SourceRateTitles))
            o.Add("tph " & String.Join("|", .SourceTPHrequired))
            o.Add("valid " & If(.ValidVariableNames Is Nothing, "nothing", String.Join("|", .ValidVariableNames)))
            o.Add("degr " & If(.DegradationDescriptions Is Nothing, "nothing", String.Join("|", .DegradationDescriptions)))
        End With
        File.WriteAllLines("/tmp/gwftscratch/dump.txt", o)
    End Sub

End Class
