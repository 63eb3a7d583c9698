-- Stand-in for the host's SQL Server database: the tables and columns that the parts use, for MariaDB.
-- Ids are text, bit columns BOOLEAN. One CREATE TABLE a table, in alphabetical order.

CREATE TABLE Companies (
  CompanyId VARCHAR(64) NOT NULL PRIMARY KEY,
  CompanyName VARCHAR(255),
  Owner VARCHAR(100),
  AccessList VARCHAR(255),
  Sector VARCHAR(100)
);

CREATE TABLE Contacts (
  ContactId VARCHAR(64) NOT NULL PRIMARY KEY,
  Descriptor INT,
  DisplayName VARCHAR(255),
  FirstName VARCHAR(100),
  LastName VARCHAR(100),
  Company VARCHAR(255),
  CompanyId VARCHAR(64),
  JobTitle VARCHAR(255),
  UserName VARCHAR(100),
  Email VARCHAR(255),
  MobileTel VARCHAR(50),
  ImportKey VARCHAR(255)
);

CREATE TABLE Journal (
  EventId VARCHAR(64) NOT NULL PRIMARY KEY,
  EventDate DATETIME,
  Event INT,
  Username VARCHAR(100),
  Text VARCHAR(1000),
  Value INT,
  EntityId VARCHAR(64),
  Name VARCHAR(255)
);

CREATE TABLE LogData (
  LogDataId VARCHAR(64) NOT NULL PRIMARY KEY,
  LogText TEXT,
  LogType INT
);

CREATE TABLE LogDataIndex (
  LogDataIndexId VARCHAR(64) NOT NULL PRIMARY KEY,
  LogItemId VARCHAR(64),
  LogDataId VARCHAR(64)
);

CREATE TABLE LogItems (
  LogItemId VARCHAR(64) NOT NULL PRIMARY KEY,
  ItemId VARCHAR(64),
  LogDate DATETIME,
  Subject VARCHAR(1000),
  Type INT,
  ShortUser VARCHAR(50),
  Icon INT,
  UserId VARCHAR(64),
  Highlight INT,
  CompanyId VARCHAR(64),
  HasLogData BOOLEAN
);

CREATE TABLE Locations (
  LocationId VARCHAR(64) NOT NULL PRIMARY KEY,
  Location VARCHAR(255)
);

CREATE TABLE Profiles (
  ProfileId VARCHAR(64) NOT NULL PRIMARY KEY,
  ItemIndex INT,
  ReportHeaderText VARCHAR(255)
);

CREATE TABLE Settings (
  Id INT NOT NULL PRIMARY KEY,
  StrValue1 VARCHAR(1000),
  StrValue2 VARCHAR(1000)
);

CREATE TABLE SkillInstances (
  SkillInstId VARCHAR(64) NOT NULL PRIMARY KEY,
  SkillId VARCHAR(64),
  ContactId VARCHAR(64)
);

CREATE TABLE Skills (
  SkillId VARCHAR(64) NOT NULL PRIMARY KEY,
  Skill VARCHAR(255),
  SkillType INT
);

CREATE TABLE Status (
  StatusId VARCHAR(64) NOT NULL PRIMARY KEY,
  StatusType INT,
  StatusValue VARCHAR(255),
  BackColour INT
);

CREATE TABLE Teams (
  TeamId VARCHAR(64) NOT NULL PRIMARY KEY,
  TeamName VARCHAR(255)
);

CREATE TABLE Types (
  TypeId VARCHAR(64) NOT NULL PRIMARY KEY,
  TypeIdentifier INT,
  TypeValue VARCHAR(255)
);

CREATE TABLE Users (
  UserId VARCHAR(64) NOT NULL PRIMARY KEY,
  Username VARCHAR(100),
  ShortUser VARCHAR(50),
  TeamId VARCHAR(64),
  Office VARCHAR(100),
  Suspended BOOLEAN,
  AllowDelete BOOLEAN,
  AllowRestrictedAccess BOOLEAN
);

CREATE TABLE Vacancies (
  JobNumber VARCHAR(64) NOT NULL PRIMARY KEY,
  Company VARCHAR(255),
  CompanyId VARCHAR(64),
  JobTitle VARCHAR(255),
  DisplayName VARCHAR(255),
  ContactId VARCHAR(64),
  Username VARCHAR(100),
  Status INT
);

-- The user the host stand-in logs in as by default (RS_USER).
INSERT INTO Users (UserId, Username, ShortUser, Suspended, AllowDelete) VALUES ('1', 'admin', 'ADM', 0, 1);
