' Maps one row of the table read by the ConfBook procedures, keyed by UnqId, GuestNo and
' ResNumber, onto an entity whose setters report each real change to the GMBObase base class
' through DataStateChanged. Create runs the retrieve procedure stored in the resources. It either
' copies the first returned row into a new instance marked Unchanged, or fills in only the three
' key values and marks the instance Added. Save sends every field plus the current entity state to
' the save procedure, takes UnqId from the result for added rows, then marks the instance
' Unchanged and existing.
Imports GMIIdac
Imports GMIIdac.DAC

Public Class ConfBook

    Inherits GMBObase

#Region " Constructors "
    ''' <summary>
    ''' Private so callers must go through Create, which is what sets the entity state and Exist to
    ''' match whether a row was found.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region " Table Column Name Cosntants "

    ''' <summary>
    ''' Each column name is used three ways: as the column read in Create, as the SQL parameter name
    ''' in Create and Save, and as the column argument to DataStateChanged. It must therefore match
    ''' the stored procedures exactly.
    ''' </summary>
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_Amount As String = "Amount"
    Private Const CN_BegTime As String = "BegTime"
    Private Const CN_Comment As String = "Comment"
    Private Const CN_DayNo As String = "DayNo"
    Private Const CN_EndTime As String = "EndTime"
    Private Const CN_EventDate As String = "EventDate"
    Private Const CN_Processed As String = "Processed"
    Private Const CN_SubDeptName As String = "SubDeptName"
    Private Const CN_SubNo As String = "SubNo"
    Private Const CN_Units As String = "Units"
    Private Const CN_UsageType As String = "UsageType"

#End Region

#Region " Entity Properties Private Variables "

    ''' <summary>
    ''' These defaults describe a blank row, and an instance keeps them only for fields that neither
    ''' Create nor the caller assigns.
    ''' </summary>
    Private _UnqId As Integer = 0
    Private _GuestNo As Integer = 0
    Private _ResNumber As String = String.Empty
    ''' <summary>
    ''' Assigning Nothing to a Decimal yields zero, so Amount starts at 0 like the integer fields.
    ''' </summary>
    Private _Amount As Decimal = Nothing
    Private _BegTime As Date = DefaultDate
    Private _Comment As String = String.Empty
    Private _DayNo As Integer = 0
    Private _EndTime As Date = DefaultDate
    Private _EventDate As Date = DefaultDate
    Private _Processed As String = String.Empty
    Private _SubDeptName As String = String.Empty
    Private _SubNo As Integer = 0
    Private _Units As Integer = 0
    Private _UsageType As Integer = 0
    Private _Exist As Boolean = False
#End Region

#Region " Properties "

    ''' <summary>
    ''' Unique Number
    ''' </summary>
    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Every setter follows this pattern. DataStateChanged receives the column name and
            ' Modified before the field changes, and only when the value differs, so reassigning
            ' the current value leaves the entity state alone.
            If _UnqId <> Value Then
                DataStateChanged(CN_UnqId, EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Guest Identificator
    ''' </summary>
    Public Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Integer)
            If _GuestNo <> Value Then
                DataStateChanged(CN_GuestNo, EntityStateEnum.Modified)
                _GuestNo = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reservation Number
    ''' </summary>
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so setting Nothing
            ' on an empty ResNumber reports no change and the field keeps its empty string.
            If (_ResNumber <> Value) Then
                DataStateChanged(CN_ResNumber, EntityStateEnum.Modified)
                _ResNumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Amount
    ''' </summary>
    Public Property Amount() As Decimal
        Get
            Return _Amount
        End Get
        Set(ByVal Value As Decimal)
            If _Amount <> Value Then
                DataStateChanged(CN_Amount, EntityStateEnum.Modified)
                _Amount = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Start Time
    ''' </summary>
    Public Property BegTime() As Date
        Get
            Return _BegTime
        End Get
        Set(ByVal Value As Date)
            If _BegTime <> Value Then
                DataStateChanged(CN_BegTime, EntityStateEnum.Modified)
                _BegTime = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comment
    ''' </summary>
    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal Value As String)
            If (_Comment <> Value) Then
                DataStateChanged(CN_Comment, EntityStateEnum.Modified)
                _Comment = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Day Number
    ''' </summary>
    Public Property DayNo() As Integer
        Get
            Return _DayNo
        End Get
        Set(ByVal Value As Integer)
            If _DayNo <> Value Then
                DataStateChanged(CN_DayNo, EntityStateEnum.Modified)
                _DayNo = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' End Time
    ''' </summary>
    Public Property EndTime() As Date
        Get
            Return _EndTime
        End Get
        Set(ByVal Value As Date)
            If _EndTime <> Value Then
                DataStateChanged(CN_EndTime, EntityStateEnum.Modified)
                _EndTime = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Event Date
    ''' </summary>
    Public Property EventDate() As Date
        Get
            Return _EventDate
        End Get
        Set(ByVal Value As Date)
            If _EventDate <> Value Then
                DataStateChanged(CN_EventDate, EntityStateEnum.Modified)
                _EventDate = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Processed
    ''' </summary>
    Public Property Processed() As String
        Get
            Return _Processed
        End Get
        Set(ByVal Value As String)
            If (_Processed <> Value) Then
                DataStateChanged(CN_Processed, EntityStateEnum.Modified)
                _Processed = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SubDept
    ''' </summary>
    Public Property SubDeptName() As String
        Get
            Return _SubDeptName
        End Get
        Set(ByVal Value As String)
            If (_SubDeptName <> Value) Then
                DataStateChanged(CN_SubDeptName, EntityStateEnum.Modified)
                _SubDeptName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Subdepartment Number
    ''' </summary>
    Public Property SubNo() As Integer
        Get
            Return _SubNo
        End Get
        Set(ByVal Value As Integer)
            If _SubNo <> Value Then
                DataStateChanged(CN_SubNo, EntityStateEnum.Modified)
                _SubNo = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Units
    ''' </summary>
    Public Property Units() As Integer
        Get
            Return _Units
        End Get
        Set(ByVal Value As Integer)
            If _Units <> Value Then
                DataStateChanged(CN_Units, EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Usage Type
    ''' </summary>
    Public Property UsageType() As Integer
        Get
            Return _UsageType
        End Get
        Set(ByVal Value As Integer)
            If _UsageType <> Value Then
                DataStateChanged(CN_UsageType, EntityStateEnum.Modified)
                _UsageType = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer property grids, and settable only inside the class. Create and Save set
    ''' it True once the row has been read from or written to the database.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Static method to create class instance with data
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer, ByVal GuestNo As Integer, ByVal ResNumber As String) As ConfBook
        ' Stays Nothing if the read throws, because the exception is reported here and not
        ' rethrown. The method then carries on and returns a new Added entity, just as when no row
        ' matches.
        Dim dt As DataTable = Nothing
        Try
            Dim sql As String = My.Resources.SP_ConfBookRetrieveByID

            ' All three keys go to the retrieve procedure, and only the first returned row is
            ' used.
            Dim sqlParameters() As System.Data.SqlClient.SqlParameter = {Parameter(CN_UnqId, UnqId), Parameter(CN_GuestNo, GuestNo), Parameter(CN_ResNumber, ResNumber)}
            dt = ExecuteDataTable(sql, sqlParameters)
        Catch ex As Exception
            Dim tmpException As _
                                New Microsoft.VisualBasic.ApplicationServices. _
                                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, tmpException, "ConfBook_Create error: " & My.Resources.SP_ConfBookRetrieveByID)
        End Try

        Dim ret As New ConfBook

        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            With dt.Rows(0)
                ' Each assignment goes through its property setter, so every value that differs
                ' from the defaults reports Modified. A DBNull in a numeric or date column makes
                ' CInt, CDec or CDate throw, and that exception is not caught in this method.
                ret.UnqId = CInt(.Item(CN_UnqId))
                ret.GuestNo = CInt(.Item(CN_GuestNo))
                ret.ResNumber = .Item(CN_ResNumber).ToString
                ret.Amount = CDec(.Item(CN_Amount))
                ret.BegTime = CDate(.Item(CN_BegTime))
                ret.Comment = .Item(CN_Comment).ToString
                ret.DayNo = CInt(.Item(CN_DayNo))
                ret.EndTime = CDate(.Item(CN_EndTime))
                ret.EventDate = CDate(.Item(CN_EventDate))
                ret.Processed = .Item(CN_Processed).ToString
                ret.SubDeptName = .Item(CN_SubDeptName).ToString
                ret.SubNo = CInt(.Item(CN_SubNo))
                ret.Units = CInt(.Item(CN_Units))
                ret.UsageType = CInt(.Item(CN_UsageType))

                ' Must come after all the assignments above; otherwise the Modified reports they
                ' raised would leave a freshly read row looking changed.
                ret.DataStateChanged(String.Empty, EntityStateEnum.Unchanged)
            End With

            ret.Exist = True
        Else
            ' When no row matched, the requested keys are kept so that a later Save sends them.
            ' The ResNumber here is the parameter, not the property.
            ret.UnqId = UnqId
            ret.GuestNo = GuestNo
            ret.ResNumber = ResNumber.ToString
            ret.Exist = False
            ' Added is set last, for the same reason as Unchanged above: it overrides the Modified
            ' reports from the key setters. Save then passes this state on to the save procedure.
            ret.DataStateChanged(String.Empty, EntityStateEnum.Added)
        End If

        Return ret
    End Function

    Public Function Save() As Boolean
        Dim bRes As Boolean = False

        Try
            Dim sql As String = My.Resources.SP_ConfBookSave

            ' EntityState.ToString sends the enum member's name, for example Added or Modified, as
            ' the row-state parameter alongside every field.
            Dim sqlParameters() As System.Data.SqlClient.SqlParameter = {Parameter(CN_UnqId, UnqId), Parameter(CN_GuestNo, GuestNo), Parameter(CN_ResNumber, ResNumber), Parameter(CN_Amount, Amount), Parameter(CN_BegTime, BegTime), Parameter(CN_Comment, Comment), Parameter(CN_DayNo, DayNo), Parameter(CN_EndTime, EndTime), Parameter(CN_EventDate, EventDate), Parameter(CN_Processed, Processed), Parameter(CN_SubDeptName, SubDeptName), Parameter(CN_SubNo, SubNo), Parameter(CN_Units, Units), Parameter(CN_UsageType, UsageType), _
                Parameter(CN_RowState, EntityState.ToString)}
            Dim dt As DataTable = ExecuteDataTable(sql, sqlParameters)

            ' For an added row, the first row of the result supplies UnqId. For example, Create(0,
            ' 12, "R1") that found nothing saves as Added, and UnqId then changes from 0 to
            ' whatever value the procedure returns.
            If (EntityState = EntityStateEnum.Added) Then
                UnqId = CInt(dt.Rows(0).Item(CN_UnqId))
            End If

            ' Reset after the UnqId assignment, because that setter reports Modified whenever the
            ' id changes.
            DataStateChanged(String.Empty, EntityStateEnum.Unchanged)
            Exist = True
            bRes = True

        Catch se As SqlClient.SqlException
            ' On failure the error is reported and False is returned. The entity state and Exist
            ' keep their earlier values because the two lines that reset them are skipped.
            Dim tmpException As _
                                New Microsoft.VisualBasic.ApplicationServices. _
                                UnhandledExceptionEventArgs(True, se)
            ErrorHandler.ProcessException(My.Application, tmpException, "ConfBook_Create error: " & My.Resources.SP_ConfBookSave)
            bRes = False
        Catch ex As Exception
            Dim tmpException As _
                                New Microsoft.VisualBasic.ApplicationServices. _
                                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, tmpException, "ConfBook_Create error: " & My.Resources.SP_ConfBookSave)
            bRes = False
        End Try

        Return bRes
    End Function

#End Region

End Class
