''' <summary>
''' A class named FocusForm whose body declares no members or base type.
''' </summary>
Public Class FocusForm

End Class
