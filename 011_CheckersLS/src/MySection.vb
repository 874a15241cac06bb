''' <summary>
''' Holds one section name, set by the constructor and left publicly writable afterward.
''' </summary>
Public Class MySection
    Public Section As String
    Public Sub New(ByVal newName As String)
        Section = newName
    End Sub
End Class
