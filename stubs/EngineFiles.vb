' Part of both engine stand-ins (stubs/GWFT and stubs/RiskCalcV5, see the top of each), compiled into
' each: finding the input file RISC5 wrote, writing the message file it polls, and reading the
' list-directed lines of the input.
Imports System.Collections.Generic

Module EngineFiles

    ''' <summary>Writes the message file RISC5 polls: a status line, then the reason of a failure.</summary>
    Public Sub WriteMsg(ByVal outDir As String, ByVal msgName As String, ByVal line1 As String, ByVal line2 As String)
        Using sw As New StreamWriter(Path.Combine(outDir, msgName), False)
            sw.WriteLine(line1)
            If line2 IsNot Nothing Then sw.WriteLine(line2)
        End Using
    End Sub

    Public Function LocalPath(ByVal p As String) As String
        If Path.DirectorySeparatorChar <> "\"c Then p = p.Replace("\"c, Path.DirectorySeparatorChar)
        Return p
    End Function

    ''' <summary>
    ''' The input file RISC5 wrote: named in the first line of pathFile in the user folder (the one
    ''' that holds FOR_temp above the work folder), else inputName in the work folder, else named in
    ''' pathFile in C:\RISC5userDir (Windows) or <home>/RISC5userDir; Nothing when none is found.
    ''' </summary>
    Public Function FindInputFile(ByVal workDir As String, ByVal inputName As String, ByVal pathFile As String) As String
        Dim d As New DirectoryInfo(workDir)
        Do While d IsNot Nothing
            If d.Name.ToUpper = "FOR_TEMP" AndAlso d.Parent IsNot Nothing Then
                Dim p As String = InputFromPathFile(Path.Combine(d.Parent.FullName, pathFile))
                If p IsNot Nothing Then Return p
                Exit Do
            End If
            d = d.Parent
        Loop
        If File.Exists(Path.Combine(workDir, inputName)) Then Return Path.Combine(workDir, inputName)
        If Path.DirectorySeparatorChar = "\"c Then Return InputFromPathFile("C:\RISC5userDir\" & pathFile)
        Return InputFromPathFile(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "RISC5userDir", pathFile))
    End Function

    Private Function InputFromPathFile(ByVal pathFile As String) As String
        If Not File.Exists(pathFile) Then Return Nothing
        Dim lines() As String = File.ReadAllLines(pathFile)
        If lines.Length = 0 Then Return Nothing
        Dim p As String = LocalPath(Trim(lines(0)))
        If File.Exists(p) Then Return Path.GetFullPath(p)
        Return Nothing
    End Function

    '--- reading -------------------------------------------------------------------------------------

    ''' <summary>Splits a list-directed line into its fields; quoted fields lose their quotes.</summary>
    Public Function Fields(ByVal line As String) As List(Of String)
        Dim result As New List(Of String)
        Dim i As Integer = 0
        Do While i < line.Length
            Dim c As Char = line(i)
            If c = "'"c Then
                Dim sb As New Text.StringBuilder
                i += 1
                Do While i < line.Length
                    If line(i) = "'"c Then
                        If i + 1 < line.Length AndAlso line(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2
                        ElseIf i + 1 >= line.Length OrElse line(i + 1) = ","c OrElse Char.IsWhiteSpace(line(i + 1)) Then
                            i += 1 : Exit Do
                        Else
                            sb.Append("'"c) : i += 1
                        End If
                    Else
                        sb.Append(line(i)) : i += 1
                    End If
                Loop
                result.Add(sb.ToString())
            ElseIf c = ","c OrElse Char.IsWhiteSpace(c) Then
                i += 1
            Else
                Dim start As Integer = i
                Do While i < line.Length AndAlso line(i) <> ","c AndAlso Not Char.IsWhiteSpace(line(i))
                    i += 1
                Loop
                result.Add(line.Substring(start, i - start))
            End If
        Loop
        Return result
    End Function

End Module
