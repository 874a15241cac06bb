-- Schema of the garnero_sales database: the tables and columns that the suite's SQL uses.
CREATE DATABASE IF NOT EXISTS `garnero_sales` CHARACTER SET utf8mb4;
USE `garnero_sales`;

CREATE TABLE `tblAccounts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `AccountName` VARCHAR(255),
  `IBAN` VARCHAR(255),
  `myExcelName` VARCHAR(255),
  `IsBankAccount` TINYINT(1) DEFAULT 0,
  `IsVisibleToClient` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblClientsPaymentsOptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboClientID` INT DEFAULT 0,
  `CreditStrategyOnOrderPlacement` INT DEFAULT 0,
  `CreditDaysOnOrderPlacement` INT DEFAULT 0,
  `CreditSum` DOUBLE DEFAULT 0,
  `NoInvoiceClient` TINYINT(1) DEFAULT 0,
  `FPA` DOUBLE DEFAULT 0,
  `CreditStrategyOnOrderPayment` INT DEFAULT 0,
  `CreditDaysOnOrderPayment` INT DEFAULT 0
);

CREATE TABLE `tblClientsStudentPrepaidPackets` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `HoursLeft` INT DEFAULT 0,
  `cboStudentProductsID` INT DEFAULT 0,
  `cboClientID` INT DEFAULT 0,
  `PacketDone` TINYINT(1) DEFAULT 0,
  `UsersLeft` INT DEFAULT 0,
  `cboOrdersID` INT DEFAULT 0,
  `TotalUsers` INT DEFAULT 0,
  `TotalHours` INT DEFAULT 0,
  `BoughtDT` DATETIME,
  `Duration` INT DEFAULT 0
);

CREATE TABLE `tblCustomGUIServices` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `MinDuration` INT DEFAULT 0,
  `DurationStep` INT DEFAULT 0,
  `FreeDurationSet` TINYINT(1) DEFAULT 0,
  `InvoiceOverride` INT DEFAULT 0,
  `myExcelID` INT DEFAULT 0
);

CREATE TABLE `tblCustomGUIServicesCostInfo` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `CostPerYear` DOUBLE DEFAULT 0,
  `CostPerDay` DOUBLE DEFAULT 0
);

CREATE TABLE `tblEducations` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `EduName` VARCHAR(255)
);

-- Name as SingleOrderEditCreateRec.vb:76 spells it.
CREATE TABLE `tblOrderPaymentStatues` (
  `OrderStatusID` INT PRIMARY KEY,
  `Description` VARCHAR(255)
);

CREATE TABLE `tblOrderPaymentStrategies` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Strategy` INT DEFAULT 0,
  `StrategyExplanation` VARCHAR(255)
);

CREATE TABLE `tblOrderPlacementStrategies` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Strategy` INT DEFAULT 0,
  `StrategyExplanation` VARCHAR(255)
);

CREATE TABLE `tblOrders` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboClientID` INT DEFAULT 0,
  `OrderActivatedDT` DATETIME,
  `OrderCancelled` TINYINT(1) DEFAULT 0,
  `OrderStatus` INT DEFAULT 0,
  `OrderPlacedDT` DATETIME,
  `InvoiceNeeded` TINYINT(1) DEFAULT 0,
  `NetSum` DOUBLE DEFAULT 0,
  `FPA` DOUBLE DEFAULT 0,
  `cboOrderTypesID` INT DEFAULT 0,
  `PaidInTotalDT` DATETIME,
  `OrderExecuted` TINYINT(1) DEFAULT 0,
  `CreditUsed` TINYINT(1) DEFAULT 0,
  `InvoiceIssued` TINYINT(1) DEFAULT 0,
  `cboInvoicesID` INT DEFAULT 0,
  `OrderNotes` TEXT,
  `ValidUntilDT` DATETIME
);

CREATE TABLE `tblOrdersClientCredit` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersID` INT DEFAULT 0,
  `CreditToAdd` DOUBLE DEFAULT 0
);

CREATE TABLE `tblOrdersCustomGUIService` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersID` INT DEFAULT 0,
  `cboCustomGUIServicesID` INT DEFAULT 0,
  `DurationDays` INT DEFAULT 0,
  `DateToStartService` DATETIME
);

CREATE TABLE `tblOrdersSchoolStudentsService` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersID` INT DEFAULT 0,
  `cboSchoolStudentsServicesID` INT DEFAULT 0,
  `DurationDays` INT DEFAULT 0,
  `DateToStartService` DATETIME
);

CREATE TABLE `tblOrdersStudents` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersID` INT DEFAULT 0,
  `cboStudentProductsID` INT DEFAULT 0,
  `cboUserRealID` INT DEFAULT 0,
  `HoursBought` INT DEFAULT 0,
  `DurationBought` INT DEFAULT 0,
  `cboClientsStudentPrepaidPacketsID` INT DEFAULT 0,
  `HoursCalculated` TINYINT(1) DEFAULT 0,
  `HoursToReturn` INT DEFAULT 0,
  `HoursReturnedToPacket` TINYINT(1) DEFAULT 0,
  `HoursReturnedDT` DATETIME,
  `RealHoursCalculated` DOUBLE DEFAULT 0,
  `HoursBalance` DOUBLE DEFAULT 0,
  `ExpireDTCalculatedForOrder` DATETIME,
  `sUsername` VARCHAR(255),
  `sSurName` VARCHAR(255),
  `sName` VARCHAR(255),
  `OrderType` INT DEFAULT 0,
  `ActiveOrder` TINYINT(1) DEFAULT 0,
  `cboStudentProductsEducationsID` INT DEFAULT 0,
  `cboStudentProductsEducationsVersionsID` INT DEFAULT 0,
  `sPhones` VARCHAR(255),
  `sPassword` VARCHAR(255),
  `sStudentMessage` TEXT,
  `sStudentType` INT DEFAULT 0,
  `sOtherInfo` VARCHAR(255),
  `sSpecialCategory` VARCHAR(255),
  `EnotitesIncluded` TEXT,
  `EnotitesSelected` TEXT,
  `cboAvailableProductsID` INT DEFAULT 0,
  `ExtraOptionsDataTable` VARCHAR(255),
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `SecondsSpent` INT DEFAULT 0,
  `SecondsBought` INT DEFAULT 0,
  `IsOrderWaiting` TINYINT(1) DEFAULT 0,
  `ExpireDTOfAccount` DATETIME
);

CREATE TABLE `tblOrdersStudentsAthinaExtraOptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersStudentsID` INT DEFAULT 0,
  `ForceEduPlan` TINYINT(1) DEFAULT 0,
  `FixedCert` INT DEFAULT 0,
  `FixedLevel` INT DEFAULT 0,
  `FixedTarget` INT DEFAULT 0,
  `VideoLessonsEnabled` TINYINT(1) DEFAULT 0,
  `LessonsVideoAnswersEnabled` TINYINT(1) DEFAULT 0,
  `ExamTestsVideoAnswersEnabled` TINYINT(1) DEFAULT 0,
  `ProductHelpVideoVisible` INT DEFAULT 0,
  `PracticeTestHelpVideoVisible` INT DEFAULT 0,
  `ExamTestHelpVideoVisible` INT DEFAULT 0,
  `FirstTimesProductHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesProductHelpVideoCount` INT DEFAULT 0,
  `FirstTimesPracticeTestHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesPracticeTestHelpVideoCount` INT DEFAULT 0,
  `FirstTimesExamTestHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesExamTestHelpVideoCount` INT DEFAULT 0,
  `FastTrackEnabled` INT DEFAULT 0,
  `FastTrackButtonVisible` INT DEFAULT 0,
  `CrossEnotitesTestsEnabled` INT DEFAULT 0,
  `CrossEnotitesTestsButtonVisible` INT DEFAULT 0,
  `RealExamSim` INT DEFAULT 0
);

CREATE TABLE `tblOrdersStudentsPrepaidPackets` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersID` INT DEFAULT 0,
  `cboStudentProductsID` INT DEFAULT 0,
  `TotalUsers` INT DEFAULT 0,
  `TotalHours` INT DEFAULT 0,
  `Duration` INT DEFAULT 0
);

CREATE TABLE `tblOrdersSubscriptionCodes` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboOrdersID` INT DEFAULT 0,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `cboAvailableSubscriptionsID` INT DEFAULT 0,
  `Duration` INT DEFAULT 0,
  `OrderType` INT DEFAULT 0,
  `cboAvailableProductsID` INT DEFAULT 0,
  `HoursLimit` INT DEFAULT 0,
  `ExpireDateBeforeOrder` DATETIME
);

CREATE TABLE `tblOrdersTypes` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `OrderTitle` VARCHAR(255),
  `CanBeActivatedBeforeConfirm` TINYINT(1) DEFAULT 0,
  `CanBePaidWithCredit` TINYINT(1) DEFAULT 0,
  `MoreDataTable` VARCHAR(255)
);

CREATE TABLE `tblPayments` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `DeclaredDT` DATETIME,
  `Sum` DOUBLE DEFAULT 0,
  `cboPayMethodID` INT DEFAULT 0,
  `IsFuturePayment` TINYINT(1) DEFAULT 0,
  `IsConfirmed` TINYINT(1) DEFAULT 0,
  `ConfirmedDT` DATETIME,
  `ConfirmedAccuracy` INT DEFAULT 0
);

CREATE TABLE `tblPaymentsBank` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboPaymentID` INT DEFAULT 0,
  `cboAccountID` INT DEFAULT 0
);

CREATE TABLE `tblPaymentsOrders` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboPaymentsID` INT DEFAULT 0,
  `cboOrdersID` INT DEFAULT 0
);

CREATE TABLE `tblPaymentsPostal` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboPaymentID` INT DEFAULT 0,
  `PostalName` VARCHAR(255)
);

CREATE TABLE `tblPayMethods` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `PayMethodName` VARCHAR(255),
  `IsAvailable` TINYINT(1) DEFAULT 0,
  `MoreDataTable` VARCHAR(255),
  `IsDirectPayment` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblPayMethodsClients` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboPayMethodsID` INT DEFAULT 0,
  `cboClientsID` INT DEFAULT 0
);

CREATE TABLE `tblSchoolStudentsServices` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `myExcelID` INT DEFAULT 0,
  `MinDuration` INT DEFAULT 0,
  `DurationStep` INT DEFAULT 0,
  `FreeDurationSet` TINYINT(1) DEFAULT 0,
  `InvoiceOverride` INT DEFAULT 0
);

CREATE TABLE `tblSchoolStudentsServicesCostInfo` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `CostPerYear` DOUBLE DEFAULT 0,
  `CostPerDay` DOUBLE DEFAULT 0
);

CREATE TABLE `tblStudentPrepaidPackets` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentProductsID` INT DEFAULT 0,
  `TotalUsers` INT DEFAULT 0,
  `TotalHours` INT DEFAULT 0,
  `TotalDuration` INT DEFAULT 0,
  `myExcelID` INT DEFAULT 0,
  `IsVisible` TINYINT(1) DEFAULT 0,
  `ViewOrder` INT DEFAULT 0,
  `NetPrice` DOUBLE DEFAULT 0,
  `PrepaidPacketName` VARCHAR(255),
  `InvoiceOverride` INT DEFAULT 0
);

CREATE TABLE `tblStudentProducts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `ReturnHoursLeftAfterExpire` TINYINT(1) DEFAULT 0,
  `ProductName` VARCHAR(255),
  `myExcelID` INT DEFAULT 0,
  `ViewOrder` INT DEFAULT 0,
  `IsVisible` TINYINT(1) DEFAULT 0,
  `PrepaidProduct` TINYINT(1) DEFAULT 0,
  `MinHours` INT DEFAULT 0,
  `HoursStep` INT DEFAULT 0,
  `FreeHoursSet` TINYINT(1) DEFAULT 0,
  `MinDuration` INT DEFAULT 0,
  `DurationStep` INT DEFAULT 0,
  `FreeDurationSet` TINYINT(1) DEFAULT 0,
  `HoursDownLimitToIncreaseDuration` INT DEFAULT 0,
  `DaysIncreaseFactor` DOUBLE DEFAULT 0,
  `DaysIncreaseFactorEnabled` TINYINT(1) DEFAULT 0,
  `ProductExtraOptionsDataTable` VARCHAR(255),
  `CreditOnlyPay` TINYINT(1) DEFAULT 0,
  `StudentType` INT DEFAULT 0,
  `StudentExtraOptionsDataTable` VARCHAR(255),
  `InvoiceOverride` INT DEFAULT 0
);

CREATE TABLE `tblStudentProductsAthinaExtraOptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentProductsID` INT DEFAULT 0,
  `ForceEduPlan` INT DEFAULT 0,
  `FixedCert` INT DEFAULT 0,
  `FixedLevel` INT DEFAULT 0,
  `FixedTarget` INT DEFAULT 0,
  `VideoLessonsEnabled` INT DEFAULT 0,
  `LessonsVideoAnswersEnabled` INT DEFAULT 0,
  `ExamTestsVideoAnswersEnabled` INT DEFAULT 0,
  `FastTrackEnabledOption` INT DEFAULT 0,
  `CrossEnotitesTestsEnabledOption` INT DEFAULT 0,
  `RealExamSimEnabledOption` INT DEFAULT 0,
  `ProductHelpVideoVisible` INT DEFAULT 0,
  `PracticeTestHelpVideoVisible` INT DEFAULT 0,
  `ExamTestHelpVideoVisible` INT DEFAULT 0,
  `FirstTimesProductHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesProductHelpVideoCount` INT DEFAULT 0,
  `FirstTimesPracticeTestHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesPracticeTestHelpVideoCount` INT DEFAULT 0,
  `FirstTimesExamTestHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesExamTestHelpVideoCount` INT DEFAULT 0
);

CREATE TABLE `tblStudentProductsCostInfoNonPrepaid` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentProductsID` INT DEFAULT 0,
  `CostPerStudent` DOUBLE DEFAULT 0,
  `CostPerHour` DOUBLE DEFAULT 0,
  `CostPerDay` DOUBLE DEFAULT 0,
  `CostPerHourPerDay` DOUBLE DEFAULT 0
);

CREATE TABLE `tblStudentProductsEducations` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentProductsID` INT DEFAULT 0,
  `cboEducationsID` INT DEFAULT 0
);

CREATE TABLE `tblStudentProductsEducationsVersions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentProductsEducationsID` INT DEFAULT 0,
  `cboEducationsVersionsID` INT DEFAULT 0,
  `cboAvailableProductsID` INT DEFAULT 0
);

CREATE TABLE `tblStudentProductsEducationsVersionsEnotites` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentProductsEducationsVersionsID` INT DEFAULT 0,
  `cboEnotitaRealID` INT DEFAULT 0
);

CREATE TABLE `tblSubscriptionCodesProducts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAvailableSubscriptionsID` INT DEFAULT 0,
  `AllowRenewBeforeEnd` TINYINT(1) DEFAULT 0,
  `IsVisible` TINYINT(1) DEFAULT 0,
  `ViewOrder` INT DEFAULT 0,
  `MinDuration` INT DEFAULT 0,
  `DurationStep` INT DEFAULT 0,
  `FreeDurationSet` TINYINT(1) DEFAULT 0,
  `MinHours` INT DEFAULT 0,
  `HoursStep` INT DEFAULT 0,
  `FreeHoursSet` TINYINT(1) DEFAULT 0,
  `SubscriptionProductName` VARCHAR(255),
  `InvoiceOverride` INT DEFAULT 0
);

CREATE TABLE `tblSubscriptionCodesProductsCostInfoNonPrepaid` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSubscriptionCodesProductsID` INT DEFAULT 0,
  `CostPerCode` DOUBLE DEFAULT 0,
  `CostPerDay` DOUBLE DEFAULT 0,
  `CostPerHour` DOUBLE DEFAULT 0,
  `CostPerDayPerHour` DOUBLE DEFAULT 0
);

CREATE TABLE `tblVersions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `VersionName` VARCHAR(255)
);
