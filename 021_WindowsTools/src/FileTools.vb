Imports System.IO
Imports System.Text

''' <summary>
''' ComClass exposes this class to COM under these fixed GUIDs; changing them breaks clients
''' registered against the old ones.
''' </summary>
<ComClass(FileTools.ClassId, FileTools.InterfaceId, FileTools.EventsId)> _
Public Class FileTools

#Region "COM GUIDs"
    Public Const ClassId As String = "571EC37B-9C59-4961-8607-AC3B43A19DA4"
    Public Const InterfaceId As String = "785AB8B1-BA3B-4e5f-AF2D-DB1E9C0DEF64"
    Public Const EventsId As String = "3AE02EEE-08BC-48c7-AEF2-27555C0CACB4"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Ελέγχει αν το αρχείο είναι ήδη ανοιχτό.
    ''' </summary>
    ''' <param name="filename">Η διαδρομή ή το όνομα του αρχείου.</param>
    ''' <returns>Boolean</returns>
    Public Function IsFileAlreadyOpen(ByVal filename As String) As Boolean

        Try
            ' FileShare.None makes the open fail while any other process holds a handle, so a
            ' failure here is read as "open".
            Dim fs As System.IO.FileStream = System.IO.File.Open(filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            ' Releases the exclusive handle at once so the check itself leaves the file unlocked.
            fs.SafeFileHandle.Close()
            Return False


        Catch ex As IO.FileNotFoundException
            ' A missing file is also reported as open.
            Return True
        Catch ex As Exception
            ' Any other failure, such as denied access or a bad path, also returns True.
            Return True
        End Try

    End Function


    ''' <summary>
    ''' Αποθηκεύει μια συμβολοσειρά (String) σε αρχείο κειμένου.
    ''' </summary>
    ''' <param name="FullFilePath">Η πλήρης διαδρομή ή μόνο το όνομα του αρχείου.</param>
    ''' <param name="StringToSave">Κείμενο που θα αποθηκευθεί.</param>
    ''' <param name="EncodingToUse">Ο Χαρακτήρας κωδικοποίησης που θα χρειαστεί για να αποθηκευθεί το αρχείο.</param>
    ''' <example>
    ''' SaveStringInTextFile("Objects.txt",Τ1.Text , Encoding.GetEncoding(737))
    ''' </example>
    Public Sub SaveStringInTextFile(ByVal FullFilePath As String, ByVal StringToSave As String, ByVal EncodingToUse As Encoding)
        Try
            If My.Computer.FileSystem.FileExists(FullFilePath) Then
                My.Computer.FileSystem.DeleteFile(FullFilePath)
            End If

            ' Create an instance of StreamWriter to write text to a file.
            Using sw As StreamWriter = New StreamWriter(FullFilePath, False, EncodingToUse)
                ' Write to the file using the Write method.
                sw.Write(StringToSave)
            End Using
        Catch ex As Exception
            ' Errors are shown to the user and never thrown, so the caller cannot tell that the
            ' save failed.
            MsgBox("SaveStringInTextFile : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Διαβάζει ένα αρχείο κειμένου και επιστρέφει τα περιεχόμενα του αρχείου ως μια συμβολοσειρά (String).
    ''' </summary>
    ''' <param name="FullFilePath">Η πλήρης διαδρομή ή μόνο το όνομα του αρχείου.</param>
    ''' <param name="EncodingToUse">Ο Χαρακτήρας κωδικοποίησης που θα χρειαστεί για να διαβαστεί το αρχείο.</param>
    ''' <example>
    ''' F1200_Fpa.Text = GetStringFromTextFile("Objects.txt", Encoding.GetEncoding(737))
    ''' </example>
    Public Function GetStringFromTextFile(ByVal FullFilePath As String, ByVal EncodingToUse As Encoding) As String
        Dim TextToReturn As String = ""
        Try
            If My.Computer.FileSystem.FileExists(FullFilePath) = True Then
                Using sr As System.IO.StreamReader = New StreamReader(FullFilePath, EncodingToUse)
                    TextToReturn = sr.ReadToEnd()
                End Using
            Else
                MsgBox("GetStringFromTextFile : Το αρχείο " & FullFilePath & " δεν υπάρχει.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("GetStringFromTextFile : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' Returns "" when the file is missing or unreadable, the same as for an empty file.
        Return TextToReturn
    End Function

End Class
