-- Hotel database (GM2), tables of the BRADEFEN classes whose files are named N to Z.
-- Schema version 3.4.194 / DB2 version 1.0.4 as 016 SchemaCheck expects, so no upgrade runs on a new database:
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

-- The schema version rows 016 SchemaCheck reads (Select AuxS1 from Options where ProcessName='DBversion' / 'DB2version').
INSERT INTO Options (ProcessName, AuxS1, AuxS2, AuxL1, AuxL2) VALUES ('DBversion', '3.4.194', '3', 4, 194)
GO
INSERT INTO Options (ProcessName, AuxS1, AuxS2, AuxL1, AuxL2) VALUES ('DB2version', '1.0.4', '1', 0, 4)
GO
