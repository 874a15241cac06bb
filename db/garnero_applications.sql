-- Schema of the garnero_applications database: the tables and columns that the suite's SQL uses.
CREATE DATABASE IF NOT EXISTS `garnero_applications` CHARACTER SET utf8mb4;
USE `garnero_applications`;

CREATE TABLE `tblApplicationGeneralUserParams` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAppID` INT DEFAULT 0
);

CREATE TABLE `tblApplications` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `ApplicationName` VARCHAR(255),
  `AppIntroMessage` TEXT,
  `AppEnabled` TINYINT(1) DEFAULT 0,
  `AppTablePrefixName` VARCHAR(255),
  -- The tables of the signed-in user's rights, loaded by galtaNix.UserData into UserAppDS.
  `UserTablePrefixName` VARCHAR(255),
  `UpdateStatus` TINYINT(1) DEFAULT 0,
  `UpdateWithVersion` TINYINT(1) DEFAULT 0,
  `UpdateFTPFolder` VARCHAR(255),
  `UpdateFTPFolderLocked` TINYINT(1) DEFAULT 0,
  `UpdateFTPServer` VARCHAR(255),
  `UpdateFTPUserName` VARCHAR(255),
  `UpdateFTPPassword` VARCHAR(255),
  `HTTPHost` VARCHAR(255),
  `HTTPUrlEncoding` VARCHAR(255),
  `EssentialsIsUpdateable` TINYINT(1) DEFAULT 0,
  `EssentialsFTPServer` VARCHAR(255),
  `EssentialsFTPUserName` VARCHAR(255),
  `EssentialsFTPPassword` VARCHAR(255),
  `EssentialsFTPFolder` VARCHAR(255),
  `DataFTPServer` VARCHAR(255),
  `DataFTPUserName` VARCHAR(255),
  `DataFTPPassword` VARCHAR(255),
  `DataHttpHost` VARCHAR(255),
  `DataHTTPUrlEncoding` VARCHAR(255),
  `DataFilenamesEncoding` VARCHAR(255),
  `DataFTPFolder` VARCHAR(255)
);

-- customGUΙHowToSetupUrl is spelt with a Greek capital iota, as CenterControlPanelForm.6.vb:216 reads it.
CREATE TABLE `tblGMApp_HelpParams` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAppID` INT DEFAULT 0,
  `EduPlanHowToUseUrl` VARCHAR(255),
  `CustomGUIWhatItIsUseUrl` VARCHAR(255),
  `customGUΙHowToSetupUrl` VARCHAR(255),
  `WhatIsSchoolStudentsUrl` VARCHAR(255),
  `HelpVideosHowToSetupUrl` VARCHAR(255),
  `DynamicSelectionWhatIs` VARCHAR(255),
  `DynamicSelectionHowToSetup` VARCHAR(255),
  `WhatIsStudentInstructionsOptions` VARCHAR(255),
  `HowToFindMyCodesUrl` VARCHAR(255),
  `GlobalManagerHowToUseUrl` VARCHAR(255),
  `HowToBuyNewSubscriptionCodeUrl` VARCHAR(255),
  `HowToUpdateSubscriptionCodeUrl` VARCHAR(255),
  `HowToBuyNewHomeStudentUrl` VARCHAR(255),
  `HowToUpdateHomeStudentUrl` VARCHAR(255),
  `HowToPrintInstructionsForStudentUrl` VARCHAR(255),
  `CrossEnotitesTestsHelpLink` VARCHAR(255),
  `RealExamSimHelpLink` VARCHAR(255),
  `FastTrackHelpLink` VARCHAR(255),
  `HelpVideosStudentHowToSetupUrl` VARCHAR(255),
  `HowToFindMyStudentsUrl` VARCHAR(255)
);

CREATE TABLE `tblGMApp_HelpVideosBehaviors` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAppID` INT DEFAULT 0,
  `Value` INT DEFAULT 0,
  `Text` VARCHAR(255)
);

CREATE TABLE `tblGMApp_News` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAppID` INT DEFAULT 0,
  `Title` VARCHAR(255),
  `IntroText` TEXT,
  `UploadDT` DATETIME,
  `UrlToLink` VARCHAR(255),
  `Priority` INT DEFAULT 0,
  `TotalInvisible` TINYINT(1) DEFAULT 0,
  `VisibilityEndDT` DATETIME,
  `DefaultVisibility` TINYINT(1) DEFAULT 0
);

-- AppData loads every table named tblGMApp_* WHERE cboAppID = the application (appData.vb:316).
CREATE TABLE `tblGMApp_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAppID` INT DEFAULT 0,
  `InstructionsDocumentName` VARCHAR(255),
  `NewsFeedLimit` INT DEFAULT 0,
  `BanksURL` VARCHAR(255),
  `NewStudentOrder` TINYINT(1) DEFAULT 0,
  `GoogleSearchUrl` VARCHAR(255),
  `PricelistLinkUrl` VARCHAR(255),
  `SecondsBetweenBeaconUpdates` INT DEFAULT 0,
  `IPUrl` VARCHAR(255),
  `SecondsCodeSessionIsConsideredAlive` INT DEFAULT 0,
  `SecondsStudentSessionIsConsideredAlive` INT DEFAULT 0,
  `SecondsBetweenPeriodicServerChekcs` INT DEFAULT 0,
  `ftpHost` VARCHAR(255),
  `ftpUsername` VARCHAR(255),
  `ftpPassword` VARCHAR(255),
  `HTTPHost` VARCHAR(255),
  `HTTPUrlEncoding` INT DEFAULT 0,
  `FilenamesEncoding` INT DEFAULT 0,
  `UseHTTPFileDownload` TINYINT(1) DEFAULT 0,
  `UsersFilesPath` VARCHAR(255),
  `InstructionsDocumentRemotePath` VARCHAR(255),
  `uiURL` VARCHAR(255)
);

CREATE TABLE `tblGMApp_SalesParams` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAppID` INT DEFAULT 0,
  `SecondsToAllowStudentToCancelOrder` INT DEFAULT 0,
  `DaysToAllowStudentToCancelOrder` INT DEFAULT 0,
  `SecondsToAllowSubscriptionCodeToCancelOrder` INT DEFAULT 0,
  `SalesEmailUsername` VARCHAR(255),
  `SalesEmailDisplayName` VARCHAR(255),
  `SalesEmailPasswordEncrypted` VARCHAR(255),
  `SendOrdersToEmail` VARCHAR(255),
  `SalesEmailHost` VARCHAR(255),
  `SalesEmailPort` INT DEFAULT 0,
  `SalesEmailEnableSsl` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblGMUser_CCP_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `EduPlanUsageVisible` TINYINT(1) DEFAULT 0,
  `EduPlanFixedOptionsVisible` TINYINT(1) DEFAULT 0,
  `PublishScoreUsageAllowVisible` TINYINT(1) DEFAULT 0,
  `SchoolUsageAllowVisible` TINYINT(1) DEFAULT 0,
  `cboUsersID` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_CenterCodesSelect` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `cboCenterCode` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_CentersAdmin` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `cboCenterCode` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_CenterStudentsSelect` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `cboCenterCode` INT DEFAULT 0,
  `Selection` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_CM_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `CodeEditVisible` TINYINT(1) DEFAULT 0,
  `CodeEditRestrictedVisible` TINYINT(1) DEFAULT 0,
  `IDKentrouSelectVisible` TINYINT(1) DEFAULT 0,
  `AvailableProductsVisible` TINYINT(1) DEFAULT 0,
  `ProductCodePartVisible` TINYINT(1) DEFAULT 0,
  `CodesToExpireVisible` TINYINT(1) DEFAULT 0,
  `MassCodesEditVisible` TINYINT(1) DEFAULT 0,
  `CreateCodesVisible` TINYINT(1) DEFAULT 0,
  `CodesStatsVisible` TINYINT(1) DEFAULT 0,
  `CodesDeleteVisible` TINYINT(1) DEFAULT 0,
  `LastCodesCreatedVisible` TINYINT(1) DEFAULT 0,
  `RenewSubscriptionCodesVisible` TINYINT(1) DEFAULT 0,
  `ProductCodeSessionsVisible` TINYINT(1) DEFAULT 0,
  `ShowAllSubscriptionCodesVisible` TINYINT(1) DEFAULT 0,
  `CodeSessionReportVisible` TINYINT(1) DEFAULT 0,
  `CodesDisconnectVisible` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblGMUser_NewsProperties` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `cboGMAppNewsID` INT DEFAULT 0,
  `VisibleForUser` INT DEFAULT 0,
  `TimesOpened` INT DEFAULT 0,
  `TimesDisplayed` INT DEFAULT 0
);

-- CCPVisible is INT: OrderSystemSetForm.vb:99 compares it with 1.
CREATE TABLE `tblGMUser_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `AccessToAllCodes` TINYINT(1) DEFAULT 0,
  `BeaconActive` TINYINT(1) DEFAULT 0,
  `IsAdminUser` TINYINT(1) DEFAULT 0,
  `ClientOrdersVisible` TINYINT(1) DEFAULT 0,
  `SalesPromotionManagerVisible` TINYINT(1) DEFAULT 0,
  `CodesManagerVisible` TINYINT(1) DEFAULT 0,
  `StudentManagerVisible` TINYINT(1) DEFAULT 0,
  `ProductsVisible` TINYINT(1) DEFAULT 0,
  `StatsVisible` TINYINT(1) DEFAULT 0,
  `ServerMonitorVisible` TINYINT(1) DEFAULT 0,
  `dbMaintainanceVisible` TINYINT(1) DEFAULT 0,
  `EduPlansCalcVisible` TINYINT(1) DEFAULT 0,
  `UsersManagerVisible` TINYINT(1) DEFAULT 0,
  `CCPVisible` INT DEFAULT 0,
  `SalesDepartmentVisible` TINYINT(1) DEFAULT 0,
  `NewsManagementVisible` TINYINT(1) DEFAULT 0,
  `AccessToAllStudents` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblGMUser_ProductsAccess` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `cboAvailableProductsID` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_SalesParams` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `FullCancelPrevilegies` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblGMUser_SingleCodesSelect` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `cboUsersID` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_SingleStudentsSelect` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentRealID` INT DEFAULT 0,
  `cboUsersID` INT DEFAULT 0,
  `Selection` INT DEFAULT 0
);

CREATE TABLE `tblGMUser_SM_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `StudentInstructionsNewMethodEnabledByUser` TINYINT(1) DEFAULT 0,
  `cboUsersID` INT DEFAULT 0,
  `StudentInstructionDefaultSaveFolder` VARCHAR(255),
  `StudentInstructionsDefaultOpenPDF` TINYINT(1) DEFAULT 0,
  `SessionReportShowSearchTools` TINYINT(1) DEFAULT 0,
  `SessionReportShowExtraSessionInfo` TINYINT(1) DEFAULT 0,
  `EditStudentType` INT DEFAULT 0,
  `StudentsOfCenterVisible` TINYINT(1) DEFAULT 0,
  `UsernameSearchVisible` TINYINT(1) DEFAULT 0,
  `AllStudentsVisible` TINYINT(1) DEFAULT 0,
  `AbsentStudentsVisible` TINYINT(1) DEFAULT 0,
  `ActiveStudentsVisible` TINYINT(1) DEFAULT 0,
  `OnlineStudentsVisible` TINYINT(1) DEFAULT 0,
  `FrozenUsersVisible` TINYINT(1) DEFAULT 0,
  `CreateStudentVisible` TINYINT(1) DEFAULT 0,
  `EditStudentVisible` TINYINT(1) DEFAULT 0,
  `SimpleStudentReportVisible` TINYINT(1) DEFAULT 0,
  `StudentSessionReportVisible` TINYINT(1) DEFAULT 0,
  `DeleteStudentVisible` TINYINT(1) DEFAULT 0,
  `GeneralStudentReportVisible` TINYINT(1) DEFAULT 0,
  `ExportToExcelVisible` TINYINT(1) DEFAULT 0,
  `MassUserProductionVisible` TINYINT(1) DEFAULT 0,
  `CustomMassUserProductionVisible` TINYINT(1) DEFAULT 0,
  `MassUserEditVisible` TINYINT(1) DEFAULT 0,
  `CleanupGradesVisible` TINYINT(1) DEFAULT 0,
  `StudentInstrutionsPDFVisible` TINYINT(1) DEFAULT 0,
  `MassStudentSignVisible` TINYINT(1) DEFAULT 0,
  `CorrectTasksVisible` TINYINT(1) DEFAULT 0,
  `GradesBookVisible` TINYINT(1) DEFAULT 0,
  `TeacherAssignVisible` TINYINT(1) DEFAULT 0,
  `StudentsLastCreatedVisible` TINYINT(1) DEFAULT 0,
  `UserExtendAccountVisible` TINYINT(1) DEFAULT 0,
  `UserModifyAccountVisible` TINYINT(1) DEFAULT 0,
  `UserDisconnectVisible` TINYINT(1) DEFAULT 0,
  `UserFreezeVisible` TINYINT(1) DEFAULT 0,
  `UserUnfreezeVisible` TINYINT(1) DEFAULT 0,
  `StudentInstrutionsNewMethodEnabled` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblGMUser_SPM_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0
);

CREATE TABLE `tblUsers` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `LastName` VARCHAR(255),
  `FirstName` VARCHAR(255),
  `Username` VARCHAR(255),
  `Password` VARCHAR(255),
  `Phone` VARCHAR(255),
  `email` VARCHAR(255),
  `DeactivationReason` VARCHAR(255)
);

-- Guess: the user's application row (UserAppRow) of the missing galtaNix.UserData, read at appData.vb:399, MenuForm.4.vb:45, StudentManagerForm.3.vb:126.
CREATE TABLE `tblUsersApps` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUsersID` INT DEFAULT 0,
  `cboAppID` INT DEFAULT 0,
  `UpdateFTPFolder` VARCHAR(255)
);

CREATE TABLE `tblUsersAppsSessions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserID` INT DEFAULT 0
);
