' Maps one rate wizard sequence row, keyed by a rate type and a sequence number, to an object
' carrying an include-extras Y/N flag and a modifier text. Create looks the row up through a
' stored procedure and returns it Unchanged. When no row comes back or the query fails, it instead
' returns a new Added object holding only the keys. Setters report each real change to the base
' class. Save writes all four columns together with the entity state, then marks the object
' Unchanged and existing.
Imports GMIIdac

Public Class RateWizSequence
    Inherits GMBObase

    ''' <summary>
    ''' Shared between the row columns read in Create and the parameter names sent in Save.
    ''' </summary>
    Const CN_RateType As String = "RateType"
    Const CN_Seq As String = "Seq"
    Const CN_IncludeExtras As String = "IncludeExtras"
    Const CN_RWModifier As String = "RWModifier"

    Dim _RateType As String = String.Empty
    Dim _Seq As Integer = 0
    Dim _IncludeExtras As String = String.Empty
    Dim _RWModifier As String = String.Empty

    Dim _Exist As Boolean = False
    ''' <summary>
    ''' Private so that instances are built only by Create.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Property RateType() As String
        Get
            Return _RateType
        End Get
        Set(ByVal Value As String)
            If _RateType <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_RateType)
                _RateType = Value
            End If
        End Set
    End Property

    Public Property Seq() As Integer
        Get
            Return _Seq
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the same number again records nothing; only a differing value reports
            ' Modified before the field is replaced.
            If _Seq <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Seq)
                _Seq = Value
            End If
        End Set
    End Property

    Public Property IncludeExtras() As String
        Get
            Return _IncludeExtras
        End Get
        Set(ByVal Value As String)
            If _IncludeExtras <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_IncludeExtras)
                _IncludeExtras = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads True only for an exact "Y". Writing goes through IncludeExtras as "Y" or "N", so
    ''' setting False on an empty value stores "N" and marks the object Modified.
    ''' </summary>
    Public Property bIncludeExtras() As Boolean
        Get
            Dim RetValue As Boolean = False
            If _IncludeExtras = "Y" Then RetValue = True
            Return RetValue
        End Get
        Set(ByVal Value As Boolean)
            Dim IndStr As String = "N"
            If Value = True Then IndStr = "Y"
            IncludeExtras = IndStr
        End Set
    End Property

    Public Property RWModifier() As String
        Get
            Return _RWModifier
        End Get
        Set(ByVal Value As String)
            If _RWModifier <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_RWModifier)
                _RWModifier = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ''' <summary>
    ''' A query error is passed to ErrorHandler and swallowed, leaving dt as Nothing, so the caller
    ''' gets a new Added object rather than an exception.
    ''' </summary>
    Public Shared Function Create(ByVal RateType As String, ByVal Seq As Integer) As RateWizSequence
        Dim dt As DataTable = Nothing
        Try
            Dim SPName As String = My.Resources.SP_RateWizSequenceRetrieveByID
            Dim spParameters(1) As SqlClient.SqlParameter
            spParameters(0) = DAC.Parameter(CN_RateType, RateType)
            spParameters(1) = DAC.Parameter(CN_Seq, Seq)
            dt = DAC.ExecuteDataTable(SPName, spParameters)
        Catch ex As Exception
            Dim argException As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, argException, "RateWizSequence_Create error: " & My.Resources.SP_RateWizSequenceRetrieveByID)
        End Try
        Dim BO As New RateWizSequence
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            BO.RateType = dr.Item(CN_RateType).ToString
            ' The row's Seq value is converted to Integer implicitly, so that column is expected
            ' to hold a number.
            BO.Seq = dr.Item(CN_Seq)
            BO.IncludeExtras = dr.Item(CN_IncludeExtras).ToString
            BO.RWModifier = dr.Item(CN_RWModifier).ToString

            ' Resets the Modified state raised by the four setters above, so it has to come after
            ' them.
            BO.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            BO.Exist = True
        Else
            ' Setting the keys first raises Modified through the setters, which the following
            ' Added call then replaces.
            BO.RateType = RateType.ToString
            BO.Seq = Seq
            BO.Exist = False
            BO.DataStateChanged(EntityStateEnum.Added)
        End If
        Return BO
    End Function

    ''' <summary>
    ''' Returns True only when the save procedure runs without throwing; on success the object
    ''' becomes Unchanged with Exist set to True.
    ''' </summary>
    Public Function Save() As Boolean
        Dim RetValue As Boolean = False
        Try
            Dim spName As String = My.Resources.SP_RateWizSequenceSave
            ' An upper bound of 4 gives five slots: the four columns and the row state name.
            Dim spParameters(4) As SqlClient.SqlParameter
            spParameters(0) = DAC.Parameter(CN_RateType, RateType)
            spParameters(1) = DAC.Parameter(CN_Seq, Seq)
            spParameters(2) = DAC.Parameter(CN_IncludeExtras, IncludeExtras)
            spParameters(3) = DAC.Parameter(CN_RWModifier, RWModifier)
            spParameters(4) = DAC.Parameter(CN_RowState, EntityState.ToString)
            Dim dt As DataTable
            dt = DAC.ExecuteDataTable(spName, spParameters)
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            RetValue = True
        Catch ex As SqlClient.SqlException
            Dim argSqlException As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, argSqlException, "RateWizSequence_Save error: " & My.Resources.SP_RateWizSequenceSave)
            RetValue = False
        Catch ex As Exception
            Dim argException As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, argException, "RateWizSequence_Create error: " & My.Resources.SP_RateWizSequenceSave)
            RetValue = False
        End Try
        ' A SqlException is reported and returns False, leaving the state and Exist
        ' unchanged.
        Return RetValue
    End Function

End Class
