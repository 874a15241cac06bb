' Builds a study-plan hour estimate for a fixed set of course units and can export it as a Word
' report. The constructor connects to the database, loads the units, and builds one row of
' controls per unit: a checkbox, a level combo, a target combo and an hours label. Each control's
' name ends with the unit ID, so the handlers find the other controls of a unit by rebuilding that
' name. CalcButton_Click sums lesson and question video time for each checked unit and turns it
' into whole hours. It writes the hours to the label and to the EnotitaHours column.
' ReportButton_Click reads that column and the total, so it is enabled only after a successful
' calculation and disabled again by any checkbox change.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports frmTools
Imports sTools
Imports System.Data.DataRow
Imports OrdTools
Imports dbOnlineControls
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Net.Mime
Imports galtaNix
Imports GMAppObjs


Public Class EduPlansCalc
    ''' <summary>
    ''' Scales the form's controls. Every dynamic control is created through it so that it is scaled
    ''' along with the designer controls.
    ''' </summary>
    Protected Friend myResizer As FormResizer
    ''' <summary>
    ''' Set only after myResizer exists, so the Resize handler cannot reach an unassigned resizer
    ''' during construction.
    ''' </summary>
    Protected Friend ResizerInit As Boolean = False
    Dim myS As mySQLServer
    ''' <summary>
    ''' Database name used to qualify every table in the generated SQL, as `db`.`table`.
    ''' </summary>
    Dim mylesson_ldbName As String
    ''' <summary>
    ''' Loaded units ordered by ViewOrder, with an added EnotitaHours column. Its row order drives
    ''' the calculation loop and the report loop.
    ''' </summary>
    Dim EnotitesDT As DataTable
    ''' <summary>
    ''' Unit IDs used to build the WHERE clause of the unit query.
    ''' </summary>
    Dim EnotitesIDs As ArrayList
    ''' <summary>
    ''' One zeroed slot per listed ID. CalcButton_Click writes each unit's hours here by the
    ''' DataTable row position, not by the position of the ID in EnotitesIDs.
    ''' </summary>
    Dim EnotitesHours As ArrayList
    ''' <summary>
    ''' Total hours from the last calculation that completed without errors. It is printed in the
    ''' report heading.
    ''' </summary>
    Dim TotalHoursCalc As Integer

    ''' <summary>
    ''' Connects, stores the database name and sets up the resizer before loading units, because
    ''' LoadProductEnotitesControls creates its controls through myResizer.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal mylesson_ldbName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Fixed unit IDs. Only these rows of tblEnotites are queried.
        EnotitesIDs = New ArrayList
        EnotitesIDs.Add(806)
        EnotitesIDs.Add(820)
        EnotitesIDs.Add(821)
        EnotitesIDs.Add(822)
        EnotitesIDs.Add(823)
        EnotitesIDs.Add(854)
        EnotitesIDs.Add(825)

        EnotitesHours = New ArrayList
        EnotitesHours.Add(0)
        EnotitesHours.Add(0)
        EnotitesHours.Add(0)
        EnotitesHours.Add(0)
        EnotitesHours.Add(0)
        EnotitesHours.Add(0)
        EnotitesHours.Add(0)

        ' Opens the server connection that every query in this class goes through.
        myS = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.FREEWARE, False)

        Me.mylesson_ldbName = mylesson_ldbName

        myResizer = New FormResizer(Me, 50, True)
        ResizerInit = True

        ' Must run last, because it needs myS, mylesson_ldbName and myResizer to be set.
        LoadProductEnotitesControls()

    End Sub

    Private Sub LoadProductEnotitesControls()
        Dim SQL As String
        Dim it As Integer
        Dim EnotitaCheck As CheckBox
        Dim ErrStr As String = ""
        Dim EnotitaCtrl As Control
        ' Removes any controls left in the panel from the resizer's tracking before building new
        ' ones.
        For Each EnotitaCtrl In Me.EnotitesOfProduct.Controls
            Me.myResizer.UnLoadControl(EnotitaCtrl.Name, Me.EnotitesOfProduct.Name)
        Next
        ' Builds "ID = a OR ID = b OR ..." from EnotitesIDs, one term per ID.
        SQL = "SELECT * FROM `" & Me.mylesson_ldbName & "`.`tblEnotites` WHERE "
        For it = 0 To Me.EnotitesIDs.Count - 1
            SQL &= " ID = " & Me.EnotitesIDs(it) & " OR "
        Next
        ' Strips the trailing " OR " (4 characters). For example, " ID = 806 OR  ID = 820 OR "
        ' becomes " ID = 806 OR  ID = 820". The empty-list case is never reached, because the list
        ' is filled in the constructor.
        SQL = SQL.Substring(0, SQL.Length - 4) & " ORDER BY ViewOrder Asc"
        ' Failure is detected only through ErrStr. An empty ErrStr is treated as success.
        Me.EnotitesDT = Me.myS.GetDataTable(SQL, Nothing, ErrStr, False, -1, False, Nothing, Nothing)
        If ErrStr = "" Then
            If Me.EnotitesDT.Rows.Count > 0 Then
                ' Extra Decimal column that stores each unit's calculated hours for the report.
                Me.EnotitesDT.Columns.Add("EnotitaHours", GetType(Decimal))
                ' Layout units passed to the resizer. Controls in a row start at x = 5 and step
                ' right by SampleH + SampleXtitleoffset = 40.
                Dim SampleX As Integer = 5
                Dim SampleY As Integer = 5
                Dim SampleW As Integer = 150
                Dim SampleH As Integer = 30
                Dim SampleYcategoryoffset As Integer = 15
                Dim SampleYtitleoffset As Integer = 10
                Dim SampleXtitleoffset As Integer = 10
                Me.TotalHoursCalc = 0
                For it = 0 To Me.EnotitesDT.Rows.Count - 1
                    With Me.EnotitesDT.Rows(it)
                        ' The checkbox name carries the unit ID. The level, target and hours
                        ' controls use the same suffix, so any handler can reach a unit's siblings
                        ' from its ID.
                        Me.myResizer.CreateCheckBox("EnotitaCheck_" & .Item("ID"), .Item("Name"), SampleX, SampleY, SampleW, SampleH, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me.EnotitesOfProduct, True)
                        EnotitaCheck = CType(Me.EnotitesOfProduct.Controls("EnotitaCheck_" & .Item("ID")), CheckBox)
                        ' The handler reads the ID back from Tag to rebuild the sibling names.
                        EnotitaCheck.Tag = .Item("ID")
                        AddHandler EnotitaCheck.CheckedChanged, AddressOf Me.EnotitaStateChanged
                        SampleX += (SampleH + SampleXtitleoffset)
                        ' Level combo. Its index 0 to 3 becomes level 1 to 4 in CalcButton_Click.
                        Me.myResizer.CreateComboBox("EnotitaLevel_" & .Item("ID"), "-- Επίπεδο --", SampleX, SampleY, SampleW, SampleH, Color.White, Color.Black, "Calibri", 10, FontStyle.Regular, Me.EnotitesOfProduct, True)
                        With CType(Me.EnotitesOfProduct.Controls("EnotitaLevel_" & .Item("ID")), ComboBox)
                            .Items.Add("Αρχάριος") '0
                            .Items.Add("Επίπεδο 2") '1
                            .Items.Add("Επίπεδο 3") '2
                            .Items.Add("Επίπεδο 4") '3
                            ' Defaults to the first entry, so the "no level selected" branch in
                            ' CalcButton_Click is not hit unless the selection is cleared.
                            .SelectedIndex = 0
                        End With
                        SampleX += (SampleH + SampleXtitleoffset)
                        ' Target combo. Its index 0 to 2 becomes target 1 to 3 in
                        ' CalcButton_Click.
                        Me.myResizer.CreateComboBox("EnotitaTarget_" & .Item("ID"), "-- Στόχος --", SampleX, SampleY, SampleW, SampleH, Color.White, Color.Black, "Calibri", 10, FontStyle.Regular, Me.EnotitesOfProduct, True)
                        With CType(Me.EnotitesOfProduct.Controls("EnotitaTarget_" & .Item("ID")), ComboBox)
                            .Items.Add("Στόχος 1") '1
                            .Items.Add("Στόχος 2") '2
                            .Items.Add("Στόχος 3") '3
                            .SelectedIndex = 0
                        End With
                        SampleX += (SampleH + SampleXtitleoffset)
                        ' Hours label. It stays empty until a calculation writes "<n> ώρες" into
                        ' it.
                        Me.myResizer.CreateLabel("EnotitaHours_" & .Item("ID"), "", SampleX, SampleY + SampleYcategoryoffset + SampleYtitleoffset, (SampleW - SampleYcategoryoffset - SampleYtitleoffset), SampleH, ContentAlignment.MiddleLeft, Color.Transparent, Color.Black, "Calibri", 14, FontStyle.Bold, Me.EnotitesOfProduct, Nothing, True)
                        ' Set only after all four controls exist, because EnotitaStateChanged may
                        ' run here and looks up the level, target and hours controls by name.
                        EnotitaCheck.Checked = True
                        SampleX = 5
                        ' The next unit's row moves down by 15 + 10 + 150 + 10 = 185 units.
                        SampleY += (SampleYcategoryoffset + SampleYtitleoffset + SampleW + SampleYtitleoffset)
                    End With
                Next
            Else
                MsgBox("Αυτό το προϊόν δεν έχει ενότητες.", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Σφάλμα στην φόρτωση των ενοτήτων του προϊόντος > " & ErrStr, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' The guard skips resizes that fire before myResizer is assigned in the constructor.
    ''' </summary>
    Private Sub EduPlansCalc_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.ResizerInit Then
            Me.myResizer.ResizeCurrentForm()
        End If
    End Sub

    ''' <summary>
    ''' Greys out or re-enables one unit's controls. It also disables the report, so a change in the
    ''' selection forces a new calculation before a report can be made.
    ''' </summary>
    Private Sub EnotitaStateChanged(sender As Object, e As EventArgs)
        Me.ReportButton.Enabled = False
        With CType(sender, CheckBox)
            If Not .Checked Then
                CType(Me.EnotitesOfProduct.Controls("EnotitaCheck_" & .Tag), Control).ForeColor = Color.Gray
                CType(Me.EnotitesOfProduct.Controls("EnotitaLevel_" & .Tag), Control).Enabled = False
                CType(Me.EnotitesOfProduct.Controls("EnotitaTarget_" & .Tag), Control).Enabled = False
                CType(Me.EnotitesOfProduct.Controls("EnotitaHours_" & .Tag), Control).Visible = False
            Else
                CType(Me.EnotitesOfProduct.Controls("EnotitaCheck_" & .Tag), Control).ForeColor = Color.Black
                CType(Me.EnotitesOfProduct.Controls("EnotitaLevel_" & .Tag), Control).Enabled = True
                CType(Me.EnotitesOfProduct.Controls("EnotitaTarget_" & .Tag), Control).Enabled = True
                CType(Me.EnotitesOfProduct.Controls("EnotitaHours_" & .Tag), Control).Visible = True
            End If
        End With
    End Sub

    Private Sub ProductSelected_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ProductSelected.SelectedIndexChanged


    End Sub

    ''' <summary>
    ''' Validates the certification and each checked unit's level and target. It computes each
    ''' unit's hours and commits the total only if no checked unit failed validation.
    ''' </summary>
    Private Sub CalcButton_Click(sender As Object, e As EventArgs) Handles CalcButton.Click
        Dim myEnotita As DataRow
        Dim enotitaIt As Integer
        Dim EnotitaLessonsTime As Integer
        Dim EnotitaQuestionsTime As Integer
        Dim EnotitaTotalTime As Integer
        Dim EnotitaTotalHours As Decimal
        Dim EnotitaControl As Control
        Dim myCert As Integer
        Dim myLevel As Integer
        Dim myTarget As Integer
        Dim enotitaTotalHoursAllOnes As Integer = 0
        Dim ErrorFound As Boolean = False
        ' Disabling and repainting the button keeps it visibly disabled while the synchronous
        ' queries run. It is re-enabled at the end on every path.
        Me.CalcButton.Enabled = False
        Me.CalcButton.Refresh()
        Me.ReportButton.Enabled = False
        If Me.Cert.SelectedIndex >= 0 Then
            ' The certification index is zero-based, while the IDs in the queries start at 1.
            myCert = (Me.Cert.SelectedIndex + 1)
            For enotitaIt = 0 To Me.EnotitesDT.Rows.Count - 1
                myEnotita = Me.EnotitesDT.Rows(enotitaIt)
                EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaCheck_" & myEnotita.Item("ID"))
                ' Unchecked units are skipped. Their EnotitaHours and label keep any earlier
                ' values, and the report leaves them out.
                If CType(EnotitaControl, CheckBox).Checked Then
                    EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaLevel_" & myEnotita.Item("ID"))
                    If CType(EnotitaControl, ComboBox).SelectedIndex >= 0 Then
                        myLevel = (CType(EnotitaControl, ComboBox).SelectedIndex + 1)
                        EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaTarget_" & myEnotita.Item("ID"))
                        If CType(EnotitaControl, ComboBox).SelectedIndex >= 0 Then
                            myTarget = (CType(EnotitaControl, ComboBox).SelectedIndex + 1)
                            EnotitaTotalTime = 0
                            ' Both helpers return 0 on a query error or when no rows match, after
                            ' showing any error message. The calculation goes on with that 0.
                            EnotitaLessonsTime = CalcEnotitaLessonsTime(myEnotita.Item("ID"), myCert, myLevel, myTarget)
                            EnotitaTotalTime += EnotitaLessonsTime
                            EnotitaQuestionsTime = CalcEnotitaQuestionsTime(myEnotita.Item("ID"), myCert, myLevel, myTarget)
                            EnotitaTotalTime += EnotitaQuestionsTime
                            ' The questions time is added twice: once unscaled (the line above)
                            ' and once scaled by level. The factors are level 1 → 1.5, 2 → 1, 3 →
                            ' 0.75 and 4 → 0.5. The scaled Double is converted back to Integer.
                            If myLevel = 1 Then
                                EnotitaQuestionsTime = (EnotitaQuestionsTime * 1.5)
                            ElseIf myLevel = 2 Then
                                EnotitaQuestionsTime = EnotitaQuestionsTime
                            ElseIf myLevel = 3 Then
                                EnotitaQuestionsTime = (EnotitaQuestionsTime * 0.75)
                            ElseIf myLevel = 4 Then
                                EnotitaQuestionsTime = (EnotitaQuestionsTime * 0.5)
                            End If
                            EnotitaTotalTime += EnotitaQuestionsTime
                            ' Times are taken as milliseconds: divide by 3,600,000, drop the
                            ' fraction, then add 1. For example, lessons of 3,000,000 and
                            ' questions of 1,000,000 at level 1 give 3,000,000 + 1,000,000 +
                            ' 1,500,000 = 5,500,000 → 1.53 → 1 → 2 hours. An exact 3,600,000 gives
                            ' 2 hours, and 0 gives 1 hour.
                            EnotitaTotalHours = Math.Truncate(EnotitaTotalTime / (60 * 60 * 1000)) + 1
                            enotitaTotalHoursAllOnes += EnotitaTotalHours
                            ' Indexed by row position. The report reads the DataTable column
                            ' instead.
                            Me.EnotitesHours(enotitaIt) = EnotitaTotalHours
                            myEnotita.Item("EnotitaHours") = EnotitaTotalHours
                            EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaHours_" & myEnotita.Item("ID"))
                            CType(EnotitaControl, Label).Text = EnotitaTotalHours & " ώρες"
                        Else
                            ErrorFound = True
                            MsgBox("Δεν έχετε ορίσει στόχο για μια ή περισσότερες ενότητες.", MsgBoxStyle.Exclamation)
                            ' The loop stops at the first unit without a target. Hours already
                            ' written for earlier units stay, but the total and the report button
                            ' are not updated.
                            Exit For
                        End If
                    Else
                        ErrorFound = True
                        MsgBox("Δεν έχετε ορίσει επίπεδο για μια ή περισσότερες ενότητες.", MsgBoxStyle.Exclamation)
                        Exit For
                    End If
                End If
            Next
            ' A failed run leaves TotalHoursCalc at its previous value and the report disabled.
            If Not ErrorFound Then
                Me.TotalHoursCalc = enotitaTotalHoursAllOnes
                Me.ReportButton.Enabled = True
                Me.MinHoursCalced.Text = enotitaTotalHoursAllOnes & " ώρες"
                Me.MinHoursLabel.Visible = True
                Me.MinHoursCalced.Visible = True
            End If
        Else
            MsgBox("Δεν έχετε επιλέξει πιστοποίηση.", MsgBoxStyle.Exclamation)
        End If
        Me.CalcButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the summed VideoTime of the matching lessons of one unit, or 0 when none match or
    ''' the query fails.
    ''' </summary>
    Private Function CalcEnotitaLessonsTime(ByVal EnotitaID As Integer, ByVal myCert As Integer, ByVal myLevel As Integer, ByVal myTarget As Integer) As Integer
        Dim dt As DataTable = Nothing
        Dim SQL As String
        Dim ErrStr As String = ""
        Dim TotalVideoTime As Integer = 0


        ' Selects lessons tied to the certification that match either the level or the target.
        ' Grouping on unit and VideoTime collapses the duplicate rows the LEFT JOINs produce for a
        ' lesson with several level or target rows. The lesson ID is grouped too, so each lesson
        ' counts once. HAVING then keeps only the requested unit.
        SQL = "SELECT tblLessons.cboEnotitaID, tblLessons.ID, tblLessons.VideoTime FROM ((`" & Me.mylesson_ldbName & "`.`tblLessons` INNER JOIN `" & Me.mylesson_ldbName & "`.`tblLessonsCerts` ON tblLessons.ID = tblLessonsCerts.cboLessonID) LEFT JOIN `" & Me.mylesson_ldbName & "`.`tblLessonsStudentLevels` ON tblLessons.ID = tblLessonsStudentLevels.cboLessonID) LEFT JOIN `" & Me.mylesson_ldbName & "`.`tblLessonsStudentTargets` ON tblLessons.ID = tblLessonsStudentTargets.cboLessonID " & _
        "WHERE (((tblLessonsCerts.cboCertID)=" & myCert & ") AND ((tblLessonsStudentLevels.cboStudentLevelID)=" & myLevel & ")) " & _
        "OR (((tblLessonsCerts.cboCertID)=" & myCert & ") AND ((tblLessonsStudentTargets.cboStudentTargetID)=" & myTarget & "))" & _
        "GROUP BY tblLessons.cboEnotitaID, tblLessons.ID, tblLessons.VideoTime HAVING(((tblLessons.cboEnotitaID) = " & EnotitaID & "))"
        dt = Me.myS.GetDataTable(SQL, Nothing, ErrStr, False, -1, False, Nothing, Nothing)
        If ErrStr = "" Then
            If dt.Rows.Count > 0 Then
                ' Compute sums the grouped rows, so each lesson's time counts once.
                TotalVideoTime = CType(dt.Compute("Sum(VideoTime)", ""), Integer)
            End If
        Else
            MsgBox("Σφάλμα κατά την εύρεση των μαθημάτων της ενότητας με ID = " & EnotitaID & " > " & ErrStr, MsgBoxStyle.Exclamation)
        End If
        CalcEnotitaLessonsTime = TotalVideoTime
    End Function

    ''' <summary>
    ''' Returns the summed VideoTime of the matching questions of one unit, or 0 when none match or
    ''' the query fails.
    ''' </summary>
    Private Function CalcEnotitaQuestionsTime(ByVal EnotitaID As Integer, ByVal myCert As Integer, ByVal myLevel As Integer, ByVal myTarget As Integer) As Integer
        Dim dt As DataTable = Nothing
        Dim SQL As String
        Dim ErrStr As String = ""
        Dim TotalVideoTime As Integer = 0

        ' Reaches questions through unit → subcategory → test. It keeps those tied to the
        ' certification that match either the level or the target. Grouping by the question
        ' columns collapses the duplicates from the level and target joins, and HAVING keeps the
        ' requested unit.
        SQL = "SELECT tblEnotites.ID, tblQuestions.customID, tblQuestions.ID, tblQuestions.cboTestID, tblQuestions.VideoTime, tblQuestions.ViewOrder FROM ((`" & Me.mylesson_ldbName & "`.`tblEnotites` INNER JOIN `" & Me.mylesson_ldbName & "`.`tblSubCategories` ON tblEnotites.ID = tblSubCategories.Enotita) INNER JOIN `" & Me.mylesson_ldbName & "`.`tblTests` ON tblSubCategories.ID = tblTests.cboSubCategoryID) INNER JOIN (((`" & Me.mylesson_ldbName & "`.`tblQuestions` INNER JOIN `" & Me.mylesson_ldbName & "`.`tblQuestionsCerts` ON tblQuestions.customID = tblQuestionsCerts.cboqCustomID) LEFT JOIN `" & Me.mylesson_ldbName & "`.`tblQuestionsStudentLevels` ON tblQuestions.customID = tblQuestionsStudentLevels.cboqCustomID) LEFT JOIN `" & Me.mylesson_ldbName & "`.`tblQuestionsStudentTargets` ON tblQuestions.customID = tblQuestionsStudentTargets.cboqCustomID) ON tblTests.ID = tblQuestions.cboTestID " & _
        "WHERE (((tblQuestionsCerts.cboCertID)=" & myCert & ") AND ((tblQuestionsStudentLevels.cboStudentLevelID)=" & myLevel & ")) " & _
        "OR (((tblQuestionsCerts.cboCertID)=" & myCert & ") AND ((tblQuestionsStudentTargets.cboStudentTargetID)=" & myTarget & "))" & _
        "GROUP BY tblEnotites.ID, tblQuestions.customID, tblQuestions.ID, tblQuestions.cboTestID, tblQuestions.VideoTime, tblQuestions.ViewOrder HAVING(((tblEnotites.ID) = " & EnotitaID & "))"
        dt = Me.myS.GetDataTable(SQL, Nothing, ErrStr, False, -1, False, Nothing, Nothing)
        If ErrStr = "" Then
            If dt.Rows.Count > 0 Then
                TotalVideoTime = CType(dt.Compute("Sum(VideoTime)", ""), Integer)
            End If
        Else
            MsgBox("Σφάλμα κατά την εύρεση των ασκήσεων της ενότητας με ID = " & EnotitaID & " > " & ErrStr, MsgBoxStyle.Exclamation)
        End If
        CalcEnotitaQuestionsTime = TotalVideoTime
    End Function

    ''' <summary>
    ''' Writes the student name, the total and a table of checked units into a new, visible Word
    ''' document. It relies on EnotitaHours and TotalHoursCalc from the last calculation.
    ''' </summary>
    Private Sub ReportButton_Click(sender As Object, e As EventArgs) Handles ReportButton.Click
        Dim myEnotita As DataRow
        Dim enotitaIt As Integer
        Dim EnotitaControl As Control
        Dim StrLevel As String
        Dim StrTarget As String
        Dim TableRow As Integer = 1
        Try
            ' Word is started through COM interop and left open for the user. It is not closed on
            ' success or on error.
            Dim OApp As New Microsoft.Office.Interop.Word.Application()
            OApp.Visible = True

            Dim OconterPart As Microsoft.Office.Interop.Word.Documents = OApp.Documents
            OconterPart.Add()
            OApp.Selection.Font.Size = 14
            OApp.Selection.Font.Name = "Calibri"
            OApp.Selection.TypeText("Όνομα : " & Me.StudentName.Text)
            OApp.Selection.TypeParagraph()
            OApp.Selection.TypeText("Επώνυμο : " & Me.StudentSurName.Text)
            OApp.Selection.TypeParagraph()
            OApp.Selection.Font.Size = 24
            ' Word's Bold takes -1 for on and 0 for off.
            OApp.Selection.Font.Bold = -1
            OApp.Selection.TypeText("Σύνολο ωρών πλάνου : " & Me.TotalHoursCalc)
            OApp.Selection.TypeParagraph()
            OApp.Selection.Font.Size = 14
            OApp.Selection.Font.Bold = 0
            ' Two empty paragraphs are typed so the cursor can move up one line, draw a top border
            ' on the first one, then move down to type the heading below it.
            OApp.Selection.TypeParagraph()
            OApp.Selection.TypeParagraph()

            OApp.Selection.MoveUp(Microsoft.Office.Interop.Word.WdUnits.wdLine, 1)
            With OApp.Selection.Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderTop)
                .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth100pt
                .Color = Microsoft.Office.Interop.Word.WdColor.wdColorBlack
            End With
            OApp.Selection.MoveDown(Microsoft.Office.Interop.Word.WdUnits.wdLine, 1)
            OApp.Selection.TypeText("Ανάλυση εκπαιδευτικού πλάνου")
            OApp.Selection.TypeParagraph()

            ' Starts with one 1×4 row at the cursor. Rows are added as units are written.
            ' Tables(1) refers to this table, because the new document holds no other tables.
            OApp.ActiveDocument.Tables.Add(OApp.Selection.Range, 1, 4, Microsoft.Office.Interop.Word.WdDefaultTableBehavior.wdWord9TableBehavior, Microsoft.Office.Interop.Word.WdAutoFitBehavior.wdAutoFitFixed)
            OApp.ActiveDocument.Tables(1).Cell(1, 1).VerticalAlignment = Microsoft.Office.Interop.Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter
            OApp.ActiveDocument.Tables(1).Cell(1, 2).VerticalAlignment = Microsoft.Office.Interop.Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter
            OApp.ActiveDocument.Tables(1).Cell(1, 3).VerticalAlignment = Microsoft.Office.Interop.Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter
            OApp.ActiveDocument.Tables(1).Cell(1, 4).VerticalAlignment = Microsoft.Office.Interop.Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter
            ' Fixed widths of 6, 2.5, 2.5 and 4 cm for name, level, target and hours.
            ' wdAutoFitFixed keeps them from resizing to content.
            OApp.ActiveDocument.Tables(1).Columns(1).Width = OApp.CentimetersToPoints(6)
            OApp.ActiveDocument.Tables(1).Columns(2).Width = OApp.CentimetersToPoints(2.5)
            OApp.ActiveDocument.Tables(1).Columns(3).Width = OApp.CentimetersToPoints(2.5)
            OApp.ActiveDocument.Tables(1).Columns(4).Width = OApp.CentimetersToPoints(4)
            OApp.ActiveDocument.Tables(1).Cell(1, 4).Range.Font.Name = "Calibri"
            OApp.ActiveDocument.Tables(1).Cell(1, 4).Range.Font.Size = 18
            OApp.ActiveDocument.Tables(1).Cell(1, 4).Range.Font.Bold = -1

            For enotitaIt = 0 To Me.EnotitesDT.Rows.Count - 1
                myEnotita = Me.EnotitesDT.Rows(enotitaIt)
                EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaCheck_" & myEnotita.Item("ID"))
                If CType(EnotitaControl, CheckBox).Checked Then
                    EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaLevel_" & myEnotita.Item("ID"))
                    ' The report shows the combo's visible text, not the numeric level.
                    StrLevel = CType(EnotitaControl, ComboBox).Text
                    EnotitaControl = Me.EnotitesOfProduct.Controls("EnotitaTarget_" & myEnotita.Item("ID"))
                    StrTarget = CType(EnotitaControl, ComboBox).Text
                    OApp.ActiveDocument.Tables(1).Cell(TableRow, 1).Range.Text = myEnotita.Item("Name")
                    OApp.ActiveDocument.Tables(1).Cell(TableRow, 2).Range.Text = StrLevel
                    OApp.ActiveDocument.Tables(1).Cell(TableRow, 3).Range.Text = StrTarget
                    OApp.ActiveDocument.Tables(1).Cell(TableRow, 4).Range.Text = myEnotita.Item("EnotitaHours") & " ώρες"
                    ' A new row is always added after filling one, so one empty row is left at the
                    ' end after the loop.
                    OApp.ActiveDocument.Tables(1).Rows.Add()
                    TableRow += 1
                End If
            Next

            ' Deletes that trailing empty row.
            OApp.ActiveDocument.Tables(1).Rows(OApp.ActiveDocument.Tables(1).Rows.Count).Delete()

        Catch ex As Exception
            ' Any COM or data error ends the report and shows its message. Content already typed
            ' stays in the open document.
            MsgBox("Σφάλμα κατά την δημιουργία της έκθεσης > " & ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub

End Class
