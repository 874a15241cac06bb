Imports sTools
Imports SUTools

Public Class SUToolsTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture
    Private ReadOnly Athina As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        Athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
    End Sub

    ' The units of an order as OrdersTools hands them in: an empty copy of tblEnotitesUsers with
    ' one row per unit, visible and accessible when selected.
    Private Function Units(ParamArray Selected() As Integer) As DataTable
        Dim dt = Athina.GetDataTable("SELECT * FROM `tblEnotitesUsers` WHERE 1=0")
        For Each Unit In Selected
            Dim r = dt.NewRow()
            r("cboEnotitaID") = Unit
            r("UsePlan") = False
            r("cboEduPlanID") = 0
            r("Visible") = True
            r("Accessible") = True
            dt.Rows.Add(r)
        Next
        Return dt
    End Function

    Private Function Row(Sql As String) As DataRow
        Return Assert.Single(Athina.GetDataTable(Sql).Rows.Cast(Of DataRow)())
    End Function

    ' A single-student order's path through OrdersTools: a subscription code, the student made
    ' with it and their units; at renewal the student's hours, expiry and units and the code's
    ' product and expiry change.
    <Fact>
    Public Sub SingleUserToolsCreatesExtendsAndDeletesAStudent()
        Dim Codes As New cTools.CodesManager(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, SToolsFixture.UsagePassword)
        Dim Code As String = "", CodeID As Integer
        Assert.True(Codes.CreateOnlineCode(cTools.CodesManager.CodeCreationTypes.SubscriptionCode, 19, 12000, 0, #2030-06-30#, 1, -1, "", "", "", Code, CodeID), Codes.GetErrorMessage)

        Dim Tools As New SingleUserTools(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, SToolsFixture.UsagePassword, True)
        Dim uID, uRealID As Integer
        Assert.True(Tools.CreateUser("Maria", "Papa", "2101234567", "sut.maria", "ab1234", False, False, False, "", "", False, 1, 40, #2030-06-30#, 12000, Code, "", Units(1, 2), uID, uRealID), Tools.GetErrorMessage)
        Dim User = Row("SELECT * FROM tblUsers WHERE UserName = 'sut.maria'")
        Assert.Equal(uRealID, CInt(User("RealID")))
        Assert.Equal(uRealID, CInt(User("ID")))
        Assert.Equal({"40", "30/06/2030", Code}, {CStr(User("MaxHours")), CStr(User("ExpireDate")), CStr(User("OtherInfo"))})
        Assert.Equal(uRealID & " sut.maria ab1234", f.Enc.DecryptString(CStr(User("ID4"))))
        Assert.Equal("30/06/2030", f.Enc.DecryptString(CStr(User("ID2"))))
        Assert.Equal({1, 2}, Athina.GetDataTable("SELECT cboEnotitaID FROM tblEnotitesUsers WHERE cboUserRealID = " & uRealID & " AND `Visible` AND `Accessible` ORDER BY cboEnotitaID").Rows.Cast(Of DataRow)().Select(Function(r) CInt(r(0))))
        Row("SELECT ID FROM tblUsersParams_HelpVideos WHERE cboUserRealID = " & uRealID)

        Assert.True(Tools.UserExists("sut.maria"))
        Assert.False(Tools.CreateUser("Maria", "Papa", "", "sut.maria", "other", False, False, False, "", "", False, 1, 40, #2030-06-30#, 12000, "", "", Units(1), uID, uRealID))
        Assert.Contains("υπάρχει ήδη", Tools.GetErrorMessage)

        Dim CodeIDUpdated As Integer
        Assert.True(Tools.UserExtend(uRealID, uRealID, 12000, Code, 80, #2031-01-31#, 2, 20, Units(3), CodeIDUpdated), Tools.GetErrorMessage)
        User = Row("SELECT * FROM tblUsers WHERE RealID = " & uRealID)
        Assert.Equal({"80", "80", "31/01/2031", "2"}, {CStr(User("MaxHours")), CStr(User("MaxHoursLimit")), CStr(User("ExpireDate")), CStr(User("StudentType"))})
        Assert.Equal("80", f.Enc.DecryptString(CStr(User("ID1"))))
        Assert.Equal(3, CInt(Row("SELECT cboEnotitaID FROM tblEnotitesUsers WHERE cboUserRealID = " & uRealID)(0)))
        Assert.Equal(CodeID, CodeIDUpdated)
        Dim CodeRow = Row("SELECT * FROM tblProductCodesGlobal WHERE ID = " & CodeID)
        Assert.Equal(20, CInt(CodeRow("cboAvailableProductsID")))
        Assert.Equal(#2031-01-31#, CDate(CodeRow("ExpireDate")).Date)

        ' A cancelled order (OrdersPaymentsMonitorForm) takes the student, their units, settings
        ' and code away.
        Assert.True(Tools.DeleteUser(uRealID, 12000, uRealID, Code), Tools.GetErrorMessage)
        For Each Query In {"SELECT RealID FROM tblUsers WHERE RealID = ", "SELECT ID FROM tblEnotitesUsers WHERE cboUserRealID = ",
                         "SELECT ID FROM tblUsersParams_HelpVideos WHERE cboUserRealID = "}
            Assert.Equal(0, Athina.GetDataTable(Query & uRealID).Rows.Count)
        Next
        Assert.Equal(0, Athina.GetDataTable("SELECT ID FROM tblProductCodesGlobal WHERE ID = " & CodeID).Rows.Count)
    End Sub

    ' Another usage password opens nothing.
    <Fact>
    Public Sub SingleUserToolsRefusesAnotherUsagePassword()
        Dim Tools As New SingleUserTools(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "another password", True)
        Dim uID, uRealID As Integer
        Assert.False(Tools.CreateUser("Nikos", "Papa", "", "sut.refused", "ab1234", False, False, False, "", "", False, 1, 40, #2030-06-30#, 12000, "", "", Units(1), uID, uRealID))
        Assert.Equal(0, Athina.GetDataTable("SELECT RealID FROM tblUsers WHERE UserName = 'sut.refused'").Rows.Count)
    End Sub

    ' StudentsOrderForm's new accounts: a Latin username from the Greek name, numbered when taken,
    ' and a password of two letters and four digits.
    <Fact>
    Public Sub ProduceUsernamePasswordTransliteratesTheNameAndAvoidsTakenUsernames()
        Dim UserName As String = "", Password As String = ""
        Assert.True(SingleUserTools.ProduceUsernamePassword(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "Μαρία", "Ρήγα", UserName, Password, True, 10, 6, 2))
        Assert.Equal("rigamaria", UserName)
        Assert.Matches("^[a-km-np-z]{2}[1-8]{4}$", Password)
        Athina.ExecuteSqlCommand("INSERT INTO tblUsers (UserName) VALUES ('rigamaria'), ('rigamaria1')")
        Assert.True(SingleUserTools.ProduceUsernamePassword(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "Μαρία", "Ρήγα", UserName, Password, True, 10, 6, 2))
        Assert.Equal("rigamaria2", UserName)
    End Sub
End Class
