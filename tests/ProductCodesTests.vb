Imports cTools
Imports sTools

' The product codes' jobs of the Global Manager, each opened from MenuForm's toolbar as gmadmin:
' the codes manager (G10), the product catalogue (G11), the statistics centre (G12) and the server
' monitor (G13). Codes are made by cTools.CodesManager, so they carry valid signs; db/seed.sql
' holds centre 1600, product 1600 and subscription 1600 (products 100 and 1600).
<Collection("GlobalManager")>
Public Class ProductCodesTests
    Implements IDisposable
    Private ReadOnly f As New SToolsFixture
    Private ReadOnly srv As mySQLServer = f.Server(mySQLServer.mySQLServers.Codes)
    Private ReadOnly sec As Security = SecurityTests.NewSecurity(f)

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    Private Function Value(Sql As String) As Object
        Return srv.GetDataTable(Sql, Nothing, "").Rows(0)(0)
    End Function

    Private Function NewCode(Product As Integer, Expire As Date, Optional Subscription As Integer = 0) As (Code As String, ID As Integer)
        Dim Code As String = "", ID As Integer
        Dim Kind = If(Subscription > 0, CodesManager.CodeCreationTypes.SubscriptionCode, CodesManager.CodeCreationTypes.Random)
        Dim cMan As New CodesManager(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Encrypt.GetMyEncrDecrPass())
        Assert.True(cMan.CreateOnlineCode(Kind, Product, 1600, Subscription, Expire, 1, -1, "", "", "", Code, ID), cMan.GetErrorMessage())
        Return (Code, ID)
    End Function

    ' Signs gmadmin in, lets Prepare change the user's rights as read, and opens the toolbar's item.
    Private Function Open(Of T As Form)(Item As String, Optional Prepare As Action = Nothing) As T
        Dim Menu = SignIn("gmadmin", "gmadmin")
        If Prepare IsNot Nothing Then Prepare()
        Find(Of ToolStrip)(Menu, "GlobalMenu").Items(Item).PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ' The codes manager with the codes whose text holds Part listed, and the rows of Ids selected.
    Private Function CodesManagerShowing(Part As String, ParamArray Ids() As Integer) As GlobalManager.GlobalProductCodesManager
        Return CodesManagerShowing(Part, Ids, Nothing)
    End Function

    Private Function CodesManagerShowing(Part As String, Ids() As Integer, Prepare As Action) As GlobalManager.GlobalProductCodesManager
        Dim frm = Open(Of GlobalManager.GlobalProductCodesManager)("m_ProductCodeManagement", Prepare)
        Find(Of TextBox)(frm, "ProductCodePart").Text = Part
        Find(Of Button)(frm, "FindProductCodes").PerformClick()
        SelectRows(Find(Of DataGridView)(frm, "GlobalProductCodes"), Ids)
        Return frm
    End Function

    Private Sub SelectRows(Grid As DataGridView, Ids() As Integer)
        Dim Rows = Grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Ids.Contains(CInt(r.Cells("ID").Value))).ToList()
        Grid.CurrentCell = Rows(0).Cells(0)
        For Each r In Rows
            r.Selected = True
        Next
    End Sub

    Private Sub Click(frm As Control, Name As String)
        Find(Of Button)(frm, Name).PerformClick()
        Application.DoEvents()
    End Sub

    ' G10 search: a part of the code finds it (with its product and centre); the copy menu puts the
    ' selected codes on the clipboard.
    <Fact>
    Public Sub SearchFindsCodesByPartAndCopiesThem()
        Dim a = NewCode(100, Today.AddYears(1)), b = NewCode(1600, Today.AddYears(1))
        Dim frm = CodesManagerShowing(a.Code.Substring(0, 6), a.ID)
        Dim Grid = Find(Of DataGridView)(frm, "GlobalProductCodes")
        Dim Row = Grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("ID").Value) = a.ID)
        Assert.Equal(a.Code, Row.Cells("Κωδικός Προϊόντος").Value)
        Assert.Equal("Αγγλικά B2", Row.Cells("Προϊόν").Value)
        Assert.Equal(1600, CInt(Row.Cells("ID Κέντρου").Value))
        Assert.DoesNotContain(Grid.Rows.Cast(Of DataGridViewRow)(), Function(r) CInt(r.Cells("ID").Value) = b.ID AndAlso Not b.Code.Contains(a.Code.Substring(0, 6)))
        Find(Of DataGridView)(frm, "GlobalProductCodes").ContextMenuStrip = Nothing
        CType(frm.GetType().GetField("_CodesContextMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ContextMenuStrip).Items("CodesAndProductCopy").PerformClick()
        Assert.Equal(a.Code & vbTab & "Αγγλικά B2" & vbNewLine, Clipboard.GetText())
    End Sub

    ' G10 edit: pcEdit saves the changed product and the suspension and re-signs the code, which Security
    ' then accepts.
    <Fact>
    Public Sub EditSavesTheCodeAndSignsItAgain()
        Dim c = NewCode(100, Today.AddYears(1))
        Dim frm = CodesManagerShowing(c.Code, c.ID)
        Click(frm, "EditProductCode")
        Dim Edit = Application.OpenForms.OfType(Of GlobalManager.pcEdit)().Single()
        Assert.Equal(c.Code, Find(Of TextBox)(Edit, "ProductCode").Text)
        Find(Of ComboBox)(Edit, "cboAvailableProductsID").SelectedValue = 1600
        ' Ticked as a click does, which gives the box the focus; the click on the submit button takes it,
        ' and the box's validation writes the tick into the code's row.
        Dim Suspended = Find(Of CheckBox)(Edit, "Suspended")
        Suspended.Select()
        Suspended.Checked = True
        Find(Of Button)(Edit, "SubmitChanges").Select()
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK", "OK")
        Click(Edit, "SubmitChanges")
        Click(Edit, "SignCheck")
        Assert.Equal(2, Seen.Count)
        Assert.DoesNotContain("δεν", Seen(1))
        Assert.Equal(1600, sec.GetAvailableProductsID(c.ID))
        Assert.True(CBool(Value("SELECT `Suspended` FROM `tblProductCodesGlobal` WHERE `ID` = " & c.ID)))
        Assert.True(sec.IsGlobalProductCodeRecordSignOk(c.ID))
        Assert.Equal(Value("SELECT `Sign` FROM `tblProductCodesGlobal` WHERE `ID` = " & c.ID), Find(Of TextBox)(Edit, "Sign").Text)
    End Sub

    ' G10 edit of db/seed.sql's codes (db/load.sh signs them): each opens in pcEdit with no message, its
    ' sign valid.
    <Fact>
    Public Sub TheSeededCodesOpenInTheEditorSigned()
        For Each ID In {1400, 1401}
            Dim Seen As New List(Of String)
            AnswerMsgBox(Seen, "OK")
            Dim frm = CodesManagerShowing(CStr(Value("SELECT `ProductCode` FROM `tblProductCodesGlobal` WHERE `ID` = " & ID)), ID)
            Click(frm, "EditProductCode")
            Assert.Empty(Seen)
            Click(Application.OpenForms.OfType(Of GlobalManager.pcEdit)().Single(), "SignCheck")
            Assert.Equal({"Η ψηφιακή υπογραφή του κωδικού είναι έγκυρη."}, Seen)
            CloseAll()
        Next
    End Sub

    ' G11 edit of db/seed.sql's products: each is signed and opens in the product editor with no
    ' message, its sign valid under the program's Greek culture.
    <Fact>
    Public Sub TheSeededProductsOpenInTheEditorSigned()
        InGreekCulture(
            Sub()
                Dim Manager = Open(Of GlobalManager.AvailableProductsManager)("m_ProductSetupParams")
                For Each ID In {100, 1600}
                    Assert.IsType(Of String)(Value("SELECT `Sign` FROM `tblAvailableProducts` WHERE `ID` = " & ID))
                    Dim Seen As New List(Of String)
                    AnswerMsgBox(Seen, "OK")
                    SelectRows(Find(Of DataGridView)(Manager, "AvPrGrid"), {ID})
                    Click(Manager, "EditAvPr")
                    Assert.Empty(Seen)
                    Dim Editor = Application.OpenForms.OfType(Of GlobalManager.AvPrEditCreate)().Last()
                    Click(Editor, "CheckSign")
                    Assert.Equal({"Η ψηφιακή υπογραφή του προϊόντος είναι έγκυρη."}, Seen)
                    Editor.Close()
                Next
            End Sub)
    End Sub

    ' G10 restricted edit: only the products of the code's subscription are offered.
    <Fact>
    Public Sub RestrictedEditSwitchesAmongTheSubscriptionsProducts()
        Dim c = NewCode(100, Today.AddYears(1), 1600)
        Dim frm = CodesManagerShowing(c.Code, c.ID)
        Dim Seen As New List(Of String)
        WhenShown(Of GlobalManager.pcEditRestricted)(
            Sub(Edit)
                Dim List = Find(Of ListBox)(Edit, "AvailableProductsToChange")
                Assert.Equal(2, List.Items.Count)
                List.SelectedValue = 1600
                AnswerMsgBox(Seen, "OK")
                Click(Edit, "SendChanges")
                Edit.Close()
            End Sub)
        ' gmadmin has both rights; the full editor wins unless Shift is held, so the restricted one
        ' is opened as a user with only CodeEditRestrictedVisible sees it.
        GlobalApp().UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditVisible") = False
        Click(frm, "EditProductCode")
        Assert.Single(Seen)
        Assert.Equal(1600, sec.GetAvailableProductsID(c.ID))
        Assert.True(sec.IsGlobalProductCodeRecordSignOk(c.ID))
    End Sub

    Private Function GlobalApp() As galtaNix.AppData
        Return GMAppObjs.GMApplication.myApp
    End Function

    ' G10 mass edit: the checked fields go to every selected code, and each is signed again.
    <Fact>
    Public Sub MassEditUpdatesAndSignsTheSelectedCodes()
        Dim a = NewCode(100, Today.AddYears(1)), b = NewCode(100, Today.AddYears(1))
        Dim frm = CodesManagerShowing("", a.ID, b.ID)
        Click(frm, "EditMassiveProductCodes")
        Dim Mass = Application.OpenForms.OfType(Of GlobalManager.pcEditMassive)().Single()
        Assert.Equal(2, Find(Of ListBox)(Mass, "CodesListBox").Items.Count)
        Find(Of CheckBox)(Mass, "UpdateHourLimit").Checked = True
        Find(Of NumericUpDown)(Mass, "HoursLimit").Value = 100
        Find(Of CheckBox)(Mass, "UpdateSuspended").Checked = True
        Find(Of CheckBox)(Mass, "Suspended").Checked = True
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(Mass, "SubmitChanges")
        Assert.Single(Seen)
        For Each id In {a.ID, b.ID}
            Assert.Equal(100, CInt(Value("SELECT `HoursLimit` FROM `tblProductCodesGlobal` WHERE `ID` = " & id)))
            Assert.True(CBool(Value("SELECT `Suspended` FROM `tblProductCodesGlobal` WHERE `ID` = " & id)))
            Assert.True(sec.IsGlobalProductCodeRecordSignOk(id))
        Next
    End Sub

    ' G10 create and delete: cTools.pcCreate opens for the current row's centre and makes signed codes;
    ' the delete button removes the selected ones after a confirmation.
    <Fact>
    Public Sub CreatesCodesForTheCentreAndDeletesThem()
        Dim c = NewCode(100, Today.AddYears(1))
        Dim frm = CodesManagerShowing(c.Code, c.ID)
        Click(frm, "CreateProductCodes")
        Dim pc = Application.OpenForms.OfType(Of pcCreate)().Single()
        Assert.Equal("1600", Find(Of TextBox)(pc, "IDKentrou").Text)
        pc.Controls.Find("RandomCodesCount", True)(0).Text = "1"
        Click(pc, "CreateRandomCodes")
        Dim NewID = sec.GetProductCodeGlobalID(CStr(pc.GetCodesCreatedList()(0)))
        Assert.True(sec.IsGlobalProductCodeRecordSignOk(NewID))
        Assert.Equal(1600, CInt(Value("SELECT `cboKentroID` FROM `tblProductCodesGlobal` WHERE `ID` = " & NewID)))

        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "Yes", "OK")
        Click(frm, "DeleteProductCode")
        Assert.Equal(2, Seen.Count)
        Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblProductCodesGlobal` WHERE `ID` = " & c.ID)))
    End Sub

    ' G10 statistics: the selected codes' usage, in hours, exported to a workbook of the Excel stand-in.
    <Fact>
    Public Sub ShowsTheCodesStatisticsAndExportsThem()
        Dim c = NewCode(100, Today.AddYears(1))
        srv.ExecuteSqlCommand("INSERT INTO `tblProductCodesStatistics` (`cboProductCodesGlobalID`, `TotalTimeUsed`, `LastSession`) VALUES (" & c.ID & ", 9000, NOW())", Nothing, "")
        Dim frm = CodesManagerShowing(c.Code, c.ID)
        Click(frm, "ProductCodeStats")
        Dim Stats = Application.OpenForms.OfType(Of GlobalManager.GlobalProductCodesStatistics)().Single()
        Dim Grid = Find(Of DataGridView)(Stats, "PrCodesStatisticsGrid")
        Assert.Equal(2.5, CDbl(Grid.Rows(0).Cells("HoursUsed").Value))
        Click(Stats, "ExportToExcel")
        Dim Sheet = ShownSheet()
        Dim Col = Enumerable.Range(1, 40).First(Function(j) Sheet(4, j) = "HoursUsed")
        Assert.Equal(2.5, CDbl(Sheet(5, Col)))
    End Sub

    ' G10 sessions, session report and disconnect: the open session of a code is listed, reported by
    ' sessionTools and closed by the disconnect button.
    <Fact>
    Public Sub ListsReportsAndDisconnectsTheCodesSessions()
        Dim c = NewCode(100, Today.AddYears(1))
        Dim Session = srv.ExecuteSqlCommand("INSERT INTO `tblProductCodesSessions` (`cboProductCodesGlobalID`, `cboPCsRecordedID`, `SessionStart`, `SessionEnd`, `TotalSeconds`) VALUES (" & c.ID & ", 1600, UTC_TIMESTAMP(), UTC_TIMESTAMP(), 60)", Nothing, "", True)
        srv.ExecuteSqlCommand("INSERT INTO `tbl_s_Sessions` (`cboProductCodesGlobalID`, `SessionStartDTUtc`, `SessionEndDTUtc`, `SessionTotalSeconds`) VALUES (" & c.ID & ", UTC_TIMESTAMP(), UTC_TIMESTAMP(), 60)", Nothing, "")
        Dim frm = CodesManagerShowing(c.Code, c.ID)
        Dim Grid = Find(Of DataGridView)(frm, "GlobalProductCodes")
        Assert.Equal("Ενεργός τώρα", Grid.CurrentRow.Cells("Ενεργός").Value)

        Click(frm, "ProductCodeSessions")
        Dim Sessions = Application.OpenForms.OfType(Of dbOnlineControls.QueryPresenterForm)().Last()
        Assert.Equal("PC-1600", Find(Of DataGridView)(Sessions, "DataGridDisplay").Rows(0).Cells("PCName").Value)

        Click(frm, "CodeSessionReport")
        Dim Report = Application.OpenForms.OfType(Of sessionTools.SessionViewerFrm)().Single()
        Assert.Equal(60, CInt(Find(Of DataGridView)(Report, "SessionsGrid").Rows(0).Cells("Διάρκεια").Value.TotalSeconds))

        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "Yes", "OK")
        Click(frm, "CodesDisconnect")
        Assert.Equal(2, Seen.Count)
        Assert.True(CBool(Value("SELECT `SuccessfullExit` FROM `tblProductCodesSessions` WHERE `ID` = " & Session)))
    End Sub

    ' G10 renew: an expired subscription code of the centre the user runs opens the renewal order.
    <Fact>
    Public Sub RenewsAnExpiredSubscriptionCodeThroughARenewalOrder()
        Dim c = NewCode(100, Today.AddDays(-1), 100)
        Dim frm = CodesManagerShowing(c.Code, {c.ID}, Sub() GlobalApp().UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Add(0, 1, 1600))
        Dim Order As OrdTools.SubscriptionCodesOrderForm = Nothing
        WhenShown(Of OrdTools.SubscriptionCodesOrderForm)(Sub(o)
                                                              Order = o
                                                              WaitForLoaders(o)
                                                              o.Close()
                                                          End Sub)
        Click(frm, "RenewSubscriptionCodes")
        Dim Field = Function(Name As String) GetType(OrdTools.SubscriptionCodesOrderForm).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Order)
        Assert.Equal(OrdTools.SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, Field("FormOrderType"))
        Assert.Equal(1600, CInt(Field("cboClientID")))
        Assert.Equal({c.ID}, CType(Field("CodesIDsToRenew"), Integer()))
    End Sub

    Private Function ParamSignOk(ID As Integer) As Boolean
        Return sec.IsRecordSignOk("tblProductsGeneralSetupParams", ID, {"ID", "cboAvailableProductsID", "ParamName", "ParamValue", "IsEncrypted"})
    End Function

    ' G11 copy and delete: the copy of a product is signed and carries its signed parameters; deleting
    ' it and the product in one go takes their codes and parameters with them; closing the manager
    ' brings the program's MenuForm back. Signs of Greek text hold under the Greek culture of the
    ' program's users (Encrypt's Asc and Chr use its ANSI code page, 1253).
    <Fact>
    Public Sub CopiesAProductWithItsParametersAndDeletesTheCopy()
        InGreekCulture(AddressOf CopyAndDeleteAProduct)
    End Sub

    ' Runs Act under the program's Greek culture, which signs of Greek text need.
    Private Shared Sub InGreekCulture(Act As Action)
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
        Try
            Act()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    Private Sub CopyAndDeleteAProduct()
        Dim Product = srv.ExecuteSqlCommand("INSERT INTO `tblAvailableProducts` (`ProductName`, `ProductType`, `ProductPlatform`) VALUES ('Ισπανικά', '', 'Home')", Nothing, "", True)
        sec.SignAvailableProductsRecord(Product)
        sec.SignGeneralSetupParamsRecord(srv.ExecuteSqlCommand("INSERT INTO `tblProductsGeneralSetupParams` (`cboAvailableProductsID`, `ParamName`, `ParamValue`) VALUES (" & Product & ", 'Level', 'A1')", Nothing, "", True))
        Dim Manager = Open(Of GlobalManager.AvailableProductsManager)("m_ProductSetupParams")
        Dim Grid = Find(Of DataGridView)(Manager, "AvPrGrid")
        SelectRows(Grid, {Product})
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "ProduceCopyButton")
        Dim Copy = CInt(Value("SELECT MAX(`ID`) FROM `tblAvailableProducts`"))
        Assert.Equal("Ισπανικά [Αντίγραφο " & Copy & " ]", Value("SELECT `ProductName` FROM `tblAvailableProducts` WHERE `ID` = " & Copy))
        Assert.True(sec.IsAvailableProductsRecordSignOk(Copy))
        Assert.True(ParamSignOk(CInt(Value("SELECT `ID` FROM `tblProductsGeneralSetupParams` WHERE `cboAvailableProductsID` = " & Copy))))
        Dim Code = NewCode(Copy, Today.AddYears(1))

        SelectRows(Grid, {Product, Copy})
        AnswerMsgBox(Seen, "Yes", "Yes", "OK", "Yes", "OK")
        Click(Manager, "DeleteAvPr")
        Assert.Equal(6, Seen.Count)
        Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblAvailableProducts` WHERE `ID` IN (" & Product & ", " & Copy & ")")))
        Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblProductsGeneralSetupParams` WHERE `cboAvailableProductsID` IN (" & Product & ", " & Copy & ")")))
        Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblProductCodesGlobal` WHERE `ID` = " & Code.ID)))

        Dim Menus = Application.OpenForms.OfType(Of GlobalManager.MenuForm)().Count()
        Manager.Close()
        Assert.Equal(Menus, Application.OpenForms.OfType(Of GlobalManager.MenuForm)().Count())
    End Sub

    ' G11 create: a product made in the editor, then edited there with computer training ticked, keeps
    ' the tick and is signed, and so is the encrypted parameter made for it; the parameter copied to
    ' another product through ProductMultiSelector is signed too, once the selector's select all,
    ' deselect all and cancel have acted.
    <Fact>
    Public Sub CreatesAProductWithAnEncryptedParameterAndCopiesIt()
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
        Dim Target = srv.ExecuteSqlCommand("INSERT INTO `tblAvailableProducts` (`ProductName`, `ProductType`, `ProductPlatform`) VALUES ('Ιταλικά', '', 'Home')", Nothing, "", True)
        Dim Product = 0
        Try
            sec.SignAvailableProductsRecord(Target)
            Dim Manager = Open(Of GlobalManager.AvailableProductsManager)("m_ProductSetupParams")
            Click(Manager, "CreateAvPr")
            Dim Editor = Application.OpenForms.OfType(Of GlobalManager.AvPrEditCreate)().Last()
            Find(Of TextBox)(Editor, "ProductName").Text = "Γαλλικά"
            Find(Of TextBox)(Editor, "ProductPlatform").Text = "Home"
            Find(Of TextBox)(Editor, "ViewOrderTextBox").Text = "0"
            Dim Seen As New List(Of String)
            AnswerMsgBox(Seen, "OK")
            Click(Editor, "SubmitCreateProduct")
            Product = Editor.AvPrEditID
            Assert.True(Product > 0, String.Join("|", Seen))
            ' Edited at once: computer training ticked and sent.
            Find(Of CheckBox)(Editor, "ComputerTraining").Checked = True
            AnswerMsgBox(Seen, "OK")
            Click(Editor, "SubmitCreateProduct")
            Assert.True(CBool(Value("SELECT `ComputerTraining` FROM `tblAvailableProducts` WHERE `ID` = " & Product)))
            Click(Editor, "CreateSetupParam")
            Find(Of TextBox)(Editor, "ParamName").Text = "Κλειδί"
            Find(Of TextBox)(Editor, "ParamValue").Text = "Μυστικό"
            Find(Of CheckBox)(Editor, "IsEncrypted").Checked = True
            AnswerMsgBox(Seen, "OK")
            Click(Editor, "SubmitCreateParam")
            SelectRows(Find(Of DataGridView)(Editor, "SetupParamsGrid"), {Editor.curSetupParamEditID})
            ' Cancelled with every product selected, nothing is copied.
            Dim Selected As New List(Of Integer), Cancelled As Boolean
            WhenShown(Of GlobalManager.ProductMultiSelector)(
                Sub(s)
                    Dim List = Find(Of ListBox)(s, "ProductsList")
                    Click(s, "SelectAllButton")
                    Selected.Add(List.Items.Count - List.SelectedItems.Count)
                    AddHandler s.FormClosing, Sub() Cancelled = True
                    Click(s, "CancelButton")
                    If Not Cancelled Then s.Close()
                End Sub)
            Click(Editor, "CopySetupParams")
            Assert.True(Cancelled)
            Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblProductsGeneralSetupParams` WHERE `cboAvailableProductsID` = " & Target)))
            WhenShown(Of GlobalManager.ProductMultiSelector)(
                Sub(s)
                    Dim List = Find(Of ListBox)(s, "ProductsList")
                    Click(s, "SelectAllButton")
                    Click(s, "DeselectAllButton")
                    Selected.Add(List.SelectedItems.Count)
                    List.SetSelected(List.Items.Cast(Of DataRowView)().ToList().FindIndex(Function(r) CInt(r("ID")) = Target), True)
                    Click(s, "OkButton")
                End Sub)
            Click(Editor, "CopySetupParams")
            Assert.Equal({0, 0}, Selected.ToArray())

            Assert.Equal("Γαλλικά", Value("SELECT `ProductName` FROM `tblAvailableProducts` WHERE `ID` = " & Product))
            Assert.True(sec.IsAvailableProductsRecordSignOk(Product))
            For Each p In {Product, Target}
                Dim ID = CInt(Value("SELECT `ID` FROM `tblProductsGeneralSetupParams` WHERE `ParamName` = 'Κλειδί' AND `IsEncrypted` = 1 AND `ParamValue` <> 'Μυστικό' AND `cboAvailableProductsID` = " & p))
                Assert.True(ParamSignOk(ID))
            Next
            Editor.Close()
            Manager.Close()
        Finally
            srv.ExecuteSqlCommand("DELETE FROM `tblProductsGeneralSetupParams` WHERE `cboAvailableProductsID` IN (" & Target & ", " & Product & ")", Nothing, "")
            srv.ExecuteSqlCommand("DELETE FROM `tblAvailableProducts` WHERE `ID` IN (" & Target & ", " & Product & ")", Nothing, "")
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    ' G12 statistics centre: the reports share one path (a centre's title decrypted), the server
    ' load report pivots the recorded parameters; the grid exports to Excel.
    <Fact>
    Public Sub StatisticsCentreReportsUsageAndServerLoadAndExportsThem()
        Dim c = NewCode(100, Today.AddYears(1))
        srv.ExecuteSqlCommand("INSERT INTO `tblProductCodesSessions` (`cboProductCodesGlobalID`, `SessionStart`, `SessionEnd`, `TotalSeconds`, `SuccessfullExit`) VALUES (" & c.ID & ", NOW() - INTERVAL 1 HOUR, NOW(), 3600, 1)", Nothing, "")
        Assert.True(sec.RecordServerLoadMoment())
        Dim Codes = CDec(Value("SELECT COUNT(*) FROM `tblProductCodesGlobal`"))
        Dim Centre = Open(Of GlobalManager.StatisticsCenter)("m_ProductsStatistics")
        Dim Grid = Find(Of DataGridView)(Centre, "StatsGrid")

        Click(Centre, "GeneralStatisticsPerCenter")
        Dim Row = Grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("cboKentroID").Value) = 1600)
        Assert.Equal("Frontistirio Dokimis", Row.Cells("KentroName").Value)

        Click(Centre, "ShowServerLoad")
        Assert.Equal(Codes, CDec(Grid.Rows(0).Cells("GlobalProductCodesCount").Value))

        Click(Centre, "ExportData")
        Dim Sheet = ShownSheet()
        Dim Col = Enumerable.Range(1, 10).First(Function(j) Sheet(1, j) = "GlobalProductCodesCount")
        Assert.Equal(Codes, CDec(Sheet(2, Col)))
    End Sub

    ' G13 server monitor: one cycle purges a code left in use, records the server's load and logs out
    ' a student left logged in; then the recording stops.
    <Fact>
    Public Sub ServerMonitorPurgesRecordsAndKicksInOneCycle()
        Dim c = NewCode(100, Today.AddYears(1))
        srv.ExecuteSqlCommand("INSERT INTO `tblProductCodesSessions` (`cboProductCodesGlobalID`, `SessionStart`, `SessionEnd`) VALUES (" & c.ID & ", UTC_TIMESTAMP() - INTERVAL 3 HOUR, UTC_TIMESTAMP() - INTERVAL 2 HOUR)", Nothing, "")
        Dim Concurrent = srv.ExecuteSqlCommand("INSERT INTO `tblConcurrentProductCodes` (`cboProductCodesGlobalID`, `LastActivityDateTime`) VALUES (" & c.ID & ", NOW() - INTERVAL 2 HOUR)", Nothing, "", True)
        srv.ExecuteSqlCommand("INSERT INTO `tblVisits` (`cboStudentID`, `cboKodikosKentrou`, `VisitStart`, `VisitEnd`) VALUES (1600, 1600, UTC_TIMESTAMP() - INTERVAL 3 HOUR, UTC_TIMESTAMP() - INTERVAL 2 HOUR)", Nothing, "")
        srv.ExecuteSqlCommand("INSERT INTO `tblConcurrentUserNames` (`UserName`, `LastActivityDateTime`) VALUES ('student1600', NOW() - INTERVAL 2 HOUR)", Nothing, "")
        Dim Loads = CLng(Value("SELECT COUNT(*) FROM `tblServerLoad`"))

        Dim Monitor = Open(Of GlobalManager.RecordingForm)("m_ServerMonitor")
        Dim LastRecord = Find(Of Label)(Monitor, "LastRecord")
        Click(Monitor, "StartStopRecording")
        PumpUntil(Function() LastRecord.Text.Length > "Τελευταία καταγραφή : -".Length, 60)
        Click(Monitor, "StartStopRecording")
        Assert.Equal(GlobalManager.RecordingForm.FormStates.IsIdle, Monitor.FormState)

        Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblConcurrentProductCodes` WHERE `ID` = " & Concurrent)))
        Assert.Equal(Loads + 1, CLng(Value("SELECT COUNT(*) FROM `tblServerLoad`")))
        Assert.Equal(0L, CLng(Value("SELECT COUNT(*) FROM `tblConcurrentUserNames` WHERE `UserName` = 'student1600'")))
        Assert.EndsWith("Logged Out", f.Enc.DecryptString(CStr(Value("SELECT `ID6` FROM `tblUsers` WHERE `ID` = 1600"))))
    End Sub
End Class
