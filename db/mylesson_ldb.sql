-- Schema of the mylesson_ldb database: the tables and columns that the suite's SQL uses.
CREATE DATABASE IF NOT EXISTS `mylesson_ldb` CHARACTER SET utf8mb4;
USE `mylesson_ldb`;

-- Guess: read by the missing EduPlanTools.GetAllCertsSQL (StudentsOrderForm.vb:228); columns from AthinaExtraOptionsForm.vb:137.
CREATE TABLE `tblCerts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `CertName` VARCHAR(255)
);

CREATE TABLE `tblEnotites` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Name` VARCHAR(255),
  `ViewOrder` INT DEFAULT 0,
  `RealID` INT DEFAULT 0
);

CREATE TABLE `tblLessons` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboEnotitaID` INT DEFAULT 0,
  `VideoTime` DOUBLE DEFAULT 0
);

CREATE TABLE `tblLessonsCerts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboLessonID` INT DEFAULT 0,
  `cboCertID` INT DEFAULT 0
);

CREATE TABLE `tblLessonsStudentLevels` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboLessonID` INT DEFAULT 0,
  `cboStudentLevelID` INT DEFAULT 0
);

CREATE TABLE `tblLessonsStudentTargets` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboLessonID` INT DEFAULT 0,
  `cboStudentTargetID` INT DEFAULT 0
);

CREATE TABLE `tblQuestions` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `customID` INT DEFAULT 0,
  `cboTestID` INT DEFAULT 0,
  `VideoTime` DOUBLE DEFAULT 0,
  `ViewOrder` INT DEFAULT 0
);

CREATE TABLE `tblQuestionsCerts` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboqCustomID` INT DEFAULT 0,
  `cboCertID` INT DEFAULT 0
);

CREATE TABLE `tblQuestionsStudentLevels` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboqCustomID` INT DEFAULT 0,
  `cboStudentLevelID` INT DEFAULT 0
);

CREATE TABLE `tblQuestionsStudentTargets` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboqCustomID` INT DEFAULT 0,
  `cboStudentTargetID` INT DEFAULT 0
);

-- Guess: read by the missing EduPlanTools.GetAllStudentLevelsSQL (StudentsOrderForm.vb:229); columns from AthinaExtraOptionsForm.vb:144.
CREATE TABLE `tblStudentLevels` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `StudentLevelName` VARCHAR(255)
);

-- Guess: read by the missing EduPlanTools.GetAllStudentTargetsSQL (StudentsOrderForm.vb:230); columns from AthinaExtraOptionsForm.vb:151.
CREATE TABLE `tblStudentTargets` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `StudentTargetName` VARCHAR(255)
);

CREATE TABLE `tblSubCategories` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `Enotita` INT DEFAULT 0
);

CREATE TABLE `tblTests` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSubCategoryID` INT DEFAULT 0
);
