' Holds one payment type, keyed by its name, and loads and saves it through resource-named stored
' procedures in the same way as Payment. Create returns either a loaded object marked Unchanged
' and existing, or a new one that carries the requested name and is marked Added. Setters report
' real changes to the base class. Save sends all seven columns plus the entity state, then resets
' the object to Unchanged. Unlike Payment, Save reads nothing back from the procedure's result.
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports GMIIdac

Public Class PaymentType
    Inherits GMBObase

#Region " DTO Column Names Constants "
    'The property name is the column name in the database,
    ' So these constants also serve as a property name
    Private Const CN_PaymentTypeName As String = "PaymentTypeName"
    Private Const CN_Bankable As String = "Bankable"
    Private Const CN_GLcode As String = "GLcode"
    Private Const CN_MemoYN As String = "MemoYN"
    Private Const CN_PaymentEnabledYN As String = "PaymentEnabledYN"
    Private Const CN_PaymentLike As String = "PaymentLike"
    Private Const CN_PayType As String = "PayType"
#End Region

#Region " Member Variables "
    Private _PaymentTypeName As String = String.Empty
    ''' <summary>
    ''' Bankable and MemoYN start at "N" and PaymentEnabledYN at "Y", so a new type is enabled by
    ''' default and bPaymentEnabledYN reads True.
    ''' </summary>
    Private _Bankable As String = "N"
    Private _GLcode As String = String.Empty
    Private _MemoYN As String = "N"
    Private _PaymentEnabledYN As String = "Y"
    Private _PaymentLike As String = String.Empty
    ''' <summary>
    ''' PayType is text here, whereas Payment stores PayType as a Short.
    ''' </summary>
    Private _PayType As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Private, so Create is the only way to obtain an instance.
    ''' </summary>
    Private Sub New()
        'Force using Create method for a new instance
    End Sub
#End Region

#Region " Properties "
    Public Property PaymentTypeName() As String
        Get
            Return _PaymentTypeName
        End Get
        Set(ByVal Value As String)
            ' Equal values are skipped, so reassigning the current value leaves the entity state
            ' untouched. The other setters repeat this pattern.
            If Not _PaymentTypeName = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_PaymentTypeName)
                _PaymentTypeName = Value
            End If
        End Set
    End Property

    Public Property Bankable() As String
        Get
            Return _Bankable
        End Get
        Set(ByVal Value As String)
            If Not _Bankable = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Bankable)
                _Bankable = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only when Bankable equals "Y". The setter goes through Bankable, so change tracking
    ''' still applies. bMemoYN and bPaymentEnabledYN map their columns the same way.
    ''' </summary>
    Public Property bBankable() As Boolean
        Get
            bBankable = False
            If _Bankable = "Y" Then
                bBankable = True
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim YorN As String = "N"
            If Value Then
                YorN = "Y"
            End If
            Bankable = YorN
        End Set
    End Property

    Public Property GLcode() As String
        Get
            Return _GLcode
        End Get
        Set(ByVal Value As String)
            If Not _GLcode = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_GLcode)
                _GLcode = Value
            End If
        End Set
    End Property

    Public Property MemoYN() As String
        Get
            Return _MemoYN
        End Get
        Set(ByVal Value As String)
            If Not _MemoYN = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_MemoYN)
                _MemoYN = Value
            End If
        End Set
    End Property

    Public Property bMemoYN() As Boolean
        Get
            bMemoYN = False
            If _MemoYN = "Y" Then
                bMemoYN = True
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim YorN As String = "N"
            If Value Then
                YorN = "Y"
            End If
            MemoYN = YorN
        End Set
    End Property

    Public Property PaymentEnabledYN() As String
        Get
            Return _PaymentEnabledYN
        End Get
        Set(ByVal Value As String)
            If Not _PaymentEnabledYN = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_PaymentEnabledYN)
                _PaymentEnabledYN = Value
            End If
        End Set
    End Property

    Public Property bPaymentEnabledYN() As Boolean
        Get
            bPaymentEnabledYN = False
            If _PaymentEnabledYN = "Y" Then
                bPaymentEnabledYN = True
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim YorN As String = "N"
            If Value Then
                YorN = "Y"
            End If
            PaymentEnabledYN = YorN
        End Set
    End Property

    Public Property PaymentLike() As String
        Get
            Return _PaymentLike
        End Get
        Set(ByVal Value As String)
            If Not _PaymentLike = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_PaymentLike)
                _PaymentLike = Value
            End If
        End Set
    End Property

    Public Property PayType() As String
        Get
            Return _PayType
        End Get
        Set(ByVal Value As String)
            If Not _PayType = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_PayType)
                _PayType = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The private setter leaves Create and Save as the only code that changes it.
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

#Region " Methods "
    ''' <summary>
    ''' A query failure is logged and then treated like a missing row, so the caller receives a new
    ''' Added object rather than an exception. Check Exist to tell the two cases apart.
    ''' </summary>
    Public Shared Function Create(ByVal PaymentTypeName As String) As PaymentType
        Dim DT As DataTable = Nothing
        Try

            Dim SelectCmd As String = My.Resources.SP_PaymentTypeRetrieveByID

            'Define the parameters
            Dim SQLParams(0) As SqlParameter
            SQLParams(0) = DAC.Parameter(CN_PaymentTypeName, PaymentTypeName)

            ' Retrieve the record from the database
            DT = DAC.ExecuteDataTable(SelectCmd, SQLParams)

        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PaymentType_Create error: " & My.Resources.SP_PaymentTypeRetrieveByID)
        End Try

        Create = New PaymentType
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            Dim DR As DataRow = DT.Rows(0)

            With Create
                ' Every column here uses ToString, so DBNull values load as empty strings and none
                ' of these assignments can fail on conversion. Each assignment marks the object
                ' Modified.
                .PaymentTypeName = DR.Item(CN_PaymentTypeName).ToString
                .Bankable = DR.Item(CN_Bankable).ToString
                .GLcode = DR.Item(CN_GLcode).ToString
                .MemoYN = DR.Item(CN_MemoYN).ToString
                .PaymentEnabledYN = DR.Item(CN_PaymentEnabledYN).ToString
                .PaymentLike = DR.Item(CN_PaymentLike).ToString
                .PayType = DR.Item(CN_PayType).ToString
                ' Must follow the assignments so that the Modified state they raised is cleared
                ' for a freshly loaded type.
                .DataStateChanged(EntityStateEnum.Unchanged)

                ' drop reference to the datarow so it can be disposed of by the garbage collector
                DR = Nothing
                .Exist = True
            End With
        Else
            With Create
                ' ToString on a Nothing argument throws NullReferenceException here. Example:
                ' Create("ABC") with no match gives name "ABC", Exist False and state Added, with
                ' the other fields at their defaults.
                .PaymentTypeName = PaymentTypeName.ToString
                .Exist = False
                .DataStateChanged(EntityStateEnum.Added)
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns True only after the procedure runs. A SqlException or any other exception is logged
    ''' and Save stays False, with the state and Exist unchanged.
    ''' </summary>
    Public Function Save() As Boolean
        Dim DT As DataTable
        Save = False
        Try
            Dim SpName As String = My.Resources.SP_PaymentTypeSave

            'Define the parameters
            Dim SQLParams(7) As SqlParameter
            SQLParams(0) = DAC.Parameter(CN_PaymentTypeName, PaymentTypeName)
            SQLParams(1) = DAC.Parameter(CN_Bankable, Bankable)
            SQLParams(2) = DAC.Parameter(CN_GLcode, GLcode)
            SQLParams(3) = DAC.Parameter(CN_MemoYN, MemoYN)
            SQLParams(4) = DAC.Parameter(CN_PaymentEnabledYN, PaymentEnabledYN)
            SQLParams(5) = DAC.Parameter(CN_PaymentLike, PaymentLike)
            SQLParams(6) = DAC.Parameter(CN_PayType, PayType)
            ' The eighth parameter passes the entity state's name, such as "Added" or "Modified".
            SQLParams(7) = DAC.Parameter(CN_RowState, EntityState.ToString)
            ' The returned table is not read.
            DT = DAC.ExecuteDataTable(SpName, SQLParams)

            ' Change the object state to unchanged since we have saved it
            DataStateChanged(EntityStateEnum.Unchanged)
            ' Reached only on success, so after a failed save the object keeps its Added or
            ' Modified state and a second Save sends the same state.
            Me.Exist = True
            Save = True
        Catch ex As SqlException
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PaymentType_Save error: " & My.Resources.SP_PaymentTypeSave)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PaymentType_Create error: " & My.Resources.SP_PaymentTypeSave)
            Save = False
        End Try
    End Function
#End Region

End Class
