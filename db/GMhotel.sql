-- Guest Manager II hotel database, part A..M: the tables that the BRADEFEN business objects in
-- files A..M (and BRADEFEN*.vb) read and save, at schema version 3.4.194 / 1.0.4 (016 SchemaCheck):
-- the columns the 3.4.188..3.4.194 and 1.0.1..1.0.4 upgrades add are already in place.
-- Columns come from each class's Create (columns read) and Save (parameters sent); keys are
-- IDENTITY where Save reads the new key back. The stored procedures are not here: the programs
-- create them (RalveRel SPverCheck.FillTableAM).
-- The Options rows 'DBversion'/'DB2version' that SchemaCheck reads are seeded with dbo.Options in part N..Z.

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

