Imports RISC5

Public Class RegistryAndLicenceTests

    ' A key of its own under HKEY_CURRENT_USER\Software, so the program's RISC5 keys stay as they are.
    Private Const TestApp As String = "RISC5.Tests"

    ' The program writes "Risc5" and reads "RISC5": a written setting must read back either way.
    <Fact>
    Public Sub WrittenSettingReadsBack()
        Try
            Dim value As String = Nothing
            Assert.True(ModuleRegistry.WriteRegistryKey(TestApp.ToLower, "UseCommaInNumber", "FirstKey", "TRUE"))
            Assert.True(ModuleRegistry.ReadRegistryKey(value, TestApp.ToUpper, "UseCommaInNumber", "FirstKey"))
            Assert.Equal("TRUE", value)
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\" & TestApp, False)
        End Try
    End Sub

    ' First run on a clean machine: a missing key reads as "" and the read succeeds, so start-up
    ' goes on to the License Key dialog with the full free time.
    <Fact>
    Public Sub MissingKeyReadsEmpty()
        Dim value As String = "left over"
        Assert.True(ModuleRegistry.ReadRegistryKey(value, TestApp, "RegID", "Value"))
        Assert.Equal("", value)
    End Sub

    <Fact>
    Public Sub CreatedRegistrationIDPassesAndAlteredOneFails()
        Dim regID As String = Nothing
        Assert.True(ModuleRegistry.createRegistrationID(regID))
        Assert.True(ModuleRegistry.verifyRegistrationIDvalidity(regID))

        ' One digit changed in the machine part.
        Dim altered As String = If(regID.StartsWith("0"), "1", "0") & regID.Substring(1)
        Assert.False(ModuleRegistry.verifyRegistrationIDvalidity(altered))
    End Sub

    <Fact>
    Public Sub EveryLicenseKeyIsRefused()
        Dim regID As String = Nothing
        ModuleRegistry.createRegistrationID(regID)
        Assert.False(ModuleRegistry.verifyLicenseKeyValidity(regID))
        Assert.False(ModuleRegistry.verifyLicenseKeyValidity("ABCD-EFGH-1234-5678"))
    End Sub

End Class
