Imports System.Reflection
Imports RISC5

' What the test classes share. xunit makes a class instance for each test, so each test gets its
' own user folder and, for its lifetime only, a watcher that records every message box the program
' shows (a form under Mono) and answers it with the button named in answer (closes it when it has
' none), and hands the next form of a type given to whenShown to its action. Dispose closes the
' forms the test opened, leaves the user folder as current directory and deletes it, so the order
' of tests does not matter.
Public MustInherit Class TestSupport
    Implements IDisposable

    ' The test still running: one whose constructor failed is never disposed by xunit, so the
    ' next test does it.
    Private Shared running As TestSupport
    Protected ReadOnly userDir As String = Path.Combine(Path.GetTempPath(), "RISC5." & Me.GetType().Name & "." & Guid.NewGuid.ToString("N"))
    Protected ReadOnly messages As New List(Of String)
    Protected answer As String = "OK"
    ' The forms whenShown waits for, in order.
    Protected ReadOnly waiting As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    ' The program's main window of the test, if it makes one.
    Protected main As MainSteps
    Private ReadOnly currentDirectory As String
    Private ReadOnly projectPath As String = ""
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly watcher As New Timer With {.Interval = 100}
    Private pathBefore As String

    Protected Sub New()
        If running IsNot Nothing Then running.Dispose()
        running = Me
        closeForms()
        currentDirectory = Directory.GetCurrentDirectory()
        ' The start-up keeps the project folder of the user folder in the registry.
        ReadRegistryKey(projectPath, "RISC5", "ProjectPath", "Value")
        Directory.CreateDirectory(userDir)
        AddHandler watcher.Tick, AddressOf watch
        watcher.Start()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If running IsNot Me Then Return
        running = Nothing
        If main IsNot Nothing Then main.Dispose()
        closeForms()
        watcher.Dispose()
        ' Every start and step form adds its handler to a shared timer of its class, which a
        ' process otherwise keeps; the flush timer's handler collects garbage four times a tick,
        ' so after many starts its ticks outlast the interval and the program stops responding.
        For Each owner In {GetType(MainSteps), GetType(Step3dGWFT), GetType(Step5_Risk), GetType(Step5_CleanupLevels)}
            For Each field In owner.GetFields(BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(f) f.FieldType Is GetType(Timer))
                CType(field.GetValue(Nothing), Timer).Dispose()
                field.SetValue(Nothing, New Timer)
            Next
        Next
        Directory.SetCurrentDirectory(currentDirectory)
        If pathBefore IsNot Nothing Then Environment.SetEnvironmentVariable("PATH", pathBefore)
        WriteRegistryKey("RISC5", "ProjectPath", "Value", projectPath)
        If Directory.Exists(userDir) Then Directory.Delete(userDir, True)
    End Sub

    ' Every open form, shown or left hidden after ShowDialog.
    Private Shared Sub closeForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.IsDisposed Then f.Dispose()
        Next
    End Sub

    Private Sub watch(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse handled.Contains(f) Then Continue For
            If f.GetType().Name.Contains("MessageBox") Then
                handled.Add(f)
                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = answer)
                If button Is Nothing Then f.Close() Else button.PerformClick()
            Else
                Dim index = waiting.FindIndex(Function(w) w.Key Is f.GetType())
                If index < 0 Then Continue For
                Dim act = waiting(index).Value
                waiting.RemoveAt(index)
                handled.Add(f)
                ' Run from the form's message loop, so a form the action opens is watched too (under
                ' Mono no tick comes while one runs). A form still open after its action, or after an
                ' action that failed, is closed, so a test that goes wrong ends with its failure.
                Dim shown = f
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        act(shown)
                                                    Catch ex As Exception
                                                        messages.Add(shown.GetType.Name & ": " & ex.Message)
                                                    End Try
                                                    If shown.Visible Then shown.Close()
                                                End Sub))
            End If
        Next
    End Sub

    ' The next form of type T that shows is handed to act.
    Protected Sub whenShown(Of T As Form)(ByVal act As Action(Of T))
        waiting.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(DirectCast(f, T))))
    End Sub

    Protected Function said() As String
        Return String.Join(" | ", messages)
    End Function

    ' The program as a new user starts it: a fresh process's project data, MainSteps_Load run from
    ' the test's output folder (where UIrisc5 and the engines sit as beside RISC5.exe) with its user
    ' folder in userDir, and the licence dialog answered with Use Free Time.
    Protected Function startProgram() As MainSteps
        MainSteps.PD = New MainSteps.ProjectData
        MainSteps.PDNS = New MainSteps.ProjectData_NonSer
        MainSteps.RISC5userDirPath = userDir
        ' The start-up runs once a process unless this flag is down.
        MainSteps.MainActivated = False
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        whenShown(Of GetOrVerifyLicKey)(Sub(licence) licence.btUseFreeTime.PerformClick())
        main = New MainSteps
        main.Show()
        Return main
    End Function

    ' The user folders of the program laid out in userDir as createInitialDirectories lays them
    ' out, with the shipped workbooks copied in as updateInputsPathDirectory does; the workbooks
    ' are then loaded as MainSteps_Load loads them.
    Protected Function startWithDatabases() As MainSteps
        ' A fresh start: nothing left from an earlier test in the program's shared project data.
        MainSteps.PD = New MainSteps.ProjectData
        MainSteps.PDNS = New MainSteps.ProjectData_NonSer
        MainSteps.UIrisc5Path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UIrisc5")
        MainSteps.RISC5userDirPath = userDir
        MainSteps.InputsPath = Path.Combine(userDir, "InputFiles")
        MainSteps.InputsPathFromPRJfile = Path.Combine(userDir, "InputFiles_FromPRJfile")
        MainSteps.fortranOutFwdStep3Dir = Path.Combine(userDir, "FOR_temp", "Fwd", "Step3")
        MainSteps.fortranOutFwdStep5Dir = Path.Combine(userDir, "FOR_temp", "Fwd", "Step5")
        MainSteps.fortranOutBkwStep5Dir = Path.Combine(userDir, "FOR_temp", "Bkw", "Step5")
        ModuleGlobalVariables.ProjectPath = Path.Combine(userDir, "ProjectDir")
        For Each folder In {MainSteps.InputsPath, MainSteps.fortranOutFwdStep3Dir, MainSteps.fortranOutFwdStep5Dir,
                            MainSteps.fortranOutBkwStep5Dir, ModuleGlobalVariables.ProjectPath}
            Directory.CreateDirectory(folder)
        Next
        For Each workbook In {"ECO Receptor Calculations.XLS", "Human receptor database.XLS", "RISC Chemical DB.XLS", "Soil properties database.XLS"}
            File.Copy(Path.Combine(MainSteps.UIrisc5Path, "InputFiles", workbook), Path.Combine(MainSteps.InputsPath, workbook))
        Next

        main = New MainSteps
        Assert.True(main.SetInitialStates(True, "  Loading RISC5 Software"))
        MainSteps.PDNS.CHEM.needToRead_Chem_DB_names = True
        MainSteps.PDNS.CHEM.needToRead_Chem_DB = True
        Return main
    End Function

    ' Step 1 from the main window: the first two chemicals (Benzene and Toluene) chosen.
    Protected Sub chooseBenzeneAndToluene()
        whenShown(Of Step1)(Sub(step1)
                                step1.ChooseChemLVleft.Items(0).Selected = True
                                step1.ChooseChemLVleft.Items(1).Selected = True
                                step1.SelectButtonLV.PerformClick()
                                step1.ContinueB.PerformClick()
                            End Sub)
        main.Step1.PerformClick()
    End Sub

    ' Step 2's modelled groundwater scenario, off-site at a well downgradient.
    Protected Shared Sub modelledGroundwater(ByVal step2 As Step2)
        step2.rbGWSource.PerformClick()
        step2.rbModeled.PerformClick()
        step2.rbOffsite.PerformClick()
        step2.cbGWIngestion.Checked = True
    End Sub

    ' A stand-in for the desktop's opener xdg-open, first on the PATH for this test: it adds each
    ' argument it gets as a line to the file returned.
    Protected Function recordXdgOpen() As String
        Dim bin As String = Directory.CreateDirectory(Path.Combine(userDir, "bin")).FullName
        Dim record As String = Path.Combine(userDir, "xdg-open.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" >> '" & record & "'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x '" & Path.Combine(bin, "xdg-open") & "'").WaitForExit()
        pathBefore = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & pathBefore)
        Return record
    End Function

    ' What the opener was handed, once it has run (it runs beside the program).
    Protected Shared Function handedOver(ByVal record As String) As String()
        For tries = 1 To 100
            If File.Exists(record) Then Return File.ReadAllLines(record)
            Threading.Thread.Sleep(100)
        Next
        Return New String() {}
    End Function

    ' Types into a box as a user does, the focus in it first.
    Protected Shared Sub enter(ByVal box As Control, ByVal text As String)
        box.Focus()
        box.Text = text
    End Sub

End Class
