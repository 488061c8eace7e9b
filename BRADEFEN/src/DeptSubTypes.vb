' Represents one department sub-type row keyed by DSTid, with a text Active flag, two names and a
' Price, tracked through the GMBObase state methods. Create reads the row through the retrieve
' procedure. It either loads the row as Unchanged or returns an Added object with the requested
' id, and a failed lookup is reported and rethrown. bActive offers a Boolean view of Active that
' writes through the Active setter, so it shares its change tracking. Save sends the five fields
' and the state name to the save procedure, then resets the object to Unchanged without reading
' the result.
Imports System.Data.SqlClient

Public Class DeptSubTypes
    Inherits GMBObase

#Region " Constants "
    ''' <summary>
    ''' Create reads result columns by these names, and Save uses them as procedure parameter names.
    ''' </summary>
    Private Const CN_DSTid As String = "DSTid"
    Private Const CN_Active As String = "Active"
    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_DeptSubType As String = "DeptSubType"
    Private Const CN_Price As String = "Price"
#End Region

#Region " Data Elements "

    Private _DSTid As Integer = 0
    Public Property DSTid() As Integer
        Get
            Return _DSTid
        End Get
        Set(ByVal Value As Integer)
            If _DSTid <> Value Then
                Dim s As String = CN_DSTid
                DataStateChanged(EntityStateEnum.Modified)
                _DSTid = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Active holds the flag as text. Only "Y" is treated as set by bActive below.
    ''' </summary>
    Private _Active As String = String.Empty
    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim s As String = CN_Active
                DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the exact text "Y" reads as True, and "N", an empty string or any other text reads as
    ''' False. The setter writes "Y" or "N" through Active. Setting False on a fresh object changes
    ''' "" to "N" and reports Modified, while setting False when Active is already "N" makes no
    ''' state call.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim bRet As Boolean = False
            If _Active = "Y" Then
                bRet = True
            End If
            Return bRet
        End Get
        Set(ByVal value As Boolean)
            Dim sVal As String = "N"
            If value = True Then
                sVal = "Y"
            End If
            Active = sVal
        End Set
    End Property


    Private _DeptName As String = String.Empty
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing over an empty name makes no state call, because VB compares
            ' Nothing and String.Empty as equal.
            If _DeptName <> Value Then
                Dim s As String = CN_DeptName
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = Value
            End If
        End Set
    End Property

    Private _DeptSubType As String = String.Empty
    Public Property DeptSubType() As String
        Get
            Return _DeptSubType
        End Get
        Set(ByVal Value As String)
            If _DeptSubType <> Value Then
                Dim s As String = CN_DeptSubType
                DataStateChanged(EntityStateEnum.Modified)
                _DeptSubType = Value
            End If
        End Set
    End Property

    Private _Price As Decimal = 0.0@
    Public Property Price() As Decimal
        Get
            Return _Price
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal comparison ignores scale, so a Price of 4.50 over 4.5 makes no state call.
            If _Price <> Value Then
                Dim s As String = CN_Price
                DataStateChanged(EntityStateEnum.Modified)
                _Price = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Exist changes only inside this class. It is True after a loaded row or a successful Save and
    ''' False on the not-found path, and Browsable(False) hides it from designer grids.
    ''' </summary>
    Private _Exist As Boolean = False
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

#Region " Constructors "

    ''' <summary>
    ''' Callers cannot construct the class directly and must go through Create.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Create "

    ' Returns one instance of the class.
    Public Shared Function Create(ByVal DSTid As Integer) As DeptSubTypes
        ' Runs the query and get the resultset.
        Dim dt As DataTable = Nothing
        Try
            ' When the lookup throws, the handler is told and the exception is rethrown, so it is
            ' never treated as not found.
            dt = GMIIdac.DAC.ExecuteDataTable(My.Resources.SP_DeptSubTypesRetrieveByID, _
                            GMIIdac.DAC.Parameter(CN_DSTid, DSTid))
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptSubTypes_Create error: " + My.Resources.SP_DeptSubTypesRetrieveByID)
            Throw
        End Try

        ' Creates a new instance to load and return.
        Dim ret As New DeptSubTypes

        ' A missing or empty table leads to the Added path. With several rows, only the first is
        ' loaded.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' Row was found, loads data into object.
            Dim dr As DataRow = dt.Rows(0)
            ' A DBNull DSTid or Price throws InvalidCastException out of Create. The three text
            ' columns tolerate DBNull and load as empty strings, so a DBNull Active gives bActive
            ' False.
            ret.DSTid = CInt(dr(CN_DSTid))
            ret.Active = dr(CN_Active).ToString
            ret.DeptName = dr(CN_DeptName).ToString
            ret.DeptSubType = dr(CN_DeptSubType).ToString
            ret.Price = CDec(dr(CN_Price))

            ' All data loaded, changing state back to unchanged.
            ret.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            ret.Exist = True
        Else
            ' Row was not found, updates the properties and 
            ' sets the object state to Added.
            ret.DSTid = DSTid
            ' For Create(0) the key setter finds no change. For another id it reports Modified,
            ' and the next line replaces that with Added in both cases.
            ret.Exist = False
            ret.DataStateChanged(EntityStateEnum.Added)
        End If

        Return ret
    End Function

#End Region

#Region " Save "

    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret As Boolean = False
        ' The result table is assigned but never read. DSTid therefore keeps whatever value it had
        ' before the call, including for an object saved from the Added state.
        Try
            ' Everytime the object is saved, an SP is called in the server
            ' to update the data, this is decided by the entity state.
            dt = GMIIdac.DAC.ExecuteDataTable(My.Resources.SP_DeptSubTypesSave, _
                    GMIIdac.DAC.Parameter(CN_DSTid, DSTid), _
                    GMIIdac.DAC.Parameter(CN_Active, Active), _
                    GMIIdac.DAC.Parameter(CN_DeptName, DeptName), _
                    GMIIdac.DAC.Parameter(CN_DeptSubType, DeptSubType), _
                    GMIIdac.DAC.Parameter(CN_Price, Price), _
                    GMIIdac.DAC.Parameter(CN_RowState, EntityState.ToString))

            ' These run only when the procedure call did not throw. After a failure the object
            ' keeps its previous state, and a later Save sends the same state name again.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlException
            Dim sqlArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, sqlArgs, _
                    "DeptSubTypes_Create error: " + My.Resources.SP_DeptSubTypesSave)
            ret = False
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptSubTypes_Create error: " + My.Resources.SP_DeptSubTypesSave)
            ret = False
        End Try

        ' True only when the call completed. Any exception, SqlException included, is reported
        ' to the handler before False is returned.
        Return ret
    End Function

#End Region

End Class
