''' <summary>
''' Internet Explorer facts read from the registry.
''' </summary>
Public Module IETools

    ''' <summary>
    ''' Returns the major version of Internet Explorer (svcVersion, else Version, of the
    ''' Internet Explorer key), or 0 when it is not installed.
    ''' </summary>
    Public Function GetIEVersion() As Integer
        Dim ErrorMessage As String = ""
        Dim Version As String = GetRegistryKeyValue(Of String)("SOFTWARE\Microsoft\Internet Explorer", "svcVersion", "", ErrorMessage, RegRootNames.HKEY_LOCAL_MACHINE)
        If Version = "" Then Version = GetRegistryKeyValue(Of String)("SOFTWARE\Microsoft\Internet Explorer", "Version", "", ErrorMessage, RegRootNames.HKEY_LOCAL_MACHINE)
        Return CInt(Val(Version.Split("."c)(0)))
    End Function

End Module
