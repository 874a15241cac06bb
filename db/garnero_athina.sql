-- Schema of the garnero_athina database: the tables and columns that the suite's SQL uses.
CREATE DATABASE IF NOT EXISTS `garnero_athina` CHARACTER SET utf8mb4;
USE `garnero_athina`;

CREATE TABLE `tbl_s_Parts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `PartDataTable` VARCHAR(255),
  `SessionRecord` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tbl_s_Sessions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentRealID` INT DEFAULT 0,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `cboavProductIDRecorded` INT DEFAULT 0,
  `cboPCsRecordedID` INT DEFAULT 0,
  `cboKentroID` INT DEFAULT 0,
  `cboOrdersStudentsID` INT DEFAULT 0,
  `cboOrdersSubscriptionCodesID` INT DEFAULT 0,
  `SessionStartIP` VARCHAR(255),
  `SessionEndIP` VARCHAR(255),
  `SessionStartDTUtc` DATETIME,
  `SessionEndDTUtc` DATETIME,
  `UTCMinutesDifference` INT DEFAULT 0,
  `SessionTotalSeconds` INT DEFAULT 0,
  `SessionEndedNormally` TINYINT(1) DEFAULT 0,
  `ErrorExitConfirmed` TINYINT(1) DEFAULT 0,
  `KBDownloadedInSession` INT DEFAULT 0,
  `PlatformVersion` VARCHAR(255),
  `WindowsVersion` VARCHAR(255),
  `IEVersion` VARCHAR(255),
  `OfficeVersion` VARCHAR(255),
  `ScreenResolution` VARCHAR(255),
  `LocalDBVersion` VARCHAR(255)
);

CREATE TABLE `tbl_s_SessionsParts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionID` INT DEFAULT 0,
  `cboPartID` INT DEFAULT 0,
  `Level` INT DEFAULT 0,
  `ParentSessionsPartsID` INT DEFAULT 0,
  `IsParent` TINYINT(1) DEFAULT 0,
  `PartSessionStartDTUtc` DATETIME,
  `PartSessionEndDTUtc` DATETIME,
  `PartSessionTotalSeconds` INT DEFAULT 0,
  `PartSessionEndedNormally` TINYINT(1) DEFAULT 0,
  `Info` TEXT
);

CREATE TABLE `tbl_s_SessionsParts_AfterExamQuestionsList` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_HelpVideo` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `HelpVideoFile` VARCHAR(255),
  `TotalVideoDurationSecs` INT DEFAULT 0,
  `SecsVideoWasPlaying` INT DEFAULT 0,
  `SecsVideoWasPaused` INT DEFAULT 0,
  `SecsVideoWasNotFocused` INT DEFAULT 0,
  `VideoIndexChangedCount` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_LessonVideo` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `cboSMLessonsID` INT DEFAULT 0,
  `TotalVideoDurationSecs` INT DEFAULT 0,
  `SecsVideoWasPlaying` INT DEFAULT 0,
  `SecsVideoWasPaused` INT DEFAULT 0,
  `SecsVideoWasNotFocused` INT DEFAULT 0,
  `VideoIndexChangedCount` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_myAnswerVideo` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `cboQuestionCustomID` INT DEFAULT 0,
  `cboSessionsParts_TestSetID` INT DEFAULT 0,
  `cboSubcategoryID` INT DEFAULT 0,
  `cboTestID` INT DEFAULT 0,
  `cboEnotitaID` INT DEFAULT 0,
  `QuestionErrorState` INT DEFAULT 0,
  `TotalVideoDurationSecs` INT DEFAULT 0,
  `SecsVideoWasPlaying` INT DEFAULT 0,
  `SecsVideoWasPaused` INT DEFAULT 0,
  `SecsVideoWasNotFocused` INT DEFAULT 0,
  `VideoIndexChangedCount` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_Platform` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `SecsPlatformWasActive` INT DEFAULT 0,
  `SecsPlatformNotActive` INT DEFAULT 0
);

-- SubmitPressed is a plain TINYINT: Session writes every column of its in-memory row back as text, and a
-- TINYINT(1) column reads as Boolean, whose "True" MariaDB stores as 0.
CREATE TABLE `tbl_s_SessionsParts_Question` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `cboQuestionCustomID` INT DEFAULT 0,
  `cboSessionsParts_TestSetID` INT DEFAULT 0,
  `cboSubcategoryID` INT DEFAULT 0,
  `cboTestID` INT DEFAULT 0,
  `cboEnotitaID` INT DEFAULT 0,
  `QuestionErrorState` INT DEFAULT 0,
  `SecsActiveInQuestion` INT DEFAULT 0,
  `cboQuestionSessionTypeID` INT DEFAULT 0,
  `cboQuestionSessionExitMethodID` INT DEFAULT 0,
  `QuestionSessionScore` DOUBLE DEFAULT 0,
  `QuestionMaxScore` DOUBLE DEFAULT 0,
  `cboQuestionSessionScoreTypeID` INT DEFAULT 0,
  `SubmitPressed` TINYINT DEFAULT 0,
  `RefreshTimesPressedCount` INT DEFAULT 0,
  `AnswerVideoViewsCount` INT DEFAULT 0,
  `AnswerVideoTimeSecs` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_QuestionAnswerVideo` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `cboQuestionCustomID` INT DEFAULT 0,
  `cboSessionsParts_TestSetID` INT DEFAULT 0,
  `cboSubcategoryID` INT DEFAULT 0,
  `cboTestID` INT DEFAULT 0,
  `cboEnotitaID` INT DEFAULT 0,
  `QuestionErrorState` INT DEFAULT 0,
  `TotalVideoDurationSecs` INT DEFAULT 0,
  `SecsVideoWasPlaying` INT DEFAULT 0,
  `SecsVideoWasPaused` INT DEFAULT 0,
  `SecsVideoWasNotFocused` INT DEFAULT 0,
  `VideoIndexChangedCount` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_QuestionsIgnored` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0
);

CREATE TABLE `tbl_s_SessionsParts_TestSet` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsPartsID` INT DEFAULT 0,
  `cboTestSetID` INT DEFAULT 0,
  `cboTestSetSessionTypeID` INT DEFAULT 0,
  `cboSessionsParts_TestSetIDReviewed` INT DEFAULT 0,
  `cboSessionsParts_TestSetIDContinued` INT DEFAULT 0,
  `TestSetSessionSecondsUsed` INT DEFAULT 0,
  `TestSetSessionSecondsLeftToEnd` INT DEFAULT 0,
  `TestSetSessionSecondsLimit` INT DEFAULT 0,
  `TestSetSessionScore` DOUBLE DEFAULT 0,
  `TestSetMaxScore` DOUBLE DEFAULT 0,
  `TestSetQuestionsCorrectedMaxScore` DOUBLE DEFAULT 0
);

CREATE TABLE `tbl_s_TestSetSessionQuestions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSessionsParts_TestSetID` INT DEFAULT 0,
  `cboQuestionCustomID` INT DEFAULT 0,
  `QuestionViewOrder` INT DEFAULT 0
);

CREATE TABLE `tblAvailableProducts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `ProductName` VARCHAR(255),
  `ProductType` VARCHAR(255),
  `ProductPlatform` VARCHAR(255),
  `ComputerTraining` TINYINT(1) DEFAULT 0,
  `Sign` TEXT,
  `IsProductVisible` TINYINT(1) DEFAULT 0,
  `IsProductInDevelopment` TINYINT(1) DEFAULT 0,
  `IsProductOutOfOrder` TINYINT(1) DEFAULT 0,
  `IsProductObsolete` TINYINT(1) DEFAULT 0,
  `DynamicSelector` TINYINT(1) DEFAULT 0,
  `ViewOrder` INT DEFAULT 0,
  `ProductSeeMoreTitle` VARCHAR(255),
  `ProductSeeMoreLink` VARCHAR(255),
  `ProductVisibleTitle` VARCHAR(255)
);

CREATE TABLE `tblAvailableSubscriptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `customNameAllowed` TINYINT(1) DEFAULT 0,
  `customViewOrder` INT DEFAULT 0,
  `SubscriptionName` VARCHAR(255),
  `myExcelID` INT DEFAULT 0
);

CREATE TABLE `tblAvailableSubscriptionsProducts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAvailableSubscriptionsID` INT DEFAULT 0,
  `cboAvailableProductsID` INT DEFAULT 0,
  `ViewOrder` INT DEFAULT 0
);

CREATE TABLE `tblClients` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Title` VARCHAR(255),
  `TitleDec` VARCHAR(255)
);

CREATE TABLE `tblClients_NeedBeacon` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboCenterCode` INT DEFAULT 0,
  `Status` INT DEFAULT 0,
  `StrictBeaconStartDT` DATETIME
);

CREATE TABLE `tblConcurrentProductCodes` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `LastActivityDateTime` DATETIME,
  `cboAvailableProductsID` INT DEFAULT 0,
  `cboPCsRecordedID` INT DEFAULT 0,
  `IsDownloading` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblConcurrentUserNames` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `UserName` VARCHAR(255),
  `LastActivityDateTime` DATETIME
);

CREATE TABLE `tblEduPlans` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `PlanName` VARCHAR(255),
  `cboEnotitaID` INT DEFAULT 0
);

CREATE TABLE `tblEduPlansShapes` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboEduPlanID` INT DEFAULT 0,
  `cboSubCategoryID` INT DEFAULT 0,
  `cboEduObjectTypeID` INT DEFAULT 0,
  `cboTestID` INT DEFAULT 0,
  `IsAccessible` TINYINT(1) DEFAULT 0,
  `ViewOrder` INT DEFAULT 0
);

CREATE TABLE `tblEnotitesSoftwareVersions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `ProductCategory` VARCHAR(255),
  `EnotitaSoftwareVersion` VARCHAR(255),
  `cboEnotitaID` INT DEFAULT 0
);

CREATE TABLE `tblEnotitesUsers` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserID` INT DEFAULT 0,
  `cboKodikosKentrou` INT DEFAULT 0,
  `cboEnotitaID` INT DEFAULT 0,
  `cboUserRealID` INT DEFAULT 0,
  `Sign` TEXT,
  `ID2` TEXT,
  `Visible` TINYINT(1) DEFAULT 0,
  `Accessible` TINYINT(1) DEFAULT 0,
  `UsePlan` TINYINT(1) DEFAULT 0,
  `cboEduPlanID` INT DEFAULT 0,
  `Complete` TINYINT(1) DEFAULT 0,
  `Certified` TINYINT(1) DEFAULT 0,
  `Bought` TINYINT(1) DEFAULT 0,
  `ActivatedBefore` TINYINT(1) DEFAULT 0,
  `WebAccessible` TINYINT(1) DEFAULT 0,
  `HomeAccessible` TINYINT(1) DEFAULT 0,
  `ID3` TEXT,
  `MaxHours` DOUBLE DEFAULT 0,
  `TotalHours` DOUBLE DEFAULT 0
);

-- Example name: SingleUserTools.vb:1654 and StudentManager.vb:1087 delete a student's rows from every table named %_Grades.
CREATE TABLE `tblExample_Grades` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0
);

-- Example name, a guess: the platform keeps a completed activity's details in the table that its
-- tblPartMembersStats row names in PartMembersExtendedStatsTableName; SMTools' StudentActivitiesToCorrect
-- reads the student's answer (text, or the file name of a recording) there, by the statistics row's ID.
CREATE TABLE `tblExample_ExtendedStats` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
  `cboPartMembersStatsID` INT DEFAULT 0,
  `StudentsAnswer` TEXT
);

CREATE TABLE `tblGM_Beacon` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboCenterCode` INT DEFAULT 0,
  `GMUserID` INT DEFAULT 0,
  `LastIPAddress` VARCHAR(255),
  `LastUpdateDT` DATETIME,
  `LocalTimeMinutesDifference` INT DEFAULT 0
);

CREATE TABLE `tblGM_SpecialQueries` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Title` VARCHAR(255),
  `Description` TEXT DEFAULT '',
  `SqlStr` TEXT DEFAULT '',
  `sqGroup` VARCHAR(255) DEFAULT ''
);

CREATE TABLE `tblGPApp_CenterParams_CustomGUI` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboKodikosKentrouID` INT DEFAULT 0,
  `plBackColor` VARCHAR(255),
  `plTransparencyKeyColor` VARCHAR(255),
  `plHighlightForeColor` VARCHAR(255),
  `plHighlightTransparencyPercentage` DOUBLE DEFAULT 0,
  `plHighlightTransparencyColor` VARCHAR(255),
  `plInsideTitlesColorNormal` VARCHAR(255),
  `plInsideTitlesColorAlert` VARCHAR(255),
  `customGUIDSOnlineFolder` VARCHAR(255)
);

CREATE TABLE `tblGPApp_CenterParams_CustomGUI_ProductsTitles` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboKodikosKentrouID` INT DEFAULT 0,
  `cboAvailableProductsID` INT DEFAULT 0,
  `cIsProductVisible` TINYINT(1) DEFAULT 0,
  `cProductVisibleTitle` VARCHAR(255),
  `cProductSeeMoreLink` VARCHAR(255),
  `cProductSeeMoreTitle` VARCHAR(255)
);

CREATE TABLE `tblGPApp_CenterParams_CustomGUI_SubscriptionsTitles` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboKodikosKentrouID` INT DEFAULT 0,
  `cboAvailableSubscriptionsID` INT DEFAULT 0,
  `cSubscriptionNameForStudent` VARCHAR(255)
);

CREATE TABLE `tblGPApp_CenterParams_General` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboKodikosKentrouID` INT DEFAULT 0,
  `ForceEduPlan` TINYINT(1) DEFAULT 0,
  `CertOption` INT DEFAULT 0,
  `LevelOption` INT DEFAULT 0,
  `TargetOption` INT DEFAULT 0,
  `DisablePublishSessionScore` TINYINT(1) DEFAULT 0,
  `SchoolUsersStrictModeEnabled` TINYINT(1) DEFAULT 0,
  `customGUIEnabledByCenter` TINYINT(1) DEFAULT 0,
  `DynamicSelector` INT DEFAULT 0,
  `SchoolUsersEnabled` TINYINT(1) DEFAULT 0,
  `customGUIEnabled` TINYINT(1) DEFAULT 0,
  `customGUIEnabledUntilDT` DATETIME,
  `SchoolUsersEnabledUntilDT` DATETIME
);

CREATE TABLE `tblGPApp_CenterParams_HelpVideos` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboKodikosKentrouID` INT DEFAULT 0,
  `ProductHelpVideoVisible` INT DEFAULT 0,
  `FirstTimesProductHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesProductHelpVideoCount` INT DEFAULT 0,
  `PracticeTestHelpVideoVisible` INT DEFAULT 0,
  `FirstTimesPracticeTestHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesPracticeTestHelpVideoCount` INT DEFAULT 0,
  `ExamTestHelpVideoVisible` INT DEFAULT 0,
  `FirstTimesExamTestHelpVideoBehavior` INT DEFAULT 0,
  `FirstTimesExamTestHelpVideoCount` INT DEFAULT 0
);

-- Guess: the custom-GUI settings that CenterControlPanelForm.8.vb:44 loads (its FTP folders and the masks of the centre's image names) and Security.vb:73-260 reads from GPApp_Params; as a one-row tblGPApp_ table Security.7.vb:375 loads it.
CREATE TABLE `tblGPApp_CustomGUI` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `customGUIFTPHost` VARCHAR(255),
  `customGUIFTPUsername` VARCHAR(255),
  `customGUIFTPPassword` VARCHAR(255),
  `customGUIFTPEncoding` VARCHAR(255),
  `customGUIOnlineFolder` VARCHAR(255),
  `customGUIDSOnlineFolder` VARCHAR(255),
  `customGUIHTTPHost` VARCHAR(255),
  `customGUIHTTPUrlEncoding` INT DEFAULT 0,
  `customGUIDSBgkImageMaskFileName` VARCHAR(255),
  `customGUIDSProductImagesMaskFileName` VARCHAR(255),
  `customGUIPLBgkImageMaskFileName` VARCHAR(255),
  `customGUIPLInsideImageMaskFileName` VARCHAR(255)
);

-- Example name: Security.7.vb:375 loads every one-row garnero_athina table named tblGPApp_* (but not tblGPApp_CenterParams*) into GPApp_Params; column names must not repeat across those tables.
CREATE TABLE `tblGPApp_Params` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `UseBeacon` TINYINT(1) DEFAULT 0,
  `MaxSecondsSessionIsConsideredAlive` INT DEFAULT 0,
  `StudentLoggedInNewMethod` TINYINT(1) DEFAULT 0,
  `UseReadyOnlineDirListFilesIfAvailable` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblKodikoiKentron` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `UserName` VARCHAR(255),
  `Password` VARCHAR(255)
);

-- A student's opened lessons (oldStudent.7.vb:198); the lesson content is mylesson_ldb.tblLessons.
CREATE TABLE `tblLessons` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboVisitID` INT DEFAULT 0,
  `cboEnotitaID` INT DEFAULT 0,
  `cboSubCategoryID` INT DEFAULT 0,
  `cboTestID` INT DEFAULT 0,
  `Info` TEXT,
  `cboKodikosKentrou` INT DEFAULT 0,
  `cboEduObjectTypeID` INT DEFAULT 0,
  `ParentID` INT DEFAULT 0,
  `StartDateTime` DATETIME,
  `EndDateTime` DATETIME,
  `TotalSeconds` INT DEFAULT 0,
  `EstSeconds` INT DEFAULT 0,
  `TotalTime` VARCHAR(255),
  `EstTime` VARCHAR(255),
  `OnlineID` INT DEFAULT 0,
  `Sign` TEXT,
  `LSync` INT DEFAULT 0,
  `SignChecked` TINYINT(1) DEFAULT 0,
  `Changed` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblPartMembersStats` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
  `cboAvailableProductsID` INT DEFAULT 0,
  `cboEnotitaID` INT DEFAULT 0,
  `cboLessonID` INT DEFAULT 0,
  `cboTestSetID` INT DEFAULT 0,
  `cboQuestionsCustomID` INT DEFAULT 0,
  `ActivityTableName` VARCHAR(255),
  `cboActivityTableID` INT DEFAULT 0,
  `ActivityPartMembersTableName` VARCHAR(255),
  `cboActivityPartMembersTableID` INT DEFAULT 0,
  `IsComplete` TINYINT(1) DEFAULT 0,
  `MarksGained` INT DEFAULT 0,
  `MaxMarks` INT DEFAULT 0,
  `ReviewState` INT DEFAULT 0,
  `PartMembersExtendedStatsTableName` VARCHAR(255),
  `TeachersNotes` TEXT,
  `SecondsUsed` INT DEFAULT 0,
  `DateTimeCompleted` DATETIME
);

CREATE TABLE `tblPCsRecorded` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `PCName` VARCHAR(255),
  `CPUID` VARCHAR(255),
  `MotherboardID` VARCHAR(255),
  `MacAddressID` VARCHAR(255),
  `HardDiskID` VARCHAR(255),
  `Sign` TEXT
);

-- ProductCode is unique: CodesManager draws a new random code on the server's duplicate-entry error.
CREATE TABLE `tblProductCodesGlobal` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `ProductCode` VARCHAR(255) UNIQUE,
  `cboAvailableProductsID` INT DEFAULT 0,
  `cboKentroID` INT DEFAULT 0,
  `cboPCsRecordedID` INT DEFAULT 0,
  `CreationDate` DATE,
  `ExpireDate` DATE,
  `Suspended` TINYINT(1) DEFAULT 0,
  `Sign` TEXT,
  `KBToDownloadAllowed` INT DEFAULT 0,
  `HoursLimit` INT DEFAULT 0
);

CREATE TABLE `tblProductCodesGlobalConCurInstallAttempts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `InstallAttemptDT` DATETIME,
  `LastDTRecordedActive` DATETIME,
  `WasTrulyIllegal` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblProductCodesSessions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `cboPCsRecordedID` INT DEFAULT 0,
  `SessionStart` DATETIME,
  `SessionEnd` DATETIME,
  `UTCMinutesDifference` INT DEFAULT 0,
  `SuccessfullExit` TINYINT(1) DEFAULT 0,
  `ErrorExitConfirmed` TINYINT(1) DEFAULT 0,
  `TotalSeconds` INT DEFAULT 0,
  `PlatformVersion` VARCHAR(255),
  `WindowsVersion` VARCHAR(255),
  `OfficeVersion` VARCHAR(255),
  `IEVersion` VARCHAR(255),
  `ScreenResolution` VARCHAR(255),
  `LessonVideosViewsCount` INT DEFAULT 0,
  `LessonVideosPlaySeconds` INT DEFAULT 0,
  `LessonQuestionsMarked` INT DEFAULT 0,
  `LessonQuestionsAnswerVideosViewsCount` INT DEFAULT 0,
  `LessonQuestionsAnswerVideosPlaySeconds` INT DEFAULT 0,
  `LessonQuestionsSeconds` INT DEFAULT 0,
  `ExamQuestionsMarked` INT DEFAULT 0,
  `ExamQuestionsAnswerVideosViewsCount` INT DEFAULT 0,
  `ExamTestsSeconds` INT DEFAULT 0,
  `ExamTestsQuestionsAnswerVideosPlaySeconds` INT DEFAULT 0,
  `KBDownloadedInSession` INT DEFAULT 0
);

CREATE TABLE `tblProductCodesStatistics` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboProductCodesGlobalID` INT DEFAULT 0,
  `TotalTimeUsed` INT DEFAULT 0,
  `LastSessionPlatformVersion` VARCHAR(255),
  `LastSession` DATETIME,
  `KBDownloaded` INT DEFAULT 0,
  `UsagePerDay` DOUBLE DEFAULT 0,
  `UsagePerWorkingDay` DOUBLE DEFAULT 0,
  `UsagePerSession` DOUBLE DEFAULT 0,
  `TotalDays` INT DEFAULT 0,
  `WorkingDays` INT DEFAULT 0,
  `TotalSessions` INT DEFAULT 0,
  `FirstSession` DATETIME,
  `SessionsPerDay` DOUBLE DEFAULT 0,
  `SessionsPerWorkingDay` DOUBLE DEFAULT 0,
  `WindowsVersion` VARCHAR(255),
  `ScreenResolution` VARCHAR(255)
);

CREATE TABLE `tblProductCodesSubscriptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAvailableSubscriptionsID` INT DEFAULT 0,
  `cboProductCodesGlobalID` INT DEFAULT 0
);

CREATE TABLE `tblProductsGeneralSetupParams` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboAvailableProductsID` INT DEFAULT 0,
  `ParamName` VARCHAR(255),
  `ParamValue` TEXT,
  `IsEncrypted` TINYINT(1) DEFAULT 0,
  `Sign` TEXT
);

CREATE TABLE `tblProductsKeys` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `ProductCategory` VARCHAR(255),
  `SoftwareVersion` VARCHAR(255),
  `DefaultSoftwareVersion` VARCHAR(255),
  `OnlineDiskFolder` VARCHAR(255),
  `DatabaseFile` VARCHAR(255),
  `DefaultInstallFolder` VARCHAR(255),
  `ProgramRegKey` VARCHAR(255)
);

-- Edited only in a generic grid (SalesPromotionForm.vb:27): ID is what the grid needs, the other columns are examples.
CREATE TABLE `tblSchools` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Name` VARCHAR(255)
);

-- Edited only in a generic grid (SalesPromotionForm.vb:49): ID is what the grid needs, the other columns are examples.
CREATE TABLE `tblSchoolsContacts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSchoolID` INT DEFAULT 0,
  `Name` VARCHAR(255)
);

-- Edited only in a generic grid (SalesPromotionForm.vb:39): ID is what the grid needs, the other columns are examples.
CREATE TABLE `tblSchoolsFollowups` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSchoolID` INT DEFAULT 0,
  `Notes` TEXT
);

CREATE TABLE `tblServerLoad` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Moment` DATETIME
);

CREATE TABLE `tblServerLoadParams` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboServerLoadID` INT DEFAULT 0,
  `ParamName` VARCHAR(255),
  `ParamValue` DOUBLE DEFAULT 0
);

CREATE TABLE `tblSMEnotites` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Name` VARCHAR(255)
);

CREATE TABLE `tblSMSubCategories` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `SubCategoryName` VARCHAR(255)
);

CREATE TABLE `tblUserAccessTypes` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `AccessType` VARCHAR(255)
);

-- TotalHoursCalc is for the missing dbMaintainance class (RecordsDataCheckForm.vb:246).
CREATE TABLE `tblUsers` (
  `RealID` INT AUTO_INCREMENT PRIMARY KEY,
  `ID` INT DEFAULT 0,
  `UserName` VARCHAR(255),
  `Password` VARCHAR(255),
  `Name` VARCHAR(255),
  `SurName` VARCHAR(255),
  `Phones` VARCHAR(255),
  `OtherInfo` VARCHAR(255),
  `Suspend` TINYINT(1) DEFAULT 0,
  `Finished` TINYINT(1) DEFAULT 0,
  `Stopped` TINYINT(1) DEFAULT 0,
  `TotalHours` DOUBLE DEFAULT 0,
  `TotalDays` INT DEFAULT 0,
  `StartDate` VARCHAR(255),
  `EndDate` VARCHAR(255),
  `MaxHours` DOUBLE DEFAULT 0,
  `ExpireDate` VARCHAR(255),
  `FirstSyncDate` DATETIME,
  `cboKodikosKentrou` INT DEFAULT 0,
  `IsFrozen` TINYINT(1) DEFAULT 0,
  `FrozenDT` DATETIME,
  `ID6` TEXT,
  `cboPCsRecordedIDLoggedIn` INT DEFAULT 0,
  `HomeStudent` INT DEFAULT 0,
  `DisableReason` VARCHAR(255),
  `StudentMessage` TEXT,
  `StrictEduPath` TINYINT(1) DEFAULT 0,
  `StudentType` INT DEFAULT 0,
  `MaxHoursLimit` DOUBLE DEFAULT 0,
  `ID1` TEXT,
  `ID2` TEXT,
  `ID3` TEXT,
  `ID4` TEXT,
  `ID5` TEXT,
  `Sign` TEXT,
  `LastValidationDate` DATETIME,
  `LastSyncDate` DATETIME,
  `SpecialCategory` VARCHAR(255),
  `StudentClass` VARCHAR(255) DEFAULT '',
  `DaysLeftWhenFrozen` INT DEFAULT 0,
  `TotalHoursCalc` DOUBLE DEFAULT 0
);

CREATE TABLE `tblUsersAthinaOptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
  `VideoLessonsEnabled` TINYINT(1) DEFAULT 0,
  `LessonsVideoAnswersEnabled` TINYINT(1) DEFAULT 0,
  `ExamTestsVideoAnswersEnabled` TINYINT(1) DEFAULT 0
);

CREATE TABLE `tblUsersEduPlanOptions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
  `ForceOptions` TINYINT(1) DEFAULT 0,
  `CertOption` INT DEFAULT 0,
  `LevelOption` INT DEFAULT 0,
  `TargetOption` INT DEFAULT 0
);

-- Every tblUsersParams_* table is found by name and filtered by cboUserRealID (ClientEditUsernameForm.vb:198).
CREATE TABLE `tblUsersParams_FastTrack` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
  `FastTrack` INT DEFAULT 0,
  `FastTrackButtonVisible` INT DEFAULT 0
);

CREATE TABLE `tblUsersParams_General` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
  `CrossEnotitesTestsEnabled` INT DEFAULT 0,
  `CrossEnotitesTestsButtonVisible` INT DEFAULT 0,
  `RealExamSim` INT DEFAULT 0
);

CREATE TABLE `tblUsersParams_HelpVideos` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboUserRealID` INT DEFAULT 0,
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

-- Guess: ExcludedFromTotalHours marks the old sessions that dbMaintainance's hours check leaves out of a student's hours (UserHoursCheckForm's "Ενημέρωση Session που δεν περιλαμβάνονται").
CREATE TABLE `tblVisits` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboStudentRealID` INT DEFAULT 0,
  `cboStudentID` INT DEFAULT 0,
  `cboKodikosKentrou` INT DEFAULT 0,
  `VisitIP` VARCHAR(255),
  `VisitStart` DATETIME,
  `VisitEnd` DATETIME,
  `VisitDate` VARCHAR(255),
  `UTCMinutesDifference` INT DEFAULT 0,
  `StartTime` VARCHAR(255),
  `EndTime` VARCHAR(255),
  `SuccessfullExit` TINYINT(1) DEFAULT 0,
  `Present` INT DEFAULT 0,
  `Absent` INT DEFAULT 0,
  `Gone` INT DEFAULT 0,
  `VisitStatus` INT DEFAULT 0,
  `Sync` INT DEFAULT 0,
  `onlineID` INT DEFAULT 0,
  `TotalHours` DOUBLE DEFAULT 0,
  `eduObjects` INT DEFAULT 0,
  `eduTotalHours` DOUBLE DEFAULT 0,
  `TotalSeconds` INT DEFAULT 0,
  `VisitInfo` TEXT,
  `ErrorExitConfirmed` TINYINT(1) DEFAULT 0,
  `Sign` TEXT,
  `ExcludedFromTotalHours` TINYINT(1) DEFAULT 0
);
