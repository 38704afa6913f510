Imports System.Reflection
Imports RISC5

' Step 3 as a user goes through it: Benzene and Toluene chosen in Step 1 and a scenario in Step 2
' through the main window's step buttons, then Step 3's forms. The step forms open modally; each
' one a test waits for is handed to its action when it shows, and every message box that opens is
' recorded and closed.
Public Class Step3Tests
    Implements IDisposable

    Private ReadOnly userDir As String = Path.Combine(Path.GetTempPath(), "RISC5.Step3Tests." & Guid.NewGuid.ToString("N"))
    Private ReadOnly currentDirectory As String = Directory.GetCurrentDirectory()
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly opened As New List(Of String)
    Private ReadOnly waiting As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly watcher As New Timer With {.Interval = 100}
    Private ReadOnly main As MainSteps

    Public Sub New()
        AddHandler watcher.Tick, AddressOf watch
        watcher.Start()
        main = ProjectFileTests.startWithDatabases(userDir)
        ' The installed layout MainSteps_Load sets up: the engine beside the program.
        MainSteps.ExePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        MainSteps.TopLevelPath = MainSteps.ExePath
        MainSteps.TopLevelPathGwftQWexe = MainSteps.ExePath
        MainSteps.TopLevelPathGwftDll = Path.Combine(MainSteps.UIrisc5Path, "WorkDir")
        MainSteps.GWFTdllCopiedPathFwd = Path.Combine(MainSteps.fortranOutFwdStep3Dir, "GWFT.dll")
        main.Show()
        whenShown(Of Step1)(Sub(step1)
                                step1.ChooseChemLVleft.Items(0).Selected = True
                                step1.ChooseChemLVleft.Items(1).Selected = True
                                step1.SelectButtonLV.PerformClick()
                                step1.ContinueB.PerformClick()
                            End Sub)
        main.Step1.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Dispose()
        main.Dispose()
        Directory.SetCurrentDirectory(currentDirectory)
        Directory.Delete(userDir, True)
    End Sub

    Private Sub watch(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name.Contains("MessageBox") Then
                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf f.Visible AndAlso Not opened.Contains(f.GetHashCode & f.GetType.Name) Then
                Dim index = waiting.FindIndex(Function(w) w.Key Is f.GetType())
                If index >= 0 Then
                    Dim act = waiting(index).Value
                    waiting.RemoveAt(index)
                    opened.Add(f.GetHashCode & f.GetType.Name)
                    ' Run from the form's message loop, so a form the action opens is watched too.
                    f.BeginInvoke(act, f)
                End If
            End If
        Next
    End Sub

    ' The next form of type T that shows is handed to act.
    Private Sub whenShown(Of T As Form)(ByVal act As Action(Of T))
        waiting.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(DirectCast(f, T))))
    End Sub

    Private Sub scenario(ByVal choose As Action(Of Step2))
        whenShown(Of Step2)(Sub(step2)
                                choose(step2)
                                step2.ContinueB.PerformClick()
                            End Sub)
        main.Step2.PerformClick()
    End Sub

    Private Sub modelledGroundwater(ByVal step2 As Step2)
        step2.rbGWSource.PerformClick()
        step2.rbModeled.PerformClick()
        step2.rbOffsite.PerformClick()
        step2.cbGWIngestion.Checked = True
    End Sub

    ' The number boxes a Step 3 form built at run time, top to bottom.
    Private Shared Function boxes(ByVal panel As Control) As List(Of numberTextBox.numberTextBox)
        Return panel.Controls.OfType(Of numberTextBox.numberTextBox).Where(Function(b) b.Visible).OrderBy(Function(b) b.Top).ToList()
    End Function

    Private Shared Sub enter(ByVal box As numberTextBox.numberTextBox, ByVal text As String)
        box.Focus()
        box.Text = text
    End Sub

    Private Function said() As String
        Return String.Join(" | ", messages)
    End Function

    ' Job 15: measured groundwater concentrations, one per chemical, are kept: Continue stores them
    ' and Step 3 shows them again.
    <Fact>
    Public Sub MeasuredConcentrationsAreKept()
        scenario(Sub(step2)
                     step2.rbGWSource.PerformClick()
                     step2.rbDirect.PerformClick()
                 End Sub)
        whenShown(Of DynamicInputFormStep3DC)(Sub(form)
                                                  Dim entry = boxes(form.panelDC)
                                                  enter(entry(0), "0.25")
                                                  enter(entry(1), "1.75")
                                                  form.ContinueB.PerformClick()
                                              End Sub)
        main.Step3.PerformClick()
        Dim shown As String() = Nothing
        whenShown(Of DynamicInputFormStep3DC)(Sub(form)
                                                  shown = boxes(form.panelDC).Select(Function(b) b.Text).ToArray()
                                                  form.GoBackB.PerformClick()
                                              End Sub)
        main.Step3.PerformClick()

        Assert.True(messages.Count = 0, said())
        Assert.Equal({"0.25", "1.75"}, shown)
        Assert.Equal("0.25", MainSteps.PD.RDC.DCchemConcentrationsStr(1, 0))
        Assert.True(MainSteps.PD.DCsourcesInUseCompleted(0))
    End Sub

End Class
