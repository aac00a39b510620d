-- The tables the pages use (MariaDB started with --sql-mode=MSSQL; ./run start loads it at every start). Flags are TINYINT: the pages compare them with "1".
CREATE DATABASE IF NOT EXISTS dbo CHARACTER SET utf8mb4;
USE dbo;

CREATE TABLE IF NOT EXISTS ClientContact (
  ClientContactID INT AUTO_INCREMENT PRIMARY KEY,
  CompanyID INT NULL,
  RegisteredFromApplicationID INT NULL,
  ClientID INT NULL,
  ClientContactTypeID INT NULL,
  Contact VARCHAR(500) NULL,
  IsActive TINYINT NULL,
  Sort INT NULL,
  CreateDate DATETIME NULL
);

CREATE TABLE IF NOT EXISTS MailingList (
  MailingListID INT AUTO_INCREMENT PRIMARY KEY,
  RegisterDate DATETIME NULL,
  Name VARCHAR(255) NULL,
  CompanyName VARCHAR(255) NULL,
  MobileNo VARCHAR(50) NULL,
  Email VARCHAR(255) NULL,
  Active TINYINT NULL,
  Remove TINYINT NULL
);

CREATE TABLE IF NOT EXISTS CompanyRequestRegeister (
  CompanyRequestRegeisterID INT AUTO_INCREMENT PRIMARY KEY,
  CompanyName VARCHAR(255) NULL,
  CompanyPhone VARCHAR(50) NULL,
  IsConfirmed TINYINT NULL,
  RegisterDate DATETIME NULL
);

CREATE TABLE IF NOT EXISTS CompanyVideosType (
  TypeID INT AUTO_INCREMENT PRIMARY KEY,
  TypeName VARCHAR(500) NULL,
  Sort INT NULL,
  [Show] TINYINT NULL
);

CREATE TABLE IF NOT EXISTS CompanyBranch (
  CompanyBranchID INT AUTO_INCREMENT PRIMARY KEY,
  CompanyID INT NULL,
  CountryID INT NULL,
  CityID INT NULL,
  Name_Unused VARCHAR(255) NULL,
  [Show] TINYINT NULL,
  Sort INT NULL
);

CREATE TABLE IF NOT EXISTS Company (
  CompanyID INT AUTO_INCREMENT PRIMARY KEY,
  Name_Unused VARCHAR(255) NULL
);

CREATE TABLE IF NOT EXISTS Country (
  CountryID INT AUTO_INCREMENT PRIMARY KEY,
  Name_Unused VARCHAR(255) NULL,
  IsActiveWebsite TINYINT NULL
);

CREATE TABLE IF NOT EXISTS City (
  CityID INT AUTO_INCREMENT PRIMARY KEY,
  Name_Unused VARCHAR(255) NULL,
  CountryID INT NULL
);
