' Creates many user accounts at once by copying an existing prototype user, taking per-user values
' from an Excel sheet driven through Office Interop. The user either builds a blank sheet with a
' header row or opens an existing file. Both paths share one Excel instance in myExcel and enable
' the main options, and closing Excel disables those options again. The launch handler reads rows
' from row 2 down to the first row whose columns A to E are all blank, merges each row with the
' prototype's data and the form options, and hands the result to StudentManager.CopyUser. On load,
' the teacher linked to the prototype is looked up and preselected.
Imports uTools
Imports sTools
Imports dbOnlineControls
Imports mTools
Imports MySql.Data.MySqlClient
Imports frmTools
Imports System.ComponentModel
Imports OrdTools
Imports Microsoft.Office.Interop
Public Class MassUserProduction

    ''' <summary>
    ''' Username of the existing account whose stored data is the template for every new account.
    ''' </summary>
    Private UsernamePrototype As String
    Private mySM As StudentManager
    Private ErrMsg As String
    Private myServAthina As mySQLServer
    ''' <summary>
    ''' Reading the message also clears it, so each error is returned once; the launch handler
    ''' stores a failure here instead of showing it.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            ErrorMessage = ErrMsg
            ErrMsg = ""
        End Get
        Set(ByVal value As String)
            ErrMsg = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing while no workbook is open; both handlers that open a workbook first close any
    ''' previous instance.
    ''' </summary>
    Private myExcel As Microsoft.Office.Interop.Excel.Application
    Public Sub New(ByVal UsernamePrototype As String, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        InitializeComponent()
        Me.UsernamePrototype = UsernamePrototype
        mySM = New StudentManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
        myServAthina = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.athina, False)
        ' The teacher selector reads from the gm server, while the teacher query in Load goes
        ' through the athina connection.
        Me.TeachersListSelector.SetupServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, mySQLServer.mySQLServers.gm, "")
        myExcel = Nothing
    End Sub
    Private Sub LaunchMassProduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaunchMassProduction.Click
        Dim Right As Boolean
        Dim idx As Integer
        Dim RowNumber As Integer
        Dim stp As Integer
        Dim basePtr As Integer
        Dim UserCreationData As Hashtable = Nothing
        Dim Name, SurName, UserName, Password, Email, Phone, ProductCode, OtherInfo As String
        Dim percComplete As Single = 0
        Dim GroupMasterUserID As Integer
        Dim TotalNumberOfRecords As Integer
        Dim Records As DataTable = Nothing
        ' Row 1 holds the headers written by CreateExcelPrototype, so data starts at row 2.
        RowNumber = 2
        stp = 1
        ' GetUserData fills UserCreationData and Records with the prototype's data; if it fails,
        ' no account is created and the error goes to ErrMsg.
        If mySM.GetUserData(UsernamePrototype, UserCreationData, Records) Then
            ' This first pass only counts rows. It stops after checking the first row with A to E
            ' all blank, leaving RowNumber one past that row. With data in rows 2 to 4, row 5 is
            ' blank, RowNumber ends at 6, and 6 - 3 gives 3 records.
            Do
                Right = True
                For idx = Asc("A") To Asc("E")
                    If myExcel.Range(Chr(idx) & RowNumber).FormulaR1C1 <> "" Then
                        Right = False
                    End If
                Next
                RowNumber += 1
            Loop While Right = False
            TotalNumberOfRecords = RowNumber - 3
            Me.ProductionProgress.Value = 0
            Me.ProductionProgress.Minimum = 0
            Me.ProductionProgress.Maximum = TotalNumberOfRecords
            RowNumber = 2
            ' The second pass walks the same rows. A blank column keeps the prototype's value,
            ' which is reloaded at the top of each row so one row's overrides do not carry into
            ' the next.
            Do
                Name = CStr(UserCreationData("Name"))
                SurName = CStr(UserCreationData("SurName"))
                Phone = CStr(UserCreationData("Phones"))
                Right = True
                For idx = Asc("A") To Asc("E")
                    If myExcel.Range(Chr(idx) & RowNumber).FormulaR1C1 <> "" Then
                        Right = False
                    End If
                Next
                If Right = False Then
                    If myExcel.Range("A" & CStr(RowNumber)).FormulaR1C1 <> "" Then
                        Name = CStr(myExcel.Range("A" & CStr(RowNumber)).FormulaR1C1)
                    End If
                    If myExcel.Range("B" & CStr(RowNumber)).FormulaR1C1 <> "" Then
                        SurName = CStr(myExcel.Range("B" & CStr(RowNumber)).FormulaR1C1)
                    End If
                    ' The radio options choose the username source: column C as written, or the
                    ' next serial name built on either the prototype's username or the custom body
                    ' text.
                    If Me.UseUsernamesInExcel.Checked = True Then
                        UserName = CStr(myExcel.Range("C" & CStr(RowNumber)).FormulaR1C1)
                        If UserName = "" Then
                            MsgBox("Στην γραμμή " & CStr(RowNumber) & " το username ήταν κενό. Δεν δημιουργήθηκε λογαριασμός γι' αυτή την γραμμή.", MsgBoxStyle.Exclamation)
                        End If
                    ElseIf Me.CreateSerialUsernames.Checked = True Then
                        If Me.UseUserNameBodyFromPrototype.Checked = True Then
                            UserName = mySM.GetNextSerialUserName(CStr(UserCreationData("UserName")))
                        ElseIf Me.UseCustomUserNameBody.Checked = True Then
                            UserName = mySM.GetNextSerialUserName(Me.CustomUserNameBody.Text)
                        End If
                    End If
                    ' A blank password cell gets a random password from StudentManager.
                    If myExcel.Range("D" & CStr(RowNumber)).FormulaR1C1 <> "" Then
                        Password = CStr(myExcel.Range("D" & CStr(RowNumber)).FormulaR1C1)
                    Else
                        Password = mySM.GetRandomPassword()
                    End If
                    If myExcel.Range("E" & CStr(RowNumber)).FormulaR1C1 <> "" Then
                        Phone = CStr(myExcel.Range("E" & CStr(RowNumber)).FormulaR1C1)
                    End If
                    ' The product code comes from the prototype's OtherInfo field or from the
                    ' custom text box.
                    If Me.GetProductCodePrototypeFromOtherInfo.Checked = True Then
                        ProductCode = CStr(UserCreationData("OtherInfo"))
                    ElseIf Me.CustomProductCodePrototype.Checked = True Then
                        ProductCode = Me.CustomProductCode.Text
                    End If
                    ' For example, step 2 of 3 gives 66.7.
                    percComplete = Math.Round(100 * stp / TotalNumberOfRecords, 1)
                    Me.Status.Text = UserName & CStr(vbCr) & CStr(stp) & "/" & CStr(TotalNumberOfRecords) & CStr(vbCr) & CStr(percComplete) & "%"
                    ' The loop runs on the UI thread, so DoEvents lets the status label and
                    ' progress bar repaint between accounts.
                    Application.DoEvents()
                    If Me.ConnectWithTeacher.Checked = True Then
                        GroupMasterUserID = Me.TeachersListSelector.CurrentRecordValue
                    Else
                        ' 0 means the new accounts get no teacher link.
                        GroupMasterUserID = 0
                    End If
                    ' Skipped and failed rows still advance stp, so the percentage follows rows
                    ' processed, while the progress bar counts only successful copies.
                    If Me.UseUsernamesInExcel.Checked = True AndAlso UserName = "" Then
                        ' No account for a row with an empty username cell; the message above reports it.
                    ElseIf mySM.CopyUser(UserCreationData, Records, Name, SurName, Phone, UserName, Password, ExpireDate.Value, ProductCode, GroupMasterUserID) = True Then
                        Me.ProductionProgress.Value += 1
                    Else
                        ' A failed copy is reported with StudentManager's message, and the loop
                        ' goes on to the next row.
                        MsgBox("UserName που προσπάθησα να φτιάξω και δημιουργήθηκε σφάλμα : " & UserName & " > " & mySM.GetErrorMessage())
                    End If
                End If
                RowNumber += 1
                stp += 1
            Loop While Right = False
            Me.Status.Text = "ολοκληρώθηκε"
            ' This is forced to the maximum because skipped or failed rows never advanced it.
            Me.ProductionProgress.Value = Me.ProductionProgress.Maximum
        Else
            Me.ErrMsg = "LaunchMassProduction_Click : " & mySM.GetErrorMessage()
        End If
    End Sub
    Private Sub MassProductionWorkerThread_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles MassProductionWorkerThread.DoWork

    End Sub
    Private Sub CreateSerialUsernames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateSerialUsernames.CheckedChanged
        ' The serial-name options can only be used while serial usernames are selected.
        Me.SerialUsernamesOptions.Enabled = Me.CreateSerialUsernames.Checked
    End Sub

    Private Sub CustomProductCodePrototype_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomProductCodePrototype.CheckedChanged
        ' The custom code box can only be used while the custom product code option is selected.
        Me.CustomProductCode.Enabled = Me.CustomProductCodePrototype.Checked
    End Sub

    Private Sub MassUserProduction_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes the workbooks and quits Excel so its process does not outlive the form.
        CloseExcelObjectIfOpen()
    End Sub

    Private Sub MassUserProduction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Finds the GM user IDs linked to the prototype student by joining the selection table to
        ' tblUsers on RealID; the username is escaped before it is spliced into the SQL.
        Dim query As String = "SELECT sss.`cboUsersID` as `GMUserID` FROM `garnero_applications`.`tblGMUser_SingleStudentsSelect` as sss INNER JOIN `garnero_athina`.`tblUsers` as st ON sss.`cboStudentRealID` = st.`RealID` WHERE st.`UserName` = '" & MySqlHelper.EscapeString(UsernamePrototype) & "'"
        Dim queryError As String = ""
        Dim ConnectedTeachers As DataTable = myServAthina.GetDataTable(query, Nothing, queryError, False, -1, False, Nothing, Nothing)
        If Not ConnectedTeachers Is Nothing Then
            ' A teacher is preselected only when exactly one link exists; zero or several rows
            ' leave the link off and the selector disabled.
            If ConnectedTeachers.Rows.Count = 1 Then
                Me.ConnectWithTeacher.Checked = True
                Me.TeachersListSelector.Enabled = True
                TeachersListSelector.SetInitialSelectedRecordValue(ConnectedTeachers.Rows(0)("GMUserID"))
            Else
                Me.ConnectWithTeacher.Checked = False
                Me.TeachersListSelector.Enabled = False
            End If
        Else
            ' When the query fails, the checkbox and selector keep their designer state.
            MsgBox("Σφάλμα κατά την εύρεση του/των καθηγητών που συνδέονται με τον πρωτότυπο χρήστη : " & queryError, MsgBoxStyle.Exclamation)
        End If
        Me.TeachersListSelector.LoadRecords()
        Me.TeachersListSelector.DeleteButtonVisible = False
        Me.TeachersListSelector.NewButtonVisible = False
        ' The default expiry is one year from today.
        Me.ExpireDate.Value = DateAdd(DateInterval.Day, 365, Today)
    End Sub


    Private Sub AoristouButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AoristouButton.Click
        ' The date is built from its parts, so it does not depend on the current culture.
        Me.ExpireDate.Value = New Date(2099, 12, 31)
    End Sub

    Private Sub CreateExcelPrototype_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateExcelPrototype.Click
        CloseExcelObjectIfOpen()
        Me.myExcel = New Microsoft.Office.Interop.Excel.Application()
        myExcel.Workbooks.Add()
        ' Sheets are deleted from the last one down until one remains, so the index stays valid as
        ' the count shrinks.
        Do While myExcel.ActiveWorkbook.Sheets.Count > 1
            myExcel.ActiveWorkbook.Sheets(myExcel.ActiveWorkbook.Sheets.Count).delete
        Loop
        myExcel.ActiveSheet.name = "Λίστα"
        myExcel.Visible = True
        ' These headers match the columns A to E that the launch handler reads.
        myExcel.Range("A1").FormulaR1C1 = "Όνομα"
        myExcel.Range("B1").FormulaR1C1 = "Επώνυμο"
        myExcel.Range("C1").FormulaR1C1 = "UserName"
        myExcel.Range("D1").FormulaR1C1 = "Password"
        myExcel.Range("E1").FormulaR1C1 = "email/Τηλέφωνο"
        Me.MainOptions.Enabled = True
    End Sub
    Private Sub CloseExcelObjectIfOpen()
        Dim idx As Integer
        If Not Me.myExcel Is Nothing Then
            ' Workbooks are closed backwards because closing one renumbers the workbooks after it;
            ' False closes without saving or prompting.
            For idx = Me.myExcel.Workbooks.Count To 1 Step -1
                Me.myExcel.Workbooks(idx).Close(False)
            Next
            Me.myExcel.Quit()
            Me.myExcel = Nothing
            ' Disabling the options keeps launch out of reach while no workbook is open.
            Me.MainOptions.Enabled = False
        End If
    End Sub
    Private Sub SelectExcelFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectExcelFile.Click
        Dim FileName As String
        CloseExcelObjectIfOpen()
        Me.OpenListFile.ShowDialog()
        FileName = Me.OpenListFile.FileName
        ' A new Excel instance starts only when a file name was chosen; otherwise the options stay
        ' disabled from the close above.
        If FileName <> "" Then
            Me.myExcel = New Microsoft.Office.Interop.Excel.Application()
            myExcel.Workbooks.Open(FileName)
            myExcel.Visible = True
            Me.MainOptions.Enabled = True
        End If
    End Sub

    Private Sub ConnectWithTeacher_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectWithTeacher.CheckedChanged
        ' The teacher selector is usable only while the teacher link is checked.
        Me.TeachersListSelector.Enabled = Me.ConnectWithTeacher.Checked
    End Sub
End Class
