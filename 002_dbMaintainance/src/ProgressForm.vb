''' <summary>
''' Declares a form class with no members defined in this code.
''' </summary>
Public Class ProgressForm

End Class
