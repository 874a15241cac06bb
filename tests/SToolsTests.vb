Imports System.Net
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports sTools

' Loads the schema of db/ into the MariaDB server at $GNX_HOST (default 127.0.0.1) once per run.
Public Module Database
    Public ReadOnly Host As String = If(Environment.GetEnvironmentVariable("GNX_HOST"), "127.0.0.1")
    Private Loaded As Boolean

    Public Sub EnsureLoaded()
        SyncLock GetType(Database)
            If Loaded Then Return
            Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(BinDir, "..", "db", "load.sh") & """")
            psi.UseShellExecute = False
            psi.EnvironmentVariables("GNX_HOST") = Host
            Using p = Process.Start(psi)
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New Exception("db/load.sh failed")
            End Using
            Loaded = True
        End SyncLock
    End Sub
End Module

' The connection settings as the callers hold them: host, users and passwords encrypted with Encrypt.
Public Class SToolsFixture
    Public Const UsagePassword As String = "00105105400100104<5<:04Z4<51049"
    Public ReadOnly Enc As New Encrypt(UsagePassword)
    Public ReadOnly mySQLServerHost As String = Enc.EncryptString(Database.Host)
    Public ReadOnly mySQLUsers As String = Enc.EncryptString("gartanix")
    Public ReadOnly mySQLUsersPasswords As String = Enc.EncryptString("gartanix")

    Public Sub New()
        Database.EnsureLoaded()
    End Sub

    Public Function Server(which As mySQLServer.mySQLServers) As mySQLServer
        Return New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, UsagePassword, which, False)
    End Function

    ' Waits up to 30 seconds for a condition that a background thread makes true.
    Public Shared Sub WaitFor(condition As Func(Of Boolean), what As String)
        Dim sw = Stopwatch.StartNew()
        Do Until condition()
            If sw.Elapsed.TotalSeconds > 30 Then Throw New TimeoutException(what)
            Thread.Sleep(50)
        Loop
    End Sub
End Class

Public Class SToolsTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture

    Public Sub New(fixture As SToolsFixture)
        f = fixture
    End Sub

    <Fact>
    Public Sub EncryptRoundTripsAndEveryGateRefusesAnotherUsagePassword()
        Assert.Equal(Database.Host, f.Enc.DecryptString(f.mySQLServerHost))
        Assert.NotEqual(Database.Host, f.mySQLServerHost)
        Assert.Equal("", New Encrypt("another password").EncryptString("gartanix"))
        Dim refused As New mySQLServer(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "another password")
        Assert.Null(refused.GetDataTable("SELECT 1"))
        Assert.Equal(0, refused.ExecuteSqlCommand("SELECT 1", Nothing, ""))
    End Sub

    <Fact>
    Public Sub EachServerNameOfTheCallersOpensTheDatabaseItsSqlNeeds()
        Dim expected As New Dictionary(Of mySQLServer.mySQLServers, String) From {
            {mySQLServer.mySQLServers.Sales, "garnero_athina"}, {mySQLServer.mySQLServers.LSUSERS_DB, "garnero_applications"},
            {mySQLServer.mySQLServers.garnero_sales, "garnero_sales"}, {mySQLServer.mySQLServers.Schema, "mylesson_schemas"},
            {mySQLServer.mySQLServers.FREEWARE, "mylesson_ldb"}}
        For Each kv In expected
            Dim rm As String = ""
            Dim dt = f.Server(kv.Key).GetDataTable("SELECT DATABASE() AS db", Nothing, rm)
            Assert.True(dt IsNot Nothing, kv.Key.ToString() & ": " & rm)
            Assert.Equal(kv.Value, dt.Rows(0)("db"))
        Next
    End Sub

    <Fact>
    Public Sub GetDataTableReadsInformationSchemaAndOneArgumentQueries()
        ' AppData's list of its extended tables (information_schema answers in utf8mb3).
        Dim apps = f.Server(mySQLServer.mySQLServers.Applications)
        Dim rm As String = ""
        Dim dt = apps.GetDataTable("SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = ""garnero_applications"" AND TABLE_NAME LIKE ""tblGMApp_%""", apps.GetParamArrayList("x", "x"), rm, False, -1, False, Nothing, Nothing)
        Assert.True(dt IsNot Nothing, rm)
        Assert.Contains("tblgmapp_news", dt.AsEnumerable().Select(Function(r) CStr(r("TABLE_NAME")).ToLower()))
        ' AvPrEditCreate reads its product with the SQL alone.
        Dim srv = f.Server(mySQLServer.mySQLServers.GlobalSrv)
        Dim id = srv.ExecuteSqlCommand("INSERT INTO `tblAvailableProducts` (`ProductName`) VALUES (@n)", srv.GetParamArrayList("@n", "Αθηνά"), rm, True)
        Dim product = srv.GetDataTable("SELECT * FROM `tblAvailableProducts` WHERE ID = " & CStr(id) & " LIMIT 1")
        Assert.Equal("Αθηνά", product.Rows(0)("ProductName"))
    End Sub

    <Fact>
    Public Sub GetAllDataTablesWithNameFormatLoadsTheStudentsParameterTables()
        Dim srv = f.Server(mySQLServer.mySQLServers.mySQL5)
        Dim rm As String = ""
        srv.ExecuteSqlCommand("INSERT INTO `tblUsersParams_General` (`cboUserRealID`) VALUES (9001)", Nothing, rm)
        Dim ds = srv.GetAllDataTablesWithNameFormat("tblUsersParams_%", "WHERE `cboUserRealID` = 9001")
        Assert.True(ds IsNot Nothing AndAlso srv.ErrorMessage = "", srv.ErrorMessage)
        Assert.True(ds.Tables.Count > 1)
        Assert.Equal(1, ds.Tables.Cast(Of DataTable).Sum(Function(t) t.Rows.Count))
    End Sub

    <Fact>
    Public Sub ExecuteSqlCommandInsertsAndUpdatesWithTheBeaconsCallForm()
        Dim sqlServer = f.Server(mySQLServer.mySQLServers.SchoolBranch)
        Dim ErrDesc As String = ""
        Dim id = sqlServer.ExecuteSqlCommand("INSERT INTO `tblGM_Beacon` (`cboCenterCode`, `GMUserID`, `LastIPAddress`, `LastUpdateDT`, `LocalTimeMinutesDifference`) VALUES (@cboCenterCode, @GMUserID, @curIPAddress, @LastUpdateDT, @LocalTimeMinutesDifference)",
            sqlServer.GetParamArrayList("@cboCenterCode", 7, "@GMUserID", 3, "@curIPAddress", "127.0.0.1", "@LastUpdateDT", "2024-05-01 10:00:00", "@LocalTimeMinutesDifference", 120), ErrDesc, True, Nothing, Nothing, -1, False, False)
        Assert.True(id > 0, ErrDesc)
        Assert.Equal(1, sqlServer.ExecuteSqlCommand("UPDATE `tblGM_Beacon` SET `LastUpdateDT`=@LastUpdateDT, `LocalTimeMinutesDifference`=@LocalTimeMinutesDifference WHERE `ID` = @ID",
            sqlServer.GetParamArrayList("@LastUpdateDT", "2024-05-01 10:05:00", "@LocalTimeMinutesDifference", 60, "@ID", id), ErrDesc, False, Nothing, Nothing, -1, False, False))
        Dim row = sqlServer.GetDataTable("SELECT * FROM `tblGM_Beacon` WHERE `ID` = " & id, Nothing, ErrDesc).Rows(0)
        Assert.Equal(New Date(2024, 5, 1, 10, 5, 0), row("LastUpdateDT"))
        Assert.Equal(60, row("LocalTimeMinutesDifference"))
        ' An insert of two rows gives no single new ID, and it is sent once.
        Assert.Equal(-1, sqlServer.ExecuteSqlCommand("INSERT INTO `tblGM_Beacon` (`cboCenterCode`) VALUES (8), (8)", Nothing, ErrDesc, True))
        Assert.Equal(2L, sqlServer.GetDataTable("SELECT COUNT(*) FROM `tblGM_Beacon` WHERE `cboCenterCode` = 8").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub TransactionCommitsAtItsEndAndRollsBackWhenACommandFails()
        Dim myServ = f.Server(mySQLServer.mySQLServers.LocalServer)
        Dim myConn As MySqlConnection = Nothing, myTrans As MySqlTransaction = Nothing, rm As String = ""
        Dim insert = "INSERT INTO `garnero_sales`.`tblOrders` (`cboClientID`, `NetSum`) VALUES (@c, 10)"
        Assert.True(myServ.TransactionStart(myConn, myTrans, rm), rm)
        Dim kept = myServ.ExecuteSqlCommand(insert, myServ.GetParamArrayList("@c", 501), rm, True, myConn, myTrans, -1, False, False)
        Assert.True(myServ.TransactionEnd(myConn, myTrans, rm), rm)

        Assert.True(myServ.TransactionStart(myConn, myTrans, rm), rm)
        myServ.ExecuteSqlCommand(insert, myServ.GetParamArrayList("@c", 502), rm, True, myConn, myTrans, -1, False, False)
        rm = ""
        Assert.Equal(-1, myServ.ExecuteSqlCommand("UPDATE `garnero_sales`.`tblNoSuchTable` SET x = 1", Nothing, rm, False, myConn, myTrans, -1, False, False))
        Assert.NotEqual("", rm)
        myConn.Close()

        Dim clients = myServ.GetDataTable("SELECT `cboClientID` FROM `garnero_sales`.`tblOrders` WHERE `cboClientID` IN (501, 502)", Nothing, rm)
        Assert.Equal({501}, clients.AsEnumerable().Select(Function(r) CInt(r(0))).ToArray())
        Assert.True(kept > 0)
    End Sub

    <Fact>
    Public Sub DataLoaderLoadsEachStatementAsItsTableInTheBackgroundAndReloadsOne()
        Dim srv = f.Server(mySQLServer.mySQLServers.SALES_DEPARTMENT_DATABASE)
        Dim rm As String = ""
        srv.ExecuteSqlCommand("INSERT INTO `garnero_sales`.`tblOrdersTypes` (`ID`, `OrderTitle`) VALUES (901, 'first')", Nothing, rm)
        Dim PanelDS As New DataSet
        Dim loaded As New List(Of String), allLoaded As Boolean
        Dim loader As New mySQLDataLoader(SToolsFixture.UsagePassword, PanelDS,
            {"SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE `ID` = 901", "SELECT COUNT(*) AS n FROM `tblVisits`"},
            {"OrderTypes", "Visits"}, mySQLServer.mySQLServers.SALES_DEPARTMENT_DATABASE, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, "", False, -1, 30, False)
        AddHandler loader.DataTableLoaded, Sub(name) loaded.Add(name)
        AddHandler loader.AllDataLoaded, Sub() allLoaded = True
        loader.StartDataLoadASync()
        Assert.True(loader.WaitForDataTableToLoad("Visits", 30), loader.ErrorMessage)
        SToolsFixture.WaitFor(Function() allLoaded, "AllDataLoaded")
        Assert.Equal({"OrderTypes", "Visits"}, loaded.ToArray())
        Assert.Equal("first", PanelDS.Tables("OrderTypes").Rows(0)("OrderTitle"))

        srv.ExecuteSqlCommand("UPDATE `garnero_sales`.`tblOrdersTypes` SET `OrderTitle` = 'second' WHERE `ID` = 901", Nothing, rm)
        loader.ReloadDataTable("OrderTypes")
        Assert.True(loader.WaitForAllDataTablesToLoad())
        Assert.Equal("second", PanelDS.Tables("OrderTypes").Rows(0)("OrderTitle"))
    End Sub

    <Fact>
    Public Sub DataLoaderStopsAtAFailingStatement()
        Dim ds As New DataSet
        Dim loader As New mySQLDataLoader(SToolsFixture.UsagePassword, ds, {"SELECT * FROM `tblNoSuchTable`", "SELECT 1"}, {"a", "b"},
            mySQLServer.mySQLServers.Sales, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords)
        loader.StartDataLoadASync()
        Assert.False(loader.WaitForDataTableToLoad("b", 30))
        Assert.False(loader.WaitForAllDataTablesToLoad())
        Assert.Contains("tblNoSuchTable", loader.ErrorMessage)
        Assert.Equal(0, ds.Tables.Count)
    End Sub

    <Fact>
    Public Sub AscyncDTSelectsInsertsUpdatesAndDeletesThroughThePool()
        Using pool As New AsyncDTPool(100)
            Dim grades As New AscyncDT(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, mySQLServer.mySQLServers.ServerPlatform, pool, "")
            Dim srv = f.Server(mySQLServer.mySQLServers.ServerPlatform)
            Dim count = Function(sql As String) CInt(srv.GetDataTable(sql).Rows(0)(0))
            ' oldStudent's grade book: select, then wait for the table.
            grades.SelectRows("SELECT * FROM `tblPartMembersStats` WHERE `cboUserRealID` = @cboUserRealID", srv.GetParamArrayList("@cboUserRealID", 7001))
            SToolsFixture.WaitFor(Function() grades.GetCurrenctDataTableState = AscyncDT.DTStates.Complete, "select")
            Assert.Equal(0, grades.myDT.Rows.Count)

            Dim myDR = grades.myDT.NewRow()
            myDR("cboUserRealID") = 7001
            myDR("MarksGained") = 3
            myDR("DateTimeCompleted") = "2010-01-01 00:00:01"
            grades.InsertRow(myDR, False, "ID", True, True)
            SToolsFixture.WaitFor(Function() CInt(myDR("__InsertTransactionID")) = 0, "insert")
            Dim id = CInt(myDR("ID"))
            Assert.Equal(1, count("SELECT COUNT(*) FROM `tblPartMembersStats` WHERE `ID` = " & id & " AND `MarksGained` = 3"))

            grades.UpdateRow(myDR, srv.GetParamArrayList("MarksGained", 9))
            SToolsFixture.WaitFor(Function() count("SELECT COUNT(*) FROM `tblPartMembersStats` WHERE `ID` = " & id & " AND `MarksGained` = 9") = 1, "update")
            grades.DeleteRow(myDR, "ID")
            SToolsFixture.WaitFor(Function() count("SELECT COUNT(*) FROM `tblPartMembersStats` WHERE `ID` = " & id) = 0, "delete")
            Assert.Equal(0, grades.myDT.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceRowFieldValuesFromRegistryTakesTheValuesOfThisMachine()
        Dim dt As New DataTable
        dt.Columns.Add("AppEnabled", GetType(Boolean))
        dt.Columns.Add("UpdateFTPFolder", GetType(String))
        dt.Rows.Add(False, "updates")
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GartaNix\SToolsTests")
            key.SetValue("AppEnabled", "True")
        End Using
        gDBTools.ReplaceRowFieldValuesFromRegistry(dt.Rows(0), "Software\GartaNix\SToolsTests")
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\GartaNix\SToolsTests")
        Assert.True(CBool(dt.Rows(0)("AppEnabled")))
        Assert.Equal("updates", dt.Rows(0)("UpdateFTPFolder"))
    End Sub

    ' The stand-in of stubs/IpDatePages answers on $GNX_HOST:8123; .ci/test starts it and sets http_proxy to it.
    <Fact>
    Public Sub OnlineDateTimeReadsTheCallersIpAndTheUtcTimeFromThePages()
        Dim OnlineTime As New onlineDateTime
        Dim ip = OnlineTime.GetInternetIPAddress("http://" & Database.Host & ":8123/~timeuser/IP_Dates/ip.php")
        Assert.True(IPAddress.IsLoopback(IPAddress.Parse(ip)), ip)
        ' The date page at the address the code names, reached through http_proxy.
        Assert.InRange(OnlineTime.GetOnlineDateTime(False, False, 0, True), Date.UtcNow.AddMinutes(-1), Date.UtcNow.AddMinutes(1))
        Assert.InRange(OnlineTime.GetOnlineDateTime(True, False, 2, True), Date.UtcNow.AddHours(2).AddMinutes(-1), Date.UtcNow.AddHours(2).AddMinutes(1))
    End Sub
End Class
