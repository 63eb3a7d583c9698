-- Stand-in for the host's SQL Server database: the tables and columns that the parts use, for MariaDB.
-- Ids are text, bit columns BOOLEAN. One CREATE TABLE a table, in alphabetical order.

CREATE TABLE Addresses (
  AddressId VARCHAR(64) NOT NULL PRIMARY KEY,
  ContactId VARCHAR(64),
  Address1 VARCHAR(255),
  Address2 VARCHAR(255),
  Address3 VARCHAR(255),
  City VARCHAR(100),
  Postcode VARCHAR(20)
);

CREATE TABLE Attachments (
  AttachmentId VARCHAR(64) NOT NULL PRIMARY KEY,
  Id VARCHAR(64),
  AttachmentType INT,
  DateAttached DATETIME
);

CREATE TABLE Availability (
  AvailabilityId VARCHAR(64) NOT NULL PRIMARY KEY,
  ContractId VARCHAR(64),
  OperativeId VARCHAR(64),
  StartDate DATETIME,
  EndDate DATETIME,
  AllocatedTo INT,
  DateAvailable DATETIME,
  Designator VARCHAR(50),
  ContactId VARCHAR(64),
  CompanyId VARCHAR(64)
);

CREATE TABLE BankDetails (
  BankDetailsId VARCHAR(64) NOT NULL PRIMARY KEY,
  AccountName VARCHAR(255),
  SortCode VARCHAR(20),
  AccountNumber VARCHAR(20)
);

CREATE TABLE Blacklists (
  BlacklistId VARCHAR(64) NOT NULL PRIMARY KEY,
  ContactId VARCHAR(64),
  CompanyId VARCHAR(64)
);

CREATE TABLE Candidates (
  ContactId VARCHAR(64) NOT NULL PRIMARY KEY,
  Placed BOOLEAN,
  DoB DATETIME,
  NINumber VARCHAR(20),
  CSCSNo VARCHAR(50)
);

CREATE TABLE CandidatesList2 (
  ShortListId VARCHAR(64) NOT NULL PRIMARY KEY,
  JobNumber VARCHAR(64),
  ContactId VARCHAR(64),
  RegDate DATETIME,
  LastUpdate DATETIME,
  DateCVSent DATETIME,
  CVSent BOOLEAN,
  Rejected BOOLEAN,
  NotInterested BOOLEAN,
  Withdrawn BOOLEAN,
  ToBeArranged BOOLEAN,
  RejectedOffer BOOLEAN,
  Offered BOOLEAN,
  Accepted BOOLEAN,
  Username VARCHAR(100),
  Company VARCHAR(255),
  Position VARCHAR(255),
  ClientName VARCHAR(255),
  DisplayName VARCHAR(255),
  Interested BOOLEAN
);

CREATE TABLE Certificates (
  CertificateId VARCHAR(64) NOT NULL PRIMARY KEY,
  Certificate VARCHAR(100)
);

CREATE TABLE Certifications (
  CertificationId VARCHAR(64) NOT NULL PRIMARY KEY,
  ContactId VARCHAR(64),
  CertificateId VARCHAR(64),
  IssueDate DATETIME,
  ExpiryDate DATETIME,
  CheckedDate DATETIME,
  ValidFromDate DATETIME,
  CertificateReference VARCHAR(100)
);

CREATE TABLE Collections (
  CollectionId VARCHAR(64) NOT NULL PRIMARY KEY,
  ObjectId VARCHAR(64),
  ListId VARCHAR(64)
);

CREATE TABLE Companies (
  CompanyId VARCHAR(64) NOT NULL PRIMARY KEY,
  CompanyName VARCHAR(255),
  Owner VARCHAR(100),
  AccessList VARCHAR(255),
  Sector VARCHAR(100),
  RegDate DATETIME,
  CompanyRegNo VARCHAR(50),
  PrePaidDays DECIMAL(10,2),
  CompanyStatus VARCHAR(100)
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
  ImportKey VARCHAR(255),
  RegDate DATETIME,
  MobileTelTemplate VARCHAR(50),
  Restricted BOOLEAN,
  Title VARCHAR(50),
  LastUpdate DATETIME,
  ContactStatus VARCHAR(100),
  DirectTel VARCHAR(50),
  GDPRStatus VARCHAR(100),
  DateStatusChanged DATETIME,
  Location VARCHAR(255),
  Type VARCHAR(255),
  ContactSource VARCHAR(255),
  KeySkill VARCHAR(255),
  Sector VARCHAR(100),
  PayRollNo VARCHAR(50),
  HomeCity VARCHAR(100),
  Discipline VARCHAR(255),
  CurrentSalary DECIMAL(12,2)
);

CREATE TABLE Contracts2 (
  ContractId VARCHAR(64) NOT NULL PRIMARY KEY,
  OperativeId VARCHAR(64),
  CompanyName VARCHAR(255),
  Description VARCHAR(255),
  Shift VARCHAR(100),
  RegDate DATETIME,
  UserName VARCHAR(100),
  CompanyId VARCHAR(64),
  StartDate DATETIME,
  EndDate DATETIME,
  CurrentWeekend DATETIME,
  PayRate DECIMAL(19,4),
  ChargeRate DECIMAL(19,4),
  PayPlan INT,
  ShiftId VARCHAR(100),
  WorkHours VARCHAR(100),
  Sector VARCHAR(100),
  WorkMon BOOLEAN,
  WorkTue BOOLEAN,
  WorkWed BOOLEAN,
  WorkThu BOOLEAN,
  WorkFri BOOLEAN,
  WorkSat BOOLEAN,
  WorkSun BOOLEAN,
  ClientId VARCHAR(64),
  DisplayName VARCHAR(255),
  PurchaseRef VARCHAR(100),
  Location VARCHAR(255),
  Notes TEXT,
  ReportTo VARCHAR(255),
  InvoicesTo VARCHAR(255),
  SiteName VARCHAR(255),
  ClientAccount VARCHAR(100),
  SiteReference VARCHAR(255),
  PayRollNo VARCHAR(50),
  PAYE VARCHAR(50),
  ContractType VARCHAR(50),
  NominalCode VARCHAR(50),
  UserId VARCHAR(64)
);

CREATE TABLE DiaryTable (
  DiaryId VARCHAR(64) NOT NULL PRIMARY KEY,
  Username VARCHAR(100),
  ContactId VARCHAR(64),
  Icon INT,
  ItemDate DATETIME,
  RegDate DATETIME,
  DiaryItemId VARCHAR(64),
  Subject VARCHAR(1000),
  Type INT
);

CREATE TABLE HotLists (
  HotListId VARCHAR(64) NOT NULL PRIMARY KEY,
  ObjectId VARCHAR(64),
  Type INT,
  Username VARCHAR(100)
);

CREATE TABLE Interviews (
  InterviewId VARCHAR(64) NOT NULL PRIMARY KEY,
  VacancyId VARCHAR(64),
  CandidateId VARCHAR(64),
  CandidateName VARCHAR(255),
  CandidateStatusRecord VARCHAR(64),
  Username VARCHAR(100),
  InterviewDate DATETIME,
  InterviewNo INT,
  RegDate DATETIME,
  Company VARCHAR(255),
  IsFinalInterview BOOLEAN,
  Job VARCHAR(255),
  ClientId VARCHAR(64),
  ClientName VARCHAR(255),
  Status VARCHAR(100)
);

CREATE TABLE Journal (
  EventId VARCHAR(64) NOT NULL PRIMARY KEY,
  EventDate DATETIME,
  Event INT,
  Username VARCHAR(100),
  Text VARCHAR(1000),
  Value INT,
  EntityId VARCHAR(64),
  Name VARCHAR(255),
  Type VARCHAR(64),
  RegDate DATETIME,
  UserId VARCHAR(64)
);

CREATE TABLE Leads (
  LeadId VARCHAR(64) NOT NULL PRIMARY KEY,
  Username1 VARCHAR(100),
  LeadDate DATETIME,
  Company VARCHAR(255),
  Position VARCHAR(255),
  HiringClient VARCHAR(255),
  Source VARCHAR(255),
  Status VARCHAR(100)
);

CREATE TABLE LogData (
  LogDataId VARCHAR(64) NOT NULL PRIMARY KEY,
  LogText TEXT,
  LogType INT,
  Text TEXT,
  SeqNo INT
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
  HasLogData BOOLEAN,
  Tag INT
);

CREATE TABLE Locations (
  LocationId VARCHAR(64) NOT NULL PRIMARY KEY,
  Location VARCHAR(255)
);

CREATE TABLE MarketMap (
  ContactId VARCHAR(64) NOT NULL PRIMARY KEY,
  Coverage VARCHAR(255),
  Coverage2 VARCHAR(255),
  Subsector VARCHAR(100),
  Locations VARCHAR(255),
  ReportingTo VARCHAR(255),
  ExamStatus VARCHAR(100),
  Currency VARCHAR(10),
  Salary INT,
  Assessed VARCHAR(10),
  HireAuthority VARCHAR(10),
  Contract VARCHAR(10),
  Notes TEXT,
  Lastupdate DATETIME,
  Username VARCHAR(100),
  FitForAPM VARCHAR(10),
  APMDate DATETIME,
  BuyingTemp VARCHAR(10),
  TempDate DATETIME
);

CREATE TABLE Offers (
  OfferId VARCHAR(64) NOT NULL PRIMARY KEY,
  ShortListId VARCHAR(64),
  DateOffered DATETIME,
  Username VARCHAR(100),
  CandidateId VARCHAR(64),
  Position VARCHAR(255),
  Salary DECIMAL(12,2),
  Currency VARCHAR(10)
);

CREATE TABLE PendingContracts (
  PendingId VARCHAR(64) NOT NULL PRIMARY KEY,
  CompanyId VARCHAR(64),
  ContactId VARCHAR(64),
  Position VARCHAR(255),
  StartDate DATETIME,
  EndDate DATETIME,
  PositionsCount INT,
  Notes TEXT,
  CompanyName VARCHAR(255),
  Shift VARCHAR(100),
  RequestedBy VARCHAR(255)
);

CREATE TABLE Placements (
  PlacementId VARCHAR(64) NOT NULL PRIMARY KEY,
  VacancyId VARCHAR(64),
  Username VARCHAR(100),
  DatePlaced DATETIME,
  RegDate DATETIME,
  LastUpdate DATETIME,
  CandidateProvider VARCHAR(100),
  Invoiced BOOLEAN,
  InvoiceTotal DECIMAL(19,4),
  StartDate DATETIME,
  ContactId VARCHAR(64),
  DisplayName VARCHAR(255),
  Company VARCHAR(255),
  ClientName VARCHAR(255),
  Position VARCHAR(255),
  Salary DECIMAL(12,2),
  Currency VARCHAR(10)
);

CREATE TABLE ProfileInstances (
  ProfileInstanceId VARCHAR(64) NOT NULL PRIMARY KEY,
  ProfileId VARCHAR(64),
  ContactId VARCHAR(64),
  HasItem BOOLEAN,
  NotApplicable BOOLEAN
);

CREATE TABLE Profiles (
  ProfileId VARCHAR(64) NOT NULL PRIMARY KEY,
  ItemIndex INT,
  ReportHeaderText VARCHAR(255),
  Entity INT
);

CREATE TABLE RateInstances (
  RateInstanceId VARCHAR(64) NOT NULL PRIMARY KEY,
  ContractId VARCHAR(64),
  RateId VARCHAR(64),
  OperativeId VARCHAR(64),
  StartDate DATETIME,
  ExpiryDate DATETIME
);

CREATE TABLE Rates (
  RateId VARCHAR(64) NOT NULL PRIMARY KEY,
  ShiftId VARCHAR(64),
  RateName VARCHAR(100),
  Role VARCHAR(100),
  PayPlan INT,
  PayRate DECIMAL(10,2),
  ChargeRate DECIMAL(10,2),
  PublicRate BOOLEAN,
  Username VARCHAR(100),
  CompanyId VARCHAR(64),
  CompanyName VARCHAR(255),
  Department VARCHAR(100),
  UserId VARCHAR(64),
  RegDate DATETIME,
  Description VARCHAR(255),
  ExpiryDate DATETIME
);

CREATE TABLE Settings (
  SettingsId VARCHAR(64) NOT NULL DEFAULT (UUID()) PRIMARY KEY,
  Id INT NOT NULL,
  StrValue1 VARCHAR(1000),
  StrValue2 VARCHAR(1000),
  IntValue1 INT,
  UserId VARCHAR(255),
  BoolValue1 BOOLEAN
);

CREATE TABLE Shifts (
  ShiftId VARCHAR(64) NOT NULL PRIMARY KEY,
  Text VARCHAR(100)
);

CREATE TABLE SkillInstances (
  SkillInstId VARCHAR(64) NOT NULL PRIMARY KEY,
  SkillId VARCHAR(64),
  ObjectId VARCHAR(64)
);

CREATE TABLE Skills (
  SkillId VARCHAR(64) NOT NULL PRIMARY KEY,
  Skill VARCHAR(255),
  SkillType INT
);

CREATE TABLE StaffDays (
  StaffDailyId VARCHAR(64) NOT NULL PRIMARY KEY,
  UserId VARCHAR(64),
  TeamId VARCHAR(64),
  TeamName VARCHAR(255),
  Username VARCHAR(100),
  CreatedBy VARCHAR(100),
  UpdatedBy VARCHAR(100),
  ItemDate DATETIME,
  CallsDuration INT,
  CallsCount INT,
  AttendanceStatus VARCHAR(50),
  LastUpdate DATETIME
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

CREATE TABLE TimeRegister (
  RegisterId VARCHAR(64) NOT NULL PRIMARY KEY,
  ContractId VARCHAR(64),
  OperativeId VARCHAR(64),
  StartTime DATETIME,
  UnitsWorked DECIMAL(10,2),
  ChargeRate DECIMAL(10,2),
  PayRate DECIMAL(10,2),
  RateId VARCHAR(64),
  AllocateTimeTo INT
);

CREATE TABLE Types (
  TypeId VARCHAR(64) NOT NULL PRIMARY KEY,
  TypeIdentifier INT,
  TypeValue VARCHAR(255)
);

CREATE TABLE UserActivities (
  ActivityId VARCHAR(64) NOT NULL PRIMARY KEY,
  Username VARCHAR(100),
  EventDate DATETIME,
  Event INT,
  Descriptor INT,
  EntityId VARCHAR(255)
);

CREATE TABLE Users (
  UserId VARCHAR(64) NOT NULL PRIMARY KEY,
  Username VARCHAR(100),
  ShortUser VARCHAR(50),
  TeamId VARCHAR(64),
  Office VARCHAR(100),
  Suspended BOOLEAN,
  AllowDelete BOOLEAN,
  AllowRestrictedAccess BOOLEAN,
  UserStatus INT DEFAULT 0
);

CREATE TABLE Vacancies (
  JobNumber VARCHAR(64) NOT NULL PRIMARY KEY,
  Company VARCHAR(255),
  CompanyId VARCHAR(64),
  JobTitle VARCHAR(255),
  DisplayName VARCHAR(255),
  ContactId VARCHAR(64),
  Username VARCHAR(100),
  Status INT,
  Username2 VARCHAR(100),
  JobStatus VARCHAR(50),
  PermanentJob VARCHAR(100),
  Location VARCHAR(255),
  Salary1 DECIMAL(12,2),
  RegDate DATETIME,
  LastUpdate DATETIME,
  DateClosed DATETIME,
  SignedOff BOOLEAN,
  Sector VARCHAR(100),
  Fee DECIMAL(12,2),
  VacancyId VARCHAR(64),
  UserId VARCHAR(64),
  SalaryRangeLow DECIMAL(12,2),
  SalaryRangeHigh DECIMAL(12,2),
  VacanciesCount INT
);

-- The user the host stand-in logs in as by default (RS_USER).
INSERT INTO Users (UserId, Username, ShortUser, Suspended, AllowDelete) VALUES ('1', 'admin', 'ADM', 0, 1);
