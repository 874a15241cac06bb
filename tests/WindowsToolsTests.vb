Imports Microsoft.Win32
Imports WindowsTools
Imports WindowsTools.GeneralWindowsTools

' Calls WindowsTools in the forms that sTools uses (Security.4/.5, mySQLServer). The registry is
' Mono's, kept under MONO_REGISTRY_PATH.
Public Class WindowsToolsTests
    Implements IDisposable

    Private Const TestKey As String = "Software\GartaNixTests"

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(TestKey, False)
        Registry.CurrentUser.OpenSubKey("Software\GartaNix", True)?.DeleteValue("PredefinedOfficeVersion", False)
    End Sub

    <Fact>
    Public Sub OfficeVersionStringComesFromTheProgramKey()
        Registry.SetValue("HKEY_CURRENT_USER\" & TestKey, "OfficeVersion", "of2021")
        Assert.Equal("Office 2021", GetOfficeVersionString(TestKey, "OfficeVersion", True))
        Registry.SetValue("HKEY_CURRENT_USER\" & TestKey, "OfficeVersion", "15.0")
        Assert.Equal("Office 2013", GetOfficeVersionString(TestKey, "OfficeVersion", True))
    End Sub

    <Fact>
    Public Sub PredefinedOfficeVersionOverridesTheProgramKey()
        Registry.SetValue("HKEY_CURRENT_USER\" & TestKey, "OfficeVersion", "15.0")
        Registry.SetValue("HKEY_CURRENT_USER\Software\GartaNix", "PredefinedOfficeVersion", "365")
        Assert.Equal("Office 365", GetOfficeVersionString(TestKey, "OfficeVersion", True))
        ' Disabled, the override is passed over.
        Assert.Equal("Office 2013", GetOfficeVersionString(TestKey, "OfficeVersion", False))
    End Sub

    <Fact>
    Public Sub OfficeVersionStringAsksWordWhenTheRegistryHasNone()
        ' CreateObject("Word.Application") finds the Office stand-in, whose Word is version 16.0.
        Assert.Equal("Office 2016", GetOfficeVersionString(TestKey, "OfficeVersion", True))
    End Sub

    <Fact>
    Public Sub WindowsVersionStringNamesNoWindowsOnThisPlatform()
        Assert.Equal("unrecognized", GetWindowsVersionString())
    End Sub

    <Fact>
    Public Sub RegistryValueIsReadConvertedOrDefaulted()
        Dim regErr As String = "x"
        Registry.SetValue("HKEY_CURRENT_USER\" & TestKey, "pcID", 1234, RegistryValueKind.DWord)
        Assert.Equal("1234", WindowsTools.RegistryTools.GetRegistryKeyValue(Of String)(TestKey, "pcID", "", regErr, WindowsTools.RegistryTools.RegRootNames.HKEY_CURRENT_USER))
        Assert.Equal("", regErr)
        Assert.Equal("none", WindowsTools.RegistryTools.GetRegistryKeyValue(Of String)(TestKey, "missing", "none", regErr, WindowsTools.RegistryTools.RegRootNames.HKEY_CURRENT_USER))
        Assert.Equal("none", WindowsTools.RegistryTools.GetRegistryKeyValue(Of String)(TestKey, "pcID", "none", regErr, WindowsTools.RegistryTools.RegRootNames.HKEY_LOCAL_MACHINE))
    End Sub

    <Fact>
    Public Sub WaitWindowIsFoundByItsTitleWhileItIsOpen()
        Const Title As String = "Αναμονή για σύνδεση με τον mySQL Server"
        Dim ww As WindowsTools.WinTools = New WindowsTools.WinTools
        Using waitForm As New Form With {.Text = Title}
            waitForm.Show()
            Assert.Equal(waitForm.Handle.ToInt32, ww.getWinHnd(Title, False, ""))
            Dim fullTitle As String = ""
            Assert.Equal(waitForm.Handle.ToInt32, ww.getWinHndPart("mysql server", fullTitle, False, ""))
            Assert.Equal(Title, fullTitle)
            waitForm.Close()
        End Using
        Assert.Equal(0, ww.getWinHnd(Title, False, ""))
    End Sub
End Class
