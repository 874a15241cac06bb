''' <summary>
''' Clicking the button sends one fixed HTML test message from a built-in sender account, then shows
''' success or the client's error text.
''' </summary>
Public Class TestForm

    Private Sub SendTestEmail_Click(sender As System.Object, e As System.EventArgs) Handles SendTestEmail.Click
        Dim email = New emailClient(UsagePassword:="00105105400100104<5<:04Z4<51049", DebugMode:=False)
        Dim BodyText = "δοκιμή <b> κείμενο με έντονα γράμματα </b>"
        email.SendEmail(AccountToUseAsSender:=emailClient.emailAccounts.infogartanixgr, ToEmailAddress:="support@gartanix.gr", SubjectText:="Προς την υποστήριξη GartaNix", BodyText:=BodyText, IsBodyHtml:=True)
        ' ErrorMessage is only assigned when sending throws, so an empty value is read here as
        ' success.
        If email.ErrorMessage = "" Then
            MsgBox("Email send OK!!", MsgBoxStyle.Information)
        Else
            MsgBox("Error sending email : " & email.ErrorMessage, MsgBoxStyle.Exclamation)

        End If

    End Sub

End Class
