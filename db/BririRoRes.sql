-- Guest Manager II eRes/In1 channel database BririRoRes: every table the SeltaRel business
-- objects and the QuateTec procedures read and write:
--   Config            one channel configuration per DBid (Config_Entity, ConfigRetrieve/Save_sp)
--   Control           local ("L") and remote ("R") sequence numbers per DBid (Control, SeqNo)
--   Log               every message sent and received (Log, LogSave_sp, CleanLog_sp; eResWatch reads it)
--   Availability      daily availability per DBid, OTA room type, date and Actual (2 rooms, 8 ghost rooms)
--   AvailabilitySumm  date ranges of equal availability (AvailSummary_sp fills it; AvailabilitySummList)
--   CresAvailSumm     changed availability ranges (CresAvailSumm/CresAvailSummLst)
--   RoomTypes         GM room type to OTA room type map, per DBid
--   OTAcode           OTA code tables (CodeType, CodeValue -> CodeName)
--   Profile           company, agent and tour-operator profiles from the channel
--   erOptions         the schema version row, as QuateTec SchemaCheckeRes creates and upgrades it
-- Columns and types come from the procedure texts in QuateTec SPverCheck.FillTable and the classes.
-- At eRes schema version 1.0.3 (SchemaCheckeRes: Config.EnableComs char(1), Config.PayType), so no
-- upgrade step runs. The stored procedures are not here: the programs create them (QuateTec SPverCheck).

CREATE TABLE dbo.[Config] (
    DBid int NOT NULL PRIMARY KEY,
    AvailEngine varchar(50) NULL,
    CancelReason varchar(20) NULL,
    CheckComms int NULL,
    CompanyName varchar(50) NULL,
    ConnectionString varchar(200) NULL,
    DBname varchar(50) NULL,
    DBType int NULL,
    EnableComs char(1) NULL,
    EngineType varchar(50) NULL,
    GMuser varchar(50) NULL,
    HotelCode varchar(50) NULL,
    LastAvailCheck datetime NULL,
    LastFullUpdate datetime NULL,
    LastRescheck datetime NULL,
    LastUpdate datetime NULL,
    LicenseKey varchar(50) NULL,
    ListGhost char(10) NULL,
    LockDate datetime NULL,
    Locked char(1) NULL,
    MakeAvailable int NULL,
    PayType varchar(20) NULL,
    PMSid varchar(20) NULL,
    ResSubType char(1) NULL,
    ResType varchar(50) NULL,
    RoomRateDesc varchar(20) NULL,
    RoomRateType varchar(20) NULL,
    SendFullUpdates int NULL,
    Server varchar(50) NULL,
    ShortName varchar(50) NULL,
    SQLpass varchar(50) NULL,
    UserID varchar(50) NULL,
    UserName varchar(50) NULL,
    UserPassword varchar(50) NULL
)
GO

CREATE TABLE dbo.Control (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    DBid int NULL,
    Type char(1) NULL,
    SequenceNumber int NULL
)
GO

CREATE TABLE dbo.[Log] (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    DBid int NULL,
    InText varchar(250) NULL,
    EchoToken varchar(50) NULL,
    SeqNo int NULL,
    LogDate datetime NULL,
    xmlCode varchar(MAX) NULL,
    Payload varchar(MAX) NULL,
    MessType varchar(50) NULL,
    ResNumber varchar(50) NULL
)
GO

CREATE TABLE dbo.Availability (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    Actual int NULL,
    AvailDate smalldatetime NULL,
    CalDate datetime NULL,
    DBid int NULL,
    DelDate datetime NULL,
    QtyCalculated int NULL,
    AvailableRooms int NULL,
    RoomsSold int NULL,
    QtyHeld int NULL,
    RoomType varchar(30) NULL,
    SentDate datetime NULL
)
GO

CREATE TABLE dbo.AvailabilitySumm (
    Unqid int IDENTITY(1,1) PRIMARY KEY,
    AllInvCode varchar(30) NULL,
    AvailRooms int NULL,
    DBid int NULL,
    EndDate datetime NULL,
    RatePlanCode varchar(30) NULL,
    RoomsSold int NULL,
    RoomType varchar(30) NULL,
    StartDate datetime NULL
)
GO

CREATE TABLE dbo.CresAvailSumm (
    Unqid int IDENTITY(1,1) PRIMARY KEY,
    AvailRooms int NULL,
    DBid int NULL,
    EndDate datetime NULL,
    RoomType int NULL,
    StartDate datetime NULL,
    UpdType int NULL
)
GO

CREATE TABLE dbo.RoomTypes (
    DBid int NOT NULL,
    GMRoomType varchar(30) NOT NULL,
    Active char(1) NULL,
    AvailPercentage int NULL DEFAULT 100,
    OTARoomType varchar(30) NULL,
    PRIMARY KEY (DBid, GMRoomType)
)
GO

CREATE TABLE dbo.OTAcode (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    CodeName varchar(200) NULL,
    CodeType varchar(50) NULL,
    CodeValue varchar(50) NULL,
    Definition varchar(400) NULL
)
GO

CREATE TABLE dbo.[Profile] (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AcctNo varchar(50) NULL,
    CCexpiry varchar(50) NULL,
    CCno varchar(50) NULL,
    Code varchar(50) NULL,
    ContactFN varchar(50) NULL,
    ContactSN varchar(50) NULL,
    Email varchar(50) NULL,
    Fax varchar(50) NULL,
    Name varchar(50) NULL,
    PayForm varchar(50) NULL,
    PhysicalAdd1 varchar(50) NULL,
    PhysicalAdd2 varchar(50) NULL,
    PhysicalCountry varchar(50) NULL,
    PhysicalPC varchar(50) NULL,
    PhysicalProv varchar(50) NULL,
    PhysicalRegion varchar(50) NULL,
    PostalAdd1 varchar(50) NULL,
    PostalAdd2 varchar(50) NULL,
    PostalCity varchar(50) NULL,
    PostalPC varchar(50) NULL,
    Tel varchar(50) NULL,
    TravelSector varchar(50) NULL,
    Type varchar(50) NULL,
    VatNo varchar(50) NULL,
    Web varchar(50) NULL
)
GO

CREATE TABLE dbo.erOptions (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    ProcessName varchar(50) NOT NULL,
    AuxL1 int NULL DEFAULT 0,
    AuxL2 int NULL DEFAULT 0,
    AuxL3 int NULL DEFAULT 0,
    AuxL4 int NULL DEFAULT 0,
    AuxS1 varchar(250) NULL DEFAULT '',
    AuxS2 varchar(250) NULL DEFAULT '',
    AuxS3 varchar(250) NULL DEFAULT '',
    AuxS4 varchar(250) NULL DEFAULT '',
    AuxD1 datetime NULL,
    AuxD2 datetime NULL,
    AuxD3 datetime NULL,
    AuxD4 datetime NULL
)
GO

-- The version row as SchemaCheckeRes leaves it after its last step (1.0.3).
INSERT INTO dbo.erOptions (ProcessName, AuxL1, AuxL2, AuxS1, AuxS2, AuxD1, AuxD2, AuxD3, AuxD4)
VALUES ('DBversion', 0, 3, '1.0.3', '1', '2009-12-31', '2009-12-31', '2009-12-31', '2009-12-31')
GO

-- The OTA codes the programs look up (OTAcode.Create): the ADT row whose presence marks the code
-- tables as loaded (BririRoRES LoadOTAcodes), and the text of every error either channel raises
-- (ErrorMessage.Create), named as in the OpenTravel error code list; OTA2004B/OTA_CodeTable.xml
-- (in BririRoRES) lists the same ERR codes.
INSERT INTO dbo.OTAcode (CodeName, CodeType, CodeValue) VALUES
('Additional Detail Type', 'ADT', '0'),
('Invalid currency code', 'ERR', '61'),
('Booking reference invalid', 'ERR', '87'),
('Duplicate booking', 'ERR', '94'),
('Accommodation - no availability', 'ERR', '104'),
('Category of room/unit invalid', 'ERR', '116'),
('Reservation already exists', 'ERR', '127'),
('Reservation date has passed', 'ERR', '254')
GO
