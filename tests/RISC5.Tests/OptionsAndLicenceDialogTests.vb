Imports System.Collections.Generic
Imports System.Globalization
Imports RISC5

Public Class OptionsAndLicenceDialogTests
    Inherits TestSupport

    ' The values the dialogs write under HKEY_CURRENT_USER\Software\RISC5, as "key\value name".
    ' Each test puts them back as they were; a missing one reads, and goes back, as "", which the
    ' program takes the same way.
    Private Shared ReadOnly written As String() = {"UseCommaInNumber\FirstKey", "SetEXCELcultureOverride\FirstKey",
        "DLLorEXEfirst\Value", "RegID\Value", "LicKey\Value", "ThirdKey\Value", "FourthKey\Value"}
    Private ReadOnly before As New Dictionary(Of String, String)

    Public Sub New()
        For Each name In written
            before(name) = registry(name)
        Next
    End Sub

    Public Overrides Sub Dispose()
        For Each kept In before
            WriteRegistryKey("RISC5", kept.Key.Split("\"c)(0), kept.Key.Split("\"c)(1), kept.Value)
        Next
        MyBase.Dispose()
    End Sub

    Private Shared Function registry(ByVal name As String) As String
        Dim value As String = Nothing
        ReadRegistryKey(value, "RISC5", name.Split("\"c)(0), name.Split("\"c)(1))
        Return value
    End Function

    ' Help > Accept New License Key: a typed key is checked and refused; the dialog stays open
    ' with no result and nothing is stored as the key.
    <Fact>
    Public Sub TypedLicenseKeyIsRefused()
        Dim stayedOpen As Boolean
        whenShown(Of GetOrVerifyLicKey)(Sub(d)
                                            d.tbLicKey.Text = "ABCD-1234-EFGH-5678"
                                            d.btRegister.PerformClick()
                                            stayedOpen = d.Visible AndAlso d.DialogResult <> DialogResult.OK
                                            d.btCancel.PerformClick()
                                        End Sub)
        Using main As New MainStepsForm
            main.AcceptNewLicenseKeyToolStripMenuItem.PerformClick()
        End Using
        Assert.True(stayedOpen)
        Assert.NotEqual("ABCD-1234-EFGH-5678", registry("LicKey\Value"))
    End Sub

    ' Get License Key: the request for this machine's Registration ID is built and its mailto link
    ' handed to the desktop's opener.
    <Fact>
    Public Sub LicenseKeyRequestIsHandedToTheMailProgram()
        Dim record = recordXdgOpen()
        Dim shownID As String = Nothing, finished As Boolean, requestMade As Boolean
        whenShown(Of GetOrVerifyLicKey)(Sub(d)
                                            d.btGetLicenseKey.PerformClick()
                                            requestMade = Not d.btGetLicenseKey.Enabled
                                            d.btCancel.PerformClick()
                                        End Sub)
        whenShown(Of EmailForLicenseKey)(Sub(d)
                                             shownID = d.tbRegId.Text
                                             d.btEmail.PerformClick()
                                             finished = Not d.btEmail.Enabled And d.btLater.Text = "Finished"
                                             d.btLater.PerformClick()
                                         End Sub)
        Using licence As New GetOrVerifyLicKey With {.GetRegistrationIDfromRegistry = True}
            licence.ShowDialog()
        End Using
        Assert.Equal(registry("RegID\Value"), shownID)
        Assert.True(verifyRegistrationIDvalidity(shownID))
        Assert.True(finished)
        Assert.True(requestMade)
        Assert.Empty(messages)
        Dim link = Assert.Single(handedOver(record))
        Assert.StartsWith("mailto:", link)
        Assert.Contains("Registration%20ID%20=%20" & shownID, link)
    End Sub

    ' Options > Select Number Format: the comma is kept in the registry, and a number box built
    ' as the forms build it (text first, then the decimal mark) takes 1,5 as the program's 1.5.
    <Fact>
    Public Sub CommaDecimalMarkIsKeptAndTakenByNumberBoxes()
        Try
            whenShown(Of SelectNumberFormat)(Sub(d)
                                                 d.rbCommaNumber.Checked = True
                                                 d.btOK.PerformClick()
                                             End Sub)
            Using main As New MainSteps
                main.SelectNumberFormatToolStripMenuItem.PerformClick()
            End Using
            Assert.Equal("TRUE", registry("UseCommaInNumber\FirstKey"))

            Dim box As New numberTextBox.numberTextBox With {.Text = fromProgNum_toNtb("1.43")}
            box.UseCommaInNumber = MainSteps.NR.UseCommaInNumber
            Assert.Equal("1,43", box.Text)
            Assert.NotEqual(Drawing.Color.Red, box.BackColor)
            box.Text = "1,5"
            Assert.NotEqual(Drawing.Color.Red, box.BackColor)
            Assert.Equal("1.5", fromNtb_toProgNum(box.Text))
        Finally
            MainSteps.NR.UseCommaInNumber = False
        End Try
    End Sub

    ' Options > Set EXCEL Culture Override: On is kept in the registry, and a file the program
    ' writes under a comma culture then has period decimals.
    <Fact>
    Public Sub CultureOverrideIsKeptAndWritesEnUSNumbers()
        Dim file As String = Path.Combine(userDir, "raw.dat")
        Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        MainSteps.EXCELcultureOverrideOn = "False"
        Try
            whenShown(Of SetEXCELCultureOverride)(Sub(d)
                                                      d.rbSetOverrideOn.Checked = True
                                                      d.btOK.PerformClick()
                                                  End Sub)
            Using main As New MainSteps
                main.SetEXCELCultureOverrideToolStripMenuItem.PerformClick()
            End Using
            Assert.Equal("True", registry("SetEXCELcultureOverride\FirstKey"))

            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Assert.True(SaveRawData(file, "Benzene", 0, 0.5, {1.5}, {0.25}, {1.0}))
            Assert.Contains("1.500000E+000", IO.File.ReadAllText(file))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ' The hidden DLL or EXE choice is kept in the registry; a Debug menu choice is kept and checked.
    <Fact>
    Public Sub DLLorEXEAndDebugChoicesAreKept()
        Dim dllOrExe As String = MainSteps.DLLorEXEfirst, fortranCode As String = MainSteps.GWFTfortranCode
        Try
            whenShown(Of DLLorEXEfirst)(Sub(d)
                                            d.rbEXEfirst.Checked = True
                                            d.btOK.PerformClick()
                                        End Sub)
            Using main As New MainSteps
                main.SelectDLLOrEXEToolStripMenuItem.PerformClick()
                Assert.Equal("EXEfirst", registry("DLLorEXEfirst\Value"))

                main.Debug_GWFT_Quickwin.PerformClick()
                Assert.Equal("QuickWin", MainSteps.GWFTfortranCode)
                Assert.True(main.Debug_GWFT_Quickwin.Checked)
                Assert.False(main.Debug_GWFT_DLLfixedPath.Checked)
            End Using
        Finally
            MainSteps.DLLorEXEfirst = dllOrExe
            MainSteps.GWFTfortranCode = fortranCode
        End Try
    End Sub

    ' Help > RISC5 Manual hands the shipped help file to the desktop's opener; Help > E-mail User
    ' Support, without the project file, its mailto link.
    <Fact>
    Public Sub ManualAndUserSupportAreHandedOver()
        Dim record = recordXdgOpen()
        MainSteps.UIrisc5Path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UIrisc5")
        whenShown(Of EmailToUserSupport)(Sub(d)
                                             d.cbIncludePRJfile.Checked = False
                                             d.btContinue.PerformClick()
                                         End Sub)
        Using main As New MainStepsForm
            main.ManualToolStripMenuItem.PerformClick()
            Dim manual = Assert.Single(handedOver(record))
            Assert.Equal(Path.Combine(MainSteps.UIrisc5Path, "Help", "Risc95.hlp"), manual)
            Assert.True(IO.File.Exists(manual))
            File.Delete(record)

            main.EmailUserSupportToolStripMenuItem.PerformClick()
        End Using
        Assert.Empty(messages)
        Assert.StartsWith("mailto:", Assert.Single(handedOver(record)))
    End Sub

End Class
