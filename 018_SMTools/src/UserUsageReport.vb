''' <summary>
''' Usage summary of the students added: for each one the total hours on the platform and the hours
''' spent in each unit, as one document.
''' </summary>
Public Class UserUsageReport

    Public Structure UserData
        Dim RealID As Integer
        Dim uName As String
        Dim uSurName As String
        Dim uUserName As String
        Dim TotalHours As Single
    End Structure

    Private myS As sTools.mySQLServer
    Private Students As List(Of UserData)

    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myS = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        Students = New List(Of UserData)
    End Sub

    ''' <summary>
    ''' UserData is a structure, so the caller may fill and add the same variable for each student.
    ''' </summary>
    Public Sub AddStudentRealID(ByVal uData As UserData)
        Students.Add(uData)
    End Sub

    Private Sub UserUsageReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        Dim rm As String = ""
        Dim EnotitesHours As DataTable
        Dim Report As New System.Text.StringBuilder

        ' The hours of each unit are the seconds of the student's lessons in it, over all visits.
        Dim mySQL As String = "SELECT `e`.`Name`, ROUND(SUM(`l`.`TotalSeconds`) / 3600, 2) as `Hours` " &
                              "FROM `tblLessons` as `l` INNER JOIN `tblVisits` as `v` ON `l`.`cboVisitID` = `v`.`ID` " &
                              "INNER JOIN `tblSMEnotites` as `e` ON `l`.`cboEnotitaID` = `e`.`ID` " &
                              "WHERE `v`.`cboStudentRealID` = @realid " &
                              "GROUP BY `l`.`cboEnotitaID`, `e`.`Name` ORDER BY `l`.`cboEnotitaID`"

        For Each uData As UserData In Students
            Report.AppendLine(uData.uSurName & " " & uData.uName & " (" & uData.uUserName & ")")
            Report.AppendLine("Συνολικές ώρες χρήσης της πλατφόρμας : " & uData.TotalHours)
            EnotitesHours = myS.GetDataTable(mySQL, myS.GetParamArrayList("@realid", uData.RealID), rm)
            If EnotitesHours Is Nothing Then
                Report.AppendLine("Σφάλμα κατά την ανάγνωση των ωρών ανά ενότητα : " & rm)
            ElseIf EnotitesHours.Rows.Count = 0 Then
                Report.AppendLine("Δεν υπάρχουν ώρες σε καμία ενότητα.")
            Else
                Report.AppendLine("Ώρες ανά ενότητα :")
                For Each r As DataRow In EnotitesHours.Rows
                    Report.AppendLine("    " & r("Name") & " : " & r("Hours"))
                Next
            End If
            Report.AppendLine("--------------------------------")
        Next

        ReportText.Text = Report.ToString
        Me.Cursor = Cursors.Default
    End Sub

End Class
