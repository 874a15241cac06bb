-- Seed rows that the programs need to start and that each job needs (none yet). Use database-qualified table names.

-- The nine part types that sessionTools' SessionManager records (PartIDs 1-9), each with the table of its extended rows.
INSERT INTO `garnero_athina`.`tbl_s_Parts` (`ID`, `PartDataTable`, `SessionRecord`) VALUES
  (1, 'tbl_s_SessionsParts_Platform', 1), (2, 'tbl_s_SessionsParts_Question', 1), (3, 'tbl_s_SessionsParts_TestSet', 1),
  (4, 'tbl_s_SessionsParts_LessonVideo', 1), (5, 'tbl_s_SessionsParts_QuestionAnswerVideo', 1), (6, 'tbl_s_SessionsParts_myAnswerVideo', 1),
  (7, 'tbl_s_SessionsParts_HelpVideo', 1), (8, 'tbl_s_SessionsParts_AfterExamQuestionsList', 1), (9, 'tbl_s_SessionsParts_QuestionsIgnored', 1);
-- galtaNix.AppData for the Global Manager (UsersApps.ApplicationsGlobal = 1): its application row, with
-- the update check on and the version folder that the running build has installed (registry
-- VersionInstalled), the general user params and one row of each tblGMApp_* table (AppData reads row 0
-- of each). Addresses point at this machine.
INSERT INTO `garnero_applications`.`tblApplications` (`ID`, `ApplicationName`, `AppIntroMessage`, `AppEnabled`, `AppTablePrefixName`, `UserTablePrefixName`, `UpdateStatus`, `UpdateWithVersion`, `UpdateFTPFolder`, `UpdateFTPFolderLocked`, `UpdateFTPServer`, `UpdateFTPUserName`, `UpdateFTPPassword`, `HTTPHost`, `HTTPUrlEncoding`, `EssentialsIsUpdateable`, `DataHTTPUrlEncoding`, `DataFilenamesEncoding`) VALUES
  (1, 'GlobalManager', '', 1, 'tblGMApp_', 'tblGMUser_', 1, 1, '/GlobalManager/0.0.0.0', 0, 'ftp://127.0.0.1', 'anonymous', '', 'http://127.0.0.1', '1253', 0, '1253', '1253');
INSERT INTO `garnero_applications`.`tblApplicationGeneralUserParams` (`ID`, `cboAppID`) VALUES (1, 1);
INSERT INTO `garnero_applications`.`tblGMApp_Params` (`cboAppID`, `InstructionsDocumentName`, `NewsFeedLimit`, `BanksURL`, `NewStudentOrder`, `GoogleSearchUrl`, `PricelistLinkUrl`, `SecondsBetweenBeaconUpdates`, `IPUrl`, `SecondsCodeSessionIsConsideredAlive`, `SecondsStudentSessionIsConsideredAlive`, `SecondsBetweenPeriodicServerChekcs`, `ftpHost`, `ftpUsername`, `ftpPassword`, `HTTPHost`, `HTTPUrlEncoding`, `FilenamesEncoding`, `UseHTTPFileDownload`, `UsersFilesPath`, `InstructionsDocumentRemotePath`, `uiURL`) VALUES
  (1, 'StudentInstructions.docx', 5, 'http://127.0.0.1/banks', 1, 'http://127.0.0.1/search?q=', 'http://127.0.0.1/pricelist', 60, 'http://127.0.0.1:8123/ip.php', 660, 660, 60, 'ftp://127.0.0.1', 'anonymous', '', 'http://127.0.0.1', 1253, 1253, 1, '/UsersFiles', '/Instructions', 'http://127.0.0.1/ui');
INSERT INTO `garnero_applications`.`tblGMApp_HelpParams` (`cboAppID`, `EduPlanHowToUseUrl`, `CustomGUIWhatItIsUseUrl`, `customGUΙHowToSetupUrl`, `WhatIsSchoolStudentsUrl`, `HelpVideosHowToSetupUrl`, `DynamicSelectionWhatIs`, `DynamicSelectionHowToSetup`, `WhatIsStudentInstructionsOptions`, `HowToFindMyCodesUrl`, `GlobalManagerHowToUseUrl`, `HowToBuyNewSubscriptionCodeUrl`, `HowToUpdateSubscriptionCodeUrl`, `HowToBuyNewHomeStudentUrl`, `HowToUpdateHomeStudentUrl`, `HowToPrintInstructionsForStudentUrl`, `CrossEnotitesTestsHelpLink`, `RealExamSimHelpLink`, `FastTrackHelpLink`, `HelpVideosStudentHowToSetupUrl`, `HowToFindMyStudentsUrl`) VALUES
  (1, 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help', 'http://127.0.0.1/help');
INSERT INTO `garnero_applications`.`tblGMApp_HelpVideosBehaviors` (`cboAppID`, `Value`, `Text`) VALUES (1, 0, 'Χωρίς βίντεο βοήθειας');
INSERT INTO `garnero_applications`.`tblGMApp_News` (`cboAppID`, `Title`, `IntroText`, `UploadDT`, `UrlToLink`, `Priority`, `TotalInvisible`, `VisibilityEndDT`, `DefaultVisibility`) VALUES
  (1, 'Καλώς ήρθατε', 'Ο Global Manager τρέχει σε αυτόν τον υπολογιστή.', '2024-01-01 00:00:00', 'http://127.0.0.1/news', 0, 0, NULL, 1);
INSERT INTO `garnero_applications`.`tblGMApp_SalesParams` (`cboAppID`, `SecondsToAllowStudentToCancelOrder`, `DaysToAllowStudentToCancelOrder`, `SecondsToAllowSubscriptionCodeToCancelOrder`, `SalesEmailHost`, `SalesEmailPort`, `SalesEmailEnableSsl`) VALUES
  (1, 3600, 1, 3600, '127.0.0.1', 25, 0);

-- The seed user of the Global Manager (username gmadmin, password gmadmin): an administrator whose rights
-- show every toolbar item and every button of the code and student managers, with no centre and no beacon.
INSERT INTO `garnero_applications`.`tblUsers` (`ID`, `LastName`, `FirstName`, `Username`, `Password`) VALUES (1, 'Διαχειριστής', 'Global Manager', 'gmadmin', 'gmadmin');
INSERT INTO `garnero_applications`.`tblUsersApps` (`cboUsersID`, `cboAppID`) VALUES (1, 1);
INSERT INTO `garnero_applications`.`tblGMUser_Params` (`cboUsersID`, `AccessToAllCodes`, `BeaconActive`, `IsAdminUser`, `ClientOrdersVisible`, `SalesPromotionManagerVisible`, `CodesManagerVisible`, `StudentManagerVisible`, `ProductsVisible`, `StatsVisible`, `ServerMonitorVisible`, `dbMaintainanceVisible`, `EduPlansCalcVisible`, `UsersManagerVisible`, `CCPVisible`, `SalesDepartmentVisible`, `NewsManagementVisible`, `AccessToAllStudents`) VALUES
  (1, 1, 0, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
INSERT INTO `garnero_applications`.`tblGMUser_CM_Params` (`cboUsersID`, `CodeEditVisible`, `CodeEditRestrictedVisible`, `IDKentrouSelectVisible`, `AvailableProductsVisible`, `ProductCodePartVisible`, `CodesToExpireVisible`, `MassCodesEditVisible`, `CreateCodesVisible`, `CodesStatsVisible`, `CodesDeleteVisible`, `LastCodesCreatedVisible`, `RenewSubscriptionCodesVisible`, `ProductCodeSessionsVisible`, `ShowAllSubscriptionCodesVisible`, `CodeSessionReportVisible`, `CodesDisconnectVisible`) VALUES
  (1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
INSERT INTO `garnero_applications`.`tblGMUser_SM_Params` (`cboUsersID`, `StudentInstructionsNewMethodEnabledByUser`, `StudentInstructionDefaultSaveFolder`, `StudentInstructionsDefaultOpenPDF`, `SessionReportShowSearchTools`, `SessionReportShowExtraSessionInfo`, `EditStudentType`, `StudentsOfCenterVisible`, `UsernameSearchVisible`, `AllStudentsVisible`, `AbsentStudentsVisible`, `ActiveStudentsVisible`, `OnlineStudentsVisible`, `FrozenUsersVisible`, `CreateStudentVisible`, `EditStudentVisible`, `SimpleStudentReportVisible`, `StudentSessionReportVisible`, `DeleteStudentVisible`, `GeneralStudentReportVisible`, `ExportToExcelVisible`, `MassUserProductionVisible`, `CustomMassUserProductionVisible`, `MassUserEditVisible`, `CleanupGradesVisible`, `StudentInstrutionsPDFVisible`, `MassStudentSignVisible`, `CorrectTasksVisible`, `GradesBookVisible`, `TeacherAssignVisible`, `StudentsLastCreatedVisible`, `UserExtendAccountVisible`, `UserModifyAccountVisible`, `UserDisconnectVisible`, `UserFreezeVisible`, `UserUnfreezeVisible`, `StudentInstrutionsNewMethodEnabled`) VALUES
  (1, 0, '', 0, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0);
INSERT INTO `garnero_applications`.`tblGMUser_CCP_Params` (`cboUsersID`, `EduPlanUsageVisible`, `EduPlanFixedOptionsVisible`, `PublishScoreUsageAllowVisible`, `SchoolUsageAllowVisible`) VALUES (1, 1, 1, 1, 1);
INSERT INTO `garnero_applications`.`tblGMUser_SalesParams` (`cboUsersID`, `FullCancelPrevilegies`) VALUES (1, 1);

-- The orders (016_OrdTools): the seven order types (OrdersTools.OrdersTypes, each with the table of its
-- details), the pay methods (OrdersTools.PayMethods: bank and client credit offered), a bank account,
-- the sales e-mail account, the payment statuses, and one centre (client 100) with its payment options (24% VAT, invoices,
-- placed orders wait for payment, no credit yet) and the products it can order: a home student product
-- (one education, version and three units of the lesson database, 20 EUR per student), a prepaid one
-- with its packet of 10 students / 200 hours, a yearly subscription code, the school-students and the
-- custom-GUI services.
INSERT INTO `garnero_sales`.`tblOrdersTypes` (`ID`, `OrderTitle`, `CanBeActivatedBeforeConfirm`, `CanBePaidWithCredit`, `MoreDataTable`) VALUES
  (1, 'Πιστωτικό υπόλοιπο', 0, 0, 'tblOrdersClientCredit'), (2, 'Πακέτο προπληρωμένων μαθητών', 0, 1, 'tblOrdersStudentsPrepaidPackets'),
  (3, 'Μαθητής από πακέτο', 1, 1, 'tblOrdersStudents'), (4, 'Μαθητής', 1, 1, 'tblOrdersStudents'),
  (5, 'Συνδρομητικός κωδικός', 1, 1, 'tblOrdersSubscriptionCodes'), (6, 'Υπηρεσία School μαθητών', 1, 1, 'tblOrdersSchoolStudentsService'),
  (7, 'Υπηρεσία προσαρμοσμένης εμφάνισης', 1, 1, 'tblOrdersCustomGUIService');
INSERT INTO `garnero_sales`.`tblOrderPaymentStatues` (`OrderStatusID`, `Description`) VALUES
  (0, 'Χωρίς κόστος'), (1, 'Πληρώθηκε και επιβεβαιώθηκε'), (2, 'Πληρώθηκε, αναμένει επιβεβαίωση'), (3, 'Αναμένει πληρωμή'), (4, 'Αναμένει υπόλοιπο πληρωμής');
INSERT INTO `garnero_sales`.`tblPayMethods` (`ID`, `PayMethodName`, `IsAvailable`, `MoreDataTable`, `IsDirectPayment`) VALUES
  (1, 'Κατάθεση σε τραπεζικό λογαριασμό', 1, 'tblPaymentsBank', 0), (2, 'Ταχυδρομική επιταγή', 0, 'tblPaymentsPostal', 0),
  (3, 'PayPal', 0, '', 1), (4, 'Πιστωτική κάρτα', 0, '', 1), (5, 'Πιστωτικό υπόλοιπο', 1, '', 1);
INSERT INTO `garnero_sales`.`tblAccounts` (`ID`, `AccountName`, `IBAN`, `myExcelName`, `IsBankAccount`, `IsVisibleToClient`) VALUES
  (1, 'Τράπεζα', 'GR0000000000000000000000000', 'ΤΡΑΠΕΖΑ', 1, 1);
UPDATE `garnero_applications`.`tblGMApp_SalesParams` SET `SalesEmailUsername` = 'sales@gartanix.test', `SalesEmailDisplayName` = 'GartaNix',
  `SalesEmailPasswordEncrypted` = '', `SendOrdersToEmail` = 'orders@gartanix.test' WHERE `cboAppID` = 1;
-- The centre's title is kept encrypted with the program's Encrypt (it reads 'Frontistirio Dokimis').
INSERT INTO `garnero_athina`.`tblClients` (`ID`, `Title`, `TitleDec`) VALUES (100, '0010331120G11510<E00100111211511211110=0P0111=0=1G1G0=1=10106', 'Frontistirio Dokimis');
INSERT INTO `garnero_sales`.`tblClientsPaymentsOptions` (`cboClientID`, `CreditStrategyOnOrderPlacement`, `CreditDaysOnOrderPlacement`, `CreditSum`, `NoInvoiceClient`, `FPA`, `CreditStrategyOnOrderPayment`, `CreditDaysOnOrderPayment`) VALUES
  (100, 1, 0, 0, 0, 24, 0, 0);
-- The credit strategies that the users manager's order-system settings (selleZo OrderSystemSetForm) offer, as
-- OrdersTools.GetWhatToDoAfterOrderPlacementText and ...DeclaredPaymentText apply them; centre 100 is not
-- yet bound to the beacon (Status 0).
INSERT INTO `garnero_sales`.`tblOrderPlacementStrategies` (`Strategy`, `StrategyExplanation`) VALUES
  (0, 'Μόνο με πιστωτικό υπόλοιπο'), (1, 'Αναμονή πληρωμής'), (2, 'Δημιουργία χωρίς ενεργοποίηση μέχρι την πληρωμή'),
  (3, 'Προσωρινή ενεργοποίηση για τις μέρες πίστωσης'), (4, 'Άμεση ενεργοποίηση');
INSERT INTO `garnero_sales`.`tblOrderPaymentStrategies` (`Strategy`, `StrategyExplanation`) VALUES
  (0, 'Αναμονή επιβεβαίωσης πληρωμής'), (1, 'Δημιουργία χωρίς ενεργοποίηση μέχρι την επιβεβαίωση'),
  (2, 'Προσωρινή ενεργοποίηση για τις μέρες πίστωσης'), (3, 'Άμεση ενεργοποίηση');
INSERT INTO `garnero_athina`.`tblClients_NeedBeacon` (`cboCenterCode`, `Status`) VALUES (100, 0);
-- The units keep their RealID as ID: StudentsOrderForm lists them by ID (EnotitaID), writes those IDs in the
-- order's EnotitesIncluded/EnotitesSelected, and the order's execution gives the student those units, which the
-- student manager names by tblSMEnotites.
INSERT INTO `mylesson_ldb`.`tblEnotites` (`ID`, `Name`, `ViewOrder`, `RealID`) VALUES (1001, 'Ενότητα Α', 1, 1001), (1002, 'Ενότητα Β', 2, 1002), (1003, 'Ενότητα Γ', 3, 1003);
-- Signed as AvPrEditCreate signs a product it saves, under the Greek culture of the program's users (a sign of Greek
-- text depends on it), as product 1600 below.
INSERT INTO `garnero_athina`.`tblAvailableProducts` (`ID`, `ProductName`, `ProductType`, `ProductPlatform`, `IsProductVisible`, `Sign`) VALUES (100, 'Αγγλικά B2', '', 'Home', 1, '0351120I23523403505023>2103511010211=0204503322P4Z4\\2PC03503510Zb0450350511^0350450350350450350G');
INSERT INTO `garnero_athina`.`tblAvailableSubscriptions` (`ID`, `SubscriptionName`, `myExcelID`) VALUES (100, 'Ετήσια συνδρομή', 5);
INSERT INTO `garnero_athina`.`tblAvailableSubscriptionsProducts` (`cboAvailableSubscriptionsID`, `cboAvailableProductsID`, `ViewOrder`) VALUES (100, 100, 1);
INSERT INTO `garnero_sales`.`tblStudentProducts` (`ID`, `ProductName`, `myExcelID`, `ViewOrder`, `IsVisible`, `PrepaidProduct`, `MinHours`, `HoursStep`, `FreeHoursSet`, `MinDuration`, `DurationStep`, `FreeDurationSet`, `ProductExtraOptionsDataTable`, `StudentExtraOptionsDataTable`, `CreditOnlyPay`, `StudentType`, `ReturnHoursLeftAfterExpire`) VALUES
  (1, 'Μαθητής Home', 3, 1, 1, 0, 20, 10, 0, 365, 0, 0, '', '', 0, 1, 0), (2, 'Μαθητής Home από πακέτο', 4, 2, 1, 1, 20, 0, 0, 365, 0, 0, '', '', 0, 1, 0);
INSERT INTO `garnero_sales`.`tblStudentProductsCostInfoNonPrepaid` (`cboStudentProductsID`, `CostPerStudent`, `CostPerHour`, `CostPerDay`, `CostPerHourPerDay`) VALUES (1, 20, -1, -1, -1);
INSERT INTO `garnero_sales`.`tblEducations` (`ID`, `EduName`) VALUES (1, 'Αγγλικά');
INSERT INTO `garnero_sales`.`tblVersions` (`ID`, `VersionName`) VALUES (1, 'B2');
INSERT INTO `garnero_sales`.`tblStudentProductsEducations` (`ID`, `cboStudentProductsID`, `cboEducationsID`) VALUES (1, 1, 1), (2, 2, 1);
INSERT INTO `garnero_sales`.`tblStudentProductsEducationsVersions` (`ID`, `cboStudentProductsEducationsID`, `cboEducationsVersionsID`, `cboAvailableProductsID`) VALUES (1, 1, 1, 100), (2, 2, 1, 100);
INSERT INTO `garnero_sales`.`tblStudentProductsEducationsVersionsEnotites` (`cboStudentProductsEducationsVersionsID`, `cboEnotitaRealID`) VALUES (1, 1001), (1, 1002), (1, 1003), (2, 1001), (2, 1002), (2, 1003);
INSERT INTO `garnero_sales`.`tblStudentPrepaidPackets` (`cboStudentProductsID`, `TotalUsers`, `TotalHours`, `TotalDuration`, `myExcelID`, `IsVisible`, `ViewOrder`, `NetPrice`, `PrepaidPacketName`) VALUES
  (2, 10, 200, 365, 2, 1, 1, 300, '10 μαθητές / 200 ώρες');
INSERT INTO `garnero_sales`.`tblSubscriptionCodesProducts` (`ID`, `cboAvailableSubscriptionsID`, `SubscriptionProductName`, `AllowRenewBeforeEnd`, `IsVisible`, `ViewOrder`, `MinDuration`, `DurationStep`, `FreeDurationSet`, `MinHours`, `HoursStep`, `FreeHoursSet`) VALUES
  (1, 100, 'Ετήσια συνδρομή', 1, 1, 1, 365, 0, 0, -1, 0, 0);
INSERT INTO `garnero_sales`.`tblSubscriptionCodesProductsCostInfoNonPrepaid` (`cboSubscriptionCodesProductsID`, `CostPerCode`, `CostPerDay`, `CostPerHour`, `CostPerDayPerHour`) VALUES (1, 50, -1, -1, -1);
INSERT INTO `garnero_sales`.`tblSchoolStudentsServices` (`ID`, `myExcelID`, `MinDuration`, `DurationStep`, `FreeDurationSet`, `InvoiceOverride`) VALUES (1, 6, 365, 0, 0, 0);
INSERT INTO `garnero_sales`.`tblSchoolStudentsServicesCostInfo` (`CostPerYear`, `CostPerDay`) VALUES (100, -1);
INSERT INTO `garnero_sales`.`tblCustomGUIServices` (`ID`, `MinDuration`, `DurationStep`, `FreeDurationSet`, `InvoiceOverride`, `myExcelID`) VALUES (1, 365, 0, 0, 0, 7);
INSERT INTO `garnero_sales`.`tblCustomGUIServicesCostInfo` (`CostPerYear`, `CostPerDay`) VALUES (80, -1);
-- dbMaintainance (002), centre 200. Students: 9001 over its hours limit and with hours past any bound; 9002
-- with hours and no session; 9003 whose hours the hours check recalculates (a Global Monitor session of
-- 1.5 hours by its lessons, an old one of 1 hour, an old one without lessons); 9004 a home student whose
-- prepaid order (product 3, which returns the hours left) expired; 9005 left logged in.
-- Their fields as SingleUserTools.CreateUser writes them (the signed fields are left for the mass re-sign), with
-- the first and last day of their sessions (StartDate, EndDate) as the platform keeps them. The centre's
-- client row is as centre 100's (the same title).
INSERT INTO `garnero_athina`.`tblClients` (`ID`, `Title`, `TitleDec`) VALUES (200, '0010331120G11510<E00100111211511211110=0P0111=0=1G1G0=1=10106', 'Frontistirio Dokimis');
INSERT INTO `garnero_athina`.`tblUsers` (`RealID`, `ID`, `UserName`, `cboKodikosKentrou`, `TotalHours`, `MaxHoursLimit`, `TotalHoursCalc`, `ID6`, `Password`, `Name`, `SurName`, `Phones`, `MaxHours`, `ExpireDate`, `StartDate`, `EndDate`, `StudentType`, `DisableReason`, `StudentMessage`, `SpecialCategory`, `OtherInfo`, `FirstSyncDate`) VALUES
  (9001, 1, 'maint_over', 200, 600, 10, 0, '', 'pass9001', 'Άννα', 'Υπερωρίδου', '', 10, '31/12/2020', '01/01/2011', '01/01/2020', 1, '', '', '', '', '2011-01-01 09:00'),
  (9002, 2, 'maint_novisits', 200, 5, 10, 5, '', 'pass9002', 'Βασίλης', 'Απών', '', 10, '31/12/2020', '31/12/2099', '1/1/1900', 1, '', '', '', '', '2019-12-01 09:00'),
  (9003, 3, 'maint_hours', 200, 9, 50, 9, '', 'pass9003', 'Γιάννης', 'Ωρολόγος', '', 50, '31/12/2020', '01/02/2020', '03/02/2020', 1, '', '', '', '', '2020-01-15 09:00'),
  (9004, 4, 'maint_home', 200, 1.5, 10, 1.5, '', 'pass9004', 'Δήμητρα', 'Σπιτάκη', '', 10, '31/01/2020', '05/01/2020', '05/01/2020', 1, '', '', '', '', '2020-01-01 00:00'),
  (9005, 5, 'maint_left', 200, 1, 10, 1, '', 'pass9005', 'Ελένη', 'Συνδεδεμένη', '', 10, '31/12/2020', '01/03/2020', '01/03/2020', 1, '', '', '', '', '2020-02-15 09:00');
INSERT INTO `garnero_athina`.`tblVisits` (`ID`, `cboStudentRealID`, `cboStudentID`, `cboKodikosKentrou`, `VisitStart`, `VisitEnd`, `TotalHours`, `TotalSeconds`, `eduObjects`, `SuccessfullExit`) VALUES
  (901, 9001, 1, 200, '2011-01-01 10:00', '2020-01-01 01:00', 25, 100, 0, -1), (902, 9001, 1, 200, '2020-01-01 10:00', '2020-01-01 11:00', 1, 3600, 2, -1),
  (903, 9003, 3, 200, '2020-02-01 10:00', '2020-02-01 12:00', 2, 7200, 0, 0), (904, 9003, 3, 200, '2020-02-02 10:00', '2020-02-02 11:00', 1, 3600, 1, -1),
  (905, 9003, 3, 200, '2020-02-03 10:00', '2020-02-03 13:00', 3, 10800, 1, -1), (906, 9004, 4, 200, '2020-01-05 10:00', '2020-01-05 11:30', 1.5, 5400, 0, -1),
  (907, 9005, 5, 200, '2020-03-01 09:00', '2020-03-01 10:00', 1, 3600, 0, 0);
INSERT INTO `garnero_athina`.`tblSMSubCategories` (`ID`, `SubCategoryName`) VALUES (1, 'Υποκατηγορία Α');
-- A lesson of no unit or subcategory, dated before the Global Monitor, with negative seconds; one of zero
-- seconds from yesterday; the lessons of the hours check's sessions (units 1001 and 1002 are the student manager's, below).
INSERT INTO `garnero_athina`.`tblLessons` (`cboVisitID`, `cboKodikosKentrou`, `cboEnotitaID`, `cboSubCategoryID`, `StartDateTime`, `EndDateTime`, `TotalSeconds`) VALUES
  (901, 200, 999, 999, '2011-01-01 10:00', '2011-01-01 10:10', -5),
  (902, 200, 1001, 1, DATE_SUB(NOW(), INTERVAL 1 DAY), DATE_SUB(NOW(), INTERVAL 1 DAY), 0),
  (903, 200, 1001, 1, '2020-02-01 10:00', '2020-02-01 11:00', 3600), (903, 200, 1002, 1, '2020-02-01 11:00', '2020-02-01 11:30', 1800),
  (904, 200, 1001, 1, '2020-02-02 10:00', '2020-02-02 11:00', 3600);
INSERT INTO `garnero_athina`.`tblConcurrentUserNames` (`UserName`, `LastActivityDateTime`) VALUES ('maint_left', '2020-03-01 10:00');
-- The units of 9002 that the auto-fill fills from a plan.
INSERT INTO `garnero_athina`.`tblEnotitesUsers` (`cboUserID`, `cboKodikosKentrou`, `cboEnotitaID`, `cboUserRealID`) VALUES (2, 200, 1001, 9002), (2, 200, 1002, 9002);
-- A grade row of a student who no longer exists, and one of student 9001.
INSERT INTO `garnero_athina`.`tblExample_Grades` (`cboUserRealID`) VALUES (999999), (9001);
INSERT INTO `garnero_athina`.`tblGM_SpecialQueries` (`ID`, `Title`, `Description`, `SqlStr`, `sqGroup`) VALUES
  (1, 'Μαθητές κέντρου', 'Οι μαθητές ενός κέντρου', 'SELECT `UserName` FROM `tblUsers` WHERE `cboKodikosKentrou` = 100', 'Μαθητές');
INSERT INTO `garnero_sales`.`tblStudentProducts` (`ID`, `ProductName`, `ReturnHoursLeftAfterExpire`, `PrepaidProduct`, `IsVisible`) VALUES (3, 'Μαθητής Home με επιστροφή ωρών', 1, 1, 0);
INSERT INTO `garnero_sales`.`tblClientsStudentPrepaidPackets` (`ID`, `HoursLeft`, `cboStudentProductsID`, `cboClientID`) VALUES (900, 50, 3, 200);
INSERT INTO `garnero_sales`.`tblOrders` (`ID`, `cboClientID`, `OrderActivatedDT`, `OrderPlacedDT`, `cboOrderTypesID`, `OrderExecuted`) VALUES (900, 200, '2020-01-01 00:00', '2020-01-01 00:00', 3, 1);
-- As the order forms write it and its execution completes it (product 3 names no extra-options table).
INSERT INTO `garnero_sales`.`tblOrdersStudents` (`ID`, `cboOrdersID`, `cboStudentProductsID`, `cboUserRealID`, `HoursBought`, `DurationBought`, `cboClientsStudentPrepaidPacketsID`, `sUsername`, `sName`, `sSurName`, `sPhones`, `sPassword`, `sStudentMessage`, `sOtherInfo`, `sSpecialCategory`, `OrderType`, `sStudentType`, `EnotitesIncluded`, `EnotitesSelected`, `ExtraOptionsDataTable`, `SecondsBought`, `ActiveOrder`, `IsOrderWaiting`, `ExpireDTOfAccount`) VALUES
  (900, 900, 3, 9004, 10, 30, 900, 'maint_home', 'Δήμητρα', 'Σπιτάκη', '', 'pass9004', '', '', '', 1, 1, '', '', '', 36000, 1, 0, '2020-01-31 00:00');

-- The student manager (018_SMTools): the kinds of student account (StudentType: 1 a home student, 2 a school
-- student) and the units a student is given, under the IDs that the orders' products name (cboEnotitaRealID).
INSERT INTO `garnero_athina`.`tblUserAccessTypes` (`ID`, `AccessType`) VALUES (1, 'Home μαθητής'), (2, 'School μαθητής');
INSERT INTO `garnero_athina`.`tblSMEnotites` (`ID`, `Name`) VALUES (1001, 'Ενότητα Α'), (1002, 'Ενότητα Β'), (1003, 'Ενότητα Γ');
-- The units of product 100 (as its order rows list them), which the student editor's product-code choice matches.
INSERT INTO `garnero_athina`.`tblProductsGeneralSetupParams` (`cboAvailableProductsID`, `ParamName`, `ParamValue`) VALUES
  (100, 'ProductEnotitesCount', '3'), (100, 'ProductEnotites1', '1001'), (100, 'ProductEnotites2', '1002'), (100, 'ProductEnotites3', '1003');

-- The education-plan calculator (014 EduPlansCalc): the units it names in the lesson database, each with a
-- lesson of the first certification (ECDL) for beginners (VideoTime in ms), and Word and Excel with an
-- exercise of it too. For a beginner: Word 1.5 h + 0.5 h x 2.5 → 3 hours, Excel 2 + 1 x 2.5 → 5,
-- PowerPoint 2, Access 3, Internet 1, Windows 1, Outlook 2; 17 in all.
INSERT INTO `mylesson_ldb`.`tblEnotites` (`ID`, `Name`, `ViewOrder`) VALUES
  (806, 'Word', 1), (820, 'Excel', 2), (821, 'PowerPoint', 3), (822, 'Access', 4), (823, 'Internet', 5), (854, 'Windows', 6), (825, 'Outlook', 7);
INSERT INTO `mylesson_ldb`.`tblLessons` (`ID`, `cboEnotitaID`, `VideoTime`) VALUES
  (806, 806, 5400000), (820, 820, 7200000), (821, 821, 3600000), (822, 822, 9000000), (823, 823, 1800000), (854, 854, 2700000), (825, 825, 4500000);
INSERT INTO `mylesson_ldb`.`tblLessonsCerts` (`cboLessonID`, `cboCertID`) SELECT `ID`, 1 FROM `mylesson_ldb`.`tblLessons` WHERE `cboEnotitaID` IN (806, 820, 821, 822, 823, 854, 825);
INSERT INTO `mylesson_ldb`.`tblLessonsStudentLevels` (`cboLessonID`, `cboStudentLevelID`) SELECT `ID`, 1 FROM `mylesson_ldb`.`tblLessons` WHERE `cboEnotitaID` IN (806, 820, 821, 822, 823, 854, 825);
INSERT INTO `mylesson_ldb`.`tblSubCategories` (`ID`, `Enotita`) VALUES (806, 806), (820, 820);
INSERT INTO `mylesson_ldb`.`tblTests` (`ID`, `cboSubCategoryID`) VALUES (806, 806), (820, 820);
INSERT INTO `mylesson_ldb`.`tblQuestions` (`ID`, `customID`, `cboTestID`, `VideoTime`, `ViewOrder`) VALUES (806, 806, 806, 1800000, 1), (820, 820, 820, 3600000, 1);
INSERT INTO `mylesson_ldb`.`tblQuestionsCerts` (`cboqCustomID`, `cboCertID`) VALUES (806, 1), (820, 1);
INSERT INTO `mylesson_ldb`.`tblQuestionsStudentLevels` (`cboqCustomID`, `cboStudentLevelID`) VALUES (806, 1), (820, 1);

-- A centre administrator of the Global Manager (username centreadmin, password centreadmin) who runs
-- centre 100: the orders, student and code managers and the centre's control panel, and the beacon
-- (which runs for an administrator user, for the centres of tblGMUser_CenterCodesSelect) that also
-- loads the news feed. Centre 100's dashboard: two unpaid credit orders (100 and 50 EUR net, 24% VAT),
-- one awaiting payment confirmation, one confirmed an hour ago, a subscription code that expires in ten
-- days and a home student who expired two days ago, each with the confirmed order of a year ago that
-- made it. Dates are relative to the time the seed is loaded, so db/load.sh signs the two codes (1400, 1401)
-- after the seed, as the program signs a code that it creates (db/SeedSign).
INSERT INTO `garnero_applications`.`tblUsers` (`ID`, `LastName`, `FirstName`, `Username`, `Password`) VALUES (1400, 'Δοκιμής', 'Διαχειριστής κέντρου', 'centreadmin', 'centreadmin');
INSERT INTO `garnero_applications`.`tblUsersApps` (`cboUsersID`, `cboAppID`) VALUES (1400, 1);
INSERT INTO `garnero_applications`.`tblGMUser_Params` (`cboUsersID`, `AccessToAllCodes`, `BeaconActive`, `IsAdminUser`, `ClientOrdersVisible`, `SalesPromotionManagerVisible`, `CodesManagerVisible`, `StudentManagerVisible`, `ProductsVisible`, `StatsVisible`, `ServerMonitorVisible`, `dbMaintainanceVisible`, `EduPlansCalcVisible`, `UsersManagerVisible`, `CCPVisible`, `SalesDepartmentVisible`, `NewsManagementVisible`, `AccessToAllStudents`) VALUES
  (1400, 0, 1, 1, 1, 0, 1, 1, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0);
INSERT INTO `garnero_applications`.`tblGMUser_CentersAdmin` (`cboUsersID`, `cboCenterCode`) VALUES (1400, 100);
INSERT INTO `garnero_applications`.`tblGMUser_CenterCodesSelect` (`cboUsersID`, `cboCenterCode`) VALUES (1400, 100);
-- The centre's students (tblGMUser_CenterStudentsSelect, Selection 1) and the managers' buttons of a centre
-- administrator: the centre's codes, renewals and reports, and the account-type change of its flex Cert
-- students; its students edited in the client editor (EditStudentType 2), as ordered, not created or
-- mass-edited here.
INSERT INTO `garnero_applications`.`tblGMUser_CenterStudentsSelect` (`cboUsersID`, `cboCenterCode`, `Selection`) VALUES (1400, 100, 1);
INSERT INTO `garnero_applications`.`tblGMUser_CM_Params` (`cboUsersID`, `CodeEditVisible`, `CodeEditRestrictedVisible`, `IDKentrouSelectVisible`, `AvailableProductsVisible`, `ProductCodePartVisible`, `CodesToExpireVisible`, `MassCodesEditVisible`, `CreateCodesVisible`, `CodesStatsVisible`, `CodesDeleteVisible`, `LastCodesCreatedVisible`, `RenewSubscriptionCodesVisible`, `ProductCodeSessionsVisible`, `ShowAllSubscriptionCodesVisible`, `CodeSessionReportVisible`, `CodesDisconnectVisible`) VALUES
  (1400, 0, 1, 0, 0, 1, 1, 0, 0, 1, 0, 1, 1, 1, 1, 1, 1);
INSERT INTO `garnero_applications`.`tblGMUser_SM_Params` (`cboUsersID`, `StudentInstructionsNewMethodEnabledByUser`, `StudentInstructionDefaultSaveFolder`, `StudentInstructionsDefaultOpenPDF`, `SessionReportShowSearchTools`, `SessionReportShowExtraSessionInfo`, `EditStudentType`, `StudentsOfCenterVisible`, `UsernameSearchVisible`, `AllStudentsVisible`, `AbsentStudentsVisible`, `ActiveStudentsVisible`, `OnlineStudentsVisible`, `FrozenUsersVisible`, `CreateStudentVisible`, `EditStudentVisible`, `SimpleStudentReportVisible`, `StudentSessionReportVisible`, `DeleteStudentVisible`, `GeneralStudentReportVisible`, `ExportToExcelVisible`, `MassUserProductionVisible`, `CustomMassUserProductionVisible`, `MassUserEditVisible`, `CleanupGradesVisible`, `StudentInstrutionsPDFVisible`, `MassStudentSignVisible`, `CorrectTasksVisible`, `GradesBookVisible`, `TeacherAssignVisible`, `StudentsLastCreatedVisible`, `UserExtendAccountVisible`, `UserModifyAccountVisible`, `UserDisconnectVisible`, `UserFreezeVisible`, `UserUnfreezeVisible`, `StudentInstrutionsNewMethodEnabled`) VALUES
  (1400, 0, '', 0, 1, 0, 2, 0, 1, 1, 1, 1, 1, 1, 0, 1, 1, 1, 1, 1, 1, 0, 0, 0, 0, 1, 0, 1, 1, 0, 1, 1, 1, 1, 1, 1, 0);
INSERT INTO `garnero_applications`.`tblGMUser_CCP_Params` (`cboUsersID`, `EduPlanUsageVisible`, `EduPlanFixedOptionsVisible`, `PublishScoreUsageAllowVisible`, `SchoolUsageAllowVisible`) VALUES (1400, 1, 1, 1, 1);
INSERT INTO `garnero_sales`.`tblOrders` (`ID`, `cboClientID`, `OrderStatus`, `OrderPlacedDT`, `InvoiceNeeded`, `NetSum`, `FPA`, `cboOrderTypesID`, `PaidInTotalDT`, `OrderExecuted`) VALUES
  (1400, 100, 3, NOW() - INTERVAL 2 DAY, 1, 100, 24, 1, NULL, 0), (1401, 100, 3, NOW() - INTERVAL 1 DAY, 1, 50, 24, 1, NULL, 0),
  (1402, 100, 2, NOW() - INTERVAL 1 DAY, 1, 30, 24, 1, NULL, 0), (1403, 100, 1, NOW() - INTERVAL 3 HOUR, 1, 20, 24, 1, NOW() - INTERVAL 1 HOUR, 1),
  (1404, 100, 1, NOW() - INTERVAL 1 YEAR, 1, 20, 24, 4, NOW() - INTERVAL 1 YEAR, 1), (1405, 100, 1, NOW() - INTERVAL 1 YEAR, 1, 50, 24, 5, NOW() - INTERVAL 1 YEAR, 1);
-- The executed orders were activated when they were paid.
UPDATE `garnero_sales`.`tblOrders` SET `OrderActivatedDT` = `PaidInTotalDT` WHERE `ID` IN (1403, 1404, 1405);
INSERT INTO `garnero_sales`.`tblOrdersClientCredit` (`cboOrdersID`, `CreditToAdd`) VALUES (1400, 100), (1401, 50), (1402, 30), (1403, 20);
-- The student as order 1404's execution made him (SingleUserTools.CreateUser): his units, and in OtherInfo the
-- code that the execution created for him (1401, of no subscription); the order row as StudentsOrderForm
-- wrote it (product 1 names no extra-options table), completed by the execution.
INSERT INTO `garnero_athina`.`tblUsers` (`RealID`, `ID`, `UserName`, `Password`, `Name`, `SurName`, `Phones`, `TotalHours`, `MaxHours`, `MaxHoursLimit`, `ExpireDate`, `StartDate`, `EndDate`, `cboKodikosKentrou`, `HomeStudent`, `StudentType`, `DisableReason`, `StudentMessage`, `SpecialCategory`, `OtherInfo`, `FirstSyncDate`) VALUES
  (1400, 1400, 'papadopoulosg', 'pass1400', 'Γιώργος', 'Παπαδόπουλος', '', 5, 20, 20, DATE_FORMAT(NOW() - INTERVAL 2 DAY, '%d/%m/%Y'), DATE_FORMAT(NOW() - INTERVAL 1 YEAR, '%d/%m/%Y'), DATE_FORMAT(NOW() - INTERVAL 10 DAY, '%d/%m/%Y'), 100, 1, 1, '', '', '', 'K100AA-140100-HOMEST', NOW() - INTERVAL 1 YEAR);
INSERT INTO `garnero_athina`.`tblEnotitesUsers` (`cboUserID`, `cboUserRealID`, `cboKodikosKentrou`, `cboEnotitaID`, `Visible`, `Accessible`, `WebAccessible`, `HomeAccessible`) VALUES
  (1400, 1400, 100, 1001, -1, -1, -1, -1), (1400, 1400, 100, 1002, -1, -1, -1, -1), (1400, 1400, 100, 1003, -1, -1, -1, -1);
INSERT INTO `garnero_athina`.`tblProductCodesGlobal` (`ID`, `ProductCode`, `cboAvailableProductsID`, `cboKentroID`, `CreationDate`, `ExpireDate`, `KBToDownloadAllowed`, `HoursLimit`) VALUES
  (1401, 'K100AA-140100-HOMEST', 100, 100, CURDATE() - INTERVAL 1 YEAR, CURDATE() - INTERVAL 2 DAY, 1, -1);
INSERT INTO `garnero_sales`.`tblOrdersStudents` (`cboOrdersID`, `cboStudentProductsID`, `cboUserRealID`, `HoursBought`, `DurationBought`, `sUsername`, `sSurName`, `sName`, `sPhones`, `sPassword`, `sStudentMessage`, `sOtherInfo`, `sSpecialCategory`, `OrderType`, `ActiveOrder`, `cboStudentProductsEducationsID`, `cboStudentProductsEducationsVersionsID`, `sStudentType`, `EnotitesIncluded`, `EnotitesSelected`, `cboAvailableProductsID`, `ExtraOptionsDataTable`, `cboProductCodesGlobalID`, `SecondsBought`, `IsOrderWaiting`, `ExpireDTOfAccount`) VALUES
  (1404, 1, 1400, 20, 365, 'papadopoulosg', 'Παπαδόπουλος', 'Γιώργος', '', 'pass1400', '', '', '', 1, 1, 1, 1, 1, '1001,1002,1003', '1001,1002,1003', 100, '', 1401, 72000, 0, NOW() - INTERVAL 2 DAY);
INSERT INTO `garnero_athina`.`tblProductCodesGlobal` (`ID`, `ProductCode`, `cboAvailableProductsID`, `cboKentroID`, `CreationDate`, `ExpireDate`, `HoursLimit`) VALUES
  (1400, 'K100AA-140000-SUBSCR', 100, 100, CURDATE() - INTERVAL 355 DAY, CURDATE() + INTERVAL 10 DAY, -1);
INSERT INTO `garnero_athina`.`tblProductCodesSubscriptions` (`cboAvailableSubscriptionsID`, `cboProductCodesGlobalID`) VALUES (100, 1400);
INSERT INTO `garnero_sales`.`tblOrdersSubscriptionCodes` (`cboOrdersID`, `cboProductCodesGlobalID`, `cboAvailableSubscriptionsID`, `Duration`, `OrderType`, `cboAvailableProductsID`, `HoursLimit`) VALUES
  (1405, 1400, 100, 365, 1, 100, -1);

-- The Global Manager's centre control panel (014 CenterControlPanelForm): a centre administrator (username
-- ccpadmin, password ccpadmin) of centre 1500, with the panel's rights and no beacon.
INSERT INTO `garnero_applications`.`tblUsers` (`ID`, `LastName`, `FirstName`, `Username`, `Password`) VALUES (1500, 'Κέντρου', 'Διαχειριστής', 'ccpadmin', 'ccpadmin');
INSERT INTO `garnero_applications`.`tblUsersApps` (`cboUsersID`, `cboAppID`) VALUES (1500, 1);
INSERT INTO `garnero_applications`.`tblGMUser_Params` (`cboUsersID`, `CCPVisible`) VALUES (1500, 1);
INSERT INTO `garnero_applications`.`tblGMUser_CCP_Params` (`cboUsersID`, `EduPlanUsageVisible`, `EduPlanFixedOptionsVisible`, `PublishScoreUsageAllowVisible`, `SchoolUsageAllowVisible`) VALUES (1500, 1, 1, 1, 1);
INSERT INTO `garnero_applications`.`tblGMUser_SM_Params` (`cboUsersID`) VALUES (1500);
INSERT INTO `garnero_applications`.`tblGMUser_CentersAdmin` (`cboUsersID`, `cboCenterCode`) VALUES (1500, 1500);
-- Centre 1500's order-system settings (ordering not switched on: no orders rights, no beacon yet).
INSERT INTO `garnero_applications`.`tblGMUser_CM_Params` (`cboUsersID`) VALUES (1500);
INSERT INTO `garnero_sales`.`tblClientsPaymentsOptions` (`cboClientID`, `CreditStrategyOnOrderPlacement`, `CreditDaysOnOrderPlacement`, `CreditSum`, `NoInvoiceClient`, `FPA`, `CreditStrategyOnOrderPayment`, `CreditDaysOnOrderPayment`) VALUES
  (1500, 1, 0, 0, 0, 24, 0, 0);
INSERT INTO `garnero_athina`.`tblClients_NeedBeacon` (`cboCenterCode`, `Status`) VALUES (1500, 0);
-- The custom-GUI service: the platform's settings of it (one tblGPApp_ row: the FTP and HTTP folders on
-- this machine and the masks of the centre's image names) and centre 1500's, paid for a year (the
-- order's execution, OrdersTools) with the launcher's colours that the panel saves ("R; G; B", and the
-- title colours as Win32 values).
INSERT INTO `garnero_athina`.`tblGPApp_CustomGUI` (`customGUIFTPHost`, `customGUIFTPUsername`, `customGUIFTPPassword`, `customGUIFTPEncoding`, `customGUIOnlineFolder`, `customGUIDSOnlineFolder`, `customGUIHTTPHost`, `customGUIHTTPUrlEncoding`, `customGUIDSBgkImageMaskFileName`, `customGUIDSProductImagesMaskFileName`, `customGUIPLBgkImageMaskFileName`, `customGUIPLInsideImageMaskFileName`) VALUES
  ('ftp://127.0.0.1', 'anonymous', '', '1253', '/customGUI', '/customGUI/DS', 'http://127.0.0.1', 1253, 'DSBackground_<kID>.png', 'DSProduct_<kID>_<prID>.png', 'PLBackground_<kID>.png', 'PLInside_<kID>.jpg');
INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_General` (`cboKodikosKentrouID`, `customGUIEnabled`, `customGUIEnabledUntilDT`) VALUES (1500, 1, NOW() + INTERVAL 1 YEAR);
INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_CustomGUI` (`cboKodikosKentrouID`, `plBackColor`, `plTransparencyKeyColor`, `plHighlightForeColor`, `plHighlightTransparencyPercentage`, `plHighlightTransparencyColor`, `plInsideTitlesColorNormal`, `plInsideTitlesColorAlert`) VALUES
  (1500, '31; 78; 121', '255; 0; 255', '255; 255; 255', 30, '0; 0; 0', '7949855', '255');

-- The product codes' jobs of the Global Manager (GlobalProductCodesManager, AvailableProductsManager, StatisticsCenter,
-- RecordingForm): a centre (1600, the same title as 100), a second product (1600) that the yearly subscription 1600 offers beside
-- product 100 (the restricted edit switches between them), a recorded PC and a student of the centre.
INSERT INTO `garnero_athina`.`tblClients` (`ID`, `Title`, `TitleDec`) VALUES (1600, '0010331120G11510<E00100111211511211110=0P0111=0=1G1G0=1=10106', 'Frontistirio Dokimis');
INSERT INTO `garnero_athina`.`tblAvailableProducts` (`ID`, `ProductName`, `ProductType`, `ProductPlatform`, `IsProductVisible`, `Sign`) VALUES (1600, 'Αγγλικά C1', '', 'School', 1, '11=0ZT03523423<3505022R350451000b1020350G10503522122P5504[^0330351120350010010451120450D03504Z3504505003510Z35001');
INSERT INTO `garnero_athina`.`tblAvailableSubscriptions` (`ID`, `SubscriptionName`, `myExcelID`) VALUES (1600, 'Ετήσια συνδρομή School', 5);
INSERT INTO `garnero_athina`.`tblAvailableSubscriptionsProducts` (`cboAvailableSubscriptionsID`, `cboAvailableProductsID`, `ViewOrder`) VALUES (1600, 100, 1), (1600, 1600, 2);
INSERT INTO `garnero_athina`.`tblPCsRecorded` (`ID`, `PCName`) VALUES (1600, 'PC-1600');
INSERT INTO `garnero_athina`.`tblUsers` (`RealID`, `ID`, `UserName`, `cboKodikosKentrou`, `ID6`, `Password`, `Name`, `SurName`, `Phones`, `MaxHours`, `MaxHoursLimit`, `ExpireDate`, `StartDate`, `EndDate`, `StudentType`, `DisableReason`, `StudentMessage`, `SpecialCategory`, `OtherInfo`, `FirstSyncDate`) VALUES
  (1600, 1600, 'student1600', 1600, '', 'pass1600', 'Κατερίνα', 'Σχολική', '', 20, 20, DATE_FORMAT(NOW() + INTERVAL 1 YEAR, '%d/%m/%Y'), '31/12/2099', '1/1/1900', 2, '', '', '', '', '2024-01-01 09:00');
INSERT INTO `garnero_sales`.`tblClientsPaymentsOptions` (`cboClientID`, `CreditStrategyOnOrderPlacement`, `CreditDaysOnOrderPlacement`, `CreditSum`, `NoInvoiceClient`, `FPA`, `CreditStrategyOnOrderPayment`, `CreditDaysOnOrderPayment`) VALUES
  (1600, 1, 0, 0, 0, 24, 0, 0);

-- The custom mass production of the student manager (StudentManagerForm.10.vb, .11.vb): the Flex units it gives (B2 1101-1105,
-- B1 1151-1155) and the products of its codes (56 Flex B2, 61 Flex B1) with their units, as AvPrEditCreate writes and signs them.
INSERT INTO `garnero_athina`.`tblSMEnotites` (`ID`, `Name`) VALUES
  (1101, 'Flex B2 - Ενότητα 1'), (1102, 'Flex B2 - Ενότητα 2'), (1103, 'Flex B2 - Ενότητα 3'), (1104, 'Flex B2 - Ενότητα 4'), (1105, 'Flex B2 - Ενότητα 5'),
  (1151, 'Flex B1 - Ενότητα 1'), (1152, 'Flex B1 - Ενότητα 2'), (1153, 'Flex B1 - Ενότητα 3'), (1154, 'Flex B1 - Ενότητα 4'), (1155, 'Flex B1 - Ενότητα 5');
INSERT INTO `garnero_athina`.`tblAvailableProducts` (`ID`, `ProductName`, `ProductType`, `ProductPlatform`, `ComputerTraining`, `Sign`, `IsProductVisible`, `IsProductInDevelopment`, `IsProductOutOfOrder`, `IsProductObsolete`, `DynamicSelector`, `ViewOrder`, `ProductSeeMoreTitle`, `ProductSeeMoreLink`, `ProductVisibleTitle`) VALUES
  (56, 'Flex B2', '', 'Home', 0, '0010450350510C0350540330351020350010010G1100451210550351020351120b00103510ZI03510Z450350G04503511=02', 1, 0, 0, 0, 0, 0, '', '', ''),
  (61, 'Flex B1', '', 'Home', 0, '0010450350500C0350550330351020350010010G1100451210500351020351120b00103510ZI03510Z450350G04503511=02', 1, 0, 0, 0, 0, 0, '', '', '');
INSERT INTO `garnero_athina`.`tblProductsGeneralSetupParams` (`ID`, `cboAvailableProductsID`, `ParamName`, `ParamValue`, `IsEncrypted`, `Sign`) VALUES
  (5600, 56, 'ProductEnotitesCount', '5', 0, '00105403510=1F350450350540350Q11211F4503500103504503510211111505505504Z541120F11=1F3510211<G1110D11G0103504Z3504511Q0011211Pb109'),
  (5601, 56, 'ProductEnotites1', '1101', 0, '00103505010=1F350450350540350Q11211F4Z4500100103505010211111505505504Z541120F11<500G0351020b03505011G0103505003504511Q0003504510[16'),
  (5602, 56, 'ProductEnotites2', '1102', 0, '00103505110=1F350450350540350Q11211F4Z4500100103505010211111505505504Z541120F11<500G0351020b03505111G0103505103504511Q0003504510[16'),
  (5603, 56, 'ProductEnotites3', '1103', 0, '00103505210=1F350450350540350Q11211F4Z4500100103505010211111505505504Z541120F11<500G0351020b03505211G0103505203504511Q0003504510[16'),
  (5604, 56, 'ProductEnotites4', '1104', 0, '00103505310=1F350450350540350Q11211F4Z4500100103505010211111505505504Z541120F11<500G0351020b03505311G0103505303504511Q0003504510[16'),
  (5605, 56, 'ProductEnotites5', '1105', 0, '00103505410=1F350450350540350Q11211F4Z4500100103505010211111505505504Z541120F11<500G0351020b03505411G0103505403504511Q0003504510[16'),
  (6100, 61, 'ProductEnotitesCount', '5', 0, '00105403510=1F350450350550350Q11211F4503500103504503510211111505005004Z551120F11=1F3510211<G1110D11G0103504Z3504511Q0011211Pb109'),
  (6101, 61, 'ProductEnotites1', '1151', 0, '00103505010=1F350450350550350Q11211F5404500100103505010211111505005004Z551120F11<500G0351020b03505011G0103505003504511Q0003504510[16'),
  (6102, 61, 'ProductEnotites2', '1152', 0, '00103505110=1F350450350550350Q11211F5404500100103505010211111505005004Z551120F11<500G0351020b03505111G0103505103504511Q0003504510[16'),
  (6103, 61, 'ProductEnotites3', '1153', 0, '00103505210=1F350450350550350Q11211F5404500100103505010211111505005004Z551120F11<500G0351020b03505211G0103505203504511Q0003504510[16'),
  (6104, 61, 'ProductEnotites4', '1154', 0, '00103505310=1F350450350550350Q11211F5404500100103505010211111505005004Z551120F11<500G0351020b03505311G0103505303504511Q0003504510[16'),
  (6105, 61, 'ProductEnotites5', '1155', 0, '00103505410=1F350450350550350Q11211F5404500100103505010211111505005004Z551120F11<500G0351020b03505411G0103505403504511Q0003504510[16');

-- Two students of centre 100 (centreadmin's), made a month ago by confirmed orders of the flex Cert packages that the
-- account-type change accepts (UserModifyAccountSelector): 19/34/58 on Flex B2 (product 56) and 20/37/61 on
-- Flex B1 (product 61), with those products' units.
INSERT INTO `garnero_sales`.`tblOrders` (`ID`, `cboClientID`, `OrderStatus`, `OrderPlacedDT`, `InvoiceNeeded`, `NetSum`, `FPA`, `cboOrderTypesID`, `PaidInTotalDT`, `OrderActivatedDT`, `OrderExecuted`) VALUES
  (1406, 100, 1, NOW() - INTERVAL 1 MONTH, 1, 20, 24, 4, NOW() - INTERVAL 1 MONTH, NOW() - INTERVAL 1 MONTH, 1), (1407, 100, 1, NOW() - INTERVAL 1 MONTH, 1, 20, 24, 4, NOW() - INTERVAL 1 MONTH, NOW() - INTERVAL 1 MONTH, 1);
INSERT INTO `garnero_athina`.`tblUsers` (`RealID`, `ID`, `UserName`, `Password`, `Name`, `SurName`, `Phones`, `TotalHours`, `MaxHours`, `MaxHoursLimit`, `ExpireDate`, `StartDate`, `EndDate`, `cboKodikosKentrou`, `HomeStudent`, `StudentType`, `DisableReason`, `StudentMessage`, `SpecialCategory`, `OtherInfo`, `FirstSyncDate`) VALUES
  (1406, 1406, 'flexb2', 'pass1406', 'Ελένη', 'Νικολάου', '', 0, 40, 40, DATE_FORMAT(NOW() + INTERVAL 11 MONTH, '%d/%m/%Y'), DATE_FORMAT(NOW() - INTERVAL 1 MONTH, '%d/%m/%Y'), DATE_FORMAT(NOW() - INTERVAL 1 MONTH, '%d/%m/%Y'), 100, 1, 1, '', '', '', '', NOW() - INTERVAL 1 MONTH),
  (1407, 1407, 'flexb1', 'pass1407', 'Κώστας', 'Δημητρίου', '', 0, 40, 40, DATE_FORMAT(NOW() + INTERVAL 11 MONTH, '%d/%m/%Y'), DATE_FORMAT(NOW() - INTERVAL 1 MONTH, '%d/%m/%Y'), DATE_FORMAT(NOW() - INTERVAL 1 MONTH, '%d/%m/%Y'), 100, 1, 1, '', '', '', '', NOW() - INTERVAL 1 MONTH);
INSERT INTO `garnero_athina`.`tblEnotitesUsers` (`cboUserID`, `cboUserRealID`, `cboKodikosKentrou`, `cboEnotitaID`, `Visible`, `Accessible`, `WebAccessible`, `HomeAccessible`) SELECT u.`ID`, u.`RealID`, 100, e.`ID`, -1, -1, -1, -1
  FROM `garnero_athina`.`tblUsers` AS u, `garnero_athina`.`tblSMEnotites` AS e WHERE (u.`RealID` = 1406 AND e.`ID` BETWEEN 1101 AND 1105) OR (u.`RealID` = 1407 AND e.`ID` BETWEEN 1151 AND 1155);
INSERT INTO `garnero_sales`.`tblOrdersStudents` (`cboOrdersID`, `cboStudentProductsID`, `cboUserRealID`, `HoursBought`, `DurationBought`, `sUsername`, `sSurName`, `sName`, `sPhones`, `sPassword`, `sStudentMessage`, `sOtherInfo`, `sSpecialCategory`, `OrderType`, `ActiveOrder`, `cboStudentProductsEducationsID`, `cboStudentProductsEducationsVersionsID`, `sStudentType`, `EnotitesIncluded`, `EnotitesSelected`, `cboAvailableProductsID`, `ExtraOptionsDataTable`, `cboProductCodesGlobalID`, `SecondsBought`, `IsOrderWaiting`, `ExpireDTOfAccount`) VALUES
  (1406, 19, 1406, 40, 365, 'flexb2', 'Νικολάου', 'Ελένη', '', 'pass1406', '', '', '', 1, 1, 34, 58, 1, '1101,1102,1103,1104,1105', '1101,1102,1103,1104,1105', 56, '', 0, 144000, 0, NOW() + INTERVAL 11 MONTH),
  (1407, 20, 1407, 40, 365, 'flexb1', 'Δημητρίου', 'Κώστας', '', 'pass1407', '', '', '', 1, 1, 37, 61, 1, '1151,1152,1153,1154,1155', '1151,1152,1153,1154,1155', 61, '', 0, 144000, 0, NOW() + INTERVAL 11 MONTH);
-- The flex Cert packages of those orders, as UserModifyAccountSelector names them: product 19 (Ευπαθείς) and 20
-- (Κανονικό), each with its Target B2 and Target C1/C2 education (34-37) and their versions (58-61) on Flex B2
-- (product 56) or Flex B1 (61) with its units. No export category (myExcelID -1: the export writes the package's
-- name) and no price: they are not offered for new orders.
INSERT INTO `garnero_sales`.`tblStudentProducts` (`ID`, `ProductName`, `myExcelID`, `ViewOrder`, `IsVisible`, `PrepaidProduct`, `MinHours`, `HoursStep`, `FreeHoursSet`, `MinDuration`, `DurationStep`, `FreeDurationSet`, `ProductExtraOptionsDataTable`, `StudentExtraOptionsDataTable`, `CreditOnlyPay`, `StudentType`, `ReturnHoursLeftAfterExpire`) VALUES
  (19, 'Flex Cert Ευπαθείς', -1, 19, 0, 0, 40, 0, 0, 365, 0, 0, '', '', 0, 1, 0), (20, 'Flex Cert Κανονικό', -1, 20, 0, 0, 40, 0, 0, 365, 0, 0, '', '', 0, 1, 0);
INSERT INTO `garnero_sales`.`tblEducations` (`ID`, `EduName`) VALUES (2, 'Target B2'), (3, 'Target C1/C2');
INSERT INTO `garnero_sales`.`tblVersions` (`ID`, `VersionName`) VALUES (2, 'Flex B2'), (3, 'Flex B1');
INSERT INTO `garnero_sales`.`tblStudentProductsEducations` (`ID`, `cboStudentProductsID`, `cboEducationsID`) VALUES (34, 19, 2), (35, 19, 3), (36, 20, 2), (37, 20, 3);
INSERT INTO `garnero_sales`.`tblStudentProductsEducationsVersions` (`ID`, `cboStudentProductsEducationsID`, `cboEducationsVersionsID`, `cboAvailableProductsID`) VALUES (58, 34, 2, 56), (59, 35, 3, 61), (60, 36, 2, 56), (61, 37, 3, 61);
INSERT INTO `garnero_sales`.`tblStudentProductsEducationsVersionsEnotites` (`cboStudentProductsEducationsVersionsID`, `cboEnotitaRealID`) SELECT v.`ID`, e.`ID`
  FROM `garnero_sales`.`tblStudentProductsEducationsVersions` AS v, `garnero_athina`.`tblSMEnotites` AS e WHERE v.`ID` BETWEEN 58 AND 61 AND e.`ID` BETWEEN IF(v.`cboAvailableProductsID` = 56, 1101, 1151) AND IF(v.`cboAvailableProductsID` = 56, 1105, 1155);
