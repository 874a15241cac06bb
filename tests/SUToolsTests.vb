Imports cTools
Imports sTools
Imports SUTools

' SUTools' SingleUserTools on MariaDB: the student accounts that an executed order creates and extends.
Public Class SUToolsTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture
    Private ReadOnly srv As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        srv = f.Server(mySQLServer.mySQLServers.garnero_athina)
    End Sub

    ' The units of a student as OrdersTools builds them: one row per unit on tblEnotitesUsers' layout.
    Private Function Units(ParamArray VisibleIDs() As Integer) As DataTable
        Dim dt = srv.GetDataTable("SELECT * FROM `tblEnotitesUsers` WHERE 1=0")
        For Each id In VisibleIDs
            Dim r = dt.NewRow()
            r("cboEnotitaID") = id : r("UsePlan") = False : r("cboEduPlanID") = 0 : r("Visible") = True : r("Accessible") = True
            dt.Rows.Add(r)
        Next
        Return dt
    End Function

    <Fact>
    Public Sub SingleUserToolsCreatesAndExtendsAStudent()
        Dim sut As New SingleUserTools(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, f.UsagePassword, True)
        Dim uName As String = "", uPass As String = ""
        Assert.True(SingleUserTools.ProduceUsernamePassword(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "Νίκος", "Παπαδόπουλος", uName, uPass))
        Assert.Matches("^papado[a-z]{4}[0-9]*$", uName)
        Assert.Matches("^[a-z]{2}[1-9]{4}$", uPass)

        Dim id As Integer, realID As Integer
        Assert.True(sut.CreateUser("Νίκος", "Παπαδόπουλος", "210", uName, uPass, False, False, False, "", "", False, 1, 20, Today.AddDays(30), 7, "", "", Units(11, 12), id, realID), sut.GetErrorMessage())
        Dim user = srv.GetDataTable("SELECT * FROM `tblUsers` WHERE `RealID` = " & realID).Rows(0)
        Assert.Equal(realID, CInt(user("ID")))
        Assert.Equal(Today.AddDays(30).ToString("dd/MM/yyyy"), user("ExpireDate"))
        Assert.Equal(20.0, user("MaxHours"))
        Assert.Equal(Today.AddDays(30).ToString("dd/MM/yyyy"), f.Enc.DecryptString(user("ID2")))
        Assert.Equal(2, srv.GetDataTable("SELECT COUNT(*) FROM `tblEnotitesUsers` WHERE `Visible` <> 0 AND `cboUserRealID` = " & realID).Rows(0)(0))
        Assert.Equal(1, srv.GetDataTable("SELECT COUNT(*) FROM `tblUsersParams_HelpVideos` WHERE `cboUserRealID` = " & realID).Rows(0)(0))
        ' A student with no units is created, with none.
        Dim noneID As Integer
        Try
            Assert.True(sut.CreateUser("Άννα", "Χωρίς", "", "sunounits", "ab1234", False, False, False, "", "", False, 1, 20, Today.AddDays(30), 7, "", "", Units(), noneID, 0), sut.GetErrorMessage())
            Assert.Equal(0, srv.GetDataTable("SELECT COUNT(*) FROM `tblEnotitesUsers` WHERE `cboUserRealID` = " & noneID).Rows(0)(0))
        Finally
            srv.ExecuteSqlCommand("DELETE FROM `tblUsersParams_HelpVideos` WHERE `cboUserRealID` IN (SELECT `RealID` FROM `tblUsers` WHERE `UserName` = 'sunounits')")
            srv.ExecuteSqlCommand("DELETE FROM `tblUsers` WHERE `UserName` = 'sunounits'")
        End Try
        ' The same username is not given twice, and the next one produced for that name differs.
        Assert.False(sut.CreateUser("Νίκος", "Παπαδόπουλος", "", uName, uPass, False, False, False, "", "", False, 1, 20, Today, 7, "", "", Units(11), 0, 0))
        Dim nextName As String = ""
        Assert.True(SingleUserTools.ProduceUsernamePassword(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "Νίκος", "Παπαδόπουλος", nextName, ""))
        Assert.NotEqual(uName, nextName)

        ' Extending gives new hours, expiry and units, and moves the linked code's expiry with it.
        Dim cMan As New CodesManager(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, f.UsagePassword)
        Dim product = srv.ExecuteSqlCommand("INSERT INTO `tblAvailableProducts` (`ProductName`) VALUES ('Μαθητής')", Nothing, "", True)
        Dim code As String = "", codeID As Integer
        Assert.True(cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SubscriptionCode, product, 7, 0, Today.AddDays(30), 1, -1, "", "", "", code, codeID))
        Dim updatedCodeID As Integer
        Assert.True(sut.UserExtend(realID, id, 7, code, 50, Today.AddDays(400), 1, product, Units(11, 12, 13), updatedCodeID), sut.GetErrorMessage())
        user = srv.GetDataTable("SELECT * FROM `tblUsers` WHERE `RealID` = " & realID).Rows(0)
        Assert.Equal(Today.AddDays(400).ToString("dd/MM/yyyy"), user("ExpireDate"))
        Assert.Equal(50.0, user("MaxHours"))
        Assert.Equal(code, user("OtherInfo"))
        Assert.Equal(codeID, updatedCodeID)
        Assert.Equal(Today.AddDays(400), CDate(srv.GetDataTable("SELECT `ExpireDate` FROM `tblProductCodesGlobal` WHERE `ID` = " & codeID).Rows(0)(0)).Date)
        Assert.Equal(3, srv.GetDataTable("SELECT COUNT(*) FROM `tblEnotitesUsers` WHERE `cboUserRealID` = " & realID).Rows(0)(0))

        ' A caller without the usage password creates nothing.
        Dim refused As New SingleUserTools(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "another", True)
        Assert.False(refused.CreateUser("Άλλος", "Μαθητής", "", "allos", "ab1234", False, False, False, "", "", False, 1, 20, Today, 7, "", "", Units(11), 0, 0))
        Assert.Equal(0, srv.GetDataTable("SELECT COUNT(*) FROM `tblUsers` WHERE `UserName` = 'allos'").Rows(0)(0))
    End Sub
End Class
