' The screen of the Office stand-in: while Excel or Word is visible, each of its workbooks and
' documents is shown as a text file of the folder ~/Office, in the plain text that the workbook's
' SaveAs or the document's ExportAsFixedFormat writes. A new workbook's file is Book1.txt, Book2.txt
' …, a new document's Document1.txt …, one opened from a file takes that file's name ("list.xls -
' 1.txt"); the number is the first free one, so earlier files stay.
Namespace Microsoft.Office.Interop

    Friend Module ShownFiles
        Friend ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Office")

        ''' <summary>
        ''' Creates and returns the first free file of the folder named Prefix and a number.
        ''' </summary>
        Friend Function Claim(ByVal Prefix As String) As String
            Directory.CreateDirectory(Folder)
            For Number As Integer = 1 To Integer.MaxValue
                Dim Candidate As String = Path.Combine(Folder, Prefix & Number & ".txt")
                Try
                    If Not File.Exists(Candidate) Then
                        File.Open(Candidate, FileMode.CreateNew).Close()
                        Return Candidate
                    End If
                Catch ex As IOException When File.Exists(Candidate)
                End Try
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The length and last-write time of a file ("" when there is none), to tell whether
        ''' someone changed it.
        ''' </summary>
        Friend Function Stamp(ByVal FileName As String) As String
            Dim Info As New FileInfo(FileName)
            Return If(Info.Exists, Info.Length & " " & Info.LastWriteTimeUtc.Ticks, "")
        End Function
    End Module

End Namespace
