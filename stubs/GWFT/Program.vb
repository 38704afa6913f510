' Stand-in for gwft_64_Dialog.exe, the Fortran fate and transport engine (GWFT) that RISC5 starts in
' Step 3d (forward run) and in the backward pass of a Step 5 clean-up run. The Fortran program is not
' available here; this console program reads the same input file, GWFT.IN, and writes the files RISC5
' reads back, computing every number from the values of its input by the plain rules below. The
' science of the real engine is not rebuilt.
'
' Finding the input (RISC5 starts the program with no arguments in its work folder):
'   1. FORinPathGWFT.txt in the user folder, the folder that holds FOR_temp above the work folder
'      (C:\RISC5userDir on Windows, <home>\RISC5userDir elsewhere); its first line is the full path
'      of GWFT.IN;
'   2. GWFT.IN in the current folder;
'   3. FORinPathGWFT.txt in C:\RISC5userDir (Windows) or <home>/RISC5userDir.
'   Backslashes in paths read from files become the platform's separator.
'   All outputs go to the folder of the input file.
'
' Input read: the back-calculation flag, simulation time, time step, the GW, IAir, OAir and SW model
'   lines, the volatilization, particulates and surface soil flags, the values of the used groups,
'   the source block (initial and TPH concentrations) and the chemical names. Other lines are passed
'   over.
'
' Rules:
'   Dilution factor DF = 1 + S, S = the sum of the positive numbers that start the lines of the used
'     groups (the transport parameters; -1 marks a blank value and 0 an unused one, neither counts).
'   Media reached: groundwater when the GW model is not None; indoor air when the IAir model is not
'     None; outdoor air when the OAir model is not None or volatilization or particulates are T;
'     surface water and sediment when the SW model is not None; soil when the soil line is T.
'   Forward run (flag 0): the largest concentration of a chemical in each medium reached is
'     Cmax = Csource / DF, Csource its initial concentration in the source block.
'   Time series: n = Simulation time / Time step points (at least 1) at t = k x Time step, k = 1..n,
'     C(k) = Cmax x (1 - exp(-3 k / n)) / (1 - exp(-3)), rising toward Cmax and reaching it at the end.
'   Back-calculation (flag 1): the targets are the medium concentrations of backcalc.dat in the output
'     folder (a header line, then one line per chemical, written there by the clean-up pass before);
'     the source concentration is Csource = target x DF (the forward rule solved for the source), a TPH
'     concentration scales with it: TPH x Csource / initial concentration. backcalc.dat is then
'     rewritten with these source concentrations, and the outputs below follow from them.
'   Outputs: GWFT_msg.dat (status line, then the reason of a failure), logfileStep3D.log, GWFT.OUT
'     (the run and its maxima), one .GRF per medium reached (GW, IAir, OAir, SW, Sed, Soil) and
'     SW_max_conc.txt, Sed_max_conc.txt, Soil_max_conc.txt for those media ('<chemical>',<Cmax>).

Imports System.Collections.Generic
Imports System.Globalization

Module Program

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Const InputName As String = "GWFT.IN"
    Private Const MsgName As String = "GWFT_msg.dat"

    ''' <summary>A receiving medium: title, file code, units and the name of its maximum file.</summary>
    Private Class Medium
        Public Title, Code, Units, MaxFile As String
        Public Sub New(ByVal title As String, ByVal code As String, ByVal units As String, ByVal maxFile As String)
            Me.Title = title : Me.Code = code : Me.Units = units : Me.MaxFile = maxFile
        End Sub
    End Class

    Private logLines As New List(Of String)
    Private outDir As String

    ' input
    Private backflag As Integer
    Private projectLine As String
    Private simTime, timeStep, transportSum As Double
    Private header As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private chemNames As New List(Of String)
    Private sourceConc As New List(Of Double)
    Private tphConc As New List(Of Double?)
    Private sourceTitle As String = ""

    Function Main() As Integer
        outDir = Directory.GetCurrentDirectory()
        Try
            logLines.Add("GWFT stand-in (the Fortran program gwft_64_Dialog.exe is not available here)")
            Dim inputPath As String = FindInputFile(outDir, InputName, "FORinPathGWFT.txt")
            If inputPath Is Nothing Then Throw New Exception("Input file " & InputName & " not found")
            outDir = Path.GetDirectoryName(inputPath)
            logLines.Add("Input file: " & inputPath)
            WriteMsg(outDir, MsgName, "Simulation not yet complete", Nothing)
            ReadInput(inputPath)

            Dim df As Double = 1 + transportSum
            Dim media As List(Of Medium) = MediaReached()
            logLines.Add(If(backflag = 1, "Back-calculation of source concentrations", "Forward simulation") & ", source " & sourceTitle)
            logLines.Add(String.Format("Chemicals {0}, simulation time {1} years, time step {2} years", chemNames.Count, Fmt(simTime), Fmt(timeStep)))
            logLines.Add("Dilution factor = 1 + " & Fmt(transportSum) & " = " & Fmt(df))
            logLines.Add("Media reached: " & If(media.Count = 0, "none", String.Join(", ", media.ConvertAll(Function(m) m.Title))))

            Dim source As List(Of Double) = sourceConc
            If backflag = 1 Then source = BackCalculate(df)

            Dim cmax(chemNames.Count - 1) As Double
            For c As Integer = 0 To chemNames.Count - 1
                cmax(c) = source(c) / df
            Next
            WriteOut(df, media, source, cmax)
            For Each m As Medium In media
                WriteGrf(m, cmax)
                If m.MaxFile <> "" Then WriteMaxConc(m, cmax)
            Next

            logLines.Add("Completed successfully")
            File.WriteAllLines(Path.Combine(outDir, "logfileStep3D.log"), logLines.ToArray())
            WriteMsg(outDir, MsgName, "Completed successfully", Nothing)
            Return 0
        Catch ex As Exception
            logLines.Add("GWFT did NOT complete successfully: " & ex.Message)
            Try
                File.WriteAllLines(Path.Combine(outDir, "logfileStep3D.log"), logLines.ToArray())
                WriteMsg(outDir, MsgName, "GWFT did NOT complete successfully", ex.Message)
            Catch
            End Try
            Return 1
        End Try
    End Function

    '--- reading -------------------------------------------------------------------------------------

    Private Function IsNum(ByVal s As String, ByRef v As Double) As Boolean
        Return Double.TryParse(Trim(s), NumberStyles.Float, Inv, v)
    End Function

    ''' <summary>The number of a header line found by its label; a missing or bad number stops the run.</summary>
    Private Function HeaderNum(ByVal label As String) As Double
        Dim v As Double
        If Not header.ContainsKey(label) OrElse Not IsNum(header(label), v) Then Throw New Exception("No number for '" & label & "' in " & InputName)
        Return v
    End Function

    Private Function HeaderText(ByVal label As String) As String
        If header.ContainsKey(label) Then Return Trim(header(label))
        Return "None"
    End Function

    Private Sub ReadInput(ByVal fileName As String)
        Dim lines() As String = File.ReadAllLines(fileName)
        If lines.Length < 7 Then Throw New Exception(InputName & " ends early")
        Dim v As Double
        If Not IsNum(Fields(lines(0))(0), v) Then Throw New Exception("No back-calculation flag on line 1 of " & InputName)
        backflag = CInt(v)
        projectLine = lines(1)

        ' header lines from line 7 on: value, then label
        Dim n As Integer = 6
        Do While n < lines.Length AndAlso Not lines(n).TrimStart().StartsWith("'***")
            Dim f As List(Of String) = Fields(lines(n))
            If f.Count >= 2 Then header(Trim(f(f.Count - 1))) = f(0)
            n += 1
        Loop
        simTime = HeaderNum("Simulation time (years)")
        timeStep = HeaderNum("Time Step (years)")
        If timeStep <= 0 Then Throw New Exception("Time step must be greater than 0")

        ' blocks: groups, the source, the chemicals
        Dim block As String = "", groupUsed As Boolean = False
        Dim chemLine As Integer = -1
        Do While n < lines.Length
            Dim line As String = lines(n)
            Dim f As List(Of String) = Fields(line)
            If chemLine >= 0 Then
                ' 18 lines a chemical: the name, 12 parameters, 5 degradation values
                If chemLine Mod 18 = 0 AndAlso f.Count > 0 Then chemNames.Add(f(0))
                chemLine += 1
            ElseIf line.TrimStart().StartsWith("'***") Then
                Dim title As String = f(0).Substring(3).Trim()
                If title.ToUpper.StartsWith("CHEMICAL-SPECIFIC") Then
                    block = "chemicals" : chemLine = 0
                ElseIf title.ToUpper.StartsWith("GROUP") Then
                    block = "group" : groupUsed = (f(f.Count - 1).ToUpper = "USED")
                Else
                    block = "source" : sourceTitle = title
                End If
            ElseIf block = "group" AndAlso groupUsed Then
                For Each s As String In f
                    If Not IsNum(s, v) Then Exit For
                    If v > 0 Then transportSum += v
                Next
            ElseIf block = "source" AndAlso f.Count >= 2 Then
                Dim label As String = f(1)
                If label.StartsWith("Initial concentration") Then
                    If Not IsNum(f(0), v) Then Throw New Exception("Bad initial concentration: " & line)
                    sourceConc.Add(v) : tphConc.Add(Nothing)
                ElseIf label.StartsWith("TPH concentration") AndAlso tphConc.Count > 0 Then
                    If Not IsNum(f(0), v) Then Throw New Exception("Bad TPH concentration: " & line)
                    tphConc(tphConc.Count - 1) = v
                End If
            End If
            n += 1
        Loop
        If sourceConc.Count = 0 Then
            ' no models: no source block, nothing is transported
            For c As Integer = 0 To chemNames.Count - 1
                sourceConc.Add(0) : tphConc.Add(Nothing)
            Next
        End If
        If sourceConc.Count <> chemNames.Count Then
            Throw New Exception(String.Format("{0} initial concentrations for {1} chemicals", sourceConc.Count, chemNames.Count))
        End If
    End Sub

    Private Function MediaReached() As List(Of Medium)
        Dim media As New List(Of Medium)
        If HeaderText("GW model").ToUpper <> "NONE" Then media.Add(New Medium("Groundwater", "GW", "mg/L", ""))
        If HeaderText("IAir model").ToUpper <> "NONE" Then media.Add(New Medium("Indoor Air", "IAir", "mg/m3", ""))
        If HeaderText("OAir model").ToUpper <> "NONE" OrElse HeaderText("Volatilization to outdoor air (T or F)").ToUpper = "T" OrElse
           HeaderText("Particulates (T or F)").ToUpper = "T" Then
            media.Add(New Medium("Outdoor Air", "OAir", "mg/m3", ""))
        End If
        If HeaderText("SW model").ToUpper <> "NONE" Then
            media.Add(New Medium("Surface Water", "SW", "mg/L", "SW_max_conc.txt"))
            media.Add(New Medium("Sediment", "Sed", "mg/kg", "Sed_max_conc.txt"))
        End If
        If HeaderText("Soil (surface or subsurface)").ToUpper = "T" Then media.Add(New Medium("Soil", "Soil", "mg/kg", "Soil_max_conc.txt"))
        Return media
    End Function

    '--- back-calculation ----------------------------------------------------------------------------

    Private Function BackCalculate(ByVal df As Double) As List(Of Double)
        Dim targetFile As String = Path.Combine(outDir, "backcalc.dat")
        If Not File.Exists(targetFile) Then Throw New Exception("Target concentrations file backcalc.dat not found")
        Dim lines() As String = File.ReadAllLines(targetFile)
        If lines.Length - 1 < chemNames.Count Then Throw New Exception(String.Format("backcalc.dat holds {0} targets for {1} chemicals", Math.Max(lines.Length - 1, 0), chemNames.Count))
        Dim source As New List(Of Double)
        Dim dat As New List(Of String)
        dat.Add("Back-calculated source concentrations (" & sourceTitle & "), one line per chemical: target x dilution factor " & Fmt(df))
        For c As Integer = 0 To chemNames.Count - 1
            Dim target As Double
            If Not IsNum(Fields(lines(c + 1))(0), target) Then Throw New Exception("Bad target in backcalc.dat: " & lines(c + 1))
            Dim s As Double = target * df
            source.Add(s)
            Dim line As String = Fmt(s)
            If tphConc(c).HasValue Then
                line &= "," & Fmt(If(sourceConc(c) = 0, 0, tphConc(c).Value * s / sourceConc(c)))
            End If
            dat.Add(line)
            logLines.Add(String.Format("{0}: target {1}, source {2}", chemNames(c), Fmt(target), Fmt(s)))
        Next
        File.WriteAllLines(Path.Combine(outDir, "backcalc.dat"), dat.ToArray())
        Return source
    End Function

    '--- writing -------------------------------------------------------------------------------------

    Private Function Fmt(ByVal v As Double) As String
        Return v.ToString("G6", Inv)
    End Function

    Private Function Points() As Integer
        Return Math.Max(1, CInt(Math.Round(simTime / timeStep)))
    End Function

    Private Function Series(ByVal cmax As Double) As Double()
        Dim n As Integer = Points()
        Dim values(n - 1) As Double
        For k As Integer = 1 To n
            values(k - 1) = cmax * (1 - Math.Exp(-3.0 * k / n)) / (1 - Math.Exp(-3.0))
        Next
        Return values
    End Function

    Private Sub WriteOut(ByVal df As Double, ByVal media As List(Of Medium), ByVal source As List(Of Double), ByVal cmax() As Double)
        Dim lines As New List(Of String)
        lines.Add("GWFT stand-in results")
        lines.Add(projectLine)
        lines.Add(If(backflag = 1, "Back-calculation", "Forward simulation") & vbTab & "Source" & vbTab & sourceTitle)
        lines.Add("Dilution factor" & vbTab & Fmt(df))
        lines.Add("Chemical" & vbTab & "Source concentration" & vbTab & "Medium" & vbTab & "Maximum concentration" & vbTab & "Units")
        For c As Integer = 0 To chemNames.Count - 1
            For Each m As Medium In media
                lines.Add(String.Join(vbTab, chemNames(c), Fmt(source(c)), m.Title, Fmt(cmax(c)), m.Units))
                logLines.Add(String.Format("{0} in {1}: maximum {2} {3}", chemNames(c), m.Title, Fmt(cmax(c)), m.Units))
            Next
        Next
        File.WriteAllLines(Path.Combine(outDir, "GWFT.OUT"), lines.ToArray())
    End Sub

    ''' <summary>Title; units; axis line; sets, points, time step; per chemical its name, the values, //.</summary>
    Private Sub WriteGrf(ByVal m As Medium, ByVal cmax() As Double)
        Dim lines As New List(Of String)
        lines.Add(m.Title & " concentration")
        lines.Add(m.Units)
        lines.Add("Time (years)")
        lines.Add(String.Format("{0} {1} {2}", chemNames.Count, Points(), Fmt(timeStep)))
        For c As Integer = 0 To chemNames.Count - 1
            lines.Add(chemNames(c))
            For Each v As Double In Series(cmax(c))
                lines.Add(Fmt(v))
            Next
            lines.Add("//")
        Next
        File.WriteAllLines(Path.Combine(outDir, m.Code & ".GRF"), lines.ToArray())
    End Sub

    Private Sub WriteMaxConc(ByVal m As Medium, ByVal cmax() As Double)
        Dim lines As New List(Of String)
        lines.Add(CStr(chemNames.Count))
        For c As Integer = 0 To chemNames.Count - 1
            lines.Add(String.Format("'{0}',{1}", chemNames(c), Fmt(cmax(c))))
        Next
        File.WriteAllLines(Path.Combine(outDir, m.MaxFile), lines.ToArray())
    End Sub

End Module
