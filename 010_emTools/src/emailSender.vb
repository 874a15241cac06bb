Imports System.Net.Mail
Imports System.Net

Public Module emailSender
    ''' <summary>
    ''' Every failure, including a bad address or a refused sign-in, is caught and only logged to
    ''' the console. Callers never get an exception and cannot tell failure from success.
    ''' </summary>
    Public Sub SendEmailUsingGmail(
        senderEmail As String,
        senderEmailDisplayString As String,
        emailAppPasswordEncrypted As String,
        recipientEmail As String,
        Subject As String,
        Body As String,
        Optional mailhost As String = "smtp.gmail.com",
        Optional mailport As Integer = 587,
        Optional EnableSSL As Boolean = True)

        Try
            ' Create the MailMessage object
            Using mail As New MailMessage()

            ' Set From address
            mail.From = New MailAddress(senderEmail, senderEmailDisplayString)

            ' Add recipient
            mail.To.Add(recipientEmail)

            ' Set subject
            mail.Subject = Subject

            ' Set body content (can be HTML if Body param is HTML formatted)
            mail.Body = Body

            ' Optionally, set if the body is HTML or plain text
            mail.IsBodyHtml = True

            ' Configure SMTP client
            Using smtp As New SmtpClient(mailhost, mailport)

            ' The key must match the one the stored password was encrypted with.
            Dim encrypt = New sTools.Encrypt("00105105400100104<5<:04Z4<51049")

            smtp.Credentials = New NetworkCredential(senderEmail, encrypt.DecryptString(emailAppPasswordEncrypted, False))

            GC.Collect()

            ' SmtpClient upgrades with STARTTLS, so this suits port 587. It does not support
            ' implicit TLS on port 465.
            smtp.EnableSsl = EnableSSL
            GC.Collect()
            smtp.Send(mail)

            Console.WriteLine("Order notification email sent successfully!")
            smtp.Dispose()
            GC.Collect()
            End Using
            End Using

        Catch ex As Exception
            Console.WriteLine("emailSender.SendEmailUsingGmail Error sending email: " & ex.Message)
        End Try

    End Sub

End Module
