' Provides an empty handler for image load failures, so such failures pass without action.
Imports System.Windows
Imports System.Threading.Thread
Imports System.IO.File
Imports System.Data.OleDb
Public Class myXPS

    Private Sub Button_ImageFailed(ByVal sender As Object, ByVal e As System.Windows.ExceptionRoutedEventArgs)
    End Sub
End Class
