Imports cTools
Imports sTools
Imports CodeStates = sTools.Security.CodeStates

' cTools' CodesManager and its pcCreate form on MariaDB: the codes they make are the ones that
' sTools.Security accepts or refuses.
Public Class CToolsTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture
    Private ReadOnly srv As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        srv = f.Server(mySQLServer.mySQLServers.Codes)
    End Sub

    Private Function NewProduct() As Integer
        Return srv.ExecuteSqlCommand("INSERT INTO `tblAvailableProducts` (`ProductName`, `ProductPlatform`) VALUES ('Κωδικοί', 'Home')", Nothing, "", True)
    End Function

    <Fact>
    Public Sub CodesManagerCreatesSignedCodesThatSecurityChecksAndReSignsAndDeletesThem()
        Dim cMan As New CodesManager(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Encrypt.GetMyEncrDecrPass())
        Dim sec = SecurityTests.NewSecurity(f)
        Dim product = NewProduct()
        Dim subscription = srv.ExecuteSqlCommand("INSERT INTO `tblAvailableSubscriptions` (`SubscriptionName`) VALUES ('Ετήσια')", Nothing, "", True)

        ' An order's subscription code (OrdersTools.ExecuteSubscriptionCodeOrder).
        Dim code As String = "", id As Integer
        Assert.True(cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SubscriptionCode, product, 7, subscription, Today.AddYears(1), 1, 20, "", "", "", code, id), cMan.GetErrorMessage())
        Assert.Matches("^[A-HKLMNRTVWX2-46-9]{6}-[A-HKLMNRTVWX2-46-9]{6}-[A-HKLMNRTVWX2-46-9]{6}$", code)
        Assert.Equal(id, sec.GetProductCodeGlobalID(code))
        Assert.Equal(CodeStates.Active, sec.IsGlobalProductCodeExpiredOrSuspened(id))
        Assert.Equal(1, srv.GetDataTable("SELECT COUNT(*) FROM `tblProductCodesSubscriptions` WHERE `cboAvailableSubscriptionsID` = " & subscription & " AND `cboProductCodesGlobalID` = " & id).Rows(0)(0))

        ' Changed without signing: refused; changed through UpdateProductCode, which re-signs: accepted.
        srv.ExecuteSqlCommand("UPDATE `tblProductCodesGlobal` SET `ExpireDate` = '2099-12-31' WHERE `ID` = " & id)
        Assert.Equal(-2, sec.GetProductCodeGlobalID(code))
        Assert.True(cMan.UpdateProductCode(id, "UPDATE `tblProductCodesGlobal` SET `ExpireDate` = '2099-12-31' WHERE `ID` = " & id), cMan.GetErrorMessage())
        Assert.Equal(id, sec.GetProductCodeGlobalID(code))
        Assert.True(cMan.UpdateProductCode(id, "UPDATE `tblProductCodesGlobal` SET `Suspended` = 1 WHERE `ID` = @id", srv.GetParamArrayList("@id", id)))
        Assert.Equal(CodeStates.Suspended, sec.IsGlobalProductCodeExpiredOrSuspened(id))

        ' A code that has expired, and one bound to another PC.
        Dim expiredCode As String = "", expiredID As Integer
        Assert.True(cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.ForStudentAuthorAndKampa, product, 7, 0, Today.AddDays(-1), 1, -1, "", "", "", expiredCode, expiredID))
        Assert.Equal(CodeStates.Expired, sec.IsGlobalProductCodeExpiredOrSuspened(expiredID))
        Dim otherPC = srv.ExecuteSqlCommand("INSERT INTO `tblPCsRecorded` (`PCName`, `CPUID`, `MotherboardID`, `MacAddressID`, `HardDiskID`) VALUES ('OTHER-PC', 'C', 'M', 'A', 'H')", Nothing, "", True)
        Dim boundCode As String = "", boundID As Integer
        Assert.True(cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.CoursePlanStudent, product, 7, 0, Today.AddYears(1), 1, -1, "", "", "", boundCode, boundID))
        Assert.True(cMan.UpdateProductCode(boundID, "UPDATE `tblProductCodesGlobal` SET `cboPCsRecordedID` = " & otherPC & " WHERE `ID` = " & boundID))
        Assert.Equal(boundID, sec.GetProductCodeGlobalID(boundCode))
        Assert.Equal(Security.CodeConcurreny.ActiveOnDifferentPC, sec.IsGlobalProductCodeRegisteredToCurrentPC(boundID))

        ' A code with a given name, which can't be given twice.
        Dim named As String = SecurityTests.NewCodeText(), singleID As Integer
        Assert.True(cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SignleCode, product, 7, 0, Today.AddYears(1), 1, -1, named, "", "", "", singleID))
        Assert.Equal(singleID, sec.GetProductCodeGlobalID(named))
        Assert.False(cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SignleCode, product, 7, 0, Today.AddYears(1), 1, -1, named, "", "", "", 0))
        Assert.Equal(singleID, sec.GetProductCodeGlobalID(named))

        ' Deleting takes the code and its subscription link away.
        Assert.True(cMan.DeleteProductCode(id), cMan.GetErrorMessage())
        Assert.Equal(-1, sec.GetProductCodeGlobalID(code))
        Assert.Equal(0, srv.GetDataTable("SELECT COUNT(*) FROM `tblProductCodesSubscriptions` WHERE `cboProductCodesGlobalID` = " & id).Rows(0)(0))
        Assert.False(cMan.DeleteProductCode(id))

        ' A caller without the usage password makes nothing.
        Assert.False(New CodesManager(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "another").CreateOnlineCode(CodesManager.CodeCreationTypes.Random, product, 7, 0, Today.AddYears(1), 1, -1))
    End Sub

    <Fact>
    Public Sub PcCreateFormCreatesTheRandomCodesAskedFor()
        Dim product = NewProduct()
        Using frm As New pcCreate(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, 7, product, Today.AddMonths(6))
            frm.Show()
            frm.Controls.Find("RandomCodesCount", True)(0).Text = "2"
            CType(frm.Controls.Find("CreateRandomCodes", True)(0), Button).PerformClick()
            Dim codes = frm.GetCodesCreatedList()
            Assert.Equal(2, codes.Count)
            Dim sec = SecurityTests.NewSecurity(f)
            For Each code As String In codes
                Dim id = sec.GetProductCodeGlobalID(code)
                Assert.True(id > 0, code)
                Assert.Equal(product, sec.GetAvailableProductsID(id))
                Assert.Equal(Today.AddMonths(6), srv.GetDataTable("SELECT `ExpireDate` FROM `tblProductCodesGlobal` WHERE `ID` = " & id).Rows(0)(0))
            Next
        End Using
    End Sub
End Class
