' Collects a username, password and remember-me choice in a dialog. When both defaults are
' supplied, it counts down and submits them unless the user presses a key in either box first. The
' caller reads Username_Given, Password_Given, IsRememberMeChecked and EnterButtonPressed after
' the form closes, and the first three are filled only on the submit path.
Imports System.Windows.Forms
Imports frmTools.FormTools

Public Class LogInForm
    Public Username_Given As String
    Public Password_Given As String
    ''' <summary>
    ''' Stays False unless the submit path runs, so closing through the Exit button or the window
    ''' frame reads as a cancel.
    ''' </summary>
    Public EnterButtonPressed As Boolean = False
    Public IsRememberMeChecked As Boolean
    Public SecondsToAutoLogin As Integer

    Sub New(Optional DefaultUsername As String = "",
            Optional DefaultPassword As String = "",
            Optional ByVal RememberMeOn As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Username.Text = DefaultUsername
        Password.Text = DefaultPassword
        RememberMe.Checked = RememberMeOn
        SecondsToAutoLogin = 10

        ' The countdown is armed only when both defaults are non-empty; if either is blank, the
        ' label stays hidden and the user must submit by hand.
        If (DefaultUsername <> "") And (DefaultPassword <> "") Then
            AutoLoginTimer.Enabled = True
            AutoLoginTimer.Start()
            AutoLoginTimeoutLabel.Text = "Αυτόματη είσοδος σε " + CStr(SecondsToAutoLogin) + """"
            AutoLoginTimeoutLabel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the control values into public fields before Close so the caller can still read them
    ''' after the form is gone. The button, Enter in the password box and the end of the countdown
    ''' all submit through here.
    ''' </summary>
    Private Sub ExitWithEnterButtonPressed()
        Username_Given = Username.Text
        Password_Given = Password.Text
        IsRememberMeChecked = RememberMe.Checked
        EnterButtonPressed = True
        Me.Close()
    End Sub
    Private Sub EnterButton_Click(sender As Object, e As EventArgs) Handles EnterButton.Click
        ExitWithEnterButtonPressed()
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        EnterButtonPressed = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any key in either box cancels the countdown, so the form never submits on its own while the
    ''' user is editing.
    ''' </summary>
    Private Sub Username_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Username.KeyPress
        DisableAutologinTimer()

        ' Enter moves focus to the password box, and Handled stops the form from processing the
        ' key any further.
        If e.KeyChar = ChrW(13) Then
            Password.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub Password_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Password.KeyPress
        DisableAutologinTimer()

        ' Enter submits only when the username is non-empty; a blank password is allowed.
        If e.KeyChar = ChrW(13) AndAlso Username.Text <> "" Then
            EnterButton_Click(sender, e)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Stops the countdown on every kind of close, so no tick can fire against a closing form.
    ''' </summary>
    Private Sub LogInForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        AutoLoginTimer.Stop()
    End Sub

    Private Sub LogInForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CreateAndConnectToolTip("Τι σημαίνει αυτή η επιλογή.",
                                "ΠΡΟΣΟΧΗ! Θα πρέπει να ενεργοποιήσετε αυτή την επιλογή μόνο στην περίπτωση που αυτός ο υπολογιστής είναι δικός σας και κανένας άλλος δεν έχει πρόσβαση." + vbCrLf +
                                "Ενεργοποιώντας αυτή την επιλογή ο Global Manager θα θυμάται τα στοιχεία εισόδου που έχετε βάλει και δεν θα χρειάζεται να τα βάζετε κάθε φορά που τον ανοίγετε.",
                                RememberMe)
    End Sub

    Private Sub DisableAutologinTimer()
        AutoLoginTimer.Stop()
        AutoLoginTimeoutLabel.Visible = False
    End Sub

    Private Sub AutoLoginTimer_Tick(sender As Object, e As EventArgs) Handles AutoLoginTimer.Tick
        ' Each tick lowers the count and refreshes the label; starting from 10, the tenth tick
        ' reaches 0. The timer is stopped before submitting so no further tick runs during the
        ' close.
        SecondsToAutoLogin -= 1
        AutoLoginTimeoutLabel.Text = "Αυτόματη είσοδος σε " + CStr(SecondsToAutoLogin) + """"
        If SecondsToAutoLogin = 0 Then
            AutoLoginTimer.Stop()
            ExitWithEnterButtonPressed()
        End If
    End Sub
End Class
