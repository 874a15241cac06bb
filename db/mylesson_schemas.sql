-- Schema of the mylesson_schemas database: the tables and columns that the suite's SQL uses.
CREATE DATABASE IF NOT EXISTS `mylesson_schemas` CHARACTER SET utf8mb4;
USE `mylesson_schemas`;

CREATE TABLE `tbl_c_SearchListBox` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboSchemaID` INT DEFAULT 0,
  `AllDataSQLSelect` TEXT,
  `DisplayField` VARCHAR(255),
  `ValueField` VARCHAR(255)
);

-- Read through the schema server by dbEnDataGrid.vb:71 and dbSingleRecCreateEditForm.vb:76.
CREATE TABLE `tbl_Relations` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `cboDatabase` VARCHAR(255),
  `cboTable` VARCHAR(255),
  `cboField` VARCHAR(255),
  `RelatedDatabase` VARCHAR(255),
  `RelatedTable` VARCHAR(255),
  `RelatedField` VARCHAR(255),
  `RelatedMainValueField` VARCHAR(255),
  `RelatedMainValueFieldName` VARCHAR(255)
);

CREATE TABLE `tbl_Schema` (
  `ID` INT AUTO_INCREMENT PRIMARY KEY,
  `DatabaseName` VARCHAR(255),
  `TableName` VARCHAR(255),
  `FieldName` VARCHAR(255),
  `ExtendedControlType` INT DEFAULT 0
);
