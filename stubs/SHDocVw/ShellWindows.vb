' Stand-in for SHDocVw (Microsoft Internet Controls): the shell's list of open Explorer and
' Internet Explorer windows. There is no Windows shell here, so the list is empty; the members
' are those that 021 WindowsTools calls.
Namespace SHDocVw

    Public Class InternetExplorer
        Public Property FullName As String = ""
        Public Property LocationName As String = ""
        Public Property LocationURL As String = ""
        Public Property HWND As Integer
        Public Property Document As Object
    End Class

    Public Class ShellWindowsClass
        Implements IEnumerable

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New InternetExplorer() {}.GetEnumerator
        End Function
    End Class

End Namespace
