''' <summary>
''' Control Name is set to "pcCreate", not this class name.
''' </summary>
Public Class pcCreate_disabled

End Class
