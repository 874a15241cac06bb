Imports System.Threading.Tasks
Imports sTools
Imports CodeStates = sTools.Security.CodeStates

' The licence runtime (sTools.Security) on MariaDB, as the platform and the Global Manager drive it.
' Each test builds its own product-code rows and signs them with the code's own signing.
Public Class SecurityTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture
    Private ReadOnly srv As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        srv = f.Server(mySQLServer.mySQLServers.Codes)
    End Sub

    ' Security as the Global Manager sets it up (MenuForm.3.vb); the time comes from the date page.
    Friend Shared Function NewSecurity(f As SToolsFixture) As Security
        Dim sec As New Security
        sec.SetTables("tblProductCodesGlobal", "tblProductCodesStatistics", "tblAvailableProducts", "tblPCsRecorded",
                      "tblProductsGeneralSetupParams", "tblConcurrentProductCodes", "GlobalManager",
                      f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, SToolsFixture.UsagePassword)
        sec.SetRegKeys("Software\GartaNix", "Software\GartaNix\AvailableProducts")
        sec.UseOnlyWebPageForDateTime = True
        Return sec
    End Function

    Private Function Insert(sql As String, ParamArray nameValues() As Object) As Integer
        Dim rm As String = ""
        Dim params As New ArrayList
        For i = 0 To nameValues.Length - 1 Step 2
            params.Add(New mySQLServer.SqlParam With {.ParamName = CStr(nameValues(i)), .ParamValue = CStr(nameValues(i + 1))})
        Next
        Dim id = srv.ExecuteSqlCommand(sql, params, rm, True)
        Assert.True(id > 0, rm)
        Return id
    End Function

    Private Function AddProduct(platform As String) As Integer
        Return Insert("INSERT INTO `tblAvailableProducts` (`ProductName`, `ProductPlatform`) VALUES ('Εφαρμογή', @p)", "@p", platform)
    End Function

    Friend Shared Function NewCodeText() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 17).ToUpper()
    End Function

    Private Function AddCode(sec As Security, product As Integer, pc As Integer, expire As Date, Optional suspended As Boolean = False, Optional hoursLimit As Integer = -1, Optional kentro As Integer = 7) As Integer
        Dim id = Insert("INSERT INTO `tblProductCodesGlobal` (`ProductCode`, `cboAvailableProductsID`, `cboKentroID`, `cboPCsRecordedID`, `CreationDate`, `ExpireDate`, `Suspended`, `HoursLimit`) VALUES (@c, @a, @k, @pc, CURDATE(), @e, @s, @h)",
                        "@c", NewCodeText(), "@a", product, "@k", kentro, "@pc", pc, "@e", expire.ToString("yyyy-MM-dd"), "@s", If(suspended, 1, 0), "@h", hoursLimit)
        Assert.True(sec.SignGlobalProductCodeRecord(id), sec.ErrorMessage)
        Return id
    End Function

    ' The platform's run of a code: its data, its activation, then the periodic check on this PC.
    Private Shared Function RunsOnThisPC(sec As Security, id As Integer) As Boolean
        sec.GetProductCodeInfoData(id, Nothing)
        sec.RecordGlobalProductCodeActivationStatistics(id, False)
        sec.RecordGlobalProductCodeProgressStatistics(id, 60, False, 5, False, True)
        Return Not sec.ExitSignalFired()
    End Function

    <Fact>
    Public Sub CodeLookupAcceptsASignedCodeAndRefusesItOnceAFieldIsChangedWithoutSigning()
        Dim sec = NewSecurity(f)
        Dim product = AddProduct("Home")
        Dim id = AddCode(sec, product, 99999999, Today.AddYears(1))
        Dim code As String = srv.GetDataTable("SELECT `ProductCode` FROM `tblProductCodesGlobal` WHERE `ID` = " & id).Rows(0)(0)
        Assert.Equal(id, sec.GetProductCodeGlobalID(code))
        Assert.Equal(product, sec.GetAvailableProductsID(id))
        Assert.Equal(CodeStates.Active, sec.IsGlobalProductCodeExpiredOrSuspened(id))

        srv.ExecuteSqlCommand("UPDATE `tblProductCodesGlobal` SET `ExpireDate` = '2099-12-31' WHERE `ID` = " & id)
        Assert.Equal(-2, sec.GetProductCodeGlobalID(code))
        Assert.Equal(-2, sec.GetAvailableProductsID(id))
        Assert.Equal(CodeStates.NotDefined, sec.IsGlobalProductCodeExpiredOrSuspened(id))
        Assert.Equal(-1, sec.GetProductCodeGlobalID("NO-SUCH-CODE"))

        ' A Security whose caller does not pass the usage password decides nothing.
        Dim refused As New Security
        refused.SetTables("tblProductCodesGlobal", "tblProductCodesStatistics", "tblAvailableProducts", "tblPCsRecorded",
                          "tblProductsGeneralSetupParams", "tblConcurrentProductCodes", "GlobalManager", f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "another")
        Assert.Equal(-1, refused.GetProductCodeGlobalID(code))
        Assert.False(refused.SignGlobalProductCodeRecord(id))
    End Sub

    <Fact>
    Public Sub PeriodicCheckKeepsAnActiveCodeOnThisPCAndStopsExpiredSuspendedUsedUpAndOtherPCCodes()
        Dim sec = NewSecurity(f)
        Dim thisPC = sec.RegisterCurrentPC()
        Assert.True(thisPC > 0, sec.ErrorMessage)
        Assert.Equal(thisPC, sec.RegisterCurrentPC())
        Assert.True(sec.IsPCsRecordedRecordSignOk(thisPC))
        Dim otherPC = Insert("INSERT INTO `tblPCsRecorded` (`PCName`, `CPUID`, `MotherboardID`, `MacAddressID`, `HardDiskID`) VALUES (@n, 'CPU2', 'MB2', 'MAC2', 'HD2')", "@n", My.Computer.Name)
        Dim product = AddProduct("Home")

        Dim active = AddCode(sec, product, thisPC, Today.AddYears(1), hoursLimit:=10)
        Assert.True(RunsOnThisPC(sec, active), sec.ErrorMessage)
        Assert.Equal(active, sec.GetProductCodeIDAssigned())
        Assert.Equal(Today.AddYears(1), sec.GetCurCodeExpireDate())
        Dim session = srv.GetDataTable("SELECT * FROM `tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = " & active)
        Assert.Equal(1, session.Rows.Count)
        Assert.Equal(thisPC, session.Rows(0)("cboPCsRecordedID"))
        Assert.Equal(5, session.Rows(0)("KBDownloadedInSession"))
        Assert.True(sec.RecordGlobalProductCodeExit(active, 30, False, 0, True))
        Assert.Equal(True, srv.GetDataTable("SELECT `SuccessfullExit` FROM `tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = " & active).Rows(0)(0))

        Dim expired = AddCode(sec, product, thisPC, Today.AddDays(-1))
        Dim suspended = AddCode(sec, product, thisPC, Today.AddYears(1), suspended:=True)
        Dim otherPCs = AddCode(sec, product, otherPC, Today.AddYears(1))
        ' One hour bought, 59 minutes used: the check's minute uses it up.
        Dim usedUp = AddCode(sec, product, thisPC, Today.AddYears(1), hoursLimit:=1)
        Insert("INSERT INTO `tblProductCodesStatistics` (`cboProductCodesGlobalID`, `TotalTimeUsed`, `FirstSession`, `LastSession`, `TotalSessions`, `TotalDays`, `WorkingDays`) VALUES (@id, 3540, NOW(), NOW(), 3, 1, 1)", "@id", usedUp)
        For Each refusedCode In {expired, suspended, otherPCs, usedUp}
            Assert.False(RunsOnThisPC(NewSecurity(f), refusedCode), "code " & refusedCode)
        Next
        Assert.Equal(CodeStates.Expired, sec.IsGlobalProductCodeExpiredOrSuspened(expired))
        Assert.Equal(CodeStates.Suspended, sec.IsGlobalProductCodeExpiredOrSuspened(suspended))
        Assert.Equal(CodeStates.HoursEnded, sec.IsGlobalProductCodeExpiredOrSuspened(usedUp))
        Assert.Equal(Security.CodeConcurreny.ActiveOnDifferentPC, sec.IsGlobalProductCodeRegisteredToCurrentPC(otherPCs))
    End Sub

    <Fact>
    Public Sub SchoolCodeRunsOnlyWhereTheCentresBeaconIs()
        Dim product = AddProduct("School")
        Dim kentro = 4000 + New Random().Next(1000)
        Insert("INSERT INTO `tblClients_NeedBeacon` (`cboCenterCode`, `Status`, `StrictBeaconStartDT`) VALUES (@k, 2, NOW())", "@k", kentro)

        Dim sec = NewSecurity(f)
        sec.GPApp_Params("UseBeacon") = True
        sec.GPApp_Params("MaxSecondsSessionIsConsideredAlive") = 600
        Dim school = AddCode(sec, product, 99999999, Today.AddYears(1), kentro:=kentro)
        Assert.False(ClosingItsMessage(Function() RunsOnThisPC(sec, school)))
        Assert.False(sec.IsVerifiedinSchool)

        ' The Global Manager open in the centre reports this PC's public IP.
        Insert("INSERT INTO `tblGM_Beacon` (`cboCenterCode`, `LastIPAddress`, `LastUpdateDT`) VALUES (@k, @ip, UTC_TIMESTAMP())", "@k", kentro, "@ip", New onlineDateTime().GetInternetIPAddress())
        Assert.True(RunsOnThisPC(sec, school), sec.ErrorMessage)
        Assert.True(sec.IsVerifiedinSchool)
    End Sub

    ' Runs a check on another thread and closes the message (a WaitForm) that its refusal shows.
    Private Shared Function ClosingItsMessage(check As Func(Of Boolean)) As Boolean
        Dim t = Task.Run(check)
        Do Until t.Wait(100)
            For Each w In Application.OpenForms.OfType(Of frmTools.WaitForm).ToList()
                w.BeginInvoke(New Action(AddressOf w.Close))
            Next
        Loop
        Return t.Result
    End Function

    <Fact>
    Public Sub CodesRemoveFormRemovesTheCheckedCodesFromThisPC()
        Dim sec = NewSecurity(f)
        Dim product = AddProduct("Home")
        Dim first = AddCode(sec, product, 99999999, Today.AddYears(1))
        Dim second = AddCode(sec, product, 99999999, Today.AddYears(1))
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\GartaNix\AvailableProducts", False)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GartaNix\AvailableProducts").Close()
        sec.KodikosKentrouOfProductCode = 7
        Assert.True(sec.InsertNewProductInRegistry("Πρώτο", first))
        Assert.True(sec.InsertNewProductInRegistry("Δεύτερο", second))

        Using frm As New CodesRemoveForm("Software\GartaNix", sec)
            frm.Show()
            Dim list = CType(frm.Controls.Find("CodesInstalledRadCheckedListBox", True)(0), Telerik.WinControls.UI.RadCheckedListBox)
            Dim firstCode As String = srv.GetDataTable("SELECT `ProductCode` FROM `tblProductCodesGlobal` WHERE `ID` = " & first).Rows(0)(0)
            Dim shown = Enumerable.Range(0, list.Items.Count).Select(Function(i) list.GetItemText(list.Items(i))).ToList()
            Assert.Contains("Πρώτο (" & firstCode.Substring(0, 5) & " ...)", shown)
            list.SetItemChecked(shown.FindIndex(Function(s) s.StartsWith("Πρώτο")), True)
            CType(frm.Controls.Find("RemoveCodesButton", True)(0), Button).PerformClick()
        End Using
        Dim remaining As New ArrayList
        Assert.True(sec.GetAvailableProductsListFromRegistry(remaining))
        Assert.Equal({"Δεύτερο"}, remaining.Cast(Of RegistryProduct).Select(Function(p) p.ProductName).ToArray())
        Assert.Equal(second, remaining(0).ProductCodeID)
    End Sub
End Class
