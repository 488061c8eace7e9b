' Represents one country record, loaded either by its integer UnqId or by a two- or three-letter
' code, and written back through a save procedure. Each loader calls a retrieve procedure, fills
' the instance through its setters and then forces the state. A found row gives Unchanged with
' Exist True, and a missing row gives Added with only the known key filled. Save passes the state
' name so the procedure can insert or update, and on insert it reads the generated UnqId back.
' GetProv builds an instance in memory from a province code without using the database.
Option Strict On
Option Explicit On

Imports GMIIdac
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class Country
    Inherits GMBObase
    'Constant CN
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Code2 As String = "Code2"
    Private Const CN_Code3 As String = "Code3"
    Private Const CN_Inactive As String = "Inactive"
    Private Const CN_Name As String = "Name"

    'Private members
    Private _UnqId As Integer = 0
    Private _Code2 As String = String.Empty
    Private _Code3 As String = String.Empty
    ''' <summary>
    ''' Inactive is kept as text, not Boolean. GetProv stores "Y" in it.
    ''' </summary>
    Private _Inactive As String = String.Empty
    Private _Name As String = String.Empty
    ''' <summary>
    ''' Becomes True only after a row is loaded or Save succeeds. GetProv instances keep False.
    ''' </summary>
    Private _Exist As Boolean = False

    'Public properties
    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Setting the current value again does not mark the record Modified. Only a real
            ' change calls DataStateChanged.
            If _UnqId <> Value Then
                Dim PropertyName As String = CN_UnqId
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property

    Public Property Code2() As String
        Get
            Return _Code2
        End Get
        Set(ByVal Value As String)
            If _Code2 <> Value Then
                Dim PropertyName As String = CN_Code2
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Code2 = Value
            End If
        End Set
    End Property

    Public Property Code3() As String
        Get
            Return _Code3
        End Get
        Set(ByVal Value As String)
            If _Code3 <> Value Then
                Dim PropertyName As String = CN_Code3
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Code3 = Value
            End If
        End Set
    End Property

    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal Value As String)
            If _Inactive <> Value Then
                Dim PropertyName As String = CN_Inactive
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Inactive = Value
            End If
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            If _Name <> Value Then
                Dim PropertyName As String = CN_Name
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Name = Value
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    'Private function and procedures
    Private Sub New()
        ' Do nothing, just to make sure it is not initialized with a parameterless constructor
    End Sub

    ''' <summary>
    ''' A failed lookup is logged rather than raised, so callers always get an instance back and
    ''' must check Exist to tell found from new.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As Country
        Dim DT As DataTable = Nothing
        Try
            Dim params(0) As SqlParameter
            params(0) = DAC.Parameter(CN_UnqId, UnqId)

            DT = DAC.ExecuteDataTable(My.Resources.SP_CountryRetrieveByID, params)
        Catch ex As Exception
            ' Ignore error
            Dim errorArgs As New _
                Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, errorArgs, "Country_Create error: " & _
                My.Resources.SP_CountryRetrieveByID)
        End Try

        Dim inst As New Country
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
            With DT.Rows(0)
                ' CInt needs a non-null UnqId column. DBNull would make the conversion throw.
                inst.UnqId = CInt(.Item(CN_UnqId))
                inst.Code2 = .Item(CN_Code2).ToString()
                inst.Code3 = .Item(CN_Code3).ToString()
                inst.Inactive = .Item(CN_Inactive).ToString()
                inst.Name = .Item(CN_Name).ToString()
                ' This comes after all the setter calls, which each marked the record Modified, so
                ' the loaded record ends up Unchanged.
                inst.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With

            inst.Exist = True
        Else
            'Initialized not existing DB values
            inst.UnqId = UnqId
            inst.Exist = False
            inst.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return inst
    End Function

    ''' <summary>
    ''' Despite the parameter name, the input length picks the lookup. "XY" (length 2) uses the
    ''' Code2 procedure, "XYZ" (length 3) uses the Code3 procedure, and any other length makes no
    ''' database call.
    ''' </summary>
    Public Shared Function Create2(ByVal inCode2 As String) As Country
        Dim DT As DataTable

        Dim strSPRetrieveByID As String = String.Empty
        ' Len returns 0 for Nothing, so a Nothing code falls into neither case and leaves the
        ' procedure name empty.
        Select Case Len(inCode2)
            Case 2
                strSPRetrieveByID = My.Resources.SP_CountryRetrieveByCode2
            Case 3
                strSPRetrieveByID = My.Resources.SP_CountryRetrieveByCode3
        End Select

        DT = Nothing
        ' With no matching length the query is skipped, DT stays Nothing, and the not-found branch
        ' below builds a new record.
        If strSPRetrieveByID <> "" Then
            Try
                Dim params(0) As SqlParameter
                ' Each procedure receives the code under its own parameter name (Code2 or Code3).
                params(0) = DAC.Parameter(If(Len(inCode2) = 3, CN_Code3, CN_Code2), inCode2)

                DT = DAC.ExecuteDataTable(strSPRetrieveByID, params)
            Catch ex As Exception
                ' Ignore error
                Dim errorArgs As New _
                    Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                GMIIdac.ErrorHandler.ProcessException(My.Application, errorArgs, "Country_Create error: " & _
                    strSPRetrieveByID)
            End Try
        End If

        Dim inst As New Country
        If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then

            With DT.Rows(0)
                inst.UnqId = CInt(.Item(CN_UnqId))
                inst.Code2 = .Item(CN_Code2).ToString()
                inst.Code3 = .Item(CN_Code3).ToString()
                inst.Inactive = .Item(CN_Inactive).ToString()
                inst.Name = .Item(CN_Name).ToString()

                inst.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With

            inst.Exist = True
        Else
            'Initialized not existing DB values
            If Len(inCode2) = 2 Then
                inst.Code2 = inCode2
            Else
                inst.Code3 = inCode2
            End If
            ' A code that is not found is also copied into Name, so the new record has something
            ' to display before Save.
            inst.Name = inCode2
            inst.Exist = False
            inst.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return inst
    End Function

    'Public methods
    Public Function Save() As Boolean
        Dim DT As DataTable
        Dim SaveSuccessful As Boolean = False
        Try
            Dim params(5) As SqlParameter

            params(0) = DAC.Parameter(CN_UnqId, UnqId)
            params(1) = DAC.Parameter(CN_Code2, Code2)
            params(2) = DAC.Parameter(CN_Code3, Code3)
            params(3) = DAC.Parameter(CN_Inactive, Inactive)
            params(4) = DAC.Parameter(CN_Name, Name)
            params(5) = DAC.Parameter(CN_RowState, EntityState.ToString)

            DT = DAC.ExecuteDataTable(My.Resources.SP_CountrySave, params)
            ' The state must be checked before the reset at the end, because afterwards it is
            ' always Unchanged. Only an insert reads the key from the returned table.
            If Me.EntityState = GMBObase.EntityStateEnum.Added Then
                ' This expects the procedure to return at least one row with UnqId on insert. If
                ' there is none, the indexer throws, the general handler logs it and Save returns
                ' False with the state still Added.
                UnqId = CInt(DT.Rows(0).Item(CN_UnqId))
            End If
            ' The UnqId assignment above marked the record Modified, and this overrides it with
            ' Unchanged.
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True
            SaveSuccessful = True
        Catch sqlex As SqlException
            ' Log the error. If sql-error occured, no Exception will be thrown
            Dim sqlErrorArgs As New _
                Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, sqlErrorArgs, "Country_Save error: " & _
                My.Resources.SP_CountrySave)
            SaveSuccessful = False
        Catch ex As Exception
            Dim errorArgs As New _
                Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, errorArgs, "Country_Create error: " & _
                My.Resources.SP_CountrySave)
            SaveSuccessful = False
        End Try
        Return SaveSuccessful
    End Function

    ''' <summary>
    ''' Maps a two-letter province code to a full name, using an exact match on the seven codes
    ''' listed. Any other input is used unchanged as the name.
    ''' </summary>
    Public Shared Function GetProv(ByVal inProv As String) As Country
        Dim inst As New Country
        ' Calling ToString means inProv must not be Nothing.
        Dim tmpProv As String = inProv.ToString

        Select Case inProv
            Case "GA"
                tmpProv = "Gauteng"
            Case "EC"
                tmpProv = "Eastern Cape"
            Case "KZ"
                tmpProv = "Kwa Zulu Natal"
            Case "NC"
                tmpProv = "Northern Cape"
            Case "NP"
                tmpProv = "Northern Province"
            Case "NW"
                tmpProv = "North West"
            Case "WC"
                tmpProv = "Western Cape"
        End Select

        ' Each assignment marks the instance Modified. UnqId stays 0 and Exist stays False.
        inst.Name = tmpProv
        inst.Code2 = ""
        inst.Code3 = ""
        inst.Inactive = "Y"
        ' Deleted is set last, so it overrides the Modified state from the setters. The instance
        ' is never loaded from or saved to the database here.
        inst.DataStateChanged(GMBObase.EntityStateEnum.Deleted)

        Return inst
    End Function

End Class
