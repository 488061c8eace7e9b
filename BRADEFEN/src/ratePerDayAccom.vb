' Holds one per-day accommodation rate line for a guest on a reservation, keyed by reservation
' number, guest number and an integer post date, and moves it to and from the database through
' stored procedures named in the application's resources. The reader-based Create takes only the
' three key columns from the current reader row and passes them to the key-based Create. That
' Create runs the retrieve procedure again and either copies all twenty-one columns into a new
' instance, or keeps just the key and marks it Added. Setters report a change only when a value
' differs, and Save sends every column with the state name. CopyTo pushes this instance's values
' into another instance through those same setters.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class RatePerDayAccom
    Inherits GMBObase

    ''' <summary>
    ''' The same names are passed to Parameter for both procedures and used to read result columns,
    ''' so a change to one of them affects the save call and the load.
    ''' </summary>
    Private Const CN_GuestNo As String = "GuestNo"                     ' int (4)
    Private Const CN_PostDate As String = "PostDate"                   ' int (4)
    Private Const CN_ResNo As String = "ResNo"                         '  char(10)
    Private Const CN_Curr As String = "Curr"                           ' char(3)
    Private Const CN_CurrID As String = "CurrID"                       ' int (4)
    Private Const CN_Flex As String = "Flex"                           ' char(1)
    Private Const CN_lRAunqid As String = "lRAunqid"                   ' int (4)
    Private Const CN_Nearest As String = "Nearest"                     ' numeric(18,2)
    Private Const CN_PPrateNR As String = "PPrateNR"                   ' numeric(18,2)
    Private Const CN_ProfileID As String = "ProfileID"                 ' int (4)
    Private Const CN_Rate As String = "Rate"                           ' numeric (18,2)
    Private Const CN_RateAdult As String = "RateAdult"                 ' numeric (18,2)
    Private Const CN_RateC1 As String = "RateC1"                       ' numeric (18,2)
    Private Const CN_RateC2 As String = "RateC2"                       ' numeric (18,2)
    Private Const CN_RatePP As String = "RatePP"                       ' numeric (18,2)
    Private Const CN_RoomRateDesc As String = "RoomRateDesc"           ' char(30)
    Private Const CN_RoomRateType As String = "RoomRateType"           ' char(1)
    Private Const CN_RW As String = "RW"                               ' char(1)
    Private Const CN_RWName As String = "RWName"                       ' char(60)
    Private Const CN_sRatePP As String = "sRatePP"                     ' char(1)
    Private Const CN_UpDown As String = "UpDown"                       ' char(1)


    ''' <summary>
    ''' These defaults give a new instance zero amounts and empty codes. The not-found branch of
    ''' Create leaves every non-key field at these values.
    ''' </summary>
    Private _GuestNo As Integer = 0
    Private _PostDate As Integer = 0
    Private _ResNo As String = String.Empty
    Private _Curr As String = String.Empty
    Private _CurrID As Integer = 0
    Private _Flex As String = String.Empty
    Private _lRAunqid As Integer = 0
    Private _Nearest As Decimal = 0.0D
    Private _PPrateNR As Decimal = 0.0D
    Private _ProfileID As Integer = 0
    Private _Rate As Decimal = 0.0D
    Private _RateAdult As Decimal = 0.0D
    Private _RateC1 As Decimal = 0.0D
    Private _RateC2 As Decimal = 0.0D
    Private _RatePP As Decimal = 0.0D
    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    Private _RW As String = String.Empty
    Private _RWName As String = String.Empty
    Private _sRatePP As String = String.Empty
    Private _UpDown As String = String.Empty


    ''' <summary>
    ''' Private so that instances come only from Create, which sets Exist and the tracked state.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Integer)
            ' Setting GuestNo to its current value records nothing. For example, CopyTo between
            ' two instances that share a guest number leaves this column unmarked.
            If _GuestNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_GuestNo))
                _GuestNo = Value
            End If
        End Set
    End Property                    ' int (4)

    Public Property PostDate() As Integer
        Get
            Return _PostDate
        End Get
        Set(ByVal Value As Integer)
            If _PostDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_PostDate))
                _PostDate = Value
            End If
        End Set
    End Property                  ' int (4)

    Public Property ResNo() As String
        Get
            Return _ResNo
        End Get
        Set(ByVal Value As String)
            If _ResNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_ResNo))
                _ResNo = Value
            End If
        End Set
    End Property                        '  char(10)

    Public Property Curr() As String
        Get
            Return _Curr
        End Get
        Set(ByVal Value As String)
            If _Curr <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_Curr))
                _Curr = Value
            End If
        End Set
    End Property                         ' char(3)

    Public Property CurrID() As Integer
        Get
            Return _CurrID
        End Get
        Set(ByVal Value As Integer)
            If _CurrID <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_CurrID))
                _CurrID = Value
            End If
        End Set
    End Property                      ' int (4)

    Public Property Flex() As String
        Get
            Return _Flex
        End Get
        Set(ByVal Value As String)
            If _Flex <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_Flex))
                _Flex = Value
            End If
        End Set
    End Property                            ' char(1)

    Public Property lRAunqid() As Integer
        Get
            Return _lRAunqid
        End Get
        Set(ByVal Value As Integer)
            If _lRAunqid <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_lRAunqid))
                _lRAunqid = Value
            End If
        End Set
    End Property                  ' int (4)

    Public Property Nearest() As Decimal
        Get
            Return _Nearest
        End Get
        Set(ByVal Value As Decimal)
            ' The comparison is done on Decimal values, so 10.5 and 10.50 count as equal and
            ' record no change.
            If _Nearest <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_Nearest))
                _Nearest = Value
            End If
        End Set
    End Property                    ' numeric(18,2)

    Public Property PPrateNR() As Decimal
        Get
            Return _PPrateNR
        End Get
        Set(ByVal Value As Decimal)
            If _PPrateNR <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_PPrateNR))
                _PPrateNR = Value
            End If
        End Set
    End Property                  ' numeric(18,2)

    Public Property ProfileID() As Integer
        Get
            Return _ProfileID
        End Get
        Set(ByVal Value As Integer)
            If _ProfileID <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_ProfileID))
                _ProfileID = Value
            End If
        End Set
    End Property               ' int (4)

    Public Property Rate() As Decimal
        Get
            Return _Rate
        End Get
        Set(ByVal Value As Decimal)
            If _Rate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_Rate))
                _Rate = Value
            End If
        End Set
    End Property                              ' numeric (18,2)

    Public Property RateAdult() As Decimal
        Get
            Return _RateAdult
        End Get
        Set(ByVal Value As Decimal)
            If _RateAdult <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RateAdult))
                _RateAdult = Value
            End If
        End Set
    End Property                    ' numeric (18,2)


    Public Property RateC1() As Decimal
        Get
            Return _RateC1
        End Get
        Set(ByVal Value As Decimal)
            If _RateC1 <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RateC1))
                _RateC1 = Value
            End If
        End Set
    End Property                      ' numeric (18,2)


    Public Property RateC2() As Decimal
        Get
            Return _RateC2
        End Get
        Set(ByVal Value As Decimal)
            If _RateC2 <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RateC2))
                _RateC2 = Value
            End If
        End Set
    End Property                      ' numeric (18,2)

    Public Property RatePP() As Decimal
        Get
            Return _RatePP
        End Get
        Set(ByVal Value As Decimal)
            If _RatePP <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RatePP))
                _RatePP = Value
            End If
        End Set
    End Property                      ' numeric (18,2)

    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal Value As String)
            If _RoomRateDesc <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RoomRateDesc))
                _RoomRateDesc = Value
            End If
        End Set
    End Property             ' char(30)

    Public Property RoomRateType() As String
        Get
            Return _RoomRateType
        End Get
        Set(ByVal Value As String)
            If _RoomRateType <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RoomRateType))
                _RoomRateType = Value
            End If
        End Set
    End Property             ' char(1)

    Public Property RW() As String
        Get
            Return _RW
        End Get
        Set(ByVal Value As String)
            If _RW <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RW))
                _RW = Value
            End If
        End Set
    End Property                                  ' char(1)

    Public Property RWName() As String
        Get
            Return _RWName
        End Get
        Set(ByVal Value As String)
            If _RWName <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RWName))
                _RWName = Value
            End If
        End Set
    End Property                          ' char(60)

    Public Property sRatePP() As String
        Get
            Return _sRatePP
        End Get
        Set(ByVal Value As String)
            If _sRatePP <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_sRatePP))
                _sRatePP = Value
            End If
        End Set
    End Property                          ' char(1)


    Public Property UpDown() As String
        Get
            Return _UpDown
        End Get
        Set(ByVal Value As String)
            If _UpDown <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_UpDown))
                _UpDown = Value
            End If
        End Set
    End Property                           ' char(1)


    ''' <summary>
    ''' True after Create has found a row or after a successful Save; it is set only inside this
    ''' class.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set

    End Property

    Private _Exist As Boolean = False

    ''' <summary>
    ''' Loads the row a list reader sits on, through the key-based Create. The reader is not moved.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As RatePerDayAccom
        ' Reads dr by column name, so the reader's result set must include ResNo, GuestNo and
        ' PostDate, and a null GuestNo or PostDate makes CInt throw. Each call issues a fresh
        ' retrieve, so loading a list this way costs one query per row.
        Return Create(dr(CN_ResNo).ToString, CInt(dr(CN_GuestNo)), CInt(dr(CN_PostDate)))
    End Function
    Public Shared Function Create(ByVal ResNo As String, ByVal GuestNo As Integer, ByVal PostDate As Integer) As RatePerDayAccom
        ' Create an instance of the entity class
        ' And populate it with data from DB
        Dim rc As DataTable = Nothing
        Try
            ' Any failure is passed to ProcessException. If that returns, rc stays Nothing and the
            ' key-only branch below runs, which gives the caller an Added object that looks new.
            rc = DAC.ExecuteDataTable(My.Resources.SP_RatePerDayAccomRetrieveByID, _
                                    Parameter(CN_GuestNo, GuestNo), Parameter(CN_PostDate, PostDate), Parameter(CN_ResNo, ResNo))
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RatePerDayAccom_Create error:  " & My.Resources.SP_RatePerDayAccomRetrieveByID.ToString)
        End Try
        Dim obj As New RatePerDayAccom()

        ' Only the first returned row is read; any further rows with the same key are ignored.
        If Not rc Is Nothing AndAlso rc.Rows.Count > 0 Then
            With rc.Rows(0)
                ' Each numeric column goes through CInt or CDec outside the Try, so a null in any
                ' of them throws to the caller before the object is returned.
                obj.GuestNo = CInt(.Item(CN_GuestNo))
                obj.PostDate = CInt(.Item(CN_PostDate))
                obj.ResNo = (.Item(CN_ResNo)).ToString()
                obj.Curr = (.Item(CN_Curr)).ToString()
                obj.CurrID = CInt(.Item(CN_CurrID))
                obj.Flex = (.Item(CN_Flex)).ToString()
                obj.lRAunqid = CInt(.Item(CN_lRAunqid))
                obj.Nearest = CDec(.Item(CN_Nearest))
                obj.PPrateNR = CDec(.Item(CN_PPrateNR))
                obj.ProfileID = CInt(.Item(CN_ProfileID))
                obj.Rate = CDec(.Item(CN_Rate))
                obj.RateAdult = CDec(.Item(CN_RateAdult))
                obj.RateC1 = CDec(.Item(CN_RateC1))
                obj.RateC2 = CDec(.Item(CN_RateC2))
                obj.RatePP = CDec(.Item(CN_RatePP))
                obj.RoomRateDesc = (.Item(CN_RoomRateDesc)).ToString()
                obj.RoomRateType = (.Item(CN_RoomRateType)).ToString()
                obj.RW = (.Item(CN_RW)).ToString()
                obj.RWName = (.Item(CN_RWName)).ToString()
                obj.sRatePP = (.Item(CN_sRatePP)).ToString()
                obj.UpDown = (.Item(CN_UpDown)).ToString()
                ' Runs after all twenty-one setters, which each reported Modified, so the loaded
                ' object ends up Unchanged.
                obj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            rc = Nothing
            obj.Exist = True
        Else
            ' The key is set through the setters before the state is set to Added, so Added is the
            ' last state reported. Every other field keeps its default, so Save on this object
            ' sends zero amounts and empty codes unless the caller fills them in.
            obj.GuestNo = GuestNo
            obj.PostDate = PostDate
            obj.ResNo = ResNo.ToString()
            obj.Exist = False
            obj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return obj
    End Function


    ''' <summary>
    ''' Returns True only when the procedure call completes. A SqlException is reported through
    ''' ProcessException and returns False. Any other exception is reported and also returns False.
    ''' </summary>
    Public Function Save() As Boolean
        Dim rc As DataTable

        Dim result As Boolean = False

        Try
            ' All twenty-one columns are sent with the state name whatever changed, so the
            ' procedure receives the full row each time.
            rc = DAC.ExecuteDataTable(My.Resources.SP_RatePerDayAccomSave, _
            Parameter(CN_GuestNo, GuestNo), _
            Parameter(CN_PostDate, PostDate), _
            Parameter(CN_ResNo, ResNo), _
            Parameter(CN_Curr, Curr), _
            Parameter(CN_CurrID, CurrID), _
            Parameter(CN_Flex, Flex), _
            Parameter(CN_lRAunqid, lRAunqid), _
            Parameter(CN_Nearest, Nearest), _
            Parameter(CN_PPrateNR, PPrateNR), _
            Parameter(CN_ProfileID, ProfileID), _
            Parameter(CN_Rate, Rate), _
            Parameter(CN_RateAdult, RateAdult), _
            Parameter(CN_RateC1, RateC1), _
            Parameter(CN_RateC2, RateC2), _
            Parameter(CN_RatePP, RatePP), _
            Parameter(CN_RoomRateDesc, RoomRateDesc), _
            Parameter(CN_RoomRateType, RoomRateType), _
            Parameter(CN_RW, RW), _
            Parameter(CN_RWName, RWName), _
            Parameter(CN_sRatePP, sRatePP), _
            Parameter(CN_UpDown, UpDown), _
            Parameter(CN_RowState, EntityState.ToString()))
            ' Reached only when the call did not throw. The object then reads Unchanged and Exist
            ' becomes True, even if Create had marked it Added.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            result = True
        Catch ex As SqlException
            ' Handle all SQL exceptions
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RatePerDayAccom_Save error:  " & My.Resources.SP_RatePerDayAccomSave.ToString)

        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RatePerDayAccom_Save error:  " & My.Resources.SP_RatePerDayAccomSave.ToString)
            ' The pending state is not reset on failure, so Save can be retried with the same data
            ' and state name.
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies every data column, plus CurrentUserName, onto rpd through rpd's setters. As a result,
    ''' rpd records Modified only for the columns whose values differ, and its Exist flag is
    ''' untouched. Any exception, including one from rpd being Nothing, is caught and dropped, and
    ''' any assignments made before it stay in place.
    ''' </summary>
    Public Sub CopyTo(ByVal rpd As RatePerDayAccom)
        Try
            rpd.Curr = Me.Curr
            rpd.CurrentUserName = Me.CurrentUserName
            rpd.CurrID = Me.CurrID
            rpd.Flex = Me.Flex
            ' The key columns are copied as well, so a Save on rpd afterwards sends this
            ' instance's key together with rpd's own state name.
            rpd.GuestNo = Me.GuestNo
            rpd.lRAunqid = Me.lRAunqid
            rpd.Nearest = Me.Nearest
            rpd.PostDate = Me.PostDate
            rpd.PPrateNR = Me.PPrateNR
            rpd.ProfileID = Me.ProfileID
            rpd.Rate = Me.Rate
            rpd.RateAdult = Me.RateAdult
            rpd.RateC1 = Me.RateC1
            rpd.RateC2 = Me.RateC2
            rpd.RatePP = Me.RatePP
            rpd.ResNo = Me.ResNo
            rpd.RoomRateDesc = Me.RoomRateDesc
            rpd.RoomRateType = Me.RoomRateType
            rpd.RW = Me.RW
            rpd.RWName = Me.RWName
            rpd.sRatePP = Me.sRatePP
            ' UpDown is the last column copied. If a new property is added to the class, it must
            ' be added here too, or the copy will leave it at rpd's old value.
            rpd.UpDown = Me.UpDown
        Catch ex As Exception
        End Try

    End Sub

End Class
