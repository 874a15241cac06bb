Imports System.Data.Odbc
Imports sTools

' sTools.accServer over the stand-in engine that stubs/Access registers under the Access driver's
' names (.ci/run installs it): each test builds its local database file from a script.
Public Class AccServerTests
    Implements IDisposable

    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "gnx-acc-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly LocalDB As String = Path.Combine(Work, "lsDB.mdb")

    Public Sub New()
        Directory.CreateDirectory(Work)
        Using conn As New OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};Database=" & LocalDB)
            conn.Open()
            For Each Statement In {"CREATE TABLE tblCompleteAutoFillPlans (ID INTEGER PRIMARY KEY, CompleteAutoFillPlanName TEXT)",
                             "INSERT INTO tblCompleteAutoFillPlans VALUES (1, 'Πλάνο Β'), (2, 'Πλάνο Α'), (3, 'Πλάνο Γ')"}
                Using cmd As New OdbcCommand(Statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ' AutoFillUsersForm's list of plans: the table in the order asked, Greek names intact, IDs
    ' that CInt takes; a table or a file that isn't there gives False and the reason.
    <Fact>
    Public Sub ReadsTheAutoFillPlansAsAutoFillUsersFormDoes()
        Dim acc As New accServer
        acc.SetLocalDatabaseFullPath(LocalDB, "<DB_PASSWORD>")
        Dim dt As DataTable = Nothing
        Assert.True(acc.GetLocalDataTable("SELECT * FROM tblCompleteAutoFillPlans ORDER BY CompleteAutoFillPlanName ASC", dt), acc.GetErrorMessage)
        Assert.Equal({"Πλάνο Α", "Πλάνο Β", "Πλάνο Γ"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CompleteAutoFillPlanName"))))
        Assert.Equal(2, CInt(dt.Rows(0)("ID")))

        Assert.False(acc.GetLocalDataTable("SELECT * FROM tblVocabulary WHERE ID = 1", dt))
        Assert.Contains("tblVocabulary", acc.GetErrorMessage)
        Assert.Equal(3, dt.Rows.Count)

        acc.SetLocalDatabaseFullPath(Path.Combine(Work, "none.mdb"), "")
        acc.SetdbVersion(accServer.dbVersions.dbV2003)
        Assert.False(acc.GetLocalDataTable("SELECT * FROM tblCompleteAutoFillPlans", dt))
        Assert.NotEmpty(acc.GetErrorMessage)
        Assert.False(File.Exists(Path.Combine(Work, "none.mdb")))
    End Sub

    ' OfficeTools reads the file of the open Access project through accServer (Access2010).
    <Fact>
    Public Sub OfficeToolsReadsTheOpenAccessProject()
        Dim aApp = New With {.CurrentProject = New With {.FullName = LocalDB}}
        Dim dt As DataTable
        ' On failure it shows a message box, which the timer closes so that the test fails.
        Using closer As New Threading.Timer(Sub(s) Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.Invoke(New MethodInvoker(AddressOf f.Close))), Nothing, 10000, Threading.Timeout.Infinite)
            dt = OfficeTools.AccessTools.GetDataTableFromOpenAccessDatabase(aApp, "SELECT * FROM tblCompleteAutoFillPlans WHERE ID = 3")
        End Using
        Assert.NotNull(dt)
        Assert.Equal("Πλάνο Γ", Assert.Single(dt.Rows.Cast(Of DataRow))("CompleteAutoFillPlanName"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Work, True)
    End Sub
End Class
