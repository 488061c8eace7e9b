Imports GMIIdac
Imports System.ComponentModel

''' <summary>
''' One declaration row keyed by CurrID, DeclareID and UserName. The private constructor means
''' instances come only from Create, which loads or starts a row. Save writes it back. Every public
''' setter marks the object Modified, but only when the value really changes.
''' </summary>
Public Class UserFCdeclare
    Inherits GMBObase

#Region "Attributes definition"
    ''' <summary>
    ''' These names are used both as the result columns read in Create and as the parameter names
    ''' sent in Save. A rename must match the stored procedure's columns and its parameters.
    ''' </summary>
    Private Const CN_CurrID As String = "CurrID"
    Private Const CN_DeclareID As String = "DeclareID"
    Private Const CN_UserName As String = "UserName"
    Private Const CN_BankDepID As String = "BankDepID"
    Private Const CN_CurrVal As String = "CurrVal"
    Private Const CN_CurrValDec As String = "CurrValDec"

    Private _CurrID As Integer = 0
    Private _DeclareID As Integer = 0
    Private _UserName As String = String.Empty
    Private _BankDepID As Integer = 0
    ''' <summary>
    ''' Nothing for a Decimal is simply 0D, so a new object starts with zero amounts.
    ''' </summary>
    Private _CurrVal As Decimal = Nothing
    Private _CurrValDec As Decimal = Nothing
    ''' <summary>
    ''' Exist is True after a row was found by Create or written by Save. Only this class can set
    ''' it.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

    Private Sub New()
    End Sub

#Region "Class properties"
    Public Property CurrID() As Integer
        Get
            Return _CurrID
        End Get
        Set(ByVal Value As Integer)
            ' State changes only on a real change. Assigning the same value leaves the current
            ' state alone, so an Added object stays Added.
            If _CurrID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CurrID = Value
            End If
        End Set
    End Property
    Public Property DeclareID() As Integer
        Get
            Return _DeclareID
        End Get
        Set(ByVal Value As Integer)
            If _DeclareID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeclareID = Value
            End If
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            ' In VB, string <> treats Nothing and an empty string as equal. Assigning Nothing over
            ' "" neither marks Modified nor replaces the field.
            If _UserName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property
    Public Property BankDepID() As Integer
        Get
            Return _BankDepID
        End Get
        Set(ByVal Value As Integer)
            If _BankDepID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BankDepID = Value
            End If
        End Set
    End Property
    Public Property CurrVal() As Decimal
        Get
            Return _CurrVal
        End Get
        Set(ByVal Value As Decimal)
            If _CurrVal <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CurrVal = Value
            End If
        End Set
    End Property
    Public Property CurrValDec() As Decimal
        Get
            Return _CurrValDec
        End Get
        Set(ByVal Value As Decimal)
            If _CurrValDec <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CurrValDec = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Browsable(False) hides this flag from property grids and other designer views that honour
    ''' the attribute.
    ''' </summary>
    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region "Class methods"
    ''' <summary>
    ''' Queries by all three keys and uses the first row returned. If nothing is returned, it gives
    ''' back a new object in the Added state that carries the three keys, so a later Save sends it
    ''' as a new row.
    ''' </summary>
    Public Shared Function Create(ByVal CurrID As Integer, ByVal DeclareID As Integer, ByVal UserName As String) As UserFCdeclare
        Dim dt As DataTable = Nothing
        Try
            Dim Query As String = My.Resources.SP_UserFCdeclareRetrieveByID

            Dim arParams(2) As SqlClient.SqlParameter
            arParams(0) = DAC.Parameter(CN_CurrID, CurrID)
            arParams(1) = DAC.Parameter(CN_DeclareID, DeclareID)
            arParams(2) = DAC.Parameter(CN_UserName, UserName)

            dt = DAC.ExecuteDataTable(Query, arParams)

        Catch ex As Exception
            ' A failed query is reported through ErrorHandler and not rethrown. dt then stays
            ' Nothing, and the caller gets a fresh Added object just as if no row existed.
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "UserFCdeclare_Create error: " & My.Resources.SP_UserFCdeclareRetrieveByID)
        End Try

        Dim result As UserFCdeclare = New UserFCdeclare
        ' Only the first row is used. Any further rows with the same keys are ignored.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)

            ' These conversions run outside the Try. A DBNull in any of these columns makes CInt
            ' or CDec throw straight to the caller.
            result.CurrID = CInt(row.Item(CN_CurrID))
            result.DeclareID = CInt(row.Item(CN_DeclareID))
            result.UserName = row.Item(CN_UserName).ToString
            result.BankDepID = CInt(row.Item(CN_BankDepID))
            result.CurrVal = CDec(row.Item(CN_CurrVal))
            result.CurrValDec = CDec(row.Item(CN_CurrValDec))

            ' Each setter above has flagged the object Modified. Calling this after all the
            ' assignments replaces that flag with Nothing (the enum's default value), so a freshly
            ' loaded object does not look edited. Moving it earlier would leave Modified in place.
            result.DataStateChanged(Nothing)
            row = Nothing
            result.Exist = True
        Else
            ' The key setters may mark Modified. The Added call below must stay after them so it
            ' wins. BankDepID, CurrVal and CurrValDec stay at 0.
            result.CurrID = CurrID
            result.DeclareID = DeclareID
            result.UserName = UserName.ToString
            result.Exist = False
            result.DataStateChanged(EntityStateEnum.Added)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Sends every field plus the current state name to the save procedure. Returns True if the
    ''' call did not throw and False after reporting any exception.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim result As Boolean = False
        Try
            Dim Query As String = My.Resources.SP_UserFCdeclareSave

            Dim arParams(6) As SqlClient.SqlParameter
            arParams(0) = DAC.Parameter(CN_CurrID, CurrID)
            arParams(1) = DAC.Parameter(CN_DeclareID, DeclareID)
            arParams(2) = DAC.Parameter(CN_UserName, UserName)
            arParams(3) = DAC.Parameter(CN_BankDepID, BankDepID)
            arParams(4) = DAC.Parameter(CN_CurrVal, CurrVal)
            arParams(5) = DAC.Parameter(CN_CurrValDec, CurrValDec)
            ' EntityState.ToString sends the enum member's name, for example "Added" or
            ' "Modified", so the procedure receives the object's state as text.
            arParams(6) = DAC.Parameter(CN_RowState, EntityState.ToString)

            ' The returned table is not read here. Success is judged only by the absence of an
            ' exception.
            dt = DAC.ExecuteDataTable(Query, arParams)
            ' These lines run only when the call succeeded. A failed save keeps its earlier state
            ' and Exist value, so it can be retried with the same Added or Modified state.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            result = True
        Catch ex As SqlClient.SqlException
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "UserFCdeclare_Create error: " & My.Resources.SP_UserFCdeclareSave)
            result = False
        Catch ex As Exception
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "UserFCdeclare_Create error: " & My.Resources.SP_UserFCdeclareSave)
            result = False
        End Try
        Return result
    End Function

#End Region

End Class
''' <summary>
''' A login user keyed by HotelUserName. It holds an access level, four Y/N permission flags stored
''' as text, and a password column, and follows the same Create/Save and change-tracking pattern.
''' RealPassword reads and writes a separately encoded copy in an Options record instead of a field.
''' </summary>
Public Class Users
    Inherits GMBObase

#Region "Attributes definition"
    Private Const CN_HotelUserName As String = "HotelUserName"
    Private Const CN_AccessLevel As String = "AccessLevel"
    Private Const CN_AlloweResWatch As String = "AlloweResWatch"
    Private Const CN_AllowResCheckIn As String = "AllowResCheckIn"
    Private Const CN_AllowResCheckOut As String = "AllowResCheckOut"
    Private Const CN_AllowResCreate As String = "AllowResCreate"
    Private Const CN_FullName As String = "FullName"
    Private Const CN_UserNo As String = "UserNo"
    Private Const CN_UserPassword As String = "UserPassword"

    Private _HotelUserName As String = String.Empty
    Private _AccessLevel As Short = 0
    ''' <summary>
    ''' The four permission fields hold raw text from the database. The b-prefixed properties
    ''' convert them to Boolean values and back.
    ''' </summary>
    Private _AlloweResWatch As String = String.Empty
    Private _AllowResCheckIn As String = String.Empty
    Private _AllowResCheckOut As String = String.Empty
    Private _AllowResCreate As String = String.Empty
    Private _FullName As String = String.Empty
    Private _UserNo As Integer = 0
    Private _UserPassword As String = String.Empty

    Private _Exist As Boolean = False

    ''' <summary>
    ''' PrivilagedUser is neither loaded by Create nor sent by Save. It lives only in memory, and
    ''' setting it does not change the entity state.
    ''' </summary>
    Private _PrivilagedUser As Boolean = False
    Private _RealPassword As String = String.Empty
#End Region

    Private Sub New()
    End Sub

#Region "Class properties"
    Public Property HotelUserName() As String
        Get
            Return _HotelUserName
        End Get
        Set(ByVal Value As String)
            If _HotelUserName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _HotelUserName = Value
            End If
        End Set
    End Property

    Public Property AccessLevel() As Short
        Get
            Return _AccessLevel
        End Get
        Set(ByVal Value As Short)
            If _AccessLevel <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccessLevel = Value
            End If
        End Set
    End Property

    Public Property AlloweResWatch() As String
        Get
            Return _AlloweResWatch
        End Get
        Set(ByVal Value As String)
            If _AlloweResWatch <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AlloweResWatch = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when the field is exactly "Y". An empty or "N" value reads False. The setter
    ''' writes "Y" or "N" through the string property, so change tracking applies. Setting False on
    ''' an empty field stores "N" and marks Modified.
    ''' </summary>
    Public Property bAlloweResWatch() As Boolean
        Get
            Dim result As Boolean = False
            If _AlloweResWatch = "Y" Then result = True
            Return result
        End Get
        Set(ByVal Value As Boolean)
            Dim result As String = "N"
            If Value = True Then result = "Y"
            AlloweResWatch = result
        End Set
    End Property


    Public Property AllowResCheckIn() As String
        Get
            Return _AllowResCheckIn
        End Get
        Set(ByVal Value As String)
            If _AllowResCheckIn <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AllowResCheckIn = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping as bAlloweResWatch, applied to AllowResCheckIn.
    ''' </summary>
    Public Property bAllowResCheckIn() As Boolean
        Get
            Dim result As Boolean = False
            If _AllowResCheckIn = "Y" Then result = True
            Return result
        End Get
        Set(ByVal Value As Boolean)
            Dim result As String = "N"
            If Value = True Then result = "Y"
            AllowResCheckIn = result
        End Set
    End Property

    Public Property AllowResCheckOut() As String
        Get
            Return _AllowResCheckOut
        End Get
        Set(ByVal Value As String)
            If _AllowResCheckOut <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AllowResCheckOut = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping, applied to AllowResCheckOut.
    ''' </summary>
    Public Property bAllowResCheckOut() As Boolean
        Get
            Dim result As Boolean = False
            If _AllowResCheckOut = "Y" Then result = True
            Return result
        End Get
        Set(ByVal Value As Boolean)
            Dim result As String = "N"
            If Value = True Then result = "Y"
            AllowResCheckOut = result
        End Set
    End Property

    Public Property AllowResCreate() As String
        Get
            Return _AllowResCreate
        End Get
        Set(ByVal Value As String)
            If _AllowResCreate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AllowResCreate = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping, applied to AllowResCreate.
    ''' </summary>
    Public Property bAllowResCreate() As Boolean
        Get
            Dim result As Boolean = False
            If _AllowResCreate = "Y" Then result = True
            Return result
        End Get
        Set(ByVal Value As Boolean)
            Dim result As String = "N"
            If Value = True Then result = "Y"
            AllowResCreate = result
        End Set
    End Property

    Public Property FullName() As String
        Get
            Return _FullName
        End Get
        Set(ByVal Value As String)
            If _FullName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _FullName = Value
            End If
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return _UserNo
        End Get
        Set(ByVal Value As Integer)
            If _UserNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UserNo = Value
            End If
        End Set
    End Property

    Public Property UserPassword() As String
        Get
            Return _UserPassword
        End Get
        Set(ByVal Value As String)
            If _UserPassword <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UserPassword = Value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    <Browsable(False)> Public Property PrivilagedUser() As Boolean
        Get
            Return _PrivilagedUser
        End Get

        Set(ByVal Value As Boolean)
            _PrivilagedUser = Value
        End Set
    End Property

    ''' <summary>
    ''' No field backs this property. Each get and set loads the Options record built from "GIval"
    ''' and the current UserNo, so UserNo must be set first. A user not found by Create has UserNo
    ''' 0.
    ''' </summary>
    Public Property RealPassword() As String
        ' this procedure gets the password in readable  format
        Get
            Dim pass As String
            Dim sPass As String = String.Empty
            Dim myOption As Options = Options.Create("GIval", UserNo)
            pass = myOption.AuxS1
            ' Decoding takes AuxS1 three digits at a time and turns each group into the character
            ' with that code. For example, "098097" gives "b" then "a", which is "ba". If the
            ' length is not a multiple of three, Substring throws, and a group that is not digits
            ' makes CInt throw.
            For i As Integer = 0 To pass.Length - 1 Step 3

                sPass = sPass & Chr(CInt(pass.Substring(i, 3)))
            Next
            ' Reversing undoes the reversal done by the setter, so the example "ba" comes back as
            ' "ab".
            sPass = StrReverse(sPass)
            Return sPass
        End Get
        Set(ByVal value As String)
            '    this procedure stores the password to the database

            Dim pass As String = StrReverse(value)
            Dim ascPass As String = String.Empty
            ' Each character of the reversed value becomes its Asc code, zero-padded to three
            ' digits. For example, "ab" is reversed to "ba" and stored as "098097", the same
            ' format the getter reads back.
            For i As Integer = 0 To pass.Length - 1
                ascPass = ascPass & Microsoft.VisualBasic.Format(Asc(pass.Substring(i, 1)), "000")
            Next
            Dim myOption As Options = Options.Create("GIval", UserNo)
            myOption.AuxS1 = ascPass
            ' The Options record is saved at once, separately from Users.Save. This setter does
            ' not touch this object's entity state.
            myOption.Save()
        End Set
    End Property

#End Region
#Region "Class methods"
    ''' <summary>
    ''' Looks up one user by name and fills it from the first row. For "EOD", no query runs, so dt
    ''' stays Nothing and the Else branch returns a new Added user named EOD with Exist False. A
    ''' failed query ends the same way.
    ''' </summary>
    Public Shared Function Create(ByVal HotelUserName As String) As Users
        Dim dt As DataTable = Nothing
        ' added this if to prevent login to EOD
        If HotelUserName = "EOD" Then

        Else
            Try
                Dim Query As String = My.Resources.SP_UsersRetrieveByID

                Dim arParams(0) As SqlClient.SqlParameter
                arParams(0) = DAC.Parameter(CN_HotelUserName, HotelUserName)

                dt = DAC.ExecuteDataTable(Query, arParams)

            Catch ex As Exception
                Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, mEx, "Users_Create error: " & My.Resources.SP_UsersRetrieveByID)
            End Try
        End If

        Dim result As Users = New Users
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)
            result.HotelUserName = row.Item(CN_HotelUserName).ToString
            ' The access level is converted to Short. A value outside the Short range, or a
            ' DBNull, throws here, outside the Try, to the caller.
            result.AccessLevel = CType(row.Item(CN_AccessLevel), Short)
            result.AlloweResWatch = row.Item(CN_AlloweResWatch).ToString
            result.AllowResCheckIn = row.Item(CN_AllowResCheckIn).ToString
            result.AllowResCheckOut = row.Item(CN_AllowResCheckOut).ToString
            result.AllowResCreate = row.Item(CN_AllowResCreate).ToString
            result.FullName = row.Item(CN_FullName).ToString
            result.UserNo = CInt(row.Item(CN_UserNo))
            result.UserPassword = row.Item(CN_UserPassword).ToString
            ' Clears the Modified flag that the setters above raised. It must come after all of
            ' them.
            result.DataStateChanged(Nothing)
            row = Nothing
            result.Exist = True
        Else
            ' Only the name is kept. UserNo stays 0 and the permission fields stay empty, so every
            ' b-prefixed flag reads False until set.
            result.HotelUserName = HotelUserName.ToString
            result.Exist = False
            result.DataStateChanged(EntityStateEnum.Added)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Sends all nine columns and the state name. UserPassword goes exactly as held, while
    ''' RealPassword is stored separately through Options.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim result As Boolean = False
        Try
            Dim Query As String = My.Resources.SP_UsersSave

            Dim arParams(9) As SqlClient.SqlParameter
            arParams(0) = DAC.Parameter(CN_HotelUserName, HotelUserName)
            arParams(1) = DAC.Parameter(CN_AccessLevel, AccessLevel)
            arParams(2) = DAC.Parameter(CN_AlloweResWatch, AlloweResWatch)
            arParams(3) = DAC.Parameter(CN_AllowResCheckIn, AllowResCheckIn)
            arParams(4) = DAC.Parameter(CN_AllowResCheckOut, AllowResCheckOut)
            arParams(5) = DAC.Parameter(CN_AllowResCreate, AllowResCreate)
            arParams(6) = DAC.Parameter(CN_FullName, FullName)
            arParams(7) = DAC.Parameter(CN_UserNo, UserNo)
            arParams(8) = DAC.Parameter(CN_UserPassword, UserPassword)
            arParams(9) = DAC.Parameter(CN_RowState, EntityState.ToString)

            dt = DAC.ExecuteDataTable(Query, arParams)
            ' Reached only if the procedure call did not throw. After that, the object counts as
            ' saved and existing.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            result = True
        Catch ex As SqlClient.SqlException
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "Users_Create error: " & My.Resources.SP_UsersSave)
            result = False
        Catch ex As Exception
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "Users_Create error: " & My.Resources.SP_UsersSave)
            result = False
        End Try
        Return result
    End Function

#End Region

End Class
''' <summary>
''' A summary row keyed by an integer UnqID, holding account, department, reservation, room, guest
''' and amount details. Create loads it and Save writes it. When a new row is saved, the key the
''' database returns replaces the local UnqID.
''' </summary>
Public Class UserSummary

    Inherits GMBObase

#Region "Attributes definition"

    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AccountNumber As String = "AccountNumber"
    Private Const CN_AmountInclVAT As String = "AmountInclVAT"
    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_Initials As String = "Initials"
    Private Const CN_ITDate As String = "ITDate"
    Private Const CN_PCid As String = "PCid"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_Surname As String = "Surname"
    Private Const CN_UnitRate As String = "UnitRate"
    Private Const CN_Units As String = "Units"
    Private Const CN_UserName As String = "UserName"

    Private _UnqID As Integer = 0
    Private _AccountNumber As String = String.Empty
    Private _AmountInclVAT As Decimal = Nothing
    Private _DeptName As String = String.Empty
    Private _Initials As String = String.Empty
    ''' <summary>
    ''' The date starts at the shared DefaultDate value rather than Date's own default.
    ''' </summary>
    Private _ITDate As Date = DefaultDate
    Private _PCid As String = String.Empty
    Private _ResNumber As String = String.Empty
    Private _RoomName As String = String.Empty
    Private _Surname As String = String.Empty
    Private _UnitRate As Decimal = Nothing
    Private _Units As Integer = 0
    Private _UserName As String = String.Empty

#End Region

    Private _Exist As Boolean = False

    Private Sub New()
    End Sub

#Region "Class properties"

    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            If _UnqID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal Value As String)
            If _AccountNumber <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccountNumber = Value
            End If
        End Set
    End Property

    Public Property AmountInclVAT() As Decimal
        Get
            Return _AmountInclVAT
        End Get
        Set(ByVal Value As Decimal)
            If _AmountInclVAT <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AmountInclVAT = Value
            End If
        End Set
    End Property

    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal Value As String)
            If _DeptName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = Value
            End If
        End Set
    End Property

    Public Property Initials() As String
        Get
            Return _Initials
        End Get
        Set(ByVal Value As String)
            If _Initials <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Initials = Value
            End If
        End Set
    End Property

    Public Property ITDate() As Date
        Get
            Return _ITDate
        End Get
        Set(ByVal Value As Date)
            If _ITDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ITDate = Value
            End If
        End Set
    End Property

    Public Property PCid() As String
        Get
            Return _PCid
        End Get
        Set(ByVal Value As String)
            If _PCid <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PCid = Value
            End If
        End Set
    End Property

    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal Value As String)
            If _ResNumber <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = Value
            End If
        End Set
    End Property

    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal Value As String)
            If _RoomName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = Value
            End If
        End Set
    End Property

    Public Property Surname() As String
        Get
            Return _Surname
        End Get
        Set(ByVal Value As String)
            If _Surname <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Surname = Value
            End If
        End Set
    End Property

    Public Property UnitRate() As Decimal
        Get
            Return _UnitRate
        End Get
        Set(ByVal Value As Decimal)
            If _UnitRate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnitRate = Value
            End If
        End Set
    End Property

    Public Property Units() As Integer
        Get
            Return _Units
        End Get
        Set(ByVal Value As Integer)
            If _Units <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region "Class methods"

    ''' <summary>
    ''' Loads one summary by UnqID from the first returned row. If nothing is returned or the query
    ''' fails, it gives back a new Added object holding only that UnqID.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As UserSummary
        Dim dt As DataTable = Nothing
        Try
            Dim Query As String = My.Resources.SP_UserSummaryRetrieveByID

            Dim arParams(0) As SqlClient.SqlParameter
            arParams(0) = DAC.Parameter(CN_UnqID, UnqID)

            dt = DAC.ExecuteDataTable(Query, arParams)

        Catch ex As Exception
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "UserSummary_Create error: " & My.Resources.SP_UserSummaryRetrieveByID)
        End Try

        Dim result As UserSummary = New UserSummary
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)
            ' Every conversion here runs outside the Try. A DBNull in any numeric or date column
            ' makes CInt, CDec or CDate throw to the caller.
            result.UnqID = CInt(row.Item(CN_UnqID))
            result.AccountNumber = row.Item(CN_AccountNumber).ToString
            result.AmountInclVAT = CDec(row.Item(CN_AmountInclVAT))
            result.DeptName = row.Item(CN_DeptName).ToString
            result.Initials = row.Item(CN_Initials).ToString
            result.ITDate = CDate(row.Item(CN_ITDate))
            result.PCid = row.Item(CN_PCid).ToString
            result.ResNumber = row.Item(CN_ResNumber).ToString
            result.RoomName = row.Item(CN_RoomName).ToString
            result.Surname = row.Item(CN_Surname).ToString
            result.UnitRate = CDec(row.Item(CN_UnitRate))
            result.Units = CInt(row.Item(CN_Units))
            result.UserName = row.Item(CN_UserName).ToString
            ' Resets the Modified flag raised by the setters above, so a freshly loaded summary
            ' reads as not edited.
            result.DataStateChanged(Nothing)
            row = Nothing
            result.Exist = True
        Else
            ' All other fields keep their defaults: empty text, zero amounts and DefaultDate.
            result.UnqID = UnqID
            result.Exist = False
            result.DataStateChanged(EntityStateEnum.Added)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Writes all thirteen fields plus the state name. For a new row, it also takes the key the
    ''' procedure returns.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim result As Boolean = False
        Try
            Dim Query As String = My.Resources.SP_UserSummarySave

            Dim arParams(13) As SqlClient.SqlParameter
            arParams(0) = DAC.Parameter(CN_UnqID, UnqID)
            arParams(1) = DAC.Parameter(CN_AccountNumber, AccountNumber)
            arParams(2) = DAC.Parameter(CN_AmountInclVAT, AmountInclVAT)
            arParams(3) = DAC.Parameter(CN_DeptName, DeptName)
            arParams(4) = DAC.Parameter(CN_Initials, Initials)
            arParams(5) = DAC.Parameter(CN_ITDate, ITDate)
            arParams(6) = DAC.Parameter(CN_PCid, PCid)
            arParams(7) = DAC.Parameter(CN_ResNumber, ResNumber)
            arParams(8) = DAC.Parameter(CN_RoomName, RoomName)
            arParams(9) = DAC.Parameter(CN_Surname, Surname)
            arParams(10) = DAC.Parameter(CN_UnitRate, UnitRate)
            arParams(11) = DAC.Parameter(CN_Units, Units)
            arParams(12) = DAC.Parameter(CN_UserName, UserName)
            arParams(13) = DAC.Parameter(CN_RowState, EntityState.ToString)

            dt = DAC.ExecuteDataTable(Query, arParams)
            ' The state must be checked before DataStateChanged(Unchanged) below, or the Added
            ' case would never be seen. If an Added save returns an empty table, Rows(0) throws,
            ' the general Catch returns False, and the object stays Added.
            If EntityState = EntityStateEnum.Added Then
                ' Assigning through the property may mark Modified. The next line immediately
                ' replaces that with Unchanged.
                UnqID = CInt(dt.Rows(0).Item(CN_UnqID))
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            result = True
        Catch ex As SqlClient.SqlException
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "UserSummary_Create error: " & My.Resources.SP_UserSummarySave)
            result = False
        Catch ex As Exception
            Dim mEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, mEx, "UserSummary_Create error: " & My.Resources.SP_UserSummarySave)
            result = False
        End Try
        Return result
    End Function
#End Region

End Class
