' Serves as a menu window for database maintenance. It receives a MySQL server host, user and
' password as strings when constructed, and hands those same three values to whichever maintenance
' form a button opens. Each button handler builds a fresh form and shows it without waiting.
' Several tools, or several copies of one tool, can therefore be open at once against the same
' connection settings. One further button does not touch the database at all and instead sends a
' fixed HTML message through the email client library.
Imports MySql.Data.MySqlClient
Imports sTools.StringTools
Imports frmTools.CustomForms
Imports emTools.emailClient

Public Class MaintainanceMenu

    ''' <summary>
    ''' Connection settings read by every form-opening click handler. They are public, so anything
    ''' that reassigns them changes what the next opened form receives, while forms already open
    ''' keep the values they were given.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' Stores the three connection values only after InitializeComponent has built the controls.
    ''' The click handlers read the fields later, at click time, so they see whatever was stored
    ''' here unless it has since been reassigned.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, _
    ByVal mySQLUsers As String, _
    ByVal mySQLUsersPasswords As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub

    Private Sub RecordsDataCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles RecordsDataCheck.Click
        ' A new instance is created on every click and shown non-modally with Show, so the menu
        ' stays usable and the handler returns without waiting for the form to close.
        Dim RecordsDataCheckFrm As New RecordsDataCheckForm(mySQLServerHost, _
                                                            mySQLUsers, _
                                                            mySQLUsersPasswords)
        RecordsDataCheckFrm.Show()
    End Sub

    Private Sub UsersHoursCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles UsersHoursCheck.Click
        Dim UsersHoursCheckFrm As New UserHoursCheckForm(mySQLServerHost, _
                                                         mySQLUsers, _
                                                         mySQLUsersPasswords)
        UsersHoursCheckFrm.Show()
    End Sub

    Private Sub AutoFillStudents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles AutoFillStudents.Click
        Dim AutoFillUsersFrm As New AutoFillUsersForm(mySQLServerHost, _
                                                      mySQLUsers, _
                                                      mySQLUsersPasswords)
        AutoFillUsersFrm.Show()
    End Sub

    Private Sub GradesFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles GradesFix.Click
        Dim FixAllGradesFrm As New FixAllGrades(mySQLServerHost, _
                                                mySQLUsers, _
                                                mySQLUsersPasswords)
        FixAllGradesFrm.Show()
    End Sub

    Private Sub SpecialQueries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles SpecialQueries.Click
        ' Unlike the other tools, this form takes an extra leading argument, passed here as an
        ' empty string, ahead of the same three connection values.
        Dim SpecialQueries As New SpecialQueriesForm("", mySQLServerHost, _
                                                 mySQLUsers, _
                                                 mySQLUsersPasswords)
        SpecialQueries.Show()
    End Sub

    ''' <summary>
    ''' Follows the same open-and-show pattern as the other buttons, even though the button name and
    ''' the form name differ.
    ''' </summary>
    Private Sub HomeResellerReturnHours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HomeResellerReturnHours.Click
        Dim HomeReturnHoursFrm As New HomeReturnHoursForm(mySQLServerHost, _
                                                mySQLUsers, _
                                                mySQLUsersPasswords)
        HomeReturnHoursFrm.Show()
    End Sub

    Private Sub emailTestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles emailTestButton.Click
        ' The client is built from a constant first argument and False; this handler uses nothing
        ' from the stored connection fields.
        Dim emClient As New emTools.emailClient("00105105400100104<5<:04Z4<51049", False) 'just for testing
        ' The message is one HTML string literal; each doubled quote is the Visual Basic escape
        ' for a single quote character inside the string.
        Dim body As String = "<div id="":7ai"" class=""Am Al editable LW-avf tS-tW"" hidefocus=""true"" aria-label=""Message Body"" g_editable=""true"" role=""textbox"" aria-multiline=""true"" contenteditable=""true"" tabindex=""1"" style=""direction: ltr; min-height: 266px;"" itacorner=""6,7:1,1,0,0"" spellcheck=""false""><div class=""gmail_default"" style=""font-family:trebuchet ms,sans-serif""><div dir=""ltr""><div class=""gmail_default""><div dir=""ltr""><div class=""gmail_default""><div dir=""ltr""><div class=""gmail_default""><div dir=""ltr""><div class=""gmail_default""><div dir=""ltr""><div class=""gmail_default""><div dir=""ltr""><div class=""gmail_default""><div dir=""ltr""><div class=""gmail_default"">Αγαπητέ συνεργάτη,</div><div class=""gmail_default""><br></div><div class=""gmail_default"">Η υπηρεσία των School μαθητών που είναι τώρα ενεργή για το φροντιστήριό σας πρόκειται να λήξει σε μερικές μέρες. Μπορείτε να δείτε την ακριβή ημερομηνία λήξης αλλά και να κάνετε ανανέωση από τον Global Manager. Πηγαίνετε στο κουμπί «Παραγγελίες &gt; Υπηρεσίες &gt; School Μαθητές». Μπορείτε να τοποθετήσετε από τώρα την παραγγελία σας πριν λήξει η τρέχουσα περίοδος αυτής της υπηρεσίας.</div><div class=""gmail_default""><br></div><div class=""gmail_default"">Με εκτίμηση,</div></div></div></div></div></div></div></div></div></div></div><div><div dir=""ltr""><div dir=""ltr""><div></div></div></div></div></div></div><div><div dir=""ltr""><div dir=""ltr""><div><br></div><div></div></div></div></div></div></div><div><div dir=""ltr"" class=""gmail_signature"" data-smartmail=""gmail_signature""><div dir=""ltr""><div><b><span style=""font-family:&quot;trebuchet ms&quot;,sans-serif"">Παπαδόπουλος Γιώργος</span><br></b></div><div><font face=""trebuchet ms, sans-serif""><b>Τμήμα Πωλήσεων</b></font></div><div><b style=""color:rgb(102,0,0);font-family:&quot;trebuchet ms&quot;,sans-serif"">ExampleEdu - Εκπαιδευτικό λογισμικό</b><br></div><div><font face=""trebuchet ms, sans-serif"">Πόλη - Νομός</font></div><div><font face=""trebuchet ms, sans-serif""><br></font></div><div><font face=""trebuchet ms, sans-serif"">facebook (μόνο για συνεργάτες):&nbsp;<a href=""https://www.facebook.com/profile.php?id=000000000000000&amp;ref=bookmarks"" target=""_blank"">ExampleEdu Sales</a></font></div><div><font face=""trebuchet ms, sans-serif"">τηλ: 20000-00000</font></div><div><font face=""trebuchet ms, sans-serif"">facebook page:&nbsp;<a href=""https://www.facebook.com/exampleedu"" style=""color:rgb(17,85,204)"" target=""_blank"">https://www.facebook.com/exampleedu</a></font></div><div><font face=""trebuchet ms, sans-serif"">twitter: @<a href=""http://exampleedu.example/"" style=""color:rgb(17,85,204)"" target=""_blank"">exampleedu.example</a><br></font><div>web:&nbsp;<a href=""http://www.exampleedu.example/"" style=""color:rgb(17,85,204)"" target=""_blank"">www.exampleedu.example</a></div></div></div></div></div></div>"
        ' Sends once per click with the account member, a recipient, the subject and the HTML
        ' body, followed by True, an empty string and a second address. Nothing here catches an
        ' exception thrown by SendEmail, so a failed send escapes the click handler.
        emClient.SendEmail(emailAccounts.supportgartanixgr, "sales@exampleedu.example", "Λήγει η υπηρεσία των School μαθητών", body, _
                           True, "", "support@exampleedu.example")
    End Sub
End Class
