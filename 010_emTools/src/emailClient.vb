' Sends mail through SmtpClient, either with server and account details supplied by the caller or
' from one of three built-in sender accounts whose details are stored encrypted and decrypted on
' each send. The constructor stores a usage password and fills the account table. Every send first
' checks that password and returns quietly if it does not match. Failures are caught rather than
' thrown and reported through ErrorMessage, which also shows a message box in debug mode.
Option Explicit On
Imports System.Net.Mail
Imports System.Math

''' <summary>
''' Emailing για την αποστολή email. Ο client είναι ήδη ενσωματωμένος/υποστηριζόμενος χωρίς αυθεντικοποίηση η για πόρτα 587 με TLS (επορκι στο Gmail). Θα ήταν δυνατόν να υποστηριχθεί και πόρτα 25 (χωρίς σύνδεση) και με SSL, αλλά δε δίνουν υπηρεσίες οι περισσότεροι πάροχοι.
''' </summary>
Public Class emailClient
    ''' <summary>
    ''' Values start at 1 so each member indexes a row of emailAccountsInfo directly, and row 0
    ''' stays unused.
    ''' </summary>
    Enum emailAccounts
        infogartanixgr = 1
        salesgartanixgr
        supportgartanixgr
    End Enum
    Private DebugMode As Boolean
    Private ErrMsg As String
    ''' <summary>
    ''' Holds the last failure text; a later successful send does not clear it, so callers should
    ''' use a fresh instance for each attempt they check.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return ErrMsg
        End Get
        Set(ByVal value As String)
            ' In debug mode the message box blocks until it is dismissed, before the value is
            ' stored.
            If DebugMode Then MsgBox(value, MsgBoxStyle.Exclamation)
            ErrMsg = value
        End Set
    End Property
    Private UsagePassword As String
    ''' <summary>
    ''' Each filled row of emailAccountsInfo holds, by column, the sender address (0), login name
    ''' (1), password (2) and display name (3), and rows follow the emailAccounts values.
    ''' </summary>
    Sub New(ByVal UsagePassword As String, Optional ByVal DebugMode As Boolean = False)
        Me.DebugMode = DebugMode
        Me.UsagePassword = UsagePassword
        ' The same Encrypt instance decrypts both the account table and caller-supplied encrypted
        ' passwords.
        Enc = New sTools.Encrypt("00105105400100104<5<:04Z4<51049")
        emailAccountsInfo(1, 0) = "10311210=1111=1F4G111031121151041150b0A10[02001"
        emailAccountsInfo(1, 1) = "10311210=1111=1F4G111031121151041150b0A10[02001"
        emailAccountsInfo(1, 2) = "0010F0U0010010V0K0010Y0G051049"
        emailAccountsInfo(1, 3) = "Πληροφορίες GartaNix"
        emailAccountsInfo(2, 0) = "11211=1<b11110311G1510[020b04G0410211<A10[15"
        emailAccountsInfo(2, 1) = "11211=1<b11110311G1510[020b04G0410211<A10[15"
        emailAccountsInfo(2, 2) = "0010F0U0010010V0K0010Y0G051049"
        emailAccountsInfo(2, 3) = "Πωλήσεις GartaNix"
        emailAccountsInfo(3, 0) = "00111111511=1Pb11<0100111210211311310[0300111511FA11211511F4G04"
        emailAccountsInfo(3, 1) = "00111111511=1Pb11<0100111210211311310[0300111511FA11211511F4G04"
        emailAccountsInfo(3, 2) = "0010F0U0010010V0K0010Y0G051049"

        emailAccountsInfo(3, 3) = "Υποστήριξη GartaNix"

    End Sub


    ''' <summary>
    ''' Αποστολή email στον ορισμένο από τους χειριστές δικαιούχο.
    ''' </summary>
    ''' <param name="FromemailHost">'smtp.gmail.com</param>
    ''' <param name="FromemailPort">την πόρτα για το συγκεκριμένο google/gmail είναι 587</param>
    ''' <param name="FromemailPasswordIsEncrypted">Εάν false, τότε τη διαβάζει ως καθαρό κείμενο.</param>
    Public Sub SendEmail(Fromemail As String, FromemailDisplayName As String, FromemailUsername As String, FromemailPassword As String, FromemailPasswordIsEncrypted As Boolean, FromemailPort As Integer, FromemailHost As String, FromemailEnableSsl As Boolean, ToEmailAddress As String, SubjectText As String, BodyText As String, IsBodyHtml As Boolean, Optional FileAttachments() As String = Nothing, Optional ccEmailAddress As String = "", Optional bccEmailAddress As String = "")
        ' A mismatched usage password ends the call before any SMTP work and leaves ErrorMessage
        ' unchanged.
        If Not IsUsagePasswordOk() Then Exit Sub
        Dim DecryptFlag As Boolean
        ' Declared outside the Try so the Finally block can dispose whatever was created before a
        ' failure.
        Dim SmtpServer As SmtpClient = Nothing
        Dim mail As MailMessage = Nothing
        Try
            SmtpServer = New SmtpClient()
            If FromemailPasswordIsEncrypted Then FromemailPassword = Enc.DecryptString(FromemailPassword, DecryptFlag)
            SmtpServer.Credentials = New Net.NetworkCredential(FromemailUsername, FromemailPassword)
            SmtpServer.Port = FromemailPort
            SmtpServer.Host = FromemailHost
            SmtpServer.EnableSsl = FromemailEnableSsl
            mail = New MailMessage()
            mail.From = New MailAddress(Fromemail, FromemailDisplayName)
            ' Empty cc or bcc strings are skipped; a non-empty one may hold several
            ' comma-separated addresses.
            If ccEmailAddress <> "" Then mail.CC.Add(ccEmailAddress)
            If bccEmailAddress <> "" Then mail.Bcc.Add(bccEmailAddress)
            mail.To.Add(ToEmailAddress)
            mail.IsBodyHtml = IsBodyHtml
            mail.Subject = SubjectText
            mail.Body = BodyText
            Dim SendEmailIsOK = True
            ' A missing attachment path prompts the user: Yes skips that file and continues, and
            ' No stops the loop and cancels sending. For example, with paths a (exists), b
            ' (missing, answered Yes) and c (exists), the mail goes out with a and c.
            If FileAttachments IsNot Nothing Then
                For i = 0 To FileAttachments.Count - 1
                    If My.Computer.FileSystem.FileExists(FileAttachments(i)) Then
                        mail.Attachments.Add(New Attachment(FileAttachments(i)))
                    Else
                        Dim Ans = MsgBox("Το αρχείο " & FileAttachments(i) & " δεν υπάρχει. Να γίνει η αποστολή του email;", MsgBoxStyle.YesNo)
                        If Ans = MsgBoxResult.No Then
                            SendEmailIsOK = False
                            Exit For
                        End If
                    End If

                Next
            End If
            ' A send cancelled by the user is not treated as an error, so ErrorMessage stays
            ' untouched.
            If SendEmailIsOK Then SmtpServer.Send(mail)
        Catch ex As Exception
            ' Any exception, from a malformed address to an SMTP failure, is stored with the
            ' method name as prefix instead of propagating.
            ErrorMessage = "SendEmail : " & ex.Message
        Finally
            If mail IsNot Nothing Then mail.Dispose()
            If SmtpServer IsNot Nothing Then SmtpServer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Αποστολή email από τους χειριστές δικαιούχους.
    ''' </summary>
    ''' <param name="AccountToUseAsSender">Από ποιον λογαριασμό θα γίνει η αποστολή</param>
    Public Sub SendEmail(AccountToUseAsSender As emailAccounts, ToEmailAddress As String, SubjectText As String, BodyText As String, IsBodyHtml As Boolean, Optional ccEmailAddress As String = "", Optional bccEmailAddress As String = "")
        ' The enum value selects the table row, and the server settings are fixed in code rather
        ' than taken from the caller.
        If Not IsUsagePasswordOk() Then Exit Sub
        Dim DecryptFlag As Boolean
            Try
                Dim SmtpServer As New SmtpClient()
                Dim mail As New MailMessage()
            ' Login name and password come from columns 1 and 2 of the chosen row and are
            ' decrypted on every call.
            SmtpServer.Credentials = New Net.NetworkCredential(Enc.DecryptString(emailAccountsInfo(AccountToUseAsSender, 1), DecryptFlag), Enc.DecryptString(emailAccountsInfo(AccountToUseAsSender, 2), DecryptFlag))
            SmtpServer.Port = 587
            SmtpServer.Host = "smtp.gmail.com"
            ' With port 587, EnableSsl makes SmtpClient upgrade the connection through STARTTLS
            ' before authenticating.
            SmtpServer.EnableSsl = True
            mail = New MailMessage()
            mail.From = New MailAddress(Enc.DecryptString(emailAccountsInfo(AccountToUseAsSender, 0), DecryptFlag), Enc.DecryptString(emailAccountsInfo(AccountToUseAsSender, 3), DecryptFlag))
            If ccEmailAddress <> "" Then mail.CC.Add(ccEmailAddress)
            If bccEmailAddress <> "" Then mail.Bcc.Add(bccEmailAddress)
            mail.To.Add(ToEmailAddress)
            mail.IsBodyHtml = IsBodyHtml
            mail.Subject = SubjectText
            mail.Body = BodyText
            SmtpServer.Send(mail)
        Catch ex As Exception
                ErrorMessage = "SendEmail : " & ex.Message
            End Try
    End Sub


    Private Enc As sTools.Encrypt
    ''' <summary>
    ''' Bounds of 4 give indices 0 to 4 in both dimensions, but only rows 1 to 3 and columns 0 to 3
    ''' are filled.
    ''' </summary>
    Private emailAccountsInfo(4, 4) As String

    '##########################################################################################################
    Private Function IsUsagePasswordOk() As Boolean
        ' The constructor argument must equal this fixed string exactly for either send overload
        ' to proceed.
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
