''' <summary>
''' Reads registry values under a root key chosen by name.
''' </summary>
Public Module RegistryTools

    Public Enum RegRootNames
        HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE
    End Enum

    ''' <summary>
    ''' Returns the value ValueName of RootKey\KeyPath converted to T, or DefaultValue when the key
    ''' or the value is missing. A value that can't be read or converted also gives DefaultValue,
    ''' with the reason in ErrorMessage; otherwise ErrorMessage is "".
    ''' </summary>
    Public Function GetRegistryKeyValue(Of T)(ByVal KeyPath As String, ByVal ValueName As String, ByVal DefaultValue As T, ByRef ErrorMessage As String, Optional ByVal RootKey As RegRootNames = RegRootNames.HKEY_CURRENT_USER) As T
        ErrorMessage = ""
        Try
            Dim Value As Object = My.Computer.Registry.GetValue(RootKey.ToString & "\" & KeyPath, ValueName, Nothing)
            If Value Is Nothing Then Return DefaultValue
            Return CType(Convert.ChangeType(Value, GetType(T)), T)
        Catch ex As Exception
            ErrorMessage = "GetRegistryKeyValue : " & ex.Message
            Return DefaultValue
        End Try
    End Function

End Module
