' Holds one room rate record, identified by a description and a rate type, with yes/no flags,
' counts, codes and four decimal rates. Create reads the row through a stored procedure held in
' the resource file and fills every property, or returns a new Added record. Save sends all twenty
' fields plus the row state. Flag columns are kept as "Y"/"N" strings, and each flag has a Boolean
' b-prefixed companion that reads and writes through the string property, so both share the same
' change tracking. Setters report Modified to the base only on a real change, and Create and Save
' reset the state afterwards.
Imports System.ComponentModel
Imports GMIIdac

Public Class RoomRate
    Inherits GMBObase

#Region " Members "
    ''' <summary>
    ''' Each name is both the column read in Create and the parameter name passed in Save, so
    ''' renaming one changes the row lookup and the procedure argument together.
    ''' </summary>
    Private Const CN_RoomRateDesc As String = "RoomRateDesc"
    Private Const CN_RoomRateType As String = "RoomRateType"
    Private Const CN_AutoPostGuestYN As String = "AutoPostGuestYN"
    Private Const CN_Complimentary As String = "Complimentary"
    Private Const CN_ConfType As String = "ConfType"
    Private Const CN_ConfYN As String = "ConfYN"
    Private Const CN_CurrID As String = "CurrID"
    Private Const CN_DepartmentContrIndYN As String = "DepartmentContrIndYN"
    Private Const CN_Dept As String = "Dept"
    Private Const CN_Flex As String = "Flex"
    Private Const CN_Inactive As String = "Inactive"
    Private Const CN_MonthDay As String = "MonthDay"
    Private Const CN_Period As String = "Period"
    Private Const CN_Points As String = "Points"
    Private Const CN_Rate As String = "Rate"
    Private Const CN_Rate2 As String = "Rate2"
    Private Const CN_Rate3 As String = "Rate3"
    Private Const CN_Rate4 As String = "Rate4"
    Private Const CN_WebFlag As String = "WebFlag"
    Private Const CN_WeekDay As String = "WeekDay"

    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    ''' <summary>
    ''' Flag fields start as "N", so a new record reads False through its Boolean companion; text
    ''' fields start empty and numbers start at zero.
    ''' </summary>
    Private _AutoPostGuestYN As String = "N"
    Private _Complimentary As String = "N"
    Private _ConfType As Integer = 0
    Private _ConfYN As String = "N"
    Private _CurrID As Integer = 0
    Private _DepartmentContrIndYN As String = "N"
    Private _Dept As String = String.Empty
    Private _Flex As String = "N"
    Private _Inactive As String = "N"
    Private _MonthDay As String = String.Empty
    Private _Period As String = String.Empty
    Private _Points As Integer = 0
    Private _Rate As Decimal = 0D
    Private _Rate2 As Decimal = 0D
    Private _Rate3 As Decimal = 0D
    Private _Rate4 As Decimal = 0D
    Private _WebFlag As String = "N"
    Private _WeekDay As Integer = 0
    ''' <summary>
    ''' Changed only by Create and Save. True means the record was found in, or has been written to,
    ''' the database.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region " Properties "
    Public Property RoomRateDesc() As String
        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal Value As String)
            ' The value is compared before it is assigned, so an unchanged value does not mark the
            ' record Modified. This includes Nothing against an empty string, which VB treats as
            ' equal.
            If _RoomRateDesc <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateDesc = Value
            End If
        End Set
    End Property

    Public Property RoomRateType() As String
        Get
            Return _RoomRateType
        End Get
        Set(ByVal Value As String)
            ' RoomRateType is half of the lookup key in Create. Changing it here only alters what
            ' Save sends; it does not reload the record.
            If _RoomRateType <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateType = Value
            End If
        End Set
    End Property

    Public Property AutoPostGuestYN() As String
        Get
            Return _AutoPostGuestYN
        End Get
        Set(ByVal Value As String)
            If _AutoPostGuestYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AutoPostGuestYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an exact "Y" reads True; "N", an empty string or any other code reads False.
    ''' </summary>
    Public Property bAutoPostGuestYN() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _AutoPostGuestYN = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            ' Writes go through AutoPostGuestYN rather than the field, so the change check and
            ' Modified reporting apply. Setting True on a value that is already "Y" changes
            ' nothing.
            If Value = True Then strValue = "Y"

            AutoPostGuestYN = strValue
        End Set
    End Property

    Public Property Complimentary() As String
        Get
            Return _Complimentary
        End Get
        Set(ByVal Value As String)
            If _Complimentary <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Complimentary = Value
            End If
        End Set
    End Property

    Public Property ConfType() As Integer
        Get
            Return _ConfType
        End Get
        Set(ByVal Value As Integer)
            If _ConfType <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ConfType = Value
            End If
        End Set
    End Property

    Public Property ConfYN() As String
        Get
            Return _ConfYN
        End Get
        Set(ByVal Value As String)
            If _ConfYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ConfYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same mapping as bAutoPostGuestYN. For example, with ConfYN holding "N", setting bConfYN to
    ''' True stores "Y" and reports Modified.
    ''' </summary>
    Public Property bConfYN() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _ConfYN = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            If Value = True Then strValue = "Y"

            ConfYN = strValue
        End Set
    End Property

    Public Property CurrID() As Integer
        Get
            Return _CurrID
        End Get
        Set(ByVal Value As Integer)
            If _CurrID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CurrID = Value
            End If
        End Set
    End Property

    Public Property DepartmentContrIndYN() As String
        Get
            Return _DepartmentContrIndYN
        End Get
        Set(ByVal Value As String)
            If _DepartmentContrIndYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DepartmentContrIndYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads True only for "Y". Setting False stores "N", which replaces an empty or other code
    ''' loaded from the database and so reports Modified.
    ''' </summary>
    Public Property bDepartmentContrIndYN() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _DepartmentContrIndYN = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            If Value = True Then strValue = "Y"

            DepartmentContrIndYN = strValue
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return _Dept
        End Get
        Set(ByVal Value As String)
            If _Dept <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Dept = Value
            End If
        End Set
    End Property

    Public Property Flex() As String
        Get
            Return _Flex
        End Get
        Set(ByVal Value As String)
            If _Flex <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Flex = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting bFlex to False on a new record leaves Flex at its "N" default and reports nothing.
    ''' </summary>
    Public Property bFlex() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _Flex = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            If Value = True Then strValue = "Y"

            Flex = strValue
        End Set
    End Property

    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal Value As String)
            If _Inactive <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Inactive = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' True writes "Y" and False writes "N" through Inactive; an Inactive value loaded as empty
    ''' reads False here.
    ''' </summary>
    Public Property bInactive() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _Inactive = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            If Value = True Then strValue = "Y"

            Inactive = strValue
        End Set
    End Property

    Public Property MonthDay() As String
        Get
            Return _MonthDay
        End Get
        Set(ByVal Value As String)
            If _MonthDay <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _MonthDay = Value
            End If
        End Set
    End Property

    Public Property Period() As String
        Get
            Return _Period
        End Get
        Set(ByVal Value As String)
            If _Period <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Period = Value
            End If
        End Set
    End Property

    Public Property Points() As Integer
        Get
            Return _Points
        End Get
        Set(ByVal Value As Integer)
            If _Points <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Points = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal equality ignores scale, so replacing 10.5 with 10.50 counts as no change and leaves
    ''' the state as it was.
    ''' </summary>
    Public Property Rate() As Decimal
        Get
            Return _Rate
        End Get
        Set(ByVal Value As Decimal)
            If _Rate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Rate = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rate2, Rate3 and Rate4 follow the same Decimal change check as Rate, each defaulting to 0D.
    ''' </summary>
    Public Property Rate2() As Decimal
        Get
            Return _Rate2
        End Get
        Set(ByVal Value As Decimal)
            If _Rate2 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Rate2 = Value
            End If
        End Set
    End Property

    Public Property Rate3() As Decimal
        Get
            Return _Rate3
        End Get
        Set(ByVal Value As Decimal)
            If _Rate3 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Rate3 = Value
            End If
        End Set
    End Property

    Public Property Rate4() As Decimal
        Get
            Return _Rate4
        End Get
        Set(ByVal Value As Decimal)
            If _Rate4 <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Rate4 = Value
            End If
        End Set
    End Property

    Public Property WebFlag() As String
        Get
            Return _WebFlag
        End Get
        Set(ByVal Value As String)
            If _WebFlag <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _WebFlag = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same mapping for WebFlag: True stores "Y" and False stores "N".
    ''' </summary>
    Public Property bWebFlag() As Boolean
        Get
            Dim bolResult As Boolean = False

            If _WebFlag = "Y" Then bolResult = True

            Return bolResult
        End Get
        Set(ByVal Value As Boolean)

            Dim strValue As String = "N"
            If Value = True Then strValue = "Y"

            WebFlag = strValue
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer defaulting to 0 and read with CInt in Create; no range is checked here.
    ''' </summary>
    Public Property WeekDay() As Integer
        Get
            Return _WeekDay
        End Get
        Set(ByVal Value As Integer)
            If _WeekDay <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _WeekDay = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this from designer property grids, and the private setter limits
    ''' changes to Create and Save.
    ''' </summary>
    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Private, so records are made only through Create.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region " Shared Methods "
    ''' <summary>
    ''' Both key parts go to the retrieve procedure. Only the first row of the result is used, so if
    ''' the pair matches several rows the rest are ignored.
    ''' </summary>
    Public Shared Function Create(ByVal RoomRateDesc As String, ByVal RoomRateType As String) As RoomRate
        Dim dt As DataTable = Nothing
        Try
            Dim strSQL As String = My.Resources.SP_RoomRateRetrieveByID
            Dim args(1) As SqlClient.SqlParameter
            args(0) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            args(1) = DAC.Parameter(CN_RoomRateType, RoomRateType)
            dt = DAC.ExecuteDataTable(strSQL, args)

        Catch ex As SqlClient.SqlException
            Throw
        Catch ex As Exception
            ' Non-SQL errors are reported through ErrorHandler, with the procedure text in the
            ' message, instead of being raised.
            Dim myArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, myArg, "RoomRate_Create error: " & My.Resources.SP_RoomRateRetrieveByID)
        End Try

        ' A SqlException is passed on to the caller, and any other error is reported.
        ' After a reported error dt stays Nothing, and a new Added record with Exist False comes
        ' back, the same as for a missing row.
        Dim RoomRate As New RoomRate
        With RoomRate
            If (Not (dt Is Nothing)) AndAlso dt.Rows.Count > 0 Then
                'fill the object
                With dt.Rows(0)
                    ' Each assignment runs through the property setter and reports Modified; the
                    ' Unchanged call at the end of the block overrides that.
                    RoomRate.RoomRateDesc = .Item(CN_RoomRateDesc).ToString
                    RoomRate.RoomRateType = .Item(CN_RoomRateType).ToString
                    RoomRate.AutoPostGuestYN = .Item(CN_AutoPostGuestYN).ToString
                    RoomRate.Complimentary = .Item(CN_Complimentary).ToString
                    ' The CInt and CDec conversions run outside the Try, so a DBNull or
                    ' unconvertible column raises InvalidCastException straight to the caller of
                    ' Create.
                    RoomRate.ConfType = CInt(.Item(CN_ConfType))
                    RoomRate.ConfYN = .Item(CN_ConfYN).ToString
                    RoomRate.CurrID = CInt(.Item(CN_CurrID))
                    RoomRate.DepartmentContrIndYN = .Item(CN_DepartmentContrIndYN).ToString
                    RoomRate.Dept = .Item(CN_Dept).ToString
                    RoomRate.Flex = .Item(CN_Flex).ToString
                    RoomRate.Inactive = .Item(CN_Inactive).ToString
                    RoomRate.MonthDay = .Item(CN_MonthDay).ToString
                    RoomRate.Period = .Item(CN_Period).ToString
                    RoomRate.Points = CInt(.Item(CN_Points))
                    RoomRate.Rate = CDec(.Item(CN_Rate))
                    RoomRate.Rate2 = CDec(.Item(CN_Rate2))
                    RoomRate.Rate3 = CDec(.Item(CN_Rate3))
                    RoomRate.Rate4 = CDec(.Item(CN_Rate4))
                    RoomRate.WebFlag = .Item(CN_WebFlag).ToString
                    RoomRate.WeekDay = CInt(.Item(CN_WeekDay))
                    ' Must follow all twenty assignments; if placed earlier, the remaining setters
                    ' would mark the loaded record Modified again.
                    RoomRate.DataStateChanged(EntityStateEnum.Unchanged)
                End With
                .Exist = True
            Else
                ' The key values from the arguments are kept so that a later Save sends them;
                ' every other field keeps its default.
                .RoomRateDesc = RoomRateDesc.ToString
                .RoomRateType = RoomRateType.ToString
                .Exist = False
                ' Called last so Added overrides the Modified reported while the two key
                ' properties were set.
                .DataStateChanged(EntityStateEnum.Added)
            End If
        End With

        Return RoomRate
    End Function
#End Region

#Region " Public Methods "
    Public Function Save() As Boolean

        Dim dt As DataTable
        ' Starts False, so any path that skips the success assignment returns False.
        Dim blnResult As Boolean = False

        Try
            Dim strSQL As String = My.Resources.SP_RoomRateSave
            ' An upper bound of 20 gives 21 slots: positions 0 to 19 carry the fields in
            ' declaration order, and position 20 carries the row state.
            Dim args(20) As SqlClient.SqlParameter

            args(0) = DAC.Parameter(CN_RoomRateDesc, RoomRateDesc)
            args(1) = DAC.Parameter(CN_RoomRateType, RoomRateType)
            args(2) = DAC.Parameter(CN_AutoPostGuestYN, AutoPostGuestYN)
            args(3) = DAC.Parameter(CN_Complimentary, Complimentary)
            args(4) = DAC.Parameter(CN_ConfType, ConfType)
            args(5) = DAC.Parameter(CN_ConfYN, ConfYN)
            args(6) = DAC.Parameter(CN_CurrID, CurrID)
            args(7) = DAC.Parameter(CN_DepartmentContrIndYN, DepartmentContrIndYN)
            args(8) = DAC.Parameter(CN_Dept, Dept)
            args(9) = DAC.Parameter(CN_Flex, Flex)
            args(10) = DAC.Parameter(CN_Inactive, Inactive)
            args(11) = DAC.Parameter(CN_MonthDay, MonthDay)
            args(12) = DAC.Parameter(CN_Period, Period)
            args(13) = DAC.Parameter(CN_Points, Points)
            args(14) = DAC.Parameter(CN_Rate, Rate)
            args(15) = DAC.Parameter(CN_Rate2, Rate2)
            args(16) = DAC.Parameter(CN_Rate3, Rate3)
            args(17) = DAC.Parameter(CN_Rate4, Rate4)
            args(18) = DAC.Parameter(CN_WebFlag, WebFlag)
            args(19) = DAC.Parameter(CN_WeekDay, WeekDay)
            ' EntityState is read here, before DataStateChanged resets it below, so the procedure
            ' receives the state the record had going in.
            args(20) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dt = DAC.ExecuteDataTable(strSQL, args)

            ' Reached only if ExecuteDataTable did not throw. A repeated Save then passes
            ' Unchanged, and Exist becomes True for a record that was Added.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            blnResult = True

        Catch ex As SqlClient.SqlException
            ' An exception is thrown if the stored procedure
            ' fails based on referential integrity.  In this case, simply
            ' declare the save as not complete.
        Catch ex As Exception
            ' Unlike the SqlException path above, these failures are reported through ErrorHandler
            ' before False is returned.
            Dim myArg As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, myArg, "RoomRate_Create error: " & My.Resources.SP_RoomRateSave)
            blnResult = False
        End Try

        ' After a SqlException the result keeps its initial False and nothing is reported, so the
        ' False returned is the only sign of that failure.
        Return blnResult

    End Function
#End Region

End Class
