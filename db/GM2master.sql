-- Guest Manager II master database GM2master: every table the programs reach through a master
-- Dbtype (SQL, GMIIA, GMIIstatic, MSSQL, GMIIMon; and SMAX, used only by TMSlog):
--   Security      hotel-database register (BRADEFEN security/SecurityList, procedures in SPverCheckG2M)
--   ErrorLog      error log (ErrorLogSave_sp / ErrorLogRetrieveByID_sp in SPverCheckG2M)
--   MstOptions    master options (BRADEFEN MstOptions, Midas, POSdb, RevCentre, TMSdb), as RalveRel SchemaCheckG2M creates it
--   MstPOStrans   POS transaction copies (BRADEFEN MstPOStrans), as SchemaCheckG2M's 1.0.1 step creates it
--   GMversion, GMversionDir, GMversionLog   program version register
--   TMSlog        TMS traffic log (BRADEFEN TMSlog)
-- At master schema version 1.0.2 (SchemaCheckG2M), so no upgrade step runs. The stored procedures
-- are not here: the programs create them (RalveRel SPverCheckG2M).

CREATE TABLE dbo.[Security] (
    DBid int IDENTITY(1,1) PRIMARY KEY,
    Active char(1) NULL,
    DBname varchar(100) NULL,
    IPaddress varchar(50) NULL,
    LongName varchar(100) NULL,
    Password varchar(50) NULL,
    RunEOD char(1) NULL,
    ShortName varchar(50) NULL,
    SQLserver varchar(200) NULL,
    TimeToRun datetime NULL
)
GO

CREATE TABLE dbo.ErrorLog (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    DBName varchar(50) NULL,
    DBdataSource varchar(50) NULL,
    ErrorDesc varchar(200) NULL,
    LogDate datetime NULL,
    StackTrace varchar(8000) NULL,
    Version varchar(50) NULL
)
GO

CREATE TABLE dbo.MstOptions (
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

CREATE TABLE dbo.MstPOStrans (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    DBname varchar(50) NULL,
    CreateDate datetime NULL,
    POSid varchar(50) NULL,
    TransID varchar(50) NULL,
    Guid varchar(50) NULL,
    Tips money NULL,
    DeptTips varchar(50) NULL,
    Sales1 money NULL,
    DeptS1 varchar(50) NULL,
    Sales2 money NULL,
    DeptS2 varchar(50) NULL,
    Sales3 money NULL,
    DeptS3 varchar(50) NULL,
    Sales4 money NULL,
    DeptS4 varchar(50) NULL,
    Room varchar(50) NULL,
    ResNumber varchar(10) NULL,
    GuestNo int NULL,
    AccountNo varchar(50) NULL,
    RawMess varchar(200) NULL
)
GO

CREATE TABLE dbo.GMversion (
    VersionKey int IDENTITY(1,1) PRIMARY KEY,
    DirectoryKey int NULL,
    FileName varchar(100) NULL,
    FileSizeBytes int NULL,
    FileTimeStamp datetime NULL,
    ServerExistInd bit NULL
)
GO

CREATE TABLE dbo.GMversionDir (
    DirectoryKey int NOT NULL,
    SubDirectoryName varchar(100) NULL,
    PRIMARY KEY (DirectoryKey)
)
GO

CREATE TABLE dbo.GMversionLog (
    Unqid int IDENTITY(1,1) PRIMARY KEY,
    Comment varchar(50) NULL,
    CopiedFrom varchar(50) NULL,
    Directory varchar(50) NULL,
    PCid varchar(50) NULL,
    ProgName varchar(50) NULL,
    UpdateTime datetime NULL
)
GO

CREATE TABLE dbo.TMSlog (
    TMStransID int IDENTITY(1,1) PRIMARY KEY,
    TMSid int NULL,
    TMStrans varchar(200) NULL,
    TMStransTime datetime NULL DEFAULT GETDATE()
)
GO

-- Master schema version, so SchemaCheckG2M finds it current (1.0.2) and runs no upgrade.
INSERT INTO dbo.MstOptions (ProcessName, AuxL1, AuxL2, AuxS1, AuxS2, AuxD1, AuxD2, AuxD3, AuxD4)
    VALUES ('DBversion', 0, 2, '1.0.2', '1', '2009-12-31', '2009-12-31', '2009-12-31', '2009-12-31')
GO
