' Stand-in for riskCalcV5.exe, the Fortran risk calculator that RISC5 starts in Step 5 (risk runs
' and the passes of a clean-up run). The Fortran program is not available here; this console
' program reads the same input and writes the files RISC5 reads back, computing every number from
' the values of its input by the plain rules below. The science of the real engine is not rebuilt.
'
' Finding the input (RISC5 starts the program with no arguments in its work folder):
'   1. FORinPathRISKcalcV5.txt in the user folder, the folder that holds FOR_temp above the work
'      folder (C:\RISC5userDir on Windows, <home>\RISC5userDir elsewhere); its first line is the
'      full path of RiskCalcV5.in;
'   2. RiskCalcV5.in in the current folder;
'   3. FORinPathRISKcalcV5.txt in C:\RISC5userDir (Windows) or <home>/RISC5userDir.
'   Backslashes in paths read from files become the platform's separator.
'   All outputs go to the folder of the input file.
'
' Rules:
'   Summed intake factor IF = the sum of the receptor parameter values of the input (for Monte Carlo,
'     the sum of one draw of each receptor parameter per run).
'   Route medium and kind follow the route numbers of RISC5 (ModuleConsts): routes 1-3 and 15 soil,
'     4-10 groundwater, 11 indoor air, 12 outdoor air, 13-14 surface water, 16-17 sediment; routes
'     6, 9, 11, 12 and 15 are inhalation routes, the others oral.
'   Slope factor SF: oral routes the chemical's SFO; inhalation routes its URF (SFi when the input
'     says so). Reference dose RfD: oral RfDo; inhalation RfC (RfDi when the input says so).
'     A missing or non-positive value gives no risk (or no hazard) for that route.
'   Concentration C of a chemical in a route's medium: the direct concentration of that medium from
'     the input; otherwise, when the input says the models are used, the largest concentration of
'     the chemical in the fate and transport output folder: SW_max_conc.txt, Sed_max_conc.txt or
'     Soil_max_conc.txt for those media, or else the largest value of the chemical's data set in a
'     .GRF file named for the medium (GW, IAir, OAir, SW, Sed, Soil or the medium's name) or, after
'     those, one whose title line names the medium; otherwise 0.
'   Vegetables (routes 3 and 10, when the input holds the plant uptake values): C is the medium's
'     concentration times the plant factor PF = (Q_trans + v_dep x f_int x A_leaf) /
'     (V_shoot x rho_shoot), a missing value taken as 0, and PF = 1 when that shoot mass is 0.
'   Risk = C x IF x SF; hazard quotient HQ = C x IF / RfD; chemical and overall totals are sums.
'   Risk per unit concentration of a medium = sum over the routes of that medium of IF x SF;
'     hazard per unit concentration = sum of IF / RfD (Riskcoefv5.txt).
'   Clean-up level of a chemical in a medium = the smaller of target risk / (risk per unit
'     concentration) and target HQ / (hazard per unit concentration); a chosen concentration target
'     is the level itself; 1E+32 when no route of the medium has a toxicity value. Cumulative
'     targets: the smaller receptor total (receptor 2 only when in use) shared equally among the
'     chemicals. backcalc.dat holds one block per direct medium when no models are used, otherwise
'     one block with each chemical's smallest level over the media the routes reach outside the
'     direct media.
'   Ecological projects (food web): for each receptor of concern and chemical, with Cw the
'     surface water concentration and Cs the sediment (aquatic web) or soil (terrestrial web)
'     concentration, each found as C above (0 when none):
'     diet concentration = PLANT_IF x plant uptake x Cs + BENTH_IF x benthic uptake x Cs +
'       WORM_IF x worm uptake x Cs + SMAM_IF x small mammal uptake x Cs + FISH_IF x fish uptake x Cw
'       (birds have no uptake factor; a missing one counts 0);
'     dose = (FIR x diet + DIR x Cw + SIR x Cs) x SEASONAL x min(1, site size / FOR_RANGE) / ECOBW;
'     hazard quotients dose / NOAEL and dose / LOAEL, avian values when the receptor's
'     Toxicity_type is Avian, mammalian otherwise (0 without a value); receptor totals are sums.
'     The fraction organic carbon is reported only.
'   Monte Carlo: Random seeded with the input's key (or a key from the clock when it is to be
'     generated). Constant: column 1. Normal: mean column 1, standard deviation column 2.
'     Log-normal: arithmetic mean column 1 and standard deviation column 2. Uniform: minimum column 3
'     to maximum column 4. Triangular: mode column 1, minimum column 3, maximum column 4. Normal and
'     log-normal draws are held within columns 3 and 4 when column 4 is above column 3. A
'     deterministic run takes the distribution's mean. Statistics are mean, standard deviation,
'     minimum, maximum and nearest-rank percentiles of the per-run totals.

Imports System.Collections.Generic
Imports System.Globalization

Module RiskCalcV5

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly MediumNames() As String = {"Soil", "Groundwater", "Surface Water", "Sediment", "Indoor Air", "Outdoor Air"}
    Private ReadOnly MediumCodes() As String = {"SOIL", "GW", "SW", "SED", "IAIR", "OAIR"}
    Private ReadOnly MaxConcFiles() As String = {"Soil_max_conc.txt", "", "SW_max_conc.txt", "Sed_max_conc.txt", "", ""}
    Private ReadOnly NoLimit As Double = 1.0E+32

    Private logLines As New List(Of String)

    ''' <summary>A value of the input: a number (Constant) or a distribution with its 4 columns.</summary>
    Private Class Quantity
        Public Dist As String = "Constant"
        Public P(4) As Double

        Public Function Mean() As Double
            Select Case Dist.ToUpper
                Case "UNIFORM" : Return (P(3) + P(4)) / 2
                Case "TRIANGULAR" : Return (P(1) + P(3) + P(4)) / 3
                Case Else : Return P(1)
            End Select
        End Function

        Public Function Draw(ByVal rng As Random) As Double
            Dim v As Double
            Select Case Dist.ToUpper
                Case "NORMAL"
                    v = P(1) + P(2) * StandardNormal(rng)
                Case "LOG-NORMAL"
                    If P(1) <= 0 Then Return 0
                    Dim sigma2 As Double = Math.Log(1 + (P(2) / P(1)) ^ 2)
                    v = Math.Exp(Math.Log(P(1)) - sigma2 / 2 + Math.Sqrt(sigma2) * StandardNormal(rng))
                Case "UNIFORM"
                    Return P(3) + (P(4) - P(3)) * rng.NextDouble()
                Case "TRIANGULAR"
                    Dim a As Double = P(3), b As Double = P(4)
                    Dim c As Double = Math.Min(Math.Max(P(1), a), b)
                    If b <= a Then Return P(1)
                    Dim u As Double = rng.NextDouble()
                    If u < (c - a) / (b - a) Then Return a + Math.Sqrt(u * (b - a) * (c - a))
                    Return b - Math.Sqrt((1 - u) * (b - a) * (b - c))
                Case Else
                    Return P(1)
            End Select
            If P(4) > P(3) Then v = Math.Min(Math.Max(v, P(3)), P(4))
            Return v
        End Function
    End Class

    ''' <summary>A standard normal draw (Box-Muller).</summary>
    Private Function StandardNormal(ByVal rng As Random) As Double
        Return Math.Sqrt(-2 * Math.Log(1 - rng.NextDouble())) * Math.Cos(2 * Math.PI * rng.NextDouble())
    End Function

    Private Class Chemical
        Public Name As String
        Public Params As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
    End Class

    ' input
    Private inputPath, outDir As String
    Private riskOrCleanup, pass, concChoice, analysisName, projectLine As String
    Private monteCarlo, keyChosen, mcConc, useURF, useRfC, modelsUsed, receptor2 As Boolean
    Private numRuns, seedKey As Integer
    Private chems As New List(Of Chemical)
    Private routes As New List(Of Integer)
    Private receptors As New List(Of Quantity)
    Private directConc As New Dictionary(Of Integer, List(Of Quantity))
    Private directTitles As New List(Of Integer)
    Private modelFolder As String
    Private targetIndividual As Boolean
    Private concTargetChosen As New List(Of Boolean)
    Private targets As New List(Of Double())
    Private cumRisk(1), cumHazard(1) As Double
    Private ecological, aquaticWeb As Boolean
    Private plantFactor As Double = 1
    Private foc, siteSize As Double
    Private ecoMedia As New List(Of Integer)
    Private ecoReceptors As New List(Of Dictionary(Of String, String))

    Function Main() As Integer
        Dim workDir As String = Directory.GetCurrentDirectory()
        outDir = workDir
        Try
            logLines.Add("RiskCalcV5 stand-in (the Fortran program riskCalcV5.exe is not available here)")
            inputPath = FindInputFile(workDir, "RiskCalcV5.in", "FORinPathRISKcalcV5.txt")
            If inputPath Is Nothing Then Throw New Exception("Input file RiskCalcV5.in not found")
            outDir = Path.GetDirectoryName(inputPath)
            logLines.Add("Input file: " & inputPath)
            WriteMsg(outDir, "RiskCalc.msg", "Riskcalc NOT yet complete", Nothing)
            ReadInput(inputPath)
            logLines.Add(String.Format("Run: {0}, pass {1}, concentrations {2}, {3}", riskOrCleanup, pass, concChoice, analysisName))
            logLines.Add(String.Format("Chemicals {0}, routes {1}, receptor parameters {2}, direct media {3}", chems.Count, routes.Count, receptors.Count, directTitles.Count))
            If riskOrCleanup.ToUpper = "CLEAN-UP" Then
                CleanupRun()
            ElseIf ecological Then
                FoodWebRun()
            ElseIf monteCarlo Then
                DeterministicRisk()
                MonteCarloRisk()
            Else
                DeterministicRisk()
            End If
            logLines.Add("Completed successfully")
            File.WriteAllLines(Path.Combine(outDir, "logfileStep5.log"), logLines.ToArray())
            WriteMsg(outDir, "RiskCalc.msg", "Completed successfully", If(monteCarlo AndAlso riskOrCleanup.ToUpper <> "CLEAN-UP", CStr(numRuns), Nothing))
            Return 0
        Catch ex As Exception
            logLines.Add("Riskcalc did not complete successfully: " & ex.Message)
            Try
                File.WriteAllLines(Path.Combine(outDir, "logfileStep5.log"), logLines.ToArray())
                WriteMsg(outDir, "RiskCalc.msg", "Riskcalc did not complete successfully", ex.Message)
            Catch
            End Try
            Return 1
        End Try
    End Function

    '--- reading -------------------------------------------------------------------------------------

    Private Function Num(ByVal s As String) As Double
        Dim v As Double
        If Double.TryParse(Trim(s), NumberStyles.Float, Inv, v) Then Return v
        Return 0
    End Function

    Private Function IsTrue(ByVal s As String) As Boolean
        Return Trim(s).ToUpper = "T"
    End Function

    ''' <summary>Reads a value line: a number, or a quoted distribution name with 4 columns.</summary>
    Private Function ReadQuantity(ByVal line As String, ByVal f As List(Of String)) As Quantity
        Dim q As New Quantity
        If line.TrimStart().StartsWith("'") Then
            q.Dist = f(0)
            For k As Integer = 1 To 4
                q.P(k) = Num(f(k))
            Next
        Else
            q.P(1) = Num(f(0))
        End If
        Return q
    End Function

    Private Sub ReadInput(ByVal fileName As String)
        Dim lines() As String = File.ReadAllLines(fileName)
        Dim n As Integer = 0
        Dim nextLine = Function() As String
                           If n >= lines.Length Then Throw New Exception("Input file ends early at line " & CStr(n + 1))
                           n += 1
                           Return lines(n - 1)
                       End Function
        Dim first = Function() As String
                        Return Fields(nextLine())(0)
                    End Function

        riskOrCleanup = first()
        pass = first()
        concChoice = first()
        analysisName = first()
        first()                                  ' model
        projectLine = nextLine()
        nextLine()                               ' project file
        nextLine()                               ' save date
        ecological = (first().ToUpper = "ECOLOGICAL")
        monteCarlo = IsTrue(first())
        numRuns = CInt(Num(first()))
        keyChosen = IsTrue(first())
        seedKey = CInt(Num(first()))
        mcConc = IsTrue(first())
        useURF = IsTrue(first())
        useRfC = IsTrue(first())

        Dim nChem As Integer = CInt(Num(first()))
        Dim nParams As Integer = CInt(Num(first()))
        nextLine()                               ' chemical block header
        For c As Integer = 1 To nChem
            Dim chem As New Chemical
            chem.Name = first()
            For k As Integer = 1 To nParams
                Dim f As List(Of String) = Fields(nextLine())
                chem.Params(f(1)) = Num(f(0))
            Next
            chems.Add(chem)
        Next

        Dim nRoutes As Integer = CInt(Num(first()))
        For k As Integer = 1 To nRoutes
            routes.Add(CInt(Num(first())))
        Next

        Dim nRec As Integer = CInt(Num(first()))
        For k As Integer = 1 To nRec
            Dim line As String = nextLine()
            receptors.Add(ReadQuantity(line, Fields(line)))
        Next

        Dim nDirect As Integer = CInt(Num(first()))
        For k As Integer = 1 To nDirect
            Dim medium As Integer = CInt(Num(first()))
            Dim conc As New List(Of Quantity)
            For c As Integer = 1 To nChem
                Dim line As String = nextLine()
                conc.Add(ReadQuantity(line, Fields(line)))
            Next
            directConc(medium) = conc
            directTitles.Add(medium)
        Next
        modelsUsed = IsTrue(first())
        modelFolder = LocalPath(first())

        If IsTrue(first()) Then                  ' plant uptake values
            Dim plant As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            Dim nPlant As Integer = CInt(Num(first()))
            For k As Integer = 1 To nPlant
                Dim f As List(Of String) = Fields(nextLine())
                plant(f(1)) = Num(f(0))
            Next
            Dim value = Function(name As String) If(plant.ContainsKey(name), plant(name), 0)
            Dim shootMass As Double = value("V_shoot") * value("rho_shoot")
            If shootMass > 0 Then plantFactor = (value("Q_trans") + value("v_dep") * value("f_int") * value("A_leaf")) / shootMass
            logLines.Add("Plant factor = " & Fmt(plantFactor))
        End If

        If ecological Then
            aquaticWeb = (first().ToUpper = "AQUATIC")
            foc = Num(first())
            siteSize = Num(first())
            ecoMedia.AddRange({2, If(aquaticWeb, 3, 0)})
            Dim nReceptors As Integer = CInt(Num(first()))
            Dim nValues As Integer = CInt(Num(first()))
            For r As Integer = 1 To nReceptors
                Dim receptor As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                receptor("Name") = first()
                For k As Integer = 1 To nValues
                    Dim f As List(Of String) = Fields(nextLine())
                    receptor(f(1)) = f(0)
                Next
                ecoReceptors.Add(receptor)
            Next
            nextLine()                           ' toxicity and uptake block header
            For Each chem As Chemical In chems
                first()                          ' chemical name
                For k As Integer = 1 To 9
                    Dim f As List(Of String) = Fields(nextLine())
                    chem.Params(f(1)) = Num(f(0))
                Next
            Next
        End If

        If riskOrCleanup.ToUpper = "CLEAN-UP" Then
            targetIndividual = (first().ToUpper = "INDIVIDUAL")
            If targetIndividual Then
                For c As Integer = 1 To nChem
                    Dim f As List(Of String) = Fields(nextLine())
                    concTargetChosen.Add(IsTrue(f(0)))
                    targets.Add(New Double() {Num(f(1)), Num(f(2)), Num(f(3))})
                Next
            Else
                cumRisk(0) = Num(first())
                cumHazard(0) = Num(first())
                cumRisk(1) = Num(first())
                cumHazard(1) = Num(first())
                receptor2 = IsTrue(first())
            End If
        End If
    End Sub

    '--- rules ---------------------------------------------------------------------------------------

    Private Function RouteMedium(ByVal route As Integer) As Integer
        Select Case route
            Case 1, 2, 3, 15 : Return 0
            Case 4 To 10 : Return 1
            Case 11 : Return 4
            Case 12 : Return 5
            Case 13, 14 : Return 2
            Case Else : Return 3
        End Select
    End Function

    Private Function IsInhalation(ByVal route As Integer) As Boolean
        Return route = 6 OrElse route = 9 OrElse route = 11 OrElse route = 12 OrElse route = 15
    End Function

    Private Function Toxicity(ByVal chem As Chemical, ByVal tag As String) As Double
        Dim v As Double
        If chem.Params.TryGetValue(tag, v) AndAlso v > 0 Then Return v
        Return 0
    End Function

    Private Function SlopeFactor(ByVal chem As Chemical, ByVal route As Integer) As Double
        If IsInhalation(route) Then Return Toxicity(chem, If(useURF, "URF", "SFi"))
        Return Toxicity(chem, "SFO")
    End Function

    Private Function ReferenceDose(ByVal chem As Chemical, ByVal route As Integer) As Double
        If IsInhalation(route) Then Return Toxicity(chem, If(useRfC, "RfC", "RfDi"))
        Return Toxicity(chem, "RfDo")
    End Function

    Private Function HazardPerIntake(ByVal chem As Chemical, ByVal route As Integer) As Double
        Dim rfd As Double = ReferenceDose(chem, route)
        If rfd > 0 Then Return 1 / rfd
        Return 0
    End Function

    ''' <summary>The plant factor for the vegetables routes, 1 for the others.</summary>
    Private Function RouteFactor(ByVal route As Integer) As Double
        If route = 3 OrElse route = 10 Then Return plantFactor
        Return 1
    End Function

    Private Function Squeeze(ByVal s As String) As String
        Return s.Replace(" ", "").ToUpper
    End Function

    ''' <summary>Largest model concentration of a chemical in a medium, or Nothing when none is found.</summary>
    Private Function ModelConcentration(ByVal chem As Chemical, ByVal medium As Integer) As Double?
        If Not modelsUsed OrElse Not Directory.Exists(modelFolder) Then Return Nothing
        If MaxConcFiles(medium) <> "" Then
            Dim maxFile As String = Path.Combine(modelFolder, MaxConcFiles(medium))
            If File.Exists(maxFile) Then
                Dim lines() As String = File.ReadAllLines(maxFile)
                For k As Integer = 1 To Math.Min(CInt(Num(Fields(lines(0))(0))), lines.Length - 1)
                    Dim f As List(Of String) = Fields(lines(k))
                    If f.Count > 1 AndAlso Trim(f(0)).ToUpper = Trim(chem.Name).ToUpper Then Return Num(f(1))
                Next
            End If
        End If
        ' GRF files named for the medium (GW.GRF, Indoor Air.GRF, ...) first, then those whose title
        ' line names it.
        Dim grfFiles As New List(Of String)
        For Each f As String In Directory.GetFiles(modelFolder)
            If Path.GetExtension(f).ToUpper <> ".GRF" Then Continue For
            Dim fileName As String = Squeeze(Path.GetFileNameWithoutExtension(f))
            If fileName = MediumCodes(medium) OrElse fileName = Squeeze(MediumNames(medium)) Then grfFiles.Insert(0, f) Else grfFiles.Add(f)
        Next
        For Each grf As String In grfFiles
            Dim lines() As String = File.ReadAllLines(grf)
            If lines.Length < 4 Then Continue For
            Dim fileName As String = Squeeze(Path.GetFileNameWithoutExtension(grf))
            If fileName <> MediumCodes(medium) AndAlso fileName <> Squeeze(MediumNames(medium)) AndAlso
               Not Squeeze(lines(0)).Contains(Squeeze(MediumNames(medium))) Then Continue For
            Dim counts As List(Of String) = Fields(lines(3))
            Dim nSets As Integer = CInt(Num(counts(0))), nPoints As Integer = CInt(Num(counts(1)))
            Dim at As Integer = 4
            For s As Integer = 1 To nSets
                If at + nPoints >= lines.Length Then Exit For
                Dim setName As String = Trim(lines(at))
                If setName.ToUpper = Trim(chem.Name).ToUpper Then
                    Dim best As Double = Double.MinValue
                    For k As Integer = 1 To nPoints
                        best = Math.Max(best, Num(Fields(lines(at + k))(0)))
                    Next
                    Return best
                End If
                at += nPoints + 2
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Concentration quantity of each chemical in each medium (Nothing: no concentration).</summary>
    Private Function Concentrations() As Quantity(,)
        Dim conc(chems.Count - 1, 5) As Quantity
        For c As Integer = 0 To chems.Count - 1
            For m As Integer = 0 To 5
                Dim medium As Integer = m
                If directConc.ContainsKey(m) Then
                    conc(c, m) = directConc(m)(c)
                ElseIf routes.Exists(Function(r) RouteMedium(r) = medium) OrElse ecoMedia.Contains(m) Then
                    Dim v As Double? = ModelConcentration(chems(c), m)
                    If v.HasValue Then
                        conc(c, m) = New Quantity
                        conc(c, m).P(1) = v.Value
                    Else
                        logLines.Add("No concentration of " & chems(c).Name & " in " & MediumNames(m) & ": taken as 0")
                    End If
                End If
            Next
        Next
        Return conc
    End Function

    Private Function SummedIntake(ByVal rng As Random) As Double
        Dim total As Double = 0
        For Each q As Quantity In receptors
            total += If(rng Is Nothing, q.Mean(), q.Draw(rng))
        Next
        Return total
    End Function

    Private Function Fmt(ByVal v As Double) As String
        Return v.ToString("G6", Inv)
    End Function

    '--- runs ----------------------------------------------------------------------------------------

    Private Sub DeterministicRisk()
        Dim intake As Double = SummedIntake(Nothing)
        Dim conc As Quantity(,) = Concentrations()
        logLines.Add("Summed intake factor = " & Fmt(intake))
        Dim outLines As New List(Of String)
        outLines.Add("RiskCalcV5 stand-in risk results")
        outLines.Add(projectLine)
        outLines.Add("Summed intake factor" & vbTab & Fmt(intake))
        outLines.Add("Chemical" & vbTab & "Route" & vbTab & "Medium" & vbTab & "Concentration" & vbTab & "Slope factor" & vbTab & "Reference dose" & vbTab & "Risk" & vbTab & "Hazard quotient")
        Dim totalRisk As Double = 0, totalHazard As Double = 0
        For c As Integer = 0 To chems.Count - 1
            Dim chemRisk As Double = 0, chemHazard As Double = 0
            For Each r As Integer In routes
                Dim m As Integer = RouteMedium(r)
                Dim cv As Double = If(conc(c, m) Is Nothing, 0, conc(c, m).Mean()) * RouteFactor(r)
                Dim risk As Double = cv * intake * SlopeFactor(chems(c), r)
                Dim hazard As Double = cv * intake * HazardPerIntake(chems(c), r)
                chemRisk += risk : chemHazard += hazard
                outLines.Add(String.Join(vbTab, chems(c).Name, CStr(r), MediumNames(m), Fmt(cv), Fmt(SlopeFactor(chems(c), r)), Fmt(ReferenceDose(chems(c), r)), Fmt(risk), Fmt(hazard)))
            Next
            outLines.Add(String.Join(vbTab, chems(c).Name, "Total", "", "", "", "", Fmt(chemRisk), Fmt(chemHazard)))
            totalRisk += chemRisk : totalHazard += chemHazard
        Next
        outLines.Add(String.Join(vbTab, "All chemicals", "Total", "", "", "", "", Fmt(totalRisk), Fmt(totalHazard)))
        File.WriteAllLines(Path.Combine(outDir, "RiskCalcV5.out"), outLines.ToArray())
        WriteCoefficients(intake)
        logLines.Add("Total risk = " & Fmt(totalRisk) & ", total hazard index = " & Fmt(totalHazard))
    End Sub

    Private Sub FoodWebRun()
        Dim conc As Quantity(,) = Concentrations()
        Dim solid As Integer = ecoMedia(1)
        logLines.Add(String.Format("{0} food web, fraction organic carbon {1}, site size {2}, receptors of concern {3}",
                                   If(aquaticWeb, "Aquatic", "Terrestrial"), Fmt(foc), Fmt(siteSize), ecoReceptors.Count))
        Dim outLines As New List(Of String)
        outLines.Add("RiskCalcV5 stand-in food web results")
        outLines.Add(projectLine)
        outLines.Add("Receptor" & vbTab & "Chemical" & vbTab & "Water" & vbTab & MediumNames(solid) & vbTab & "Diet" & vbTab & "Dose" & vbTab & "NOAEL" & vbTab & "LOAEL" & vbTab & "HQ NOAEL" & vbTab & "HQ LOAEL")
        For Each receptor As Dictionary(Of String, String) In ecoReceptors
            Dim value = Function(name As String) If(receptor.ContainsKey(name), Num(receptor(name)), 0)
            Dim kind As String = If(receptor.ContainsKey("Toxicity_type") AndAlso receptor("Toxicity_type").ToUpper.StartsWith("AVIAN"), "Avian", "Mammalian")
            Dim areaUse As Double = If(value("FOR_RANGE") > 0, Math.Min(1, siteSize / value("FOR_RANGE")), 1)
            Dim totalNoael As Double = 0, totalLoael As Double = 0
            For c As Integer = 0 To chems.Count - 1
                Dim cw As Double = If(conc(c, 2) Is Nothing, 0, conc(c, 2).Mean())
                Dim cs As Double = If(conc(c, solid) Is Nothing, 0, conc(c, solid).Mean())
                Dim uptake = Function(item As String) Toxicity(chems(c), item & " uptake factor")
                Dim diet As Double = (value("PLANT_IF") * uptake("Plant") + value("BENTH_IF") * uptake("Benthic") + value("WORM_IF") * uptake("Worm") +
                                      value("SMAM_IF") * uptake("Small mammal")) * cs + value("FISH_IF") * uptake("Fish") * cw
                Dim dose As Double = 0
                If value("ECOBW") > 0 Then dose = (value("FIR") * diet + value("DIR") * cw + value("SIR") * cs) * value("SEASONAL") * areaUse / value("ECOBW")
                Dim noael As Double = Toxicity(chems(c), kind & " NOAEL"), loael As Double = Toxicity(chems(c), kind & " LOAEL")
                Dim hqNoael As Double = If(noael > 0, dose / noael, 0), hqLoael As Double = If(loael > 0, dose / loael, 0)
                totalNoael += hqNoael : totalLoael += hqLoael
                outLines.Add(String.Join(vbTab, receptor("Name"), chems(c).Name, Fmt(cw), Fmt(cs), Fmt(diet), Fmt(dose), Fmt(noael), Fmt(loael), Fmt(hqNoael), Fmt(hqLoael)))
                logLines.Add(String.Format("{0}, {1}: dose {2} mg/kg-d, {3} NOAEL {4} hazard quotient {5}, LOAEL {6} hazard quotient {7}",
                                           receptor("Name"), chems(c).Name, Fmt(dose), kind.ToLower, Fmt(noael), Fmt(hqNoael), Fmt(loael), Fmt(hqLoael)))
            Next
            outLines.Add(String.Join(vbTab, receptor("Name"), "Total", "", "", "", "", "", "", Fmt(totalNoael), Fmt(totalLoael)))
            logLines.Add(String.Format("{0}: total hazard index {1} (NOAEL), {2} (LOAEL)", receptor("Name"), Fmt(totalNoael), Fmt(totalLoael)))
        Next
        File.WriteAllLines(Path.Combine(outDir, "RiskCalcV5.out"), outLines.ToArray())
    End Sub

    Private Sub WriteCoefficients(ByVal intake As Double)
        Dim lines As New List(Of String)
        lines.Add("Risk and hazard quotient per unit concentration: chemical, route, medium, IF x SF, IF / RfD")
        For Each chem As Chemical In chems
            For Each r As Integer In routes
                lines.Add(String.Format("'{0}',{1},'{2}',{3},{4}", chem.Name.Replace("'", "''"), r, MediumNames(RouteMedium(r)),
                                        Fmt(intake * RouteFactor(r) * SlopeFactor(chem, r)), Fmt(intake * RouteFactor(r) * HazardPerIntake(chem, r))))
            Next
        Next
        File.WriteAllLines(Path.Combine(outDir, "Riskcoefv5.txt"), lines.ToArray())
    End Sub

    Private Sub MonteCarloRisk()
        If Not keyChosen Then seedKey = (Environment.TickCount And &H7FFFFFFF) Mod 1000 + 1
        logLines.Add(String.Format("Monte Carlo runs {0}, seed key {1}", numRuns, seedKey))
        Dim rng As New Random(seedKey)
        Dim conc As Quantity(,) = Concentrations()
        Dim runRisk(numRuns - 1), runHazard(numRuns - 1) As Double
        Dim chemRisk(chems.Count - 1, numRuns - 1), chemHazard(chems.Count - 1, numRuns - 1) As Double
        For run As Integer = 0 To numRuns - 1
            Dim intake As Double = SummedIntake(rng)
            For c As Integer = 0 To chems.Count - 1
                ' one draw of each concentration per run, used by every route of its medium
                Dim cv(5) As Double
                For m As Integer = 0 To 5
                    If conc(c, m) IsNot Nothing Then cv(m) = If(mcConc, conc(c, m).Draw(rng), conc(c, m).Mean())
                Next
                For Each r As Integer In routes
                    chemRisk(c, run) += cv(RouteMedium(r)) * RouteFactor(r) * intake * SlopeFactor(chems(c), r)
                    chemHazard(c, run) += cv(RouteMedium(r)) * RouteFactor(r) * intake * HazardPerIntake(chems(c), r)
                Next
                runRisk(run) += chemRisk(c, run)
                runHazard(run) += chemHazard(c, run)
            Next
        Next

        Dim lines As New List(Of String)
        lines.Add("RiskCalcV5 stand-in Monte Carlo results")
        lines.Add(projectLine)
        lines.Add(String.Format("Runs {0}   Seed key {1}", numRuns, seedKey))
        lines.Add("Total over all chemicals and routes")
        lines.Add("One line per run, tab separated")
        lines.Add("Run" & vbTab & "Receptor" & vbTab & "Risk" & vbTab & "Hazard index")
        For run As Integer = 0 To numRuns - 1
            lines.Add(String.Join(vbTab, CStr(run + 1), "Summed", Fmt(runRisk(run)), Fmt(runHazard(run))))
        Next
        lines.Add("/")
        File.WriteAllLines(Path.Combine(outDir, "RiskMCexcel_risk.out"), lines.ToArray())

        Dim stats As New List(Of String)
        stats.Add("Number of runs = " & CStr(numRuns))
        stats.Add("Quantity" & vbTab & "Mean" & vbTab & "Std dev" & vbTab & "Minimum" & vbTab & "5th" & vbTab & "50th" & vbTab & "95th" & vbTab & "Maximum")
        stats.Add(StatisticsLine("Total risk", runRisk))
        stats.Add(StatisticsLine("Total hazard index", runHazard))
        For c As Integer = 0 To chems.Count - 1
            Dim r(numRuns - 1), h(numRuns - 1) As Double
            For run As Integer = 0 To numRuns - 1
                r(run) = chemRisk(c, run) : h(run) = chemHazard(c, run)
            Next
            stats.Add(StatisticsLine(chems(c).Name & " risk", r))
            stats.Add(StatisticsLine(chems(c).Name & " hazard index", h))
        Next
        File.WriteAllLines(Path.Combine(outDir, "RiskMCstatistics.txt"), stats.ToArray())
    End Sub

    Private Function StatisticsLine(ByVal label As String, ByVal values() As Double) As String
        Dim sorted() As Double = CType(values.Clone(), Double())
        Array.Sort(sorted)
        Dim mean As Double = 0
        For Each v As Double In sorted
            mean += v
        Next
        mean /= sorted.Length
        Dim var As Double = 0
        For Each v As Double In sorted
            var += (v - mean) ^ 2
        Next
        Dim sd As Double = If(sorted.Length > 1, Math.Sqrt(var / (sorted.Length - 1)), 0)
        Dim pct = Function(p As Double) sorted(Math.Max(0, CInt(Math.Ceiling(p / 100 * sorted.Length)) - 1))
        Return String.Join(vbTab, label, Fmt(mean), Fmt(sd), Fmt(sorted(0)), Fmt(pct(5)), Fmt(pct(50)), Fmt(pct(95)), Fmt(sorted(sorted.Length - 1)))
    End Function

    Private Sub CleanupRun()
        Dim intake As Double = SummedIntake(Nothing)
        logLines.Add("Summed intake factor = " & Fmt(intake))
        WriteCoefficients(intake)
        Dim nChem As Integer = chems.Count
        ' cumulative targets: the smaller receptor total, shared equally among the chemicals
        Dim sharedRisk As Double = If(receptor2, Math.Min(cumRisk(0), cumRisk(1)), cumRisk(0)) / Math.Max(nChem, 1)
        Dim sharedHazard As Double = If(receptor2, Math.Min(cumHazard(0), cumHazard(1)), cumHazard(0)) / Math.Max(nChem, 1)

        Dim level(nChem - 1, 5) As Double
        For c As Integer = 0 To nChem - 1
            Dim targetRisk As Double = If(targetIndividual, targets(c)(1), sharedRisk)
            Dim targetHazard As Double = If(targetIndividual, targets(c)(2), sharedHazard)
            For m As Integer = 0 To 5
                Dim riskPerConc As Double = 0, hazardPerConc As Double = 0
                For Each r As Integer In routes
                    If RouteMedium(r) = m Then
                        riskPerConc += intake * RouteFactor(r) * SlopeFactor(chems(c), r)
                        hazardPerConc += intake * RouteFactor(r) * HazardPerIntake(chems(c), r)
                    End If
                Next
                level(c, m) = NoLimit
                If targetIndividual AndAlso concTargetChosen(c) Then
                    level(c, m) = targets(c)(0)
                Else
                    If riskPerConc > 0 AndAlso targetRisk > 0 Then level(c, m) = Math.Min(level(c, m), targetRisk / riskPerConc)
                    If hazardPerConc > 0 AndAlso targetHazard > 0 Then level(c, m) = Math.Min(level(c, m), targetHazard / hazardPerConc)
                End If
            Next
        Next

        Dim outLines As New List(Of String)
        outLines.Add("RiskCalcV5 stand-in clean-up levels")
        outLines.Add(projectLine)
        outLines.Add("Summed intake factor" & vbTab & Fmt(intake))
        outLines.Add("Chemical" & vbTab & String.Join(vbTab, MediumNames))
        For c As Integer = 0 To nChem - 1
            Dim row As New List(Of String) From {chems(c).Name}
            For m As Integer = 0 To 5
                row.Add(Fmt(level(c, m)))
            Next
            outLines.Add(String.Join(vbTab, row))
        Next
        File.WriteAllLines(Path.Combine(outDir, "RiskCalcV5.out"), outLines.ToArray())

        Dim dat As New List(Of String)
        If Not modelsUsed AndAlso directTitles.Count > 0 Then
            dat.Add("Back-calculated concentrations, one line per chemical: " & MediumNames(directTitles(0)))
            For s As Integer = 0 To directTitles.Count - 1
                If s > 0 Then dat.Add("Back-calculated concentrations, one line per chemical: " & MediumNames(directTitles(s)))
                For c As Integer = 0 To nChem - 1
                    dat.Add(Fmt(level(c, directTitles(s))))
                Next
            Next
        Else
            ' the media the routes reach outside the direct media (all route media when none)
            Dim media As New List(Of Integer)
            For Each r As Integer In routes
                If Not directConc.ContainsKey(RouteMedium(r)) AndAlso Not media.Contains(RouteMedium(r)) Then media.Add(RouteMedium(r))
            Next
            If media.Count = 0 Then
                For Each r As Integer In routes
                    If Not media.Contains(RouteMedium(r)) Then media.Add(RouteMedium(r))
                Next
            End If
            dat.Add("Back-calculated concentrations, one line per chemical: smallest over " & String.Join(", ", media.ConvertAll(Function(m) MediumNames(m))))
            For c As Integer = 0 To nChem - 1
                Dim best As Double = NoLimit
                For Each m As Integer In media
                    best = Math.Min(best, level(c, m))
                Next
                dat.Add(Fmt(best))
            Next
        End If
        File.WriteAllLines(Path.Combine(outDir, "backcalc.dat"), dat.ToArray())
        logLines.Add("Clean-up levels written to backcalc.dat")
    End Sub

End Module
