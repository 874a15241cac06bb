' Part of a form that, when built, keeps the app data, opens a users server connection, sets up
' resizing and picks the user's first admin center code as cboClientID; SetStudentGrid then binds
' a student table to the grid, updating the count label and caption.
Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    'Constructor
    Public Sub New(ByVal myAppData As galtaNix.AppData, ByRef MenuForm As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myApp = myAppData
        myS = New sTools.mySQLServer(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.Users, False)
        myResizer = New frmTools.FormResizer(Me, 50, True)
        ResizerInit = True

        If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Count > 0 Then

            ' Only the first row's cboCenterCode is used, converted with CInt, so a non-numeric
            ' value throws.
            cboClientID = CInt(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows(0).Item("cboCenterCode"))

        Else

            ' A user with no admin center rows gets -1.
            cboClientID = -1

        End If

        Me.MenuForm = MenuForm

    End Sub
    Private Sub SetStudentGrid(ByVal dt As DataTable, ByVal CaptionText As String)

        If dt IsNot Nothing Then
            ' An empty table only shows a message, and the grid, count and caption keep their
            ' previous values.
            If dt.Rows.Count > 0 Then

                RecordsCount.Text = "Πλήθος εγγραφών : " & dt.Rows.Count


                '--- Clear Grid Columns
                If StudentsGrid.DataSource IsNot Nothing Then

                    ' Columns are cleared before rebinding so that columns from a previously bound
                    ' table don't remain beside the new table's.
                    StudentsGrid.Columns.Clear()
                    StudentsGrid.DataSource = Nothing

                End If

                StudentsGrid.DataSource = dt
                Me.Text = CaptionText

            Else

                MsgBox("Δεν υπάρχουν μαθητές")

            End If

        End If

    End Sub


End Class
