''' <summary>
''' For each _Grades table that dbMaintainance lists, runs FixGradesForTable, adds the table name
''' and returned count to the list, and advances the progress bar. Connection settings from the
''' constructor build dbM at Load, so Start relies on Load having run.
''' </summary>
Public Class FixAllGrades
    Dim dbM As dbMaintainance

    Public mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        InitializeComponent()

        Me.mySQLServerHost = mySQLServerHost : Me.mySQLUsers = mySQLUsers : Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub

    Private Sub FixAllGrades_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dbM = New dbMaintainance("", mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
    End Sub

    Private Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
        Dim gradesTables As DataTable : StatusLabel.Text = "Loading _Grades tables ..." : Me.Refresh() : System.Threading.Thread.Sleep(1000)
        gradesTables = dbM.GetGradesTables()

        If gradesTables IsNot Nothing Then
            If gradesTables.Rows.Count > 0 Then
                ' Maximum equals the table count, so Value reaches Maximum exactly as the loop
                ' ends; each Sleep blocks the UI thread for one second.
                ProgressStatus.Maximum = gradesTables.Rows.Count : ProgressStatus.Minimum = 0 : ProgressStatus.Value = 0 : Me.Refresh() : System.Threading.Thread.Sleep(1000)

                Dim fxdGradesCount As Integer
                For Each table As DataRow In gradesTables.Rows
                    StatusLabel.Text = table.Item("TABLE_NAME") & " [" & ProgressStatus.Value & "/" & ProgressStatus.Maximum & "]" : Me.Refresh() : System.Threading.Thread.Sleep(1000)
                    fxdGradesCount = dbM.FixGradesForTable(table.Item("TABLE_NAME"), OnlyCount.Checked)
                    GradesFixed.Items.Add(table.Item("TABLE_NAME") & " > " & fxdGradesCount) : Me.Refresh() : System.Threading.Thread.Sleep(1000)
                    ' A -1 result marks failure; it is already listed as "name > -1", and the loop
                    ' continues after the message.
                    If fxdGradesCount = -1 Then MsgBox(dbM.GetErrorMessage())
                    ProgressStatus.Value += 1
                Next

                StatusLabel.Text = "[" & ProgressStatus.Value & "/" & ProgressStatus.Maximum & "] > Completed"
            Else
                MsgBox("Δεν βρέθηκαν _Grades πίνακες.")
            End If
        Else
            ' Nothing means the table lookup failed, so dbM's stored error is shown.
            MsgBox("FixAllGrades_Load > " & dbM.GetErrorMessage())
        End If
    End Sub
End Class
