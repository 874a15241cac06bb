' Stand-in for the BB FlashBack player ActiveX control (interop AxBBFlashBackPlayer.AxFBPlayer) that the
' grading forms c_FreeTextQuestions and c_VocSpellWordCorrect of 018_SMTools host to play a student's
' recording. The player can't be had here: this is a plain Windows Forms control with only the members
' those forms call. It loads a file that exists; Play and Stop make no sound.

''' <summary>
''' Arguments of the player's OnPause event; frameNum is the frame at which playback paused. The
''' stand-in plays no sound, so it never pauses and never raises the event.
''' </summary>
Public Class _IFBPlayerEvents_OnPauseEvent
    Public frameNum As Integer
End Class

Public Class AxFBPlayer
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Public Event OnPause(ByVal sender As Object, ByVal e As _IFBPlayerEvents_OnPauseEvent)

    ''' <summary>
    ''' The designer state of the ActiveX control; kept and not used.
    ''' </summary>
    Public Property OcxState As AxHost.State

    Public Property Filename As String = ""

    ''' <summary>
    ''' True when Filename names a file that exists.
    ''' </summary>
    Public Function LoadFile() As Boolean
        Return Filename <> "" AndAlso System.IO.File.Exists(Filename)
    End Function

    Public Sub Play()
    End Sub

    Public Sub [Stop]()
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
