' Runs when the menu form loads. It builds the application context, points the shared product-code
' tool at the same server and credentials, and closes the form early when the context reports a
' pending update, a disabled application or a failed start. The signed-in user's parameter row
' then decides which menu items show and whether the background beacon starts. The user's first
' administered center, if there is one, decides whether the order, code and student panels are
' filled; five SQL queries are handed to a loader started with StartDataLoadASync, so Load can
' finish before the rows arrive. Any exception sets ShouldClose and shows the message instead of
' maximizing the window.
Imports sTools
Imports frmTools.FormTools
Imports galtaNix

Imports GMAppObjs.GMApplication

Partial Public Class MenuForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the form's Load event. Order matters: myApp must exist before SetTables reads its
    ''' host and credential lists, and cboClientID must be settled before the queries and the bank
    ''' link are built from it.
    ''' </summary>
    Private Sub MenuForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reset at the start so that only the Catch block can leave it True; after Load returns,
        ' it tells whether loading threw.
        ShouldClose = False
        Try

            Dim ApplicationVersion As String
            ApplicationVersion = My.Application.Info.Version.ToString()
            ' The caption is built from the assembly version. When a center is found, the center
            ' code is appended to it further down.
            Me.Text = "GartaNix Global Manager [" & ApplicationVersion & "]"

            ' Creates the shared application context from the applications enum value, the local
            ' file name "conn_gm.db", a flag and the version string. Every check that follows
            ' reads flags and user data from this object.
            myApp = New AppData(UsersApps.ApplicationsGlobal, "conn_gm.db", True, "00105105400100104<5<:04Z4<51049", ApplicationVersion)

            ' Gives the product-code tool its six table objects, a caller label, and the server
            ' host, user and password lists taken from myApp. For that reason this call cannot
            ' move above the AppData construction.
            gpcTools.sT.SetTables(gpcTools.tblProductCodesGlobal, gpcTools.tblProductCodesStatistics, gpcTools.tblAvailableProducts, gpcTools.tblPCsRecorded, gpcTools.tblProductsGeneralSetupParams, gpcTools.tblConcurrentProductCodes, "GlobalManager", myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")

            ' VB's Or does not short-circuit, so both properties are read. Either an update being
            ' required or the application being disabled closes the form without any message.
            If myApp.HasToCloseForUpdates Or Not myApp.IsAppEnabled Then
                Me.Close()
                Exit Sub
            End If

            ' A failed start shows at most one message. The context's own error message wins; the
            ' user's immediate-exit reason is shown only when there is no such error.
            If Not myApp.ApplicationInitOk Then
                If myApp.ErrorMessage <> "" Then
                    MsgBox(myApp.ErrorMessage, MsgBoxStyle.Exclamation)
                ElseIf myApp.UserLoggedIn.ImmediateExitReason IsNot Nothing And myApp.UserLoggedIn.ImmediateExitReason <> "" Then
                    MsgBox(myApp.UserLoggedIn.ImmediateExitReason, MsgBoxStyle.Exclamation)
                End If
                ' Close is followed by Exit Sub so that none of the menu, panel or query setup
                ' runs for a form that is closing.
                Me.Close()
                Exit Sub
            End If

            Dim i As Integer
            Dim max_s As Integer

            i = 5

            ' Takes 90% of the working-area width and converts it to Integer. A 1920-pixel-wide
            ' area gives 1728.
            max_s = My.Computer.Screen.WorkingArea.Width * 0.9

            ' Each entry is a Boolean column name in row 0 of tblGMUser_Params. It pairs by
            ' position with the control-name array below, so the two lists must keep the same
            ' length and order.
            Dim menuItemsControlVisibles As String() = {"ClientOrdersVisible", _
                                                        "SalesPromotionManagerVisible", _
                                                        "CodesManagerVisible", _
                                                        "StudentManagerVisible", _
                                                        "ProductsVisible", _
                                                        "StatsVisible", _
                                                        "ServerMonitorVisible", _
                                                        "dbMaintainanceVisible", _
                                                        "EduPlansCalcVisible", _
                                                        "UsersManagerVisible", _
                                                        "CCPVisible", _
                                                        "SalesDepartmentVisible", _
                                                        "NewsManagementVisible" _
                                                        }

            ' Each menu item is looked up by the key "m_" plus this name. Index 2, for example,
            ' pairs the flag "CodesManagerVisible" with the item "m_ProductCodeManagement".
            Dim menuItemsControlNames As String() = {"ClientOrders", _
                                                     "SalesPromotionManager", _
                                                     "ProductCodeManagement", _
                                                     "StudentManager", _
                                                     "ProductSetupParams", _
                                                     "ProductsStatistics", _
                                                     "ServerMonitor", _
                                                     "dbMaintainance_Button", _
                                                     "EduPlansCalc", _
                                                     "UsersManager", _
                                                     "CenterControlPanel", _
                                                     "SalesDepartment", _
                                                     "NewsManagement" _
                                                     }

            ' The loop bound comes from the flags array. An extra flag without a matching name
            ' would index past the end of the names array and drop into the Catch.
            For i = 0 To menuItemsControlVisibles.Count - 1
                ' CType to Boolean throws on a DBNull column, and a missing item key makes Items
                ' return Nothing. Either case ends Load through the Catch with ShouldClose set.
                GlobalMenu.Items("m_" & menuItemsControlNames(i)).Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)(menuItemsControlVisibles(i)), Boolean)
            Next

            ' The beacon runs only when the user's BeaconActive flag is true. StopBeacon is
            ' cleared first so the worker is not told to stop as soon as it starts.
            If CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("BeaconActive"), Boolean) Then
                StopBeacon = False
                BeaconWorker.RunWorkerAsync()
            End If

            ' Both non-empty cases take the first row's cboCenterCode. A user with three
            ' administered centers therefore works with whichever center is in row 0.
            If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Count = 1 Then
                cboClientID = myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows(0)("cboCenterCode")
            ElseIf myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Count > 1 Then
                cboClientID = myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows(0)("cboCenterCode")
            Else
                ' -1 marks "no center". The test below uses it to skip all panel loading, and the
                ' bank link below carries it as "k-1".
                cboClientID = -1
            End If

            ' Only a non-negative center code fills the panels. Code 12, for example, appends
            ' "k12" to the caption and puts 12 into every query's center filter.
            If cboClientID >= 0 Then
                Me.Text = Me.Text + " > Κωδικός κέντρου : k" & cboClientID

                ' Both renew buttons follow the ClientOrdersVisible flag rather than a flag of
                ' their own.
                RenewStudentsButton.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("ClientOrdersVisible"), Boolean)
                RenewSubscriptionCodesButton.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("ClientOrdersVisible"), Boolean)

                ' Five table names, listed in the same order as the five queries in SqlStr:
                ' unpaid, awaiting confirmation, confirmed, expiring codes and students for
                ' renewal.
                Dim tblNames As String() = {"tblNotPaidOrdersList", "tblPendingPaymentConfirmationOrdersList", "tblConfirmedOrdersList", "tblProductCodesGlobal", "tblUsers"}

                ' A fresh DataSet receives the loader's results.
                PanelDS = New DataSet
                ' The first three queries share one shape: six UNION branches split by order type,
                ' each giving "placed time > description > total € {ID}" plus the ID. Only the
                ' first query also returns OrderTotalSum. Its total is NetSum when InvoiceNeeded
                ' is 0, otherwise NetSum plus NetSum×FPA/100 rounded to 2 places; NetSum 100 with
                ' FPA 24 gives 124.00. The second query keeps orders paid but not confirmed. The
                ' third keeps confirmed orders whose PaidInTotalDT falls within the last 2 days.
                ' Every branch excludes cancelled orders, and UNION drops identical rows.
                Dim SqlStr As String() = {"(SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordS.`sName`, ' ', ordS.`sSurname`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) as `OrderTotalSum` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersStudents` as ordS ON ord.`ID` = ordS.`cboOrdersID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentPending & " AND `OrderCancelled` = 0 AND `cboOrderTypesID` IN (" & OrdTools.OrdersTools.OrdersTypes.SingleStudentNonPrepaid & "," & OrdTools.OrdersTools.OrdersTypes.SingleStudentPrepaid & ") ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > Συνδρ. Κωδ. ', av.`SubscriptionName`, ' ', ordS.`Duration`, 'μ > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) as `OrderTotalSum` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersSubscriptionCodes` as ordS ON ord.`ID` = ordS.`cboOrdersID` INNER JOIN `garnero_athina`.`tblAvailableSubscriptions` as av ON ordS.`cboAvailableSubscriptionsID` = av.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentPending & " AND `OrderCancelled` = 0 AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.SubscriptionCode & " ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', stp.`ProductName`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) as `OrderTotalSum` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersStudentsPrepaidPackets` as ordPP ON ord.`ID` = ordPP.`cboOrdersID` INNER JOIN `garnero_sales`.`tblStudentProducts` as stp ON ordPP.`cboStudentProductsID` = stp.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentPending & " AND `OrderCancelled` = 0 AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.StudentPacket & " ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) as `OrderTotalSum` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentPending & " AND `OrderCancelled` = 0 AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.Credit & " ORDER BY `OrderPlacedDT` ASC)UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) as `OrderTotalSum` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentPending & " AND `OrderCancelled` = 0 AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.SchoolStudentsService & " ORDER BY `OrderPlacedDT` ASC)UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) as `OrderTotalSum` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentPending & " AND `OrderCancelled` = 0 AND `cboOrderTypesID` = 7 ORDER BY `OrderPlacedDT` ASC)",
                                                     "(SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordS.`sName`, ' ', ordS.`sSurname`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersStudents` as ordS ON ord.`ID` = ordS.`cboOrdersID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & " AND `cboOrderTypesID` IN (" & OrdTools.OrdersTools.OrdersTypes.SingleStudentNonPrepaid & "," & OrdTools.OrdersTools.OrdersTypes.SingleStudentPrepaid & ") ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > Συνδρ. Κωδ. ', av.`SubscriptionName`, ' ', ordS.`Duration`, 'μ > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersSubscriptionCodes` as ordS ON ord.`ID` = ordS.`cboOrdersID` INNER JOIN `garnero_athina`.`tblAvailableSubscriptions` as av ON ordS.`cboAvailableSubscriptionsID` = av.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & " AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.SubscriptionCode & " ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', stp.`ProductName`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersStudentsPrepaidPackets` as ordPP ON ord.`ID` = ordPP.`cboOrdersID` INNER JOIN `garnero_sales`.`tblStudentProducts` as stp ON ordPP.`cboStudentProductsID` = stp.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & " AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.StudentPacket & " ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & " AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.Credit & " ORDER BY `OrderPlacedDT` ASC)UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & " AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.SchoolStudentsService & " ORDER BY `OrderPlacedDT` ASC)UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & " AND `cboOrderTypesID` = 7 ORDER BY `OrderPlacedDT` ASC)",
                                                     "(SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordS.`sName`, ' ', ordS.`sSurname`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersStudents` as ordS ON ord.`ID` = ordS.`cboOrdersID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `PaidInTotalDT` >= DATE_SUB(now(), INTERVAL 2 DAY) AND `cboOrderTypesID` IN (" & OrdTools.OrdersTools.OrdersTypes.SingleStudentNonPrepaid & "," & OrdTools.OrdersTools.OrdersTypes.SingleStudentPrepaid & ") ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > Συνδρ. Κωδ. ', av.`SubscriptionName`, ' ', ordS.`Duration`, 'μ > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersSubscriptionCodes` as ordS ON ord.`ID` = ordS.`cboOrdersID` INNER JOIN `garnero_athina`.`tblAvailableSubscriptions` as av ON ordS.`cboAvailableSubscriptionsID` = av.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `PaidInTotalDT` >= DATE_SUB(now(), INTERVAL 2 DAY) AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.SubscriptionCode & " ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', stp.`ProductName`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblOrdersStudentsPrepaidPackets` as ordPP ON ord.`ID` = ordPP.`cboOrdersID` INNER JOIN `garnero_sales`.`tblStudentProducts` as stp ON ordPP.`cboStudentProductsID` = stp.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `PaidInTotalDT` >= DATE_SUB(now(), INTERVAL 2 DAY) AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.StudentPacket & " ORDER BY `OrderPlacedDT` ASC) UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `PaidInTotalDT` >= DATE_SUB(now(), INTERVAL 2 DAY) AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.Credit & " ORDER BY `OrderPlacedDT` ASC)UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `PaidInTotalDT` >= DATE_SUB(now(), INTERVAL 2 DAY) AND `cboOrderTypesID` = " & OrdTools.OrdersTools.OrdersTypes.SchoolStudentsService & " ORDER BY `OrderPlacedDT` ASC)UNION (SELECT CONCAT(DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' > ', ordt.`OrderTitle`, ' > ', IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)) , '€ {', ord.`ID`, '}') as OrderDisplay, ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderCancelled` = 0 AND `OrderStatus` = " & OrdTools.OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `PaidInTotalDT` >= DATE_SUB(now(), INTERVAL 2 DAY) AND `cboOrderTypesID` = 7 ORDER BY `OrderPlacedDT` ASC)",
                                                     "SELECT pcg.`ID`, CONCAT('Ημ.Ληξ:', DATE_FORMAT(pcg.`ExpireDate`, '%e/%c/%Y'), IF((`TotalTimeUsed` IS NULL) OR (pcg.`HoursLimit` = -1), '', CONCAT(' - Ώρες:', ROUND(stats.`TotalTimeUsed`/3600,1), '/', pcg.`HoursLimit`)), ' > ', IFNULL(pcr.`PCName`, '*'), ' (', pcg.`ProductCode`, ') ') as `CodeDisplay`, pcg.`ExpireDate`, pcg.`HoursLimit`, IFNULL(ROUND(stats.`TotalTimeUsed`/3600,1), 0) as HoursUsed, `scp`.`AllowRenewBeforeEnd` FROM `garnero_athina`.`tblProductCodesGlobal` as pcg LEFT JOIN `garnero_athina`.`tblProductCodesStatistics` as stats ON pcg.`ID` = stats.`cboProductCodesGlobalID` INNER JOIN `garnero_athina`.`tblProductCodesSubscriptions` as pcs ON pcg.`ID` = pcs.`cboProductCodesGlobalID` INNER JOIN `garnero_sales`.`tblSubscriptionCodesProducts` as `scp` ON pcs.`cboAvailableSubscriptionsID` = `scp`.`cboAvailableSubscriptionsID` LEFT JOIN `garnero_athina`.`tblPCsRecorded` as pcr ON pcg.`cboPCsRecordedID` = pcr.`ID` WHERE (pcg.`cboKentroID` = " & cboClientID & ") AND ((SELECT COUNT(ord.`ID`) FROM `garnero_sales`.`tblOrders` as `ord` INNER JOIN `garnero_sales`.`tblOrdersSubscriptionCodes` as osc ON ord.`ID` = osc.`cboOrdersID` WHERE `ord`.`OrderStatus` > 1 AND `osc`.`cboProductCodesGlobalID`=pcg.`ID` AND `ord`.`OrderCancelled`=0)=0) AND ((`ExpireDate` < DATE_ADD(now(), INTERVAL 1 MONTH) AND `ExpireDate` > DATE_SUB(now(), INTERVAL 1 MONTH)) OR (pcg.`HoursLimit`- ROUND(stats.`TotalTimeUsed`/3600,2) <= 20) AND pcg.`HoursLimit` <> -1) ORDER BY `ExpireDate` ASC", SMTools.StudentManager.StudentsForRenewalSqlStr(cboClientID) & ""}

                ' Takes the DataSet, the query array and the table-name array together with the
                ' sales-department server choice and myApp's host and credential lists. The
                ' remaining arguments are passed as fixed values.
                PanelDSDataLoadeder = New mySQLDataLoader("00105105400100104<5<:04Z4<51049", PanelDS, SqlStr, tblNames, mySQLServer.mySQLServers.SALES_DEPARTMENT_DATABASE, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "", False, -1, 30, False)

                ' The load is started asynchronously and Load continues without waiting. PanelDS
                ' cannot be treated as filled at this point.
                PanelDSDataLoadeder.StartDataLoadASync()

                ' The tooltips are attached only in the branch that shows the panels and buttons
                ' they describe.
                CreateAndConnectToolTip("Ανανέωση συνδρομητικών κωδικών", "Πατώντας αυτό το κουμπί μπορείτε να ξεκινήσετε την διαδικασία ανανέωσης των συνδρομητικών κωδικών που έχετε αυτή τη στιγμή επιλεγμένους.", RenewSubscriptionCodesButton)

                CreateAndConnectToolTip("Ανανέωση λογαριασμού μαθητή", "Πατώντας αυτό το κουμπί μπορείτε να ξεκινήσετε την διαδικασία ανανέωσης των λογαριασμών μαθητών που έληξαν και τους έχετε αυτή τη στιγμή επιλεγμένους. Αν το κουμπί είναι ανενεργό τότε ένας ή περισσότεροι από τους επιλεγμένους λογαριασμούς μαθητών δεν έχουν λήξει ακόμα και γι' αυτό δεν μπορείτε να τους ανανεώσετε.", RenewStudentsButton)

                ' The tooltip on the unpaid-sums label explains its two figures: the sum of the
                ' selected unpaid orders and the sum of all unpaid orders.
                CreateAndConnectToolTip("Ποσά ανεξόφλητων παραγγελιών", "το πρώτο νούμερο είναι άθροισμα των ανεξόφλητων παραγγελιών που έχετε επιλέξει ενώ το δεύτερο νούμερο το άθροισμα όλων των ανεξόφλητων παραγγελιών", NotPaidOrdersSumsLabel)
            Else
                ' Without a center, all six data panels are hidden and no queries are started, so
                ' no empty panels appear.
                SubscriptionCodesPanel.Visible = False
                StudentsPanel.Visible = False
                NotPaidOrdersPanel.Visible = False
                PendingPaymentConfirmationOrdersListPanel.Visible = False
                ConfirmedOrdersListPanel.Visible = False
                FuturePaymentsPanel.Visible = False
            End If

            Dim BanksURLLink1 As LinkLabel.Link
            ' The link spans the whole label text, from character 0 to the text's full length.
            BanksURLLink1 = New LinkLabel.Link(0, BanksURL.Text.Length)
            ' Runs for both branches. It needs row 0 of tblGMApp_Params to exist; its BanksURL
            ' value plus "?ccode=k12" becomes the link data for center 12, or "?ccode=k-1" when no
            ' center was found.
            BanksURLLink1.LinkData = myApp.AppDS.Tables("tblGMApp_Params").Rows(0)("BanksURL") & "?ccode=k" & cboClientID
            BanksURL.Links.Add(BanksURLLink1)

            ' Maximizing comes last, so a form whose setup threw keeps its designed size.
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

        Catch ex As Exception
            ' Any failure above, including a cast, lookup or loader exception, lands here. The
            ' form is not closed in this block; only the flag is set and the message shown.
            ShouldClose = True
            ' Shows the exception's message after the fixed error text, and Exit Sub ends Load
            ' there.
            MsgBox("Εμφανίστηκε το παρακάτω σφάλμα κατά την φόρτωση των παραμέτρων της εφαρμογής. Η εφαρμογή δεν μπορεί να ξεκινήσει. Σφάλμα : " & ex.Message)
            Exit Sub
        End Try

    End Sub

End Class
