' Pauses and resumes a session, each call first gated by IsUsagePasswordOk and reporting failure
' as False plus ErrorMessage. Pause closes the session only when exactly one edu object is open
' and it is the platform's navigation object, then sets SessionPaused; resume calls SessionStart
' and clears it.
Option Strict Off
Option Explicit On
Partial Public Class oldStudent

    Public Function SessionPause() As Boolean
        Dim Result As Boolean
        Dim CurrentEduObject As eduObjectInfo

        If Not IsUsagePasswordOk() Then Return False

        Result = False

        ' Zero or several open objects both take the SessionPause1 branch.
        If cEduObjects.Count = 1 Then
            CurrentEduObject = cEduObjects(0)

            If CurrentEduObject.EnotitaID = PlatformEnotita And CurrentEduObject.SubCategoryID = PlatformSubCategory Then
                ' If SessionClose(False) fails, SessionPaused keeps its value and no new message
                ' is set here.
                If SessionClose(False) Then
                    SessionPaused = True
                    Result = True
                End If
            Else
                ErrorMessage = "SessionPause2. Δεν μπορεί να γίνει παύση αν δεν είμαστε στο εκπαιδευτικό αντικείμενο της πλοήγησης της πλατφόρμας."
            End If
        Else
            ErrorMessage = "SessionPause1. Δεν μπορεί να γίνει παύση αν δεν είμαστε σε root εκπαιδευτικό αντικείμενο."
        End If

        Return Result
    End Function

    Public Function SessionResume() As Boolean
        Dim Result As Boolean

        If Not IsUsagePasswordOk() Then Return False

        Result = False      'Αρχικοποιήσεις

        If SessionStart() Then
            SessionPaused = False
            Result = True
        Else
            ' Keeps the message SessionStart left and prefixes where it passed.
            ErrorMessage = "SessionResume. " & ErrorMessage
        End If

        Return Result
    End Function

    Private Function StartAutoUpdateThread() As Boolean
        Dim Result As Boolean

        If Not IsUsagePasswordOk() Then Return False

        Result = False

        Try
            AutoUpdateThread = New Threading.Thread(AddressOf AutoUpdateSub)
            ' Exceptions thrown later inside AutoUpdateSub run on the new thread and are not
            ' caught by this Try.
            AutoUpdateThread.Start()
            Result = True
        Catch ex As Exception
            ErrorMessage = "StartAutoUpdateThread. " & ex.Message
        End Try

        Return Result
    End Function

End Class
