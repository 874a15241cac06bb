''' <summary>
''' Correction form that shows a student's written answer as text. The parameterised constructor
''' passes the record identity and the connections to the base form, attaches a resizer and keeps
''' the answer string. The Load handler later copies that string into the answer control, but only
''' when the base form reports its data table as loaded.
''' </summary>
Public Class c_ReadAndThenWrite
    Inherits c_CorrectionsBaseForm
    Protected Friend StudentsAnswer As String
    Dim AnswersDT As DataTable
    Dim SqlStr As String

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub
    Public Sub New(ByVal DataTableName As String, ByVal ID As Integer, ByVal lDB As sTools.accServer, ByVal UserFD As FileDownload.FtpFileDownloader, ByVal StoreFolder As String, ByVal StudentsAnswer As String, ByVal PartMembersStatsID As Integer, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        MyBase.New(DataTableName, ID, lDB, UserFD, StoreFolder, PartMembersStatsID, False, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        Me.InitializeComponent()
        MyBase.myResizer = New frmTools.FormResizer(Me, 50, True)
        MyBase.ResizerInit = True
        ' The answer is held here until Load, which shows it only once the base data is known to
        ' be loaded.
        Me.StudentsAnswer = StudentsAnswer
    End Sub

    Private Sub c_ReadAndThenWrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DataTableLoaded = True Then
            Me.StudentAnswerControl.Text = StudentsAnswer
        End If
    End Sub

End Class
