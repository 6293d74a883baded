-- The site's database, with the columns in the order and of the types that the table adapters
-- give (SELECT * order matters to the exports and reports), and a first administrator.
CREATE TABLE Clients (
  Client_ID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Client_Reference varchar(50),
  Client_Name varchar(255),
  Client_ContactPerson varchar(255),
  Client_ContactMobile varchar(50),
  Client_ContactEmail varchar(255),
  Client_Logo varchar(255),
  Client_CreatedDate datetime,
  Client_CreatedBy int,
  Client_ModifiedDate datetime,
  Client_ModifiedBy int,
  Client_Notes text,
  Deleted int DEFAULT 0
);

CREATE TABLE Sites (
  Site_ID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Site_Reference varchar(50),
  Site_Name varchar(255),
  Client_ID int,
  User_ID int,
  Site_CreatedDate datetime,
  Site_CreatedBy int,
  Site_ModifiedDate datetime,
  Site_ModifiedBy int,
  Site_Notes text,
  Deleted int DEFAULT 0
);

CREATE TABLE Tanks (
  Tank_ID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Tank_Reference varchar(50),
  Tank_Name varchar(255),
  Client_ID int,
  Site_ID int,
  Tank_GPSC varchar(255),
  Tank_CreatedDate datetime,
  Tank_CreatedBy int,
  Tank_ModifiedDate datetime,
  Tank_ModifiedBy int,
  Tank_Notes text,
  Deleted int DEFAULT 0
);

CREATE TABLE Users (
  User_ID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Username varchar(50),
  Password varchar(50),
  User_SecurityLevel int,
  Client_ID int,
  User_Firstname varchar(255),
  User_Lastname varchar(255),
  User_Mobile varchar(50),
  User_Email varchar(255),
  User_CreatedDate datetime,
  User_CreatedBy int,
  User_Notes text,
  Deleted int DEFAULT 0
);

CREATE TABLE Valves (
  Valve_ID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Valve_Reference varchar(50),
  Client_ID int,
  Site_ID int,
  Tank_ID int,
  Valve_Size double,
  Valve_Model varchar(255),
  Valve_Type varchar(255),
  Valve_Description varchar(255),
  Valve_Status int,
  Valve_TankNumber varchar(50),
  Valve_CalibrationDate datetime,
  Valve_CalibrationCert varchar(255),
  Valve_CalibratedSetPres varchar(50),
  Valve_CalibratedsetVac varchar(50),
  Valve_Notes text,
  Valve_DueDate datetime,
  Valve_DaysOverdue int,
  Valve_CreatedDate datetime,
  Valve_CreatedBy int,
  Valve_ModifiedDate datetime,
  Valve_ModifiedBy int,
  Deleted int DEFAULT 0
);

INSERT INTO Users (Username, Password, User_SecurityLevel, Client_ID, User_Firstname, User_Lastname, User_Mobile, User_Email, User_CreatedDate, User_CreatedBy, User_Notes, Deleted)
VALUES ('admin', 'admin', 2, 0, 'System', 'Administrator', '', 'admin@localhost', NOW(), 0, '', 0);
