' Loads and saves one row of a table keyed by the integer UnqID, through a retrieve procedure and
' a save procedure named in the project resources. Create runs the retrieve procedure and either
' copies the first returned row into a new entity marked Unchanged with Exist True, or sets only
' UnqID and marks it Added with Exist False. Property setters report Modified to the base class
' when a value changes. The seven weekday properties read and rebuild single characters of the
' AvailDOW string, and DOWclear resets that string to all N. Save sends every column plus the
' entity state name, reads UnqID back from the result when the entity was Added, and then resets
' the state to Unchanged.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports RalveRel.GMsecurity
Imports GMIIdac
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class RatePlan
    Inherits GMBObase

    ''' <summary>
    ''' Used both as stored procedure parameter names and as result column names, so spellings such
    ''' as AdditinalG must match the database exactly.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AdditinalG As String = "AdditinalG"
    Private Const CN_AgeQualify As String = "AgeQualify"
    Private Const CN_AmtAfterTax As String = "AmtAfterTax"
    Private Const CN_AmtBeforeTax As String = "AmtBeforeTax"
    Private Const CN_AvailDOW As String = "AvailDOW"
    Private Const CN_CurrCode As String = "CurrCode"
    Private Const CN_DBid As String = "DBid"
    Private Const CN_DecPlaces As String = "DecPlaces"
    Private Const CN_MaxGuests As String = "MaxGuests"
    Private Const CN_NoGuests As String = "NoGuests"
    Private Const CN_RatePlansID As String = "RatePlansID"
    Private Const CN_RoomType As String = "RoomType"
    Private Const CN_TaxAmt As String = "TaxAmt"

    ''' <summary>
    ''' These defaults survive a not-found Create, which sets only UnqID. That leaves AvailDOW
    ''' empty.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AdditinalG As String = String.Empty
    Private _AgeQualify As String = String.Empty
    Private _AmtAfterTax As Decimal = 0.0
    Private _AmtBeforeTax As Decimal = 0.0
    Private _AvailDOW As String = String.Empty
    Private _CurrCode As String = String.Empty
    Private _DBid As Integer = 0
    Private _DecPlaces As Integer = 0
    Private _MaxGuests As Integer = 0
    Private _NoGuests As Integer = 0
    Private _RatePlansID As Integer = 0
    Private _RoomType As String = String.Empty
    Private _TaxAmt As Decimal = 0.0
    Private _Exist As Boolean = False

    ''' <summary>
    ''' Only reachable from inside the class, so code outside the class obtains instances through
    ''' Create.
    ''' </summary>
    Private Sub New()
    End Sub

    ' entity property implentations

    Public Property UnqID As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' As in every column property here, state is reported only on a real change, and it is
            ' reported before the field is written.
            If _UnqID <> Value Then
                Dim key As String = CN_UnqID
                Me.DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Public Property AdditinalG As String
        Get
            Return _AdditinalG
        End Get
        Set(ByVal Value As String)
            If _AdditinalG <> Value Then
                Dim key As String = CN_AdditinalG
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AdditinalG = Value
            End If
        End Set
    End Property

    Public Property AgeQualify As String
        Get
            Return _AgeQualify
        End Get
        Set(ByVal Value As String)
            If _AgeQualify <> Value Then
                Dim key As String = CN_AgeQualify
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AgeQualify = Value
            End If
        End Set
    End Property

    Public Property AmtAfterTax As Decimal
        Get
            Return _AmtAfterTax
        End Get
        Set(ByVal Value As Decimal)
            If _AmtAfterTax <> Value Then
                Dim key As String = CN_AmtAfterTax
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AmtAfterTax = Value
            End If
        End Set
    End Property

    Public Property AmtBeforeTax As Decimal
        Get
            Return _AmtBeforeTax
        End Get
        Set(ByVal Value As Decimal)
            If _AmtBeforeTax <> Value Then
                Dim key As String = CN_AmtBeforeTax
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AmtBeforeTax = Value
            End If
        End Set
    End Property

    Public Property AvailDOW As String
        Get
            Return _AvailDOW
        End Get
        Set(ByVal Value As String)
            ' The weekday setters always assign their rebuilt string here. If AvailDOW is exactly
            ' seven characters, setting a day to the flag it already has produces an equal string,
            ' so nothing is reported.
            If _AvailDOW <> Value Then
                Dim key As String = CN_AvailDOW
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AvailDOW = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads character 0 of AvailDOW, and only Y reads as True, so N, a space or any other
    ''' character reads False. The getter needs at least one character and the setter at least
    ''' seven, or Substring throws ArgumentOutOfRangeException; an empty AvailDOW fails both.
    ''' </summary>
    Public Property Mon As Boolean
        Get
            Mon = False
            If _AvailDOW.Substring(0, 1) = "Y" Then Mon = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                ' The weekday setters write through AvailDOW, so a change marks the entity
                ' Modified. Each rebuilds exactly seven characters and drops anything past the
                ' seventh.
                AvailDOW = "N" + _AvailDOW.Substring(1, 6)
            Else
                AvailDOW = "Y" + _AvailDOW.Substring(1, 6)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Character 1. Example: with AvailDOW YNYYNNN, Tue = True keeps Substring(0, 1) Y, inserts Y,
    ''' then appends Substring(2, 5) YYNNN, giving YYYYNNN.
    ''' </summary>
    Public Property Tue As Boolean
        Get
            Tue = False
            If _AvailDOW.Substring(1, 1) = "Y" Then Tue = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AvailDOW = _AvailDOW.Substring(0, 1) + "N" + _AvailDOW.Substring(2, 5)
            Else
                AvailDOW = _AvailDOW.Substring(0, 1) + "Y" + _AvailDOW.Substring(2, 5)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Character 2. The getter needs at least three characters, and the setter keeps the first two,
    ''' writes the flag, then appends the four characters at indices 3 to 6.
    ''' </summary>
    Public Property Wed As Boolean
        Get
            Wed = False
            If _AvailDOW.Substring(2, 1) = "Y" Then Wed = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AvailDOW = _AvailDOW.Substring(0, 2) + "N" + _AvailDOW.Substring(3, 4)
            Else
                AvailDOW = _AvailDOW.Substring(0, 2) + "Y" + _AvailDOW.Substring(3, 4)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Character 3; the setter keeps three characters before the flag and three after it.
    ''' </summary>
    Public Property Thur As Boolean
        Get
            Thur = False
            If _AvailDOW.Substring(3, 1) = "Y" Then Thur = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AvailDOW = _AvailDOW.Substring(0, 3) + "N" + _AvailDOW.Substring(4, 3)
            Else
                AvailDOW = _AvailDOW.Substring(0, 3) + "Y" + _AvailDOW.Substring(4, 3)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Character 4. Example: with AvailDOW NNNNYYY, Fri = False gives NNNN plus N plus Substring(5,
    ''' 2) YY, which is NNNNNYY.
    ''' </summary>
    Public Property Fri As Boolean
        Get
            Fri = False
            If _AvailDOW.Substring(4, 1) = "Y" Then Fri = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AvailDOW = _AvailDOW.Substring(0, 4) + "N" + _AvailDOW.Substring(5, 2)
            Else
                AvailDOW = _AvailDOW.Substring(0, 4) + "Y" + _AvailDOW.Substring(5, 2)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Character 5; the setter keeps indices 0 to 4 and index 6 around the new flag.
    ''' </summary>
    Public Property Sat As Boolean
        Get
            Sat = False
            If _AvailDOW.Substring(5, 1) = "Y" Then Sat = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AvailDOW = _AvailDOW.Substring(0, 5) + "N" + _AvailDOW.Substring(6, 1)
            Else
                AvailDOW = _AvailDOW.Substring(0, 5) + "Y" + _AvailDOW.Substring(6, 1)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Character 6, the last, so this getter needs all seven characters. The setter keeps only the
    ''' first six and appends the flag.
    ''' </summary>
    Public Property Sun As Boolean
        Get
            Sun = False
            If _AvailDOW.Substring(6, 1) = "Y" Then Sun = True
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AvailDOW = _AvailDOW.Substring(0, 6) + "N"
            Else
                AvailDOW = _AvailDOW.Substring(0, 6) + "Y"
            End If

        End Set
    End Property


    Public Property CurrCode As String
        Get
            Return _CurrCode
        End Get
        Set(ByVal Value As String)
            If _CurrCode <> Value Then
                Dim key As String = CN_CurrCode
                Me.DataStateChanged(EntityStateEnum.Modified)
                _CurrCode = Value
            End If
        End Set
    End Property

    Public Property DBid As Integer
        Get
            Return _DBid
        End Get
        Set(ByVal Value As Integer)
            If _DBid <> Value Then
                Dim key As String = CN_DBid
                Me.DataStateChanged(EntityStateEnum.Modified)
                _DBid = Value
            End If
        End Set
    End Property

    Public Property DecPlaces As Integer
        Get
            Return _DecPlaces
        End Get
        Set(ByVal Value As Integer)
            If _DecPlaces <> Value Then
                Dim key As String = CN_DecPlaces
                Me.DataStateChanged(EntityStateEnum.Modified)
                _DecPlaces = Value
            End If
        End Set
    End Property

    Public Property MaxGuests As Integer
        Get
            Return _MaxGuests
        End Get
        Set(ByVal Value As Integer)
            If _MaxGuests <> Value Then
                Dim key As String = CN_MaxGuests
                Me.DataStateChanged(EntityStateEnum.Modified)
                _MaxGuests = Value
            End If
        End Set
    End Property

    Public Property NoGuests As Integer
        Get
            Return _NoGuests
        End Get
        Set(ByVal Value As Integer)
            If _NoGuests <> Value Then
                Dim key As String = CN_NoGuests
                Me.DataStateChanged(EntityStateEnum.Modified)
                _NoGuests = Value
            End If
        End Set
    End Property

    Public Property RatePlansID As Integer
        Get
            Return _RatePlansID
        End Get
        Set(ByVal Value As Integer)
            If _RatePlansID <> Value Then
                Dim key As String = CN_RatePlansID
                Me.DataStateChanged(EntityStateEnum.Modified)
                _RatePlansID = Value
            End If
        End Set
    End Property

    Public Property RoomType As String
        Get
            Return _RoomType
        End Get
        Set(ByVal Value As String)
            If _RoomType <> Value Then
                Dim key As String = CN_RoomType
                Me.DataStateChanged(EntityStateEnum.Modified)
                _RoomType = Value
            End If
        End Set
    End Property

    Public Property TaxAmt As Decimal
        Get
            Return _TaxAmt
        End Get
        Set(ByVal Value As Decimal)
            If _TaxAmt <> Value Then
                Dim key As String = CN_TaxAmt
                Me.DataStateChanged(EntityStateEnum.Modified)
                _TaxAmt = Value
            End If
        End Set
    End Property

    ' **** BEGIN PROTECTED PROPERTIES NOT GENERATED ***

    Public Property Exist As Boolean
        Get
            ' Its setter is private, so only Create and Save change it, and it becomes True once a
            ' row was loaded or a save completed.
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ' SHARED (low-level) METHOD to retrieve RatePlan
    Public Shared Function Create(ByVal UnqID As Integer) As RatePlan
        Dim dt As DataTable = Nothing
        Try
            ' setup parameters for stored procedure
            Dim sp As String = My.Resources.SP_RatePlanRetrieveByID
            ' The bound 0 is the last index, so this array holds a single parameter.
            Dim args(0) As SqlParameter
            args(0) = Parameter(CN_UnqID, UnqID)
            ' execute SP
            dt = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            Dim handler As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, handler, "RatePlan_Create error: " & My.Resources.SP_RatePlanRetrieveByID.ToString())
        End Try

        ' allocate New instance of our business entity.
        Dim ret As New RatePlan()


        ' A missing table and zero rows both take the not-found branch; when there are several
        ' rows, only the first is read.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' should contain just one row since UnqID was the primary key
            Dim row As DataRow = dt.Rows(0)

            ' retrieve the field values
            ret.UnqID = CType(row.Item(CN_UnqID), Integer)
            ' Each of these setters reports Modified as it replaces a default, which is why the
            ' state is reset to Unchanged only after the last field is copied.
            ret.AdditinalG = row.Item(CN_AdditinalG).ToString()
            ret.AgeQualify = row.Item(CN_AgeQualify).ToString()
            ' Decimal and Integer columns are converted with CType, which throws on a database
            ' NULL, while string columns use ToString, which turns NULL into an empty string.
            ' These reads are outside the Try, so such errors reach the caller directly.
            ret.AmtAfterTax = CType(row.Item(CN_AmtAfterTax), Decimal)
            ret.AmtBeforeTax = CType(row.Item(CN_AmtBeforeTax), Decimal)
            ' Loaded as stored with no length check, so the weekday properties work only if the
            ' stored value has at least seven characters.
            ret.AvailDOW = row.Item(CN_AvailDOW).ToString()
            ret.CurrCode = row.Item(CN_CurrCode).ToString()
            ret.DBid = CType(row.Item(CN_DBid), Integer)
            ret.DecPlaces = CType(row.Item(CN_DecPlaces), Integer)
            ret.MaxGuests = CType(row.Item(CN_MaxGuests), Integer)
            ret.NoGuests = CType(row.Item(CN_NoGuests), Integer)
            ret.RatePlansID = CType(row.Item(CN_RatePlansID), Integer)
            ret.RoomType = row.Item(CN_RoomType).ToString()
            ret.TaxAmt = CType(row.Item(CN_TaxAmt), Decimal)

            ' initialize the current state of our business entity
            ret.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            ret.Exist = True
        Else
            ' record not found.  instantiate a default instance
            ret.UnqID = UnqID

            ' create new entity                 
            ret.Exist = False
            ' Every field other than UnqID keeps its default, so AvailDOW stays empty and the
            ' weekday properties throw until AvailDOW is assigned or DOWclear is called.
            ret.DataStateChanged(EntityStateEnum.Added)
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Returns True only when the procedure ran and, for an Added entity, UnqID was read back. Any
    ''' exception is handed to ErrorHandler.ProcessException, and the method returns False instead
    ''' of throwing.
    ''' </summary>
    Public Function Save() As Boolean

        Dim dt As DataTable
        Dim ret As Boolean = False
        Try
            ' setup parameters for stored procedure
            Dim sp As String = My.Resources.SP_RatePlanSave

            ' Fifteen parameters at indices 0 to 14: the fourteen columns in constant order, then
            ' the current state name, for example Added for an entity from a not-found Create.
            Dim args(14) As SqlParameter

            args(0) = Parameter(CN_UnqID, UnqID)
            args(1) = Parameter(CN_AdditinalG, AdditinalG)
            args(2) = Parameter(CN_AgeQualify, AgeQualify)
            args(3) = Parameter(CN_AmtAfterTax, AmtAfterTax)
            args(4) = Parameter(CN_AmtBeforeTax, AmtBeforeTax)
            args(5) = Parameter(CN_AvailDOW, AvailDOW)
            args(6) = Parameter(CN_CurrCode, CurrCode)
            args(7) = Parameter(CN_DBid, DBid)
            args(8) = Parameter(CN_DecPlaces, DecPlaces)
            args(9) = Parameter(CN_MaxGuests, MaxGuests)
            args(10) = Parameter(CN_NoGuests, NoGuests)
            args(11) = Parameter(CN_RatePlansID, RatePlansID)
            args(12) = Parameter(CN_RoomType, RoomType)
            args(13) = Parameter(CN_TaxAmt, TaxAmt)
            args(14) = Parameter(CN_RowState, Me.EntityState.ToString())
            ' execute SP
            dt = DAC.ExecuteDataTable(sp, args)

            ' populate back any IDENTITY field generated by a new insert
            If Me.EntityState = EntityStateEnum.Added Then
                ' This must run before the Unchanged reset, because the test above reads
                ' EntityState. If the result has no row, dt.Rows(0) throws, the general handler
                ' runs, and Save returns False with the state still Added. The UnqID setter
                ' reports Modified, which is followed by the Unchanged call below.
                UnqID = CType(dt.Rows(0)(CN_UnqID), Integer)
            End If

            ' Update State Flags
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            ' Reached only when the stored procedure and the UnqID read-back both succeeded. A
            ' SqlException skips this, leaving ret False and the state
            ' unchanged.
            Me.Exist = True
            ret = True
        Catch ex As SqlException
            ' Application DataBase Errors
            Dim handler As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, handler, "RatePlan_Save error: " & My.Resources.SP_RatePlanSave.ToString())
        Catch ex As Exception
            ' other errors
            Dim handler As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, handler, "RatePlan_Save error: " & My.Resources.SP_RatePlanSave.ToString())
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Seven N characters, one for each weekday property, from Mon at index 0 to Sun at index 6.
    ''' </summary>
    Public Sub DOWclear()
        ' Goes through AvailDOW, like the weekday setters, so this marks the entity Modified when
        ' the value changes. It also gives the seven characters the weekday properties require.
        AvailDOW = "NNNNNNN"

    End Sub

End Class
