Imports frmTools
Imports sTools.mySQLServer
Imports sTools.mySQLServer.mySQLServers
Public Class StudentReport

    ''' <summary>
    ''' The aliases share the value 1, so every check against ViewedBySM also matches them: they
    ''' show the phone and password lines and open on the newest visit. ViewedByStudent hides those
    ''' lines and opens on the previous visit.
    ''' </summary>
    Public Enum ReportModes
        ViewedBySM = 1
        ViewedByStudent = 2
        ' Staff views of one student that open on the newest visit, as ViewedBySM does.
        SingleStudent = ViewedBySM
        ShowLast = ViewedBySM
    End Enum

    Dim myResizer As FormResizer
    ''' <summary>
    ''' Stays False until Load has registered the controls with the resizer, so resize events raised
    ''' while Load sets the window size are ignored.
    ''' </summary>
    Dim ResizerInit As Boolean = False
    Dim UserName As String

    Dim myS As sTools.mySQLServer

    Dim tblUsers As String
    Dim tblVisits As String
    Dim tblLessons As String

    ''' <summary>
    ''' These three tables are filled once in Load and then read by the Activated, selection and
    ''' double-click handlers without further queries.
    ''' </summary>
    Dim UserDT As DataTable
    Dim VisitsDT As DataTable
    Dim LessonsDT As DataTable

    Dim UserInit As Boolean
    Dim FirstActivated As Boolean '/* Πρώτο Activate στο Form

    Dim ReportMode As ReportModes

    ''' <summary>
    ''' Only stores connection details and the mode, so no database work happens until Load runs.
    ''' </summary>
    Public Sub New(ByVal UserName As String,
                   ByVal mySQLServerHost As String,
                   ByVal mySQLUsers As String,
                   ByVal mySQLUsersPasswords As String,
                   Optional ByVal RepMod As ReportModes = ReportModes.ViewedBySM)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        myResizer = New FormResizer(Me, 50, False)

        Me.UserName = UserName

        ' Every query in this form goes through this one data-access object.
        myS = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServers.sToolsMySql, False)
        tblUsers = "tblUsers"
        tblVisits = "tblVisits"
        tblLessons = "tblLessons"

        UserInit = False

        ReportMode = RepMod
        FirstActivated = True

    End Sub

    Private Sub StudentReport_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        Dim VisitID As Integer

        ' Activated fires each time the window regains focus; the flag makes the initial visit
        ' selection happen only on the first activation, after Load has filled the tables.
        If FirstActivated Then
            FirstActivated = False

            ' VisitsDT is ordered by ID descending, so row 0 is the newest visit and row 1 the one
            ' before it.
            If VisitsDT IsNot Nothing AndAlso VisitsDT.Rows.Count > 0 Then
                If ReportMode = ReportModes.ViewedBySM Then
                    VisitID = VisitsDT.Rows(0)("ID")
                ElseIf ReportMode = ReportModes.ViewedByStudent Then
                    ' For example, with visit IDs 12, 9 and 4, the student opens on visit 9; with
                    ' a single visit it falls back to that visit. A mode value other than 1 or 2
                    ' would leave VisitID at 0.
                    If VisitsDT.Rows.Count > 1 Then
                        VisitID = VisitsDT.Rows(1)("ID")
                        ' The grid row index matches the table row index because the grid is bound
                        ' straight to VisitsDT. Selecting the row also raises SelectionChanged,
                        ' which filters the lessons for the same visit.
                        VisitsTitles.Rows(1).Selected = True
                    Else
                        VisitID = VisitsDT.Rows(0)("ID")
                    End If
                End If
                If (Not LessonsDT Is Nothing AndAlso
                    LessonsDT.Rows.Count > 0) Then
                    '/*Να δείξουμε τη ενότητες της επίσκεψης με ID = VisitID
                    ShowLessonsOfVisitID(VisitID)
                End If
            End If
        End If

    End Sub

    Private Sub StudentReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim ErrMsg As String = ""
        Dim TotalHours As Integer
        Dim TotalDays As Integer
        Dim TotalHoursNum As Single
        Me.Cursor = Cursors.WaitCursor

        Try
            '/* Παίρνουμε τα στοιχεία του φοιτητή και μετά τις επισκέψεις του
            UserDT = myS.GetDataTable("SELECT ID, Name, SurName, Phones, UserName, " +
                                      "Password, OtherInfo, Suspend, Finished, Stopped, " +
                                      "TotalHours, TotalDays, StartDate, EndDate, MaxHours, ExpireDate, FirstSyncDate, " +
                                      "cboKodikosKentrou  " +
                                      "FROM " + tblUsers + " WHERE UserName = @username",
                                      myS.GetParamArrayList("@username", UserName), ErrMsg,
                                      False, -1, False, Nothing, Nothing)
            ' A Nothing table means the query failed. Exit Try skips the rest of the loading but
            ' still reaches the resizer setup below, so the form still opens.
            If UserDT Is Nothing Then
                MsgBox("StudentReport_Load (1) : " + ErrMsg)
                Exit Try
            End If

            ' The window is sized to the screen's working area before the controls are registered,
            ' so the resizer records their layout at full size.
            With Me
                .Width = My.Computer.Screen.WorkingArea.Width
                .Height = My.Computer.Screen.WorkingArea.Height
                .Top = 0
                .Left = 0
            End With

            ' Both an unknown username and duplicate usernames stop here, leaving UserInit False
            ' and the grids empty.
            If UserDT.Rows.Count <> 1 Then
                MsgBox("Δεν βρέθηκε το Username " + UserName, vbExclamation)
                Exit Try
            End If
            UserInit = True

            UserInfo.Text += "Όνομα : " & UserDT.Rows(0)("Name") & Chr(13) & Chr(10)
            UserInfo.Text += "Επώνυμο : " & UserDT.Rows(0)("SurName") & Chr(13) & Chr(10)
            ' Phones and the password are added only for the staff view and its aliases.
            If ReportMode = ReportModes.ViewedBySM Then
                UserInfo.Text += "Επικοινωνία : " & UserDT.Rows(0)("Phones") & Chr(13) & Chr(10)
            End If
            UserInfo.Text += "Όνομα χρήστη: " & UserDT.Rows(0)("UserName") & Chr(13) & Chr(10)
            If ReportMode = ReportModes.ViewedBySM Then
                UserInfo.Text += "Κωδικός : " & UserDT.Rows(0)("Password") & Chr(13) & Chr(10)
            End If
            UserInfo.Text += "Ώρες εκπαίδευσης : " & UserDT.Rows(0)("TotalHours") & Chr(13) & Chr(10)
            UserInfo.Text += "Όριο ωρών εκπαίδευσης : " & UserDT.Rows(0)("MaxHours") & Chr(13) & Chr(10)
            UserInfo.Text += "Λήξη λογαριασμού χρήστη : " & UserDT.Rows(0)("ExpireDate") & Chr(13) & Chr(10)

            ' A DBNull in TotalHours or TotalDays fails the Integer conversion and drops into the
            ' Catch, which skips the visits. For example, 30 hours over 4 days gives 7.5.
            TotalHours = UserDT.Rows(0)("TotalHours")
            TotalDays = UserDT.Rows(0)("TotalDays")
            TotalHoursNum = Math.Round(TotalHours / TotalDays, 2)
            If ReportMode = ReportModes.ViewedBySM Then
                UserInfo.Text += "Δημιουργία λογαριασμού : " & UserDT.Rows(0)("FirstSyncDate")
            End If

            '/* Είναι OK, έπιασε το φοιτητή, φέρνουμε τις επισκέψεις του
            VisitsDT = myS.GetDataTable("SELECT ID, DATE_FORMAT(VisitStart, '%d/%m/%Y στις %H:%i:%s') As `Έναρξη`, " +
                                        "TotalHours as `Ώρες` " +
                                        "FROM " + tblVisits + " WHERE cboStudentID = @studentid " +
                                        "AND cboKodikosKentrou = @ckk " +
                                        "ORDER BY ID DESC",
                                        myS.GetParamArrayList("@studentid", UserDT.Rows(0)("ID"),
                                                          "@ckk", UserDT.Rows(0)("cboKodikosKentrou")),
                                        ErrMsg, False, -1, False, Nothing, Nothing)
            ' A failed query is reported, while an empty result below exits silently and leaves
            ' the visits grid unbound.
            If VisitsDT Is Nothing Then
                MsgBox("StudentReport_Load (2) : " + ErrMsg)
                Exit Try
            End If

            If VisitsDT.Rows.Count <= 0 Then
                '/* Δεν έχει στοιχεία
                Exit Try
            End If

            '/* Υπάρχουν στοιχεία
            VisitsTitles.DataSource = VisitsDT
            ' The ID column is hidden but stays in the grid, because SelectionChanged reads it to
            ' find the visit's lessons.
            VisitsTitles.Columns("ID").Visible = False

            '/* Διαβάζουμε όλες τις ενότητες των επισκέψεων
            LessonsDT = myS.GetDataTable("SELECT tblVisits.ID as ID, tblLessons.ID as lessonID, " +
                                         "DATE_FORMAT(tblLessons.StartDateTime, '%d/%m/%Y στις %H:%i:%s') " +
                                         "As Έναρξη, tblLessons.EndDateTime As Λήξη, " +
                                         "tblLessons.TotalSeconds, " +
                                         "CONCAT(CAST(TRUNCATE(tblLessons.TotalSeconds / 60, 0) AS CHAR), ''' ', " +
                                         "CAST(TRUNCATE(tblLessons.TotalSeconds MOD 60, 0) AS CHAR), '""') as Χρόνος, " +
                                         "tblSMEnotites.Name as Ενότητα, " +
                                         "tblSMSubCategories.SubCategoryName as Μάθημα, " +
                                         "tblLessons.Info as Πληροφορίες " +
                                         "FROM tblLessons " +
                                         "INNER JOIN tblVisits ON tblLessons.cboVisitID = tblVisits.ID " +
                                         "INNER JOIN tblSMEnotites ON tblLessons.cboEnotitaID = tblSMEnotites.ID " +
                                         "LEFT JOIN tblSMSubCategories ON tblLessons.cboSubCategoryID = tblSMSubCategories.ID " +
                                         "WHERE tblVisits.cboStudentID = @studentid AND tblVisits.cboKodikosKentrou = @ckk " +
                                         "ORDER BY tblLessons.ID ASC",
                                         myS.GetParamArrayList("@studentid", UserDT.Rows(0)("ID"),
                                                          "@ckk", UserDT.Rows(0)("cboKodikosKentrou")),
                                         ErrMsg, False, -1, False, Nothing, Nothing)
            ' The lessons query above loads every lesson of all the student's visits at once, with
            ' the visit ID aliased as ID so ShowLessonsOfVisitID can filter by it. The duration
            ' text turns 125 seconds into 2' 5". The inner join drops lessons without a section,
            ' while the left join keeps lessons with no subject and leaves that column empty.
            If ErrMsg = "" Then
            Else
                MsgBox("StudentReport_Load. " + ErrMsg)
            End If
        Catch ex As Exception
            MsgBox("StudentReport_Load : " + ex.Message, MsgBoxStyle.Exclamation)
        End Try

        ' This runs whether loading succeeded or not, so the resizer always gets the form's
        ' controls.
        myResizer.LoadControls()

        ResizerInit = True

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub StudentReport_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If ResizerInit Then myResizer.ResizeCurrentForm()
    End Sub

    Private Sub VisitsTitles_SelectionChanged(sender As Object, e As EventArgs) Handles VisitsTitles.SelectionChanged
        Try
            ' During data binding CurrentRow can be Nothing; the resulting NullReferenceException
            ' is swallowed so the lessons grid keeps its previous content.
            ShowLessonsOfVisitID(VisitsTitles.CurrentRow.Cells("ID").Value)
        Catch ex As NullReferenceException

        End Try
    End Sub

    Private Sub ShowLessonsOfVisitID(ByVal VisitID As Integer)
        Try
            ' Each call builds a new view over the shared LessonsDT and filters on visit ID.
            ' Hiding the key, end-time and raw-seconds columns leaves start, duration, section,
            ' subject and info.
            Dim MyView As DataView = New DataView(LessonsDT)
            MyView.RowFilter = "ID = " & VisitID

            LessonsOfVisit.DataSource = MyView
            LessonsOfVisit.Columns("ID").Visible = False
            LessonsOfVisit.Columns("lessonID").Visible = False
            LessonsOfVisit.Columns("Λήξη").Visible = False
            LessonsOfVisit.Columns("TotalSeconds").Visible = False
            ' Any NullReferenceException raised while binding or hiding columns is caught, leaving
            ' the grid as it is.
            LessonsOfVisit.AutoResizeColumns()
        Catch ex As NullReferenceException

        End Try
    End Sub

    Private Sub LessonsOfVisit_DoubleClick(sender As Object, e As EventArgs) Handles LessonsOfVisit.DoubleClick
        Try
            ' The hidden lessonID cell identifies the row in LessonsDT whose details are shown.
            ShowLessonInfo(LessonsOfVisit.CurrentRow.Cells("lessonID").Value)
        Catch ex As NullReferenceException

        End Try
    End Sub

    Private Sub LessonsOfVisit_SelectionChanged(sender As Object, e As EventArgs) Handles LessonsOfVisit.SelectionChanged
        ' The details box is hidden whenever the selection moves, so it never describes a row
        ' other than the selected one.
        LessonInfo.Visible = False
    End Sub

    Private Sub ShowLessonInfo(ByVal LessonID As Integer)
        Dim CheckRows() As System.Data.DataRow
        ' lessonID is the lesson table's key, so exactly one match is expected; zero or several
        ' matches produce the message with the count instead.
        CheckRows = LessonsDT.Select("lessonID = " & LessonID)
        If CheckRows.Count = 1 Then
            LessonInfo.Visible = True
            LessonInfo.Text = "Έναρξη : " & CheckRows(0)("Έναρξη") & Chr(13) & Chr(10)
            ' Λήξη is the unformatted end time, unlike Έναρξη, which was formatted in the query.
            LessonInfo.Text += "Λήξη : " & CheckRows(0)("Λήξη") & Chr(13) & Chr(10)
            LessonInfo.Text += "Διάρκεια : " & CheckRows(0)("Χρόνος") & Chr(13) & Chr(10)
            LessonInfo.Text += "Ενότητα : " & CheckRows(0)("Ενότητα") & Chr(13) & Chr(10)
            LessonInfo.Text += "Μάθημα : " & CheckRows(0)("Μάθημα") & Chr(13) & Chr(10)
            LessonInfo.Text += "Πληροφορίες : " & CheckRows(0)("Πληροφορίες")
        Else
            MsgBox("Βρέθηκαν " & CheckRows.Count & " εγγραφές με Lesson ID = " & LessonID, MsgBoxStyle.Exclamation)
        End If

    End Sub
    Private Sub LessonsOfVisit_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles LessonsOfVisit.CellContentClick

    End Sub

    Private Sub LessonInfo_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LessonInfo.MouseDoubleClick
        ' Double-clicking the details box closes it; selecting another lesson does the same.
        LessonInfo.Visible = False
    End Sub
End Class
