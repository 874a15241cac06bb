Imports System.Net
Imports System.Net.Sockets
Imports emTools

' A local SMTP server (Debian's aiosmtpd) on GNX_HOST that keeps each mail it receives in a
' maildir, where the tests read what arrived. aiosmtpd adds the envelope's recipients as X-RcptTo.
Public Class MailServer
    Implements IDisposable

    Public ReadOnly Host As String
    Public ReadOnly Port As Integer
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "gnx-mail-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        Me.New(If(Environment.GetEnvironmentVariable("GNX_HOST"), "127.0.0.1"), 0, False)
    End Sub

    ' On Host:Port (0: a free port); with StartTls, tests/SmtpStartTls.py with the certificate for
    ' smtp.gmail.com that .ci/run made and this machine trusts.
    Friend Sub New(Host As String, Port As Integer, StartTls As Boolean)
        Me.Host = Host
        Directory.CreateDirectory(Work)
        If Port = 0 Then
            Dim l As New TcpListener(IPAddress.Parse(Host), 0)
            l.Start()
            Port = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
        End If
        Me.Port = Port
        Dim psi As New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l " & Host & ":" & Port & " -c aiosmtpd.handlers.Mailbox " & Path.Combine(Work, "mail")) With {.UseShellExecute = False}
        If StartTls Then
            psi.Arguments = """" & Path.Combine(BinDir, "..", "tests", "SmtpStartTls.py") & """ " & Host & " " & Port & " " & Path.Combine(Work, "mail") & " /etc/ssl/gnx-smtp/smtp.crt /etc/ssl/gnx-smtp/smtp.key"
        End If
        Server = Process.Start(psi)
        Dim sw = Stopwatch.StartNew()
        Do
            Try
                Using c As New TcpClient(Host, Port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Loop While sw.Elapsed.TotalSeconds < 20
        Throw New Exception("aiosmtpd did not start")
    End Sub

    ''' <summary>The mails received so far, as the server stored them.</summary>
    Public Function Received() As String()
        Dim d = Path.Combine(Work, "mail", "new")
        If Not Directory.Exists(d) Then Return {}
        Return Directory.GetFiles(d).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit(5000)
        If Directory.Exists(Work) Then Directory.Delete(Work, True)
    End Sub
End Class

Public Class EmToolsTests
    Implements IClassFixture(Of MailServer)
    Private Const UsagePassword As String = "00105105400100104<5<:04Z4<51049"
    Private ReadOnly Smtp As MailServer

    Public Sub New(server As MailServer)
        Smtp = server
    End Sub

    Private Function ReceivedWith(subject As String) As String()
        Return Smtp.Received().Where(Function(m) m.Contains("Subject: " & subject)).ToArray()
    End Function

    ' emailClient.SendEmail with the SMTP account given: the password comes encrypted, the mail
    ' reaches To, Cc and Bcc with its attachment; a wrong usage password sends nothing.
    <Fact>
    Public Sub EmailClientSendsThroughTheGivenServer()
        Dim attachment = Path.Combine(Smtp.Work, "report.txt")
        File.WriteAllText(attachment, "attached report")
        Dim Enc As New sTools.Encrypt(UsagePassword)
        Dim em As New emailClient(UsagePassword)
        em.SendEmail("info@gartanix.test", "GartaNix", "info@gartanix.test", Enc.EncryptString("secret"), True, Smtp.Port, Smtp.Host, False,
                     "center@school.test", "Client test", "<b>body text</b>", True, {attachment}, "cc@school.test", "bcc@school.test")
        Assert.Equal(Nothing, em.ErrorMessage)
        Dim mail = Assert.Single(ReceivedWith("Client test"))
        Assert.Contains("X-MailFrom: info@gartanix.test", mail)
        Assert.Contains("X-RcptTo: center@school.test, cc@school.test, bcc@school.test", mail)
        Assert.Contains("To: center@school.test", mail)
        Assert.Contains("<b>body text</b>", mail)
        Assert.Contains("report.txt", mail)
        Assert.DoesNotContain("Bcc:", mail)

        Dim refused As New emailClient("wrong password")
        refused.SendEmail("info@gartanix.test", "GartaNix", "info@gartanix.test", "secret", False, Smtp.Port, Smtp.Host, False,
                          "center@school.test", "Refused test", "body", False)
        Assert.Empty(ReceivedWith("Refused test"))
    End Sub

    ' emailSender.SendEmailUsingGmail as PayDetailsForm calls it, with host, port and SSL of
    ' tblGMApp_SalesParams: the payment notice arrives as HTML from the sales account's name.
    <Fact>
    Public Sub EmailSenderSendsThePaymentNotice()
        Dim Enc As New sTools.Encrypt(UsagePassword)
        emailSender.SendEmailUsingGmail("sales@gartanix.test", "Sales", Enc.EncryptString("app password"), "orders@gartanix.test",
                                        "Payment notice", "<html><body><p>Amount : 20</p></body></html>", Smtp.Host, Smtp.Port, False)
        Dim mail = Assert.Single(ReceivedWith("Payment notice"))
        Assert.Contains("From: ""Sales"" <sales@gartanix.test>", mail)
        Assert.Contains("X-RcptTo: orders@gartanix.test", mail)
        Assert.Contains("text/html", mail)
        Assert.Contains("<p>Amount : 20</p>", mail)
    End Sub
End Class
