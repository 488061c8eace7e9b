-- Guest Manager II hotel database (GMhotel, and every other hotel database made from this script):
-- first the tables that the BRADEFEN business objects in files A..M (and BRADEFEN*.vb) read and save, at schema version 3.4.194 / 1.0.4 (RalveRel SchemaCheck):
-- the columns the 3.4.188..3.4.194 and 1.0.1..1.0.4 upgrades add are already in place.
-- Columns come from each class's Create (columns read) and Save (parameters sent); keys are
-- IDENTITY where Save reads the new key back. The stored procedures are not here: the programs
-- create them (RalveRel SPverCheck.FillTableAM).
-- The Options rows 'DBversion'/'DB2version' that SchemaCheck reads are seeded with dbo.Options in the N..Z half below.

CREATE TABLE dbo.AccountInvoice (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AccountNumber varchar(50) NULL,
    Addid int NULL,
    AltInvNumber int NULL,
    Copies int NULL,
    CreateDate datetime NULL,
    DatePrinted datetime NULL,
    GrpCurrID int NULL,
    GuestNo int NULL,
    InvoiceNumber int NULL,
    InvoiceTotalExclVAT money NULL,
    InvoiceTotalInclVAT money NULL,
    InvoiceType varchar(50) NULL,
    InvoiceVAT money NULL,
    [LineNo] int NULL,
    ReprintNumber int NULL,
    ResNumber varchar(10) NULL,
    RoomName varchar(50) NULL,
    StatementNumber int NULL,
    TDate datetime NULL,
    VoucherNumber varchar(50) NULL
)
GO

CREATE TABLE dbo.AccountLedgerPosting (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AccountNumber varchar(50) NULL,
    AmountExclVAT money NULL,
    AmountInclVAT money NULL,
    Comment varchar(254) NULL,
    CreateDate datetime NULL,
    DayOrder int NULL,
    DeptName varchar(50) NULL,
    GLdate datetime NULL,
    GrpCurrID int NULL,
    IncludedInRateYN varchar(1) NULL,
    InvoiceNumber int NULL,
    PostDesc varchar(100) NULL,
    UnitRate money NULL,
    Units int NULL,
    UserName varchar(50) NULL,
    VATamount money NULL
)
GO

CREATE TABLE dbo.Accounts (
    AccountNumber varchar(50) NOT NULL,
    AccountAddress1 varchar(100) NULL,
    AccountAddress2 varchar(100) NULL,
    AccountAddress3 varchar(100) NULL,
    AccountAddress4 varchar(100) NULL,
    AccountContact varchar(50) NULL,
    AccountFax varchar(50) NULL,
    AccountGroup varchar(50) NULL,
    AccountHolder varchar(100) NULL,
    AccountTel varchar(50) NULL,
    AccType varchar(50) NULL,
    Balance money NULL,
    Country varchar(50) NULL,
    Email varchar(254) NULL,
    Inactive varchar(1) NULL,
    Internal varchar(1) NULL DEFAULT 'N',
    InternetDiscount int NULL,
    ManAccount varchar(1) NULL,
    OpenBal money NULL,
    PayAcc varchar(1) NULL,
    PayPOS varchar(1) NULL,
    PayRes varchar(1) NULL,
    PayTel varchar(1) NULL,
    PINcode varchar(50) NULL,
    PostCode varchar(50) NULL,
    StaffUserName varchar(50) NULL,
    VATno varchar(50) NULL,
    AltAccNo varchar(50) NULL DEFAULT '',
    PRIMARY KEY (AccountNumber)
)
GO

CREATE TABLE dbo.AgentProfile (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AgentUnqID int NULL,
    ProfileUnqID int NULL,
    UpdDate datetime NULL,
    UserName varchar(50) NULL
)
GO

CREATE TABLE dbo.AgentRateType (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AgentUnqID int NULL,
    RateTypeUnqID int NULL,
    UpdDate datetime NULL,
    UserName varchar(50) NULL
)
GO

CREATE TABLE dbo.Holidays (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    Active varchar(1) NULL,
    Country int NULL,
    HolDate datetime NULL,
    HolDesc varchar(100) NULL,
    UpdDate datetime NULL,
    UserName varchar(50) NULL
)
GO

CREATE TABLE dbo.Housekeeping (
    RoomName varchar(50) NOT NULL,
    LastCleaned datetime NULL,
    LastOccupied datetime NULL,
    NonGuestYN varchar(1) NULL,
    RoomNo int NULL,
    Status varchar(50) NULL,
    UserName varchar(50) NULL,
    PRIMARY KEY (RoomName)
)
GO

CREATE TABLE dbo.Company (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AccountBranch varchar(50) NULL,
    AccountNumber varchar(50) NULL,
    AddressLine1 varchar(100) NULL,
    AddressLine2 varchar(100) NULL,
    AddressLine3 varchar(100) NULL,
    AddressLine4 varchar(100) NULL,
    BankName varchar(50) NULL,
    CellNo varchar(50) NULL,
    CompanyName varchar(254) NULL,
    Country varchar(50) NULL,
    CtryRes int NULL,
    eMail varchar(254) NULL,
    FaxNO varchar(50) NULL,
    LogoFileName varchar(254) NULL,
    LogoType varchar(50) NULL,
    NameToCredit varchar(100) NULL,
    PostalAddress1 varchar(100) NULL,
    PostalAddress2 varchar(100) NULL,
    PostalAddress3 varchar(100) NULL,
    PostalAddress4 varchar(100) NULL,
    PostalCode varchar(50) NULL,
    PostCode varchar(50) NULL,
    RegNo varchar(50) NULL,
    ShortName varchar(50) NULL,
    TelNo varchar(50) NULL,
    VATno varchar(50) NULL
)
GO

CREATE TABLE dbo.CancelReason (
    CancelReasonID int IDENTITY(1,1) PRIMARY KEY,
    CancelReasonDesc varchar(100) NULL,
    Inactive varchar(1) NULL
)
GO

CREATE TABLE dbo.Balancing (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AccountRoom varchar(50) NULL,
    BusDate datetime NULL,
    CloseBal money NULL,
    Deposit money NULL,
    GuestNo int NULL,
    OpenBal money NULL,
    Payments money NULL,
    Postings money NULL,
    RecType varchar(50) NULL,
    ResNo varchar(10) NULL
)
GO

CREATE TABLE dbo.Balancing1 (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AccountNumber varchar(50) NULL,
    InclVAT money NULL,
    PayDate datetime NULL
)
GO

CREATE TABLE dbo.BudgetIncome (
    BudGroup varchar(50) NOT NULL,
    BudMonth int NOT NULL,
    BudYear int NOT NULL,
    Dept varchar(50) NOT NULL,
    AveRate money NULL,
    BudAmt money NULL,
    BudOrigAmts money NULL,
    [fixed] varchar(1) NULL,
    Occupancy decimal(18,4) NULL,
    RoomNights int NULL,
    TotRooms int NULL,
    PRIMARY KEY (BudGroup, BudMonth, BudYear, Dept)
)
GO

CREATE TABLE dbo.BalancingTemp (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AccountRoom varchar(50) NULL,
    BusDate datetime NULL,
    CloseBal money NULL,
    Deposit money NULL,
    GuestNo int NULL,
    OpenBal money NULL,
    Payments money NULL,
    PCid varchar(50) NULL,
    Postings money NULL,
    RecType varchar(50) NULL,
    ResNo varchar(10) NULL
)
GO

CREATE TABLE dbo.BankDeposit (
    BankDepID int NOT NULL,
    AccountBranch varchar(50) NULL,
    AccountNumber varchar(50) NULL,
    BankName varchar(50) NULL,
    BronzeAmount money NULL,
    CashTotalAmount money NULL,
    ChequeTotalAmount money NULL,
    CreditTotalAmount money NULL,
    DepositDate datetime NULL,
    DepositNumber smallint NULL,
    LikeCashTot money NULL,
    NameToCredit varchar(100) NULL,
    NickelAmount money NULL,
    NotesAmount money NULL,
    PaidInByName varchar(100) NULL,
    SysCash money NULL,
    VoucherTotalAmount money NULL,
    PRIMARY KEY (BankDepID)
)
GO

CREATE TABLE dbo.BankFC (
    BankDepID int NOT NULL,
    CurrID int NOT NULL,
    CurrVal decimal(18,6) NULL,
    PRIMARY KEY (BankDepID, CurrID)
)
GO

CREATE TABLE dbo.CallsProcessed (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    Addid int NULL,
    AmountBilled money NULL,
    AmountVAT money NULL,
    CallDate varchar(50) NULL,
    CalledNumber varchar(50) NULL,
    CallEnd varchar(50) NULL,
    CallStart varchar(50) NULL,
    ChargePerUnit money NULL,
    CompanyName varchar(254) NULL,
    CostPerUnit int NULL,
    DateRecorded datetime NULL,
    DeptName varchar(50) NULL,
    Exchange varchar(50) NULL,
    ExtType varchar(50) NULL,
    GuestNo int NULL,
    OwnerName varchar(50) NULL,
    PinNo varchar(50) NULL,
    ResNumber varchar(10) NULL,
    Status varchar(50) NULL,
    TelExt varchar(50) NULL,
    UnitsCharged int NULL
)
GO

CREATE TABLE dbo.ConfBook (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    GuestNo int NULL,
    ResNumber varchar(10) NULL,
    Amount money NULL,
    BegTime datetime NULL,
    Comment varchar(254) NULL,
    DayNo int NULL,
    EndTime datetime NULL,
    EventDate datetime NULL,
    Processed varchar(50) NULL,
    SubDeptName varchar(50) NULL,
    SubNo int NULL,
    Units int NULL,
    UsageType int NULL
)
GO

CREATE TABLE dbo.ConfLinkItem (
    LinkKey varchar(50) NOT NULL,
    LinkDesc varchar(100) NULL,
    PRIMARY KEY (LinkKey)
)
GO

CREATE TABLE dbo.ConfRoom (
    RoomName varchar(50) NOT NULL,
    DimDoorHeight decimal(18,4) NULL,
    DimDoorWidth decimal(18,4) NULL,
    DimRoomArea decimal(18,4) NULL,
    DimRoomHeight decimal(18,4) NULL,
    DimRoomLen decimal(18,4) NULL,
    DimRoomWidth decimal(18,4) NULL,
    DimScreenHeight decimal(18,4) NULL,
    DimScreenWidth decimal(18,4) NULL,
    Inactive varchar(1) NULL,
    LightBO varchar(50) NULL,
    LightContr varchar(50) NULL,
    LightDimmer varchar(50) NULL,
    LightWindow varchar(50) NULL,
    PowerSocket int NULL,
    SeatBanquet int NULL,
    SeatClass int NULL,
    SeatTheatre int NULL,
    SeatUshape int NULL,
    PRIMARY KEY (RoomName)
)
GO

CREATE TABLE dbo.ConfSubDept (
    SubDeptName varchar(50) NOT NULL,
    ConfInstr varchar(254) NULL,
    DefaultEnd datetime NULL,
    DefaultPrice money NULL,
    DefaultStart datetime NULL,
    DeptName varchar(50) NULL,
    Inactive varchar(1) NULL,
    LinkedItem varchar(50) NULL,
    RollupName varchar(50) NULL,
    StockQty int NULL,
    UsageType int NULL,
    UseFullTime varchar(50) NULL,
    PRIMARY KEY (SubDeptName)
)
GO

CREATE TABLE dbo.ConfSubDeptDefRate (
    RoomRateDesc varchar(50) NOT NULL,
    RoomRateType varchar(50) NOT NULL,
    SubDeptName varchar(50) NOT NULL,
    Amount money NULL,
    PRIMARY KEY (RoomRateDesc, RoomRateType, SubDeptName)
)
GO

CREATE TABLE dbo.Country (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    Code2 varchar(50) NULL,
    Code3 varchar(50) NULL,
    Inactive varchar(1) NULL,
    Name varchar(50) NULL
)
GO

CREATE TABLE dbo.CurrencyRates (
    CurrID int NOT NULL,
    Active varchar(1) NULL,
    AltCurrVal decimal(18,6) NULL,
    CurrCode varchar(50) NULL,
    CurrName varchar(50) NULL,
    CurrVal decimal(18,6) NULL,
    PRIMARY KEY (CurrID)
)
GO

CREATE TABLE dbo.Department (
    DeptName varchar(50) NOT NULL,
    BudgetYN varchar(1) NULL,
    ConfYN varchar(1) NULL,
    DebitCredit varchar(50) NULL,
    DeptFranch int NULL,
    DeptGroup varchar(50) NULL,
    GLcode varchar(50) NULL,
    GList varchar(50) NULL,
    GuestDeptYN varchar(1) NULL,
    Inactive varchar(1) NULL,
    InclExcl varchar(50) NULL,
    NonRevenue varchar(50) NULL,
    VAT decimal(18,4) NULL,
    PRIMARY KEY (DeptName)
)
GO

CREATE TABLE dbo.DepartmentContribution (
    DeptName varchar(50) NOT NULL,
    RoomRateDesc varchar(50) NOT NULL,
    RoomRateType varchar(50) NOT NULL,
    AccomLink varchar(50) NULL,
    AutoPostDepartmentYN varchar(1) NULL,
    DeptIncl varchar(50) NULL,
    DeptPerc decimal(18,4) NULL,
    DeptRate money NULL,
    [Fixed] varchar(1) NULL,
    IncludedInRateYN varchar(1) NULL,
    [Rank] int NULL,
    Units smallint NULL,
    PRIMARY KEY (DeptName, RoomRateDesc, RoomRateType)
)
GO

CREATE TABLE dbo.DeptDaily (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    AmountExclVat money NULL,
    AmountVAT money NULL,
    Department varchar(50) NULL,
    GLDate datetime NULL,
    RYear int NULL,
    Total money NULL,
    Units int NULL
)
GO

CREATE TABLE dbo.DeptMonth (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AmountExclVAT money NULL,
    AmountVAT money NULL,
    Department varchar(50) NULL,
    LastBusUpdate datetime NULL,
    LastUpdate datetime NULL,
    MonthYear int NULL,
    Total money NULL,
    Units int NULL
)
GO

CREATE TABLE dbo.DeptSubTypes (
    DSTid int NOT NULL,
    Active varchar(1) NULL,
    DeptName varchar(50) NULL,
    DeptSubType varchar(50) NULL,
    Price money NULL,
    PRIMARY KEY (DSTid)
)
GO

CREATE TABLE dbo.DeptWeek (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AmountExclVat money NULL,
    AmountVAT money NULL,
    Department varchar(50) NULL,
    LastBusUpdate datetime NULL,
    LastUpdate datetime NULL,
    Total money NULL,
    Units int NULL,
    WeekYear int NULL
)
GO

CREATE TABLE dbo.DeptYear (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AmountExclVat money NULL,
    AmountVAT money NULL,
    CreateDate datetime NULL,
    Department varchar(50) NULL,
    LastBusUpdate datetime NULL,
    Lastupdate datetime NULL,
    RYear smallint NULL,
    Total money NULL,
    Units int NULL,
    YearMonth varchar(50) NULL
)
GO

CREATE TABLE dbo.EodLog (
    LogID int IDENTITY(1,1) PRIMARY KEY,
    EODdate datetime NULL,
    EODmsg varchar(254) NULL
)
GO

CREATE TABLE dbo.ExchangeRates (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AltCurrVal decimal(18,6) NULL,
    BusDate datetime NULL,
    CurrID int NULL,
    CurrVal decimal(18,6) NULL,
    CurrValText varchar(50) NULL,
    GrpCurrID int NULL,
    TransDate datetime NULL,
    UserName varchar(50) NULL
)
GO

CREATE TABLE dbo.ExportDetails (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    Blank varchar(50) NULL,
    ColName varchar(50) NULL,
    ExportType varchar(50) NULL,
    SaveName varchar(50) NULL,
    Selected varchar(50) NULL,
    UserName varchar(50) NULL
)
GO

CREATE TABLE dbo.Extension (
    TelExt varchar(50) NOT NULL,
    DeptName varchar(50) NULL,
    Description varchar(100) NULL,
    OwnerName varchar(50) NULL,
    TelType varchar(50) NULL,
    PRIMARY KEY (TelExt)
)
GO

CREATE TABLE dbo.GMIIAccessLevels (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    KeyName varchar(50) NOT NULL,
    LinkKey varchar(50) NOT NULL,
    MenuName varchar(50) NOT NULL,
    ReportName varchar(50) NULL,
    AccessLevel int NOT NULL,
    AccessID int NOT NULL UNIQUE
)
GO

CREATE TABLE dbo.Guest (
    AddID int IDENTITY(1,1) PRIMARY KEY,
    AddInfo varchar(254) NULL,
    BillingAddressLine1 varchar(100) NULL,
    BillingAddressLine2 varchar(100) NULL,
    BillingAddressLine3 varchar(100) NULL,
    BillingAddressLine4 varchar(100) NULL,
    BillingPostalCode varchar(50) NULL,
    BillingPostalCountry varchar(50) NULL,
    CareOf1 varchar(100) NULL,
    CareOf2 varchar(100) NULL,
    CtryRes int NULL,
    CurPoints int NULL,
    DayCount int NULL,
    GCurrID int NULL,
    GuestCount int NULL,
    GuestHomeAddress1 varchar(100) NULL,
    GuestHomeAddress2 varchar(100) NULL,
    GuestHomeAddress3 varchar(100) NULL,
    GuestHomeAddress4 varchar(100) NULL,
    GuestHomeCountry varchar(50) NULL,
    GuestHomePostCode varchar(50) NULL,
    Initials varchar(50) NULL,
    InterPoints int NULL,
    LastAward datetime NULL,
    LastStay datetime NULL,
    LastUsed datetime NULL,
    Profile int NULL,
    ProfileGroup int NULL,
    RoomRate1 money NULL,
    RoomRateDesc1 varchar(50) NULL,
    RoomRateType1 varchar(50) NULL,
    Stays int NULL,
    Surname varchar(100) NULL,
    Title varchar(50) NULL,
    TotPoints int NULL
)
GO

CREATE TABLE dbo.GuestInvoice (
    InvoiceNumber int NOT NULL,
    AddID int NULL,
    AddressType varchar(50) NULL,
    CheckInDate datetime NULL,
    CheckOutDate datetime NULL,
    Copies smallint NULL,
    CreateDate datetime NULL,
    DatePrinted datetime NULL,
    GrpCurrID int NULL,
    GuestNo smallint NULL,
    InvoiceTotalExclVAT money NULL,
    InvoiceTotalInclVAT money NULL,
    InvoiceVat money NULL,
    ReprintNumber smallint NULL,
    ResNumber varchar(10) NULL,
    RoomName varchar(50) NULL,
    TDate datetime NULL,
    PRIMARY KEY (InvoiceNumber)
)
GO

CREATE TABLE dbo.GuestLedgerPosting (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    AddID int NULL,
    AmountExclVAT money NULL,
    AmountInclVAT money NULL,
    Comment varchar(254) NULL,
    CreateDate datetime NULL,
    DayOrder int NULL,
    DeptName varchar(50) NULL,
    GLDate datetime NULL,
    GrpCurrID int NULL,
    GuestNo smallint NULL,
    IncludedInRateYN varchar(1) NULL,
    InvoiceNumber int NULL,
    NewRateType varchar(50) NULL,
    OrigGuestNo int NULL,
    PostDesc varchar(100) NULL,
    RAunqid int NULL,
    ResNumber varchar(10) NULL,
    RoomName varchar(50) NULL,
    RoomRateDesc varchar(50) NULL,
    RoomRateType varchar(50) NULL,
    SubDeptName varchar(50) NULL,
    UnitRate money NULL,
    Units smallint NULL,
    UserName varchar(50) NULL,
    VATAmount money NULL
)
GO

CREATE TABLE dbo.GuestProfile (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    Active varchar(1) NULL,
    DefaultYN varchar(1) NULL,
    Profile varchar(50) NULL,
    ProfileGroup int NULL,
    ShortName varchar(50) NULL
)
GO

CREATE TABLE dbo.GuestProfileLink (
    Profile int NULL,
    RateGroup varchar(50) NULL,
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    Active varchar(1) NULL,
    ProfileGroup int NULL
)
GO

CREATE TABLE dbo.GuestRateWiz (
    GuestNo int NULL,
    ResNo varchar(10) NULL,
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    NewRateType varchar(50) NULL,
    OrigRateType varchar(50) NULL,
    UpdDate datetime NULL
)
GO

CREATE TABLE dbo.GuestRoomOccupation (
    Guestno smallint NULL,
    ResNumber varchar(10) NULL,
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    ActiveYN varchar(1) NULL,
    ADate int NULL,
    Addid int NULL,
    AllotUnqID int NULL,
    AmendDate datetime NULL,
    ArrivalDate datetime NULL,
    AutoSplit varchar(50) NULL,
    CancellationDate datetime NULL,
    CardLockDone varchar(50) NULL,
    CardQty int NULL,
    CheckInDate datetime NULL,
    CheckInTime datetime NULL,
    CheckInUser varchar(50) NULL,
    CheckOutDate datetime NULL,
    CheckOutTime datetime NULL,
    CheckOutUser varchar(50) NULL,
    ConfEnd int NULL,
    ConfStart int NULL,
    ConfTime varchar(50) NULL,
    ConfTitle varchar(254) NULL DEFAULT ' ',
    CurrAmt money NULL,
    CurrID int NULL,
    DDate int NULL,
    DepartureDate datetime NULL,
    MoveYN varchar(1) NULL,
    Nearest decimal(18,4) NULL,
    NOG1 int NULL,
    NOG2 int NULL,
    NOG3 int NULL,
    NOG4 int NULL,
    NumberOfDays smallint NULL,
    NumberOfGuests smallint NULL,
    OldRoom varchar(50) NULL,
    PPrateNR money NULL,
    QuotedRoomRate money NULL,
    Rate1 money NULL,
    Rate2 money NULL,
    Rate3 money NULL,
    Rate4 money NULL,
    RatePP varchar(1) NULL,
    RAunqid int NULL,
    RoomName varchar(50) NULL,
    RoomRateDesc varchar(50) NULL,
    RoomRateType varchar(50) NULL,
    RoomType varchar(50) NULL,
    SegGroupName varchar(50) NULL,
    SegName varchar(50) NULL,
    SharingIndicatorYN varchar(1) NULL,
    TSweek int NULL,
    TSyear int NULL,
    UpDown varchar(50) NULL,
    UserCreate varchar(50) NULL,
    VoucherNo varchar(50) NULL
)
GO

CREATE TABLE dbo.IntermediateTransactions (
    UnqKey int IDENTITY(1,1) PRIMARY KEY,
    AccountNumber varchar(50) NULL,
    AddID int NULL,
    AutoPostIndYN varchar(1) NULL,
    DeptName varchar(50) NULL,
    DoneYN varchar(1) NULL,
    GuestNo smallint NULL,
    IncludedInRateYN varchar(1) NULL,
    ITDate datetime NULL,
    ITtype varchar(50) NULL,
    NewRateType varchar(50) NULL,
    OrigGuestNo int NULL,
    PostDesc varchar(100) NULL,
    Rate money NULL,
    RAunqid int NULL,
    ResNumber varchar(10) NULL,
    RoomName varchar(50) NULL,
    RoomRateDesc varchar(50) NULL,
    RoomRateType varchar(50) NULL,
    SubDeptName varchar(50) NULL,
    TransDate datetime NULL,
    Units smallint NULL,
    UserId varchar(50) NULL
)
GO

CREATE TABLE dbo.LinkRoomRate (
    RateName varchar(50) NOT NULL,
    RoomType varchar(50) NOT NULL,
    PRIMARY KEY (RateName, RoomType)
)
GO

CREATE TABLE dbo.MealVoucher (
    UnqID int IDENTITY(1,1) PRIMARY KEY,
    Amount money NULL,
    CreateDate datetime NULL,
    CreateUser varchar(50) NULL,
    Dept varchar(50) NULL,
    GuestNo int NULL,
    InclYN varchar(1) NULL,
    PAX int NULL,
    RedeemAmount money NULL,
    RedeemBatch int NULL,
    RedeemBatchTotal money NULL,
    RedeemDate datetime NULL,
    Redeemed varchar(1) NULL,
    RedeemUser varchar(50) NULL,
    ResNo varchar(10) NULL,
    VDate datetime NULL,
    Vendor varchar(50) NULL,
    Vno int NULL
)
GO

CREATE TABLE dbo.MoreGuest (
    Addid int NOT NULL,
    Birthday datetime NULL,
    CCardNo varchar(50) NULL,
    CCexpiry varchar(50) NULL,
    CmpyAdd1 varchar(100) NULL,
    CmpyAdd2 varchar(100) NULL,
    CmpyAdd3 varchar(100) NULL,
    CmpyAdd4 varchar(100) NULL,
    CmpyCountry varchar(50) NULL,
    CmpyPC varchar(50) NULL,
    CompanyName varchar(254) NULL,
    Email varchar(254) NULL,
    FurtherInfo varchar(254) NULL,
    IDnumber varchar(50) NULL,
    Nationality varchar(50) NULL,
    ShowTel varchar(50) NULL,
    TelCell varchar(50) NULL,
    TelFax varchar(50) NULL,
    TelHome varchar(50) NULL,
    TelWork varchar(50) NULL,
    VATno varchar(50) NULL,
    VATnoBill varchar(50) NULL,
    VATnoHome varchar(50) NULL,
    VehReg varchar(50) NULL,
    PRIMARY KEY (Addid)
)
GO

CREATE TABLE dbo.Motive (
    UnqId int IDENTITY(1,1) PRIMARY KEY,
    Active varchar(1) NULL,
    MotiveName varchar(50) NULL,
    UpdDate datetime NULL,
    UserName varchar(50) NULL
)
GO

CREATE TABLE dbo.eResLog (
    Unqid int IDENTITY(1,1) PRIMARY KEY,
    eResNo varchar(50) NULL,
    RecType varchar(50) NULL,
    ResNo varchar(10) NULL,
    UpdateTime datetime NULL
)
GO

CREATE TABLE dbo.AccessLevelRestrictions (
    AccessID int NOT NULL,
    RestrictionType varchar(3) NOT NULL,
    RestrictionValue char(1) NULL,
    PRIMARY KEY (AccessID, RestrictionType)
)
GO

CREATE TABLE dbo.AccessLevelRestrictionsType (
    RestrictionType varchar(3) NOT NULL PRIMARY KEY,
    RestrictionDesc varchar(200) NOT NULL,
    RestrictionOptionKey varchar(50) NULL
)
GO

CREATE INDEX GuestLedgerPosting_AddidIDX ON dbo.GuestLedgerPosting (AddID)
GO
CREATE INDEX AccountInvoice_AddidIDX ON dbo.AccountInvoice (Addid)
GO
CREATE INDEX GuestInvoice_AddidIDX ON dbo.GuestInvoice (AddID)
GO


-- Hotel database (GM2), tables of the BRADEFEN classes whose files are named N to Z.
-- Schema version 3.4.194 / DB2 version 1.0.4 as RalveRel SchemaCheck expects, so no upgrade runs on a new database:
-- the columns and widths those upgrades add are already here, and POStrans, TelBadRecords, TelCallData and
-- TelCallsProcessed are as the upgrades to 1.0.3 / 1.0.4 create them.

CREATE TABLE [dbo].[OldErrorLog] (
    [ErrorID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Additional] varchar(240) NULL,
    [Company] varchar(50) NULL,
    [DBver] varchar(50) NULL,
    [EODver] varchar(50) NULL,
    [ErrDescription] varchar(240) NULL,
    [ErrHelpContext] varchar(240) NULL,
    [ErrLineNumber] varchar(50) NULL,
    [ErrNumber] varchar(50) NULL,
    [ErrorDate] datetime NULL,
    [FormName] varchar(50) NULL,
    [GMversion] varchar(50) NULL,
    [LicenseKey] varchar(50) NULL,
    [OldDetail] varchar(1000) NULL,
    [OldHead] varchar(1000) NULL,
    [PCid] varchar(50) NULL,
    [ProcedureName] varchar(50) NULL,
    [ProjectName] varchar(50) NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[Options] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AuxDate1] datetime NULL,
    [AuxDate2] datetime NULL,
    [AuxL1] int NULL,
    [AuxL2] int NULL,
    [AuxS1] varchar(254) NULL,
    [AuxS2] varchar(254) NULL,
    [ProcessName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[OptionsLog] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AuxL1new] int NULL,
    [AuxL1old] int NULL,
    [AuxL2new] int NULL,
    [AuxL2old] int NULL,
    [AuxS1new] varchar(254) NULL,
    [AuxS1old] varchar(254) NULL,
    [AuxS2new] varchar(254) NULL,
    [AuxS2old] varchar(254) NULL,
    [PCid] varchar(50) NULL,
    [ProcessName] varchar(50) NULL,
    [UserName] varchar(50) NULL,
    [WhenDate] datetime NULL
)
GO

CREATE TABLE [dbo].[POStrans] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CreateDate] datetime NULL,
    [POSid] varchar(50) NULL,
    [TransID] varchar(50) NULL,
    [Guid] varchar(50) NULL,
    [Tips] money NULL,
    [DeptTips] varchar(50) NULL,
    [Sales1] money NULL,
    [DeptS1] varchar(50) NULL,
    [Sales2] money NULL,
    [DeptS2] varchar(50) NULL,
    [Sales3] money NULL,
    [DeptS3] varchar(50) NULL,
    [Sales4] money NULL,
    [DeptS4] varchar(50) NULL,
    [Room] varchar(50) NULL,
    [ResNumber] varchar(10) NULL,
    [GuestNo] int NULL,
    [AccountNo] varchar(50) NULL,
    [RawMess] varchar(200) NULL
)
GO

CREATE TABLE [dbo].[PPOR] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BusDate] datetime NULL,
    [OccupiedRooms] int NULL,
    [TotalRooms] int NULL,
    [UnitsUsed] int NULL
)
GO

CREATE TABLE [dbo].[PPORcredit] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BusDate] datetime NULL,
    [BusDDTT] varchar(50) NULL,
    [CreditCode] varchar(50) NULL,
    [CreditUnits] int NULL,
    [KeyUsed] int NULL,
    [PaymentAmount] money NULL
)
GO

CREATE TABLE [dbo].[PayRejectReason] (
    [PayRejectReason] varchar(50) NOT NULL,
    PRIMARY KEY ([PayRejectReason])
)
GO

CREATE TABLE [dbo].[Payment] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountNo] varchar(50) NULL,
    [AddID] int NULL,
    [AltInvNo] int NULL,
    [Amount] money NULL,
    [Bank] varchar(50) NULL,
    [BankDepID] int NULL,
    [CashieredYN] varchar(50) NULL,
    [CheqAccNo] varchar(50) NULL,
    [CheqBranchNo] varchar(50) NULL,
    [CheqDrawer] varchar(50) NULL,
    [CheqNo] varchar(50) NULL,
    [Comment] varchar(254) NULL,
    [CurrAmt] money NULL,
    [CurrID] int NULL,
    [DeclareID] int NULL,
    [GrpCurrID] int NULL,
    [GuestNo] smallint NULL,
    [IncludedYN] varchar(50) NULL,
    [InvoiceNumber] int NULL,
    [PayDate] datetime NULL,
    [PayMemo] varchar(50) NULL,
    [PaymentTypeName] varchar(50) NULL,
    [PayRejectReason] varchar(50) NULL,
    [PayType] smallint NULL,
    [ResNumber] varchar(10) NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[PaymentType] (
    [PaymentTypeName] varchar(50) NOT NULL,
    [Bankable] varchar(50) NULL,
    [GLcode] varchar(50) NULL,
    [MemoYN] varchar(50) NULL,
    [PaymentEnabledYN] varchar(50) NULL,
    [PaymentLike] varchar(50) NULL,
    [PayType] varchar(50) NULL,
    PRIMARY KEY ([PaymentTypeName])
)
GO

CREATE TABLE [dbo].[PettyCashHead] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ActivePeriod] int NULL,
    [DateClosed] datetime NULL,
    [DateCreate] datetime NULL,
    [OpeningBal] money NULL
)
GO

CREATE TABLE [dbo].[PettyCashLine] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ActivePeriod] int NULL,
    [DateInput] datetime NULL,
    [PAmount] money NULL,
    [Reason] varchar(50) NULL,
    [Type] varchar(50) NULL,
    [UserID] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[PrintText] (
    [LineNo] int NOT NULL,
    [TextType] int NOT NULL,
    [PageText] varchar(254) NULL,
    PRIMARY KEY ([LineNo], [TextType])
)
GO

CREATE TABLE [dbo].[RateAdjustment] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Active] varchar(50) NULL,
    [AdjDesc] varchar(50) NULL,
    [DateChanged] datetime NULL,
    [IncludeExtras] varchar(50) NULL,
    [RateAdjName] varchar(50) NULL,
    [RatePerc] money NULL,
    [ToNearest] money NULL,
    [UpDown] varchar(50) NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[RateException] (
    [RateDate] varchar(50) NOT NULL,
    [RoomRateName] varchar(50) NOT NULL,
    [ActiveYN] varchar(50) NULL,
    [AdultRate] money NULL,
    [Child1Rate] money NULL,
    [Child2Rate] money NULL,
    [Currid] int NULL,
    [RateDateD] datetime NULL,
    [RAunqid] int NULL,
    [ShareRate] money NULL,
    [UseDefaultYN] varchar(50) NULL,
    PRIMARY KEY ([RateDate], [RoomRateName])
)
GO

CREATE TABLE [dbo].[RateExclude] (
    [RateDate] varchar(50) NOT NULL,
    [RoomRateName] varchar(50) NOT NULL,
    [ExcludedYN] varchar(50) NULL,
    [RateDateD] datetime NULL,
    PRIMARY KEY ([RateDate], [RoomRateName])
)
GO

CREATE TABLE [dbo].[RateGroupException] (
    [RateGroupName] varchar(50) NOT NULL,
    [AllowRateException] varchar(50) NULL,
    [ExceptionOnlyRate] varchar(50) NULL,
    PRIMARY KEY ([RateGroupName])
)
GO

CREATE TABLE [dbo].[RatePerDayAccom] (
    [GuestNo] int NOT NULL,
    [PostDate] int NOT NULL,
    [ResNo] varchar(10) NOT NULL,
    [Curr] varchar(50) NULL,
    [CurrID] int NULL,
    [Flex] varchar(50) NULL,
    [lRAunqid] int NULL,
    [Nearest] numeric(18,2) NULL,
    [PPrateNR] numeric(18,2) NULL,
    [ProfileID] int NULL,
    [Rate] numeric(18,2) NULL,
    [RateAdult] numeric(18,2) NULL,
    [RateC1] numeric(18,2) NULL,
    [RateC2] numeric(18,2) NULL,
    [RatePP] numeric(18,2) NULL,
    [RoomRateDesc] varchar(30) NULL,
    [RoomRateType] varchar(50) NULL,
    [RW] varchar(50) NULL,
    [RWName] varchar(60) NULL,
    [sRatePP] varchar(50) NULL,
    [UpDown] varchar(50) NULL,
    PRIMARY KEY ([GuestNo], [PostDate], [ResNo])
)
GO

CREATE TABLE [dbo].[RatePerDayDept] (
    [Department] varchar(50) NOT NULL,
    [GuestNo] int NOT NULL,
    [PostDate] int NOT NULL,
    [ResNo] varchar(10) NOT NULL,
    [Amount] money NULL,
    [PostDesc] varchar(50) NULL,
    PRIMARY KEY ([Department], [GuestNo], [PostDate], [ResNo])
)
GO

CREATE TABLE [dbo].[RatePlan] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AdditinalG] varchar(50) NULL,
    [AgeQualify] varchar(50) NULL,
    [AmtAfterTax] money NULL,
    [AmtBeforeTax] money NULL,
    [AvailDOW] varchar(50) NULL,
    [CurrCode] varchar(50) NULL,
    [DBid] int NULL,
    [DecPlaces] int NULL,
    [MaxGuests] int NULL,
    [NoGuests] int NULL,
    [RatePlansID] int NULL,
    [RoomType] varchar(50) NULL,
    [TaxAmt] money NULL
)
GO

CREATE TABLE [dbo].[RatePlans] (
    [Unqid] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AvailDOW] varchar(50) NULL,
    [Currency] varchar(50) NULL,
    [DBid] int NULL,
    [EndDate] datetime NULL,
    [IsCommissionable] varchar(50) NULL,
    [MaxGuests] int NULL,
    [RatePlanCode] varchar(50) NULL,
    [StartDate] datetime NULL
)
GO

CREATE TABLE [dbo].[RateSegment] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Active] varchar(50) NULL,
    [SegName] varchar(50) NULL,
    [UpdDate] datetime NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[RateWizModifiers] (
    [ModType] varchar(50) NOT NULL,
    [ShortName] varchar(50) NOT NULL,
    [Mod1] money NULL,
    [Mod1Pbase] varchar(50) NULL,
    [Mod1PV] varchar(50) NULL,
    [Mod2] money NULL,
    [Mod2Pbase] varchar(50) NULL,
    [Mod2PV] varchar(50) NULL,
    [Mod3] money NULL,
    [Mod3Pbase] varchar(50) NULL,
    [Mod3PV] varchar(50) NULL,
    [Mod4] money NULL,
    [Mod4Pbase] varchar(50) NULL,
    [Mod4PV] varchar(50) NULL,
    PRIMARY KEY ([ModType], [ShortName])
)
GO

CREATE TABLE [dbo].[RateWizSequence] (
    [RateType] varchar(50) NOT NULL,
    [Seq] int NOT NULL,
    [IncludeExtras] varchar(50) NULL,
    [RWModifier] varchar(50) NULL,
    PRIMARY KEY ([RateType], [Seq])
)
GO

CREATE TABLE [dbo].[RegInfo] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [cell] varchar(50) NULL,
    [Contact] varchar(50) NULL,
    [country] varchar(50) NULL,
    [eMail] varchar(100) NULL,
    [Fax] varchar(50) NULL,
    [HAdd1] varchar(50) NULL,
    [HAdd2] varchar(50) NULL,
    [HAdd3] varchar(50) NULL,
    [HAdd4] varchar(50) NULL,
    [HAdd5] varchar(50) NULL,
    [Name] varchar(50) NULL,
    [NewRegID] varchar(50) NULL,
    [NoOfPCs] varchar(50) NULL,
    [OrigDate] varchar(50) NULL,
    [PAdd1] varchar(50) NULL,
    [PAdd2] varchar(50) NULL,
    [PAdd3] varchar(50) NULL,
    [PAdd4] varchar(50) NULL,
    [PAdd5] varchar(50) NULL,
    [RegId] varchar(50) NULL,
    [rooms] varchar(50) NULL,
    [Tel] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[Reservation] (
    [ResNumber] varchar(10) NULL,
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AltKey] varchar(50) NULL,
    [AltType] varchar(50) NULL,
    [AmendDate] datetime NULL,
    [ArrivalDate] datetime NULL,
    [CancellationDate] datetime NULL,
    [ConfirmedLetter] smallint NULL,
    [ContactName] varchar(50) NULL,
    [ContactNumber] varchar(50) NULL,
    [CreateDate] datetime NULL,
    [CreditCardNumber] varchar(50) NULL,
    [CreditExpiryDate] varchar(50) NULL,
    [DepAmt] money NULL,
    [DepartureDate] datetime NULL,
    [DepCurrID] int NULL,
    [DepositAmount] money NULL,
    [GroupID] varchar(50) NULL,
    [LateCheckInYN] varchar(50) NULL,
    [MasterAcc] varchar(50) NULL,
    [MotiveID] int NULL,
    [NumberOfDays] smallint NULL,
    [NumberOfGuests] smallint NULL,
    [NumberofRooms] smallint NULL,
    [Payby] datetime NULL,
    [PayMemo] varchar(50) NULL,
    [PaymentType] varchar(50) NULL,
    [PayType] varchar(50) NULL,
    [PayVouchNo] varchar(50) NULL,
    [ReceivedYN] varchar(50) NULL,
    [ReservationStatus] varchar(50) NULL,
    [ReservationType] varchar(50) NULL,
    [ResId] int NULL,
    [RSTid] int NULL,
    [SpecialInstructions] varchar(254) NULL,
    [TAunqid] int NULL,
    [UserCreate] varchar(50) NULL,
    [ResID6] int NULL DEFAULT 0
)
GO

CREATE TABLE [dbo].[ReservationCancel] (
    [GuestNo] smallint NOT NULL,
    [ResNumber] varchar(10) NOT NULL,
    [CancelBusDate] datetime NULL,
    [CancelDate] datetime NULL,
    [CancelReasonID] int NULL,
    [UserName] varchar(50) NULL,
    PRIMARY KEY ([GuestNo], [ResNumber])
)
GO

CREATE TABLE [dbo].[ReservationStatus] (
    [ReservationStatus] varchar(50) NOT NULL,
    [BackColour] int NULL,
    [SeqNo] int NULL,
    PRIMARY KEY ([ReservationStatus])
)
GO

CREATE TABLE [dbo].[ReservationSubTypes] (
    [RSTid] int NOT NULL,
    [Active] varchar(50) NULL,
    [ReservationSubType] varchar(50) NULL,
    [ReservationType] varchar(50) NULL,
    PRIMARY KEY ([RSTid])
)
GO

CREATE TABLE [dbo].[ReservationType] (
    [ReservationType] varchar(50) NOT NULL,
    PRIMARY KEY ([ReservationType])
)
GO

CREATE TABLE [dbo].[Room] (
    [RoomName] varchar(50) NOT NULL,
    [AllowMove] varchar(50) NULL,
    [BabyYN] varchar(50) NULL,
    [BathYN] varchar(50) NULL,
    [ConfigurationName] varchar(50) NULL,
    [ConfYN] varchar(50) NULL,
    [CreateDate] datetime NULL,
    [Ghost] varchar(50) NULL,
    [Inactive] varchar(50) NULL,
    [KitchenetteYN] varchar(50) NULL,
    [LocationName] varchar(50) NULL,
    [MiniBarYN] varchar(50) NULL,
    [NonGuestYN] varchar(50) NULL,
    [OptimiseRank] int NULL,
    [ParaplegicYN] varchar(50) NULL,
    [Rank] int NULL,
    [RoomNo] int NULL,
    [ShowerYN] varchar(50) NULL,
    [Sleepers] int NULL,
    [SmokingYN] varchar(50) NULL,
    [TelephoneYN] varchar(50) NULL,
    [TimeShare] varchar(50) NULL,
    [TVYN] varchar(50) NULL,
    [TypeName] varchar(50) NULL,
    [ViewName] varchar(50) NULL,
    [VingNo] int NULL,
    PRIMARY KEY ([RoomName])
)
GO

CREATE TABLE [dbo].[RoomBedConfig] (
    [ConfigurationName] varchar(50) NOT NULL,
    PRIMARY KEY ([ConfigurationName])
)
GO

CREATE TABLE [dbo].[RoomLocation] (
    [LocationName] varchar(50) NOT NULL,
    PRIMARY KEY ([LocationName])
)
GO

CREATE TABLE [dbo].[RoomRate] (
    [RoomRateDesc] varchar(30) NOT NULL,
    [RoomRateType] varchar(50) NOT NULL,
    [AutoPostGuestYN] varchar(50) NULL,
    [Complimentary] varchar(50) NULL,
    [ConfType] int NULL,
    [ConfYN] varchar(50) NULL,
    [CurrID] int NULL,
    [DepartmentContrIndYN] varchar(50) NULL,
    [Dept] varchar(50) NULL,
    [Flex] varchar(50) NULL,
    [Inactive] varchar(50) NULL,
    [MonthDay] varchar(50) NULL,
    [Period] varchar(50) NULL,
    [Points] int NULL,
    [Rate] money NULL,
    [Rate2] money NULL,
    [Rate3] money NULL,
    [Rate4] money NULL,
    [WebFlag] varchar(50) NULL,
    [WeekDay] int NULL,
    PRIMARY KEY ([RoomRateDesc], [RoomRateType])
)
GO

CREATE TABLE [dbo].[RoomRateTable] (
    [RoomRateDesc] varchar(30) NOT NULL,
    [Hide] varchar(50) NULL,
    [RoomRateEnd] datetime NULL,
    [RoomRateStart] datetime NULL,
    [RoomRateStatus] varchar(50) NULL,
    PRIMARY KEY ([RoomRateDesc])
)
GO

CREATE TABLE [dbo].[RoomRateType] (
    [RoomRateType] varchar(50) NULL,
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AllowRateException] varchar(50) NULL,
    [ExceptionOnlyRate] varchar(50) NULL,
    [Guest2Only] varchar(50) NULL,
    [RateGroup1] varchar(50) NULL,
    [RateGroup2] varchar(50) NULL,
    [RateGroup3] varchar(50) NULL,
    [RateGroup4] varchar(50) NULL,
    [RateGroup5] varchar(50) NULL,
    [RateWizUse] varchar(50) NULL,
    [RoomRateGroup] varchar(50) NULL,
    [SingleRate] varchar(50) NULL,
    [SuppressPrint] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[RoomReason] (
    [ReasonName] varchar(50) NOT NULL,
    PRIMARY KEY ([ReasonName])
)
GO

CREATE TABLE [dbo].[RoomStatus] (
    [RoomName] varchar(50) NOT NULL,
    [StatusID] int NOT NULL,
    [StatusName] varchar(50) NOT NULL,
    [AllotUnqID] int NULL,
    [EndDate] datetime NULL,
    [StartDate] datetime NULL,
    PRIMARY KEY ([RoomName], [StatusID], [StatusName])
)
GO

CREATE TABLE [dbo].[RoomStatusReason] (
    [ReasonName] varchar(50) NOT NULL,
    [RoomName] varchar(50) NOT NULL,
    [StatusID] int NOT NULL,
    [StatusName] varchar(50) NOT NULL,
    [AllotID] varchar(50) NULL,
    [AllotUnqID] int NULL,
    [EndDate] datetime NULL,
    [NoOfDays] smallint NULL,
    [StartDate] datetime NULL,
    PRIMARY KEY ([ReasonName], [RoomName], [StatusID], [StatusName])
)
GO

CREATE TABLE [dbo].[RoomType] (
    [TypeName] varchar(50) NOT NULL,
    [ConfYN] varchar(50) NULL,
    [RoomShortType] varchar(50) NULL,
    [WebRoomType] varchar(50) NULL,
    PRIMARY KEY ([TypeName])
)
GO

CREATE TABLE [dbo].[RoomView] (
    [ViewName] varchar(50) NOT NULL,
    PRIMARY KEY ([ViewName])
)
GO

CREATE TABLE [dbo].[SegmentGroup] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Active] varchar(50) NULL,
    [SegGroupName] varchar(50) NULL,
    [UpdDate] datetime NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[SegmentGrouping] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Active] varchar(50) NULL,
    [SegGroupID] int NULL,
    [SegID] int NULL,
    [UpdDate] datetime NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[Statistics] (
    [StatDate] varchar(50) NOT NULL,
    [AvailSleepers] int NULL,
    [FinYear] int NULL,
    [nTSAvailSleepers] int NULL,
    [nTSoccupied] int NULL,
    [nTSOccupiedSleepers] int NULL,
    [nTSUnavailable] int NULL,
    [nTSUnavailSleepers] int NULL,
    [nTSunoccupied] int NULL,
    [Occupied] int NULL,
    [OccupiedSleepers] int NULL,
    [StatDay] int NULL,
    [StatMonth] int NULL,
    [StatPMonth] int NULL,
    [StatPYear] int NULL,
    [StatYear] int NULL,
    [TransDate] datetime NULL,
    [TSAvailSleepers] int NULL,
    [TSoccupied] int NULL,
    [TSOccupiedSleepers] int NULL,
    [TSUnavailable] int NULL,
    [TSUnavailSleepers] int NULL,
    [TSunoccupied] int NULL,
    [UnAvailable] int NULL,
    [UnAvailSleepers] int NULL,
    [UnOccupied] int NULL,
    PRIMARY KEY ([StatDate])
)
GO

CREATE TABLE [dbo].[Status] (
    [StatusName] varchar(50) NOT NULL,
    PRIMARY KEY ([StatusName])
)
GO

CREATE TABLE [dbo].[TSGuestWeek] (
    [Addid] int NOT NULL,
    [UnitWeek] varchar(50) NOT NULL,
    [Unit] int NULL,
    [Week] int NULL,
    PRIMARY KEY ([Addid], [UnitWeek])
)
GO

CREATE TABLE [dbo].[TSreservation] (
    [TSyr] int NOT NULL,
    [Unit] int NOT NULL,
    [Week] int NOT NULL,
    [ResNumber] varchar(10) NULL,
    PRIMARY KEY ([TSyr], [Unit], [Week])
)
GO

CREATE TABLE [dbo].[TSweeks] (
    [TSyr] int NOT NULL,
    [Week] int NOT NULL,
    [EndDate] datetime NULL,
    [StartDate] datetime NULL,
    PRIMARY KEY ([TSyr], [Week])
)
GO

CREATE TABLE [dbo].[TelBadRecords] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DateRecorded] datetime NOT NULL,
    [TelExt] varchar(50) NOT NULL,
    [StartofCall] datetime NOT NULL,
    [EndofCall] datetime NOT NULL,
    [NoCalled] varchar(50) NOT NULL,
    [Charge] money NOT NULL,
    [Cost] money NOT NULL,
    [BadType] int NOT NULL,
    [PinNo] nchar(10) NULL
)
GO

CREATE TABLE [dbo].[TelCallData] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DateRecorded] datetime NOT NULL,
    [TelExt] varchar(50) NOT NULL,
    [StartofCall] datetime NOT NULL,
    [EndofCall] datetime NOT NULL,
    [NoCalled] varchar(50) NOT NULL,
    [Charge] money NOT NULL,
    [Cost] money NOT NULL,
    [BadType] int NOT NULL,
    [PinNo] nchar(10) NULL,
    [Done] char(1) NOT NULL
)
GO

CREATE TABLE [dbo].[TelCallsProcessed] (
    [Unqid] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DateRecorded] datetime NOT NULL,
    [TelExt] varchar(50) NOT NULL,
    [ExtType] char(1) NOT NULL,
    [Status] char(1) NOT NULL,
    [OwnerName] varchar(50) NOT NULL,
    [UnitsCharged] money NULL,
    [ChargeOerUnit] money NOT NULL,
    [CostPerUnit] money NOT NULL,
    [ResNumber] varchar(50) NOT NULL,
    [GuestNo] int NOT NULL,
    [Addid] int NOT NULL,
    [CallDate] datetime NOT NULL,
    [CallStart] datetime NOT NULL,
    [CallEnd] datetime NOT NULL,
    [CalledNumber] varchar(50) NOT NULL,
    [AmountVAT] money NOT NULL,
    [AmountBilled] money NOT NULL,
    [CompanyName] varchar(254) NOT NULL,
    [DeptName] varchar(50) NOT NULL,
    [Exchange] varchar(50) NOT NULL,
    [PinNo] varchar(50) NOT NULL
)
GO

CREATE TABLE [dbo].[TempBalances] (
    [UnqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Dept] varchar(50) NULL,
    [Dexcl] money NULL,
    [Dinc] money NULL,
    [Dvat] money NULL,
    [GLdate] datetime NULL,
    [Texcl] money NULL,
    [Tinc] money NULL,
    [Tvat] money NULL
)
GO

CREATE TABLE [dbo].[TempPrint] (
    [UniqId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Amount1] money NULL,
    [Amount2] money NULL,
    [Amount3] money NULL,
    [Amount4] money NULL,
    [Amount5] money NULL,
    [Amount6] money NULL,
    [Amount7] money NULL,
    [Dept] varchar(50) NULL,
    [Field1] varchar(50) NULL,
    [Field2] varchar(254) NULL,
    [Field3] varchar(50) NULL,
    [Field4] varchar(50) NULL,
    [Field5] varchar(50) NULL,
    [Field6] varchar(50) NULL,
    [Field7] varchar(50) NULL,
    [Field8] varchar(50) NULL,
    [Field9] varchar(50) NULL,
    [LineOrder] smallint NULL,
    [Rollup] varchar(50) NULL,
    [SubDept] varchar(50) NULL,
    [UserId] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[Token] (
    [UnqKey] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AddData] varchar(50) NULL,
    [TokenID] varchar(50) NULL,
    [UserID] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[TransParam] (
    [TypeCode] int NOT NULL,
    [TypeID] int NOT NULL,
    [Descrp] varchar(50) NULL,
    PRIMARY KEY ([TypeCode], [TypeID])
)
GO

CREATE TABLE [dbo].[TransactionLog] (
    [LogID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountNumber] varchar(50) NULL,
    [BusDate] datetime NULL,
    [Dept] varchar(50) NULL,
    [GuestNo] smallint NULL,
    [LogDate] datetime NULL,
    [LogText] varchar(254) NULL,
    [ResNumber] varchar(10) NULL,
    [TransID] int NULL,
    [Type] varchar(50) NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[TravelAgent] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Country] varchar(50) NULL,
    [Manager] varchar(50) NULL,
    [TAadd1] varchar(50) NULL,
    [TAadd2] varchar(50) NULL,
    [TAadd3] varchar(50) NULL,
    [TAadd4] varchar(50) NULL,
    [TAcontact] varchar(50) NULL,
    [TAemail] varchar(100) NULL,
    [TAfax] varchar(50) NULL,
    [TAgroupUnqid] int NULL,
    [TAinactive] varchar(50) NULL,
    [TAname] varchar(50) NULL,
    [TAnumber] varchar(50) NULL,
    [TAtel] varchar(50) NULL,
    [VATno] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[TravelAgentAccount] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountNumber] varchar(50) NULL,
    [TAnumber] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[TravelAgentGroup] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TAGgroup] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[UserDeclare] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BankDepId] int NULL,
    [BronzeAmt] money NULL,
    [BusDate] datetime NULL,
    [CashTotal] money NULL,
    [ChequeTotal] money NULL,
    [CloseDate] datetime NULL,
    [CreditTotal] money NULL,
    [DeclareID] int NULL,
    [LikeCashTot] money NULL,
    [NickelAmt] money NULL,
    [NotesAmt] money NULL,
    [SysCash] money NULL,
    [UserName] varchar(50) NULL,
    [VoucherTotal] money NULL
)
GO

CREATE TABLE [dbo].[UserFCdeclare] (
    [CurrID] int NOT NULL,
    [DeclareID] int NOT NULL,
    [UserName] varchar(50) NOT NULL,
    [BankDepID] int NULL,
    [CurrVal] money NULL,
    [CurrValDec] money NULL,
    PRIMARY KEY ([CurrID], [DeclareID], [UserName])
)
GO

CREATE TABLE [dbo].[UserSummary] (
    [UnqID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AccountNumber] varchar(50) NULL,
    [AmountInclVAT] money NULL,
    [DeptName] varchar(50) NULL,
    [Initials] varchar(50) NULL,
    [ITDate] datetime NULL,
    [PCid] varchar(254) NULL,
    [ResNumber] varchar(10) NULL,
    [RoomName] varchar(50) NULL,
    [Surname] varchar(50) NULL,
    [UnitRate] money NULL,
    [Units] int NULL,
    [UserName] varchar(50) NULL
)
GO

CREATE TABLE [dbo].[Users] (
    [HotelUserName] varchar(50) NOT NULL,
    [AccessLevel] smallint NULL,
    [AlloweResWatch] varchar(50) NULL,
    [AllowResCheckIn] varchar(50) NULL,
    [AllowResCheckOut] varchar(50) NULL,
    [AllowResCreate] varchar(50) NULL,
    [FullName] varchar(50) NULL,
    [UserNo] int NULL DEFAULT 0,
    [UserPassword] varchar(50) NULL,
    [AllowGhostUse] varchar(1) NULL DEFAULT 'N',
    PRIMARY KEY ([HotelUserName])
)
GO

CREATE INDEX Reservation_ResID6_IDX ON Reservation (ResID6)
GO
CREATE INDEX PayMent_AddidIDX ON Payment (AddID)
GO

-- The schema version rows RalveRel SchemaCheck reads (Select AuxS1 from Options where ProcessName='DBversion' / 'DB2version').
INSERT INTO Options (ProcessName, AuxS1, AuxS2, AuxL1, AuxL2) VALUES ('DBversion', '3.4.194', '3', 4, 194)
GO
INSERT INTO Options (ProcessName, AuxS1, AuxS2, AuxL1, AuxL2) VALUES ('DB2version', '1.0.4', '1', 0, 4)
GO
