' Holds one database record of contact, address and count fields, read and written through two
' stored procedures whose SQL text comes from the project resources. Create is the only way to get
' an instance. It loads the first row from the retrieve procedure and marks the object Unchanged,
' or returns an empty object marked Added with Exist False when no row comes back or the query
' fails. Each property setter marks the object Modified only when the value really changes, so
' EntityState shows whether edits are pending. Save sends every field plus the state name to the
' save procedure, reads back UnqID for added records, then marks the object Unchanged with Exist
' True.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GMIIdac

Public Class RegInfo
    Inherits GMBObase

    ''' <summary>
    ''' These strings name the columns Create reads from the retrieve result, and Save reuses them
    ''' as parameter names, so renaming one changes both the column read and the parameter sent.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_cell As String = "cell"
    Private Const CN_Contact As String = "Contact"
    Private Const CN_country As String = "country"
    Private Const CN_eMail As String = "eMail"
    Private Const CN_Fax As String = "Fax"
    Private Const CN_HAdd1 As String = "HAdd1"
    Private Const CN_HAdd2 As String = "HAdd2"
    Private Const CN_HAdd3 As String = "HAdd3"
    Private Const CN_HAdd4 As String = "HAdd4"
    Private Const CN_HAdd5 As String = "HAdd5"
    Private Const CN_Name As String = "Name"
    Private Const CN_NewRegID As String = "NewRegID"
    Private Const CN_NoOfPCs As String = "NoOfPCs"
    Private Const CN_OrigDate As String = "OrigDate"
    Private Const CN_PAdd1 As String = "PAdd1"
    Private Const CN_PAdd2 As String = "PAdd2"
    Private Const CN_PAdd3 As String = "PAdd3"
    Private Const CN_PAdd4 As String = "PAdd4"
    Private Const CN_PAdd5 As String = "PAdd5"
    Private Const CN_RegId As String = "RegId"
    Private Const CN_rooms As String = "rooms"
    Private Const CN_Tel As String = "Tel"

    ''' <summary>
    ''' Zero until a row is loaded or an added record is saved; Save sends this 0 for a new record
    ''' and then replaces it with the UnqID the save procedure returns.
    ''' </summary>
    Private _UnqID As Integer = 0
    ''' <summary>
    ''' String fields start as String.Empty rather than Nothing, so an object Create built without a
    ''' row sends empty strings as parameter values in Save.
    ''' </summary>
    Private _cell As String = String.Empty
    Private _Contact As String = String.Empty
    Private _country As String = String.Empty
    Private _eMail As String = String.Empty
    Private _Fax As String = String.Empty
    Private _HAdd1 As String = String.Empty
    Private _HAdd2 As String = String.Empty
    Private _HAdd3 As String = String.Empty
    Private _HAdd4 As String = String.Empty
    Private _HAdd5 As String = String.Empty
    Private _Name As String = String.Empty
    Private _NewRegID As String = String.Empty
    Private _NoOfPCs As String = String.Empty
    Private _OrigDate As String = String.Empty
    Private _PAdd1 As String = String.Empty
    Private _PAdd2 As String = String.Empty
    Private _PAdd3 As String = String.Empty
    Private _PAdd4 As String = String.Empty
    Private _PAdd5 As String = String.Empty
    Private _RegId As String = String.Empty
    Private _rooms As String = String.Empty
    Private _Tel As String = String.Empty
    Private _Exist As Boolean = False

    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal value As Integer)
            ' The state is marked Modified before the field changes and only when the value
            ' differs, so reassigning the current value leaves EntityState as it was.
            If _UnqID <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property
    Public Property cell() As String
        Get
            Return _cell
        End Get
        Set(ByVal value As String)
            ' VB's <> treats Nothing and an empty string as equal, so assigning Nothing to a field
            ' holding String.Empty records no change and the field stays empty; the same holds for
            ' every string setter in this class.
            If _cell <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _cell = value
            End If
        End Set
    End Property
    Public Property Contact() As String
        Get
            Return _Contact
        End Get
        Set(ByVal value As String)
            If _Contact <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Contact = value
            End If
        End Set
    End Property
    Public Property country() As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            If _country <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _country = value
            End If
        End Set
    End Property
    Public Property eMail() As String
        Get
            Return _eMail
        End Get
        Set(ByVal value As String)
            If _eMail <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _eMail = value
            End If
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal value As String)
            If _Fax <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Fax = value
            End If
        End Set
    End Property
    Public Property HAdd1() As String
        Get
            Return _HAdd1
        End Get
        Set(ByVal value As String)
            If _HAdd1 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _HAdd1 = value
            End If
        End Set
    End Property
    Public Property HAdd2() As String
        Get
            Return _HAdd2
        End Get
        Set(ByVal value As String)
            If _HAdd2 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _HAdd2 = value
            End If
        End Set
    End Property
    Public Property HAdd3() As String
        Get
            Return _HAdd3
        End Get
        Set(ByVal value As String)
            If _HAdd3 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _HAdd3 = value
            End If
        End Set
    End Property
    Public Property HAdd4() As String
        Get
            Return _HAdd4
        End Get
        Set(ByVal value As String)
            If _HAdd4 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _HAdd4 = value
            End If
        End Set
    End Property
    Public Property HAdd5() As String
        Get
            Return _HAdd5
        End Get
        Set(ByVal value As String)
            If _HAdd5 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _HAdd5 = value
            End If
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            If _Name <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Name = value
            End If
        End Set
    End Property
    Public Property NewRegID() As String
        Get
            Return _NewRegID
        End Get
        Set(ByVal value As String)
            If _NewRegID <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _NewRegID = value
            End If
        End Set
    End Property
    Public Property NoOfPCs() As String
        Get
            Return _NoOfPCs
        End Get
        Set(ByVal value As String)
            If _NoOfPCs <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _NoOfPCs = value
            End If
        End Set
    End Property
    Public Property OrigDate() As String
        Get
            Return _OrigDate
        End Get
        Set(ByVal value As String)
            If _OrigDate <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _OrigDate = value
            End If
        End Set
    End Property
    Public Property PAdd1() As String
        Get
            Return _PAdd1
        End Get
        Set(ByVal value As String)
            If _PAdd1 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PAdd1 = value
            End If
        End Set
    End Property
    Public Property PAdd2() As String
        Get
            Return _PAdd2
        End Get
        Set(ByVal value As String)
            If _PAdd2 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PAdd2 = value
            End If
        End Set
    End Property
    Public Property PAdd3() As String
        Get
            Return _PAdd3
        End Get
        Set(ByVal value As String)
            If _PAdd3 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PAdd3 = value
            End If
        End Set
    End Property
    Public Property PAdd4() As String
        Get
            Return _PAdd4
        End Get
        Set(ByVal value As String)
            If _PAdd4 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PAdd4 = value
            End If
        End Set
    End Property
    Public Property PAdd5() As String
        Get
            Return _PAdd5
        End Get
        Set(ByVal value As String)
            If _PAdd5 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PAdd5 = value
            End If
        End Set
    End Property
    Public Property RegId() As String
        Get
            Return _RegId
        End Get
        Set(ByVal value As String)
            If _RegId <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RegId = value
            End If
        End Set
    End Property
    Public Property rooms() As String
        Get
            Return _rooms
        End Get
        Set(ByVal value As String)
            If _rooms <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _rooms = value
            End If
        End Set
    End Property
    Public Property Tel() As String
        Get
            Return _Tel
        End Get
        Set(ByVal value As String)
            If _Tel <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Tel = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hidden from property grids by Browsable(False). The setter is private, so only Create (True
    ''' when a row was found, False otherwise) and a successful Save (True) change it.
    ''' </summary>
    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    ''' <summary>
    ''' Private so every instance comes from Create, which always sets both the entity state and
    ''' Exist before handing the object out.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Builds the object from the single row the retrieve procedure returns; the result is never
    ''' Nothing, so callers check Exist or EntityState to tell a loaded record from a blank one.
    ''' </summary>
    Public Shared Function Create() As RegInfo
        Dim dt As DataTable = Nothing
        Try
            ' The procedure runs with no parameters, and only the first row it returns is used;
            ' any further rows are ignored.
            dt = DAC.ExecuteDataTable(My.Resources.SP_RegInfoRetrieveByID)
        Catch ex As Exception
            ' The error is reported and not rethrown; dt stays Nothing, so a failed query yields
            ' the same blank Added object as an empty result.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RegInfo_Create error: " & My.Resources.SP_RegInfoRetrieveByID)
        End Try
        Dim _obj As New RegInfo
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Assigning through the properties rather than the fields makes each setter mark
                ' the object Modified during loading. DBNull text columns become String.Empty
                ' because DBNull.ToString returns an empty string.
                _obj.UnqID = CType(.Item(CN_UnqID), Integer)
                _obj.cell = .Item(CN_cell).ToString
                _obj.Contact = .Item(CN_Contact).ToString
                _obj.country = .Item(CN_country).ToString
                _obj.eMail = .Item(CN_eMail).ToString
                _obj.Fax = .Item(CN_Fax).ToString
                _obj.HAdd1 = .Item(CN_HAdd1).ToString
                _obj.HAdd2 = .Item(CN_HAdd2).ToString
                _obj.HAdd3 = .Item(CN_HAdd3).ToString
                _obj.HAdd4 = .Item(CN_HAdd4).ToString
                _obj.HAdd5 = .Item(CN_HAdd5).ToString
                _obj.Name = .Item(CN_Name).ToString
                _obj.NewRegID = .Item(CN_NewRegID).ToString
                _obj.NoOfPCs = .Item(CN_NoOfPCs).ToString
                _obj.OrigDate = .Item(CN_OrigDate).ToString
                _obj.PAdd1 = .Item(CN_PAdd1).ToString
                _obj.PAdd2 = .Item(CN_PAdd2).ToString
                _obj.PAdd3 = .Item(CN_PAdd3).ToString
                _obj.PAdd4 = .Item(CN_PAdd4).ToString
                _obj.PAdd5 = .Item(CN_PAdd5).ToString
                _obj.RegId = .Item(CN_RegId).ToString
                _obj.rooms = .Item(CN_rooms).ToString
                _obj.Tel = .Item(CN_Tel).ToString
                ' Must stay after all the assignments above: it clears the Modified state those
                ' setters raised, so a freshly loaded object has no pending changes.
                _obj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            _obj.Exist = True
        Else
            _obj.Exist = False
            ' The Added state is what Save later sends as the row state and what makes it read
            ' UnqID back from the result.
            _obj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return _obj
    End Function

    ''' <summary>
    ''' Returns True only when the save procedure ran and the object was reset to Unchanged. On
    ''' False, EntityState and Exist keep whatever values they had before the call.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable

        Dim b As Boolean = False
        Try
            Dim sql As String = My.Resources.SP_RegInfoSave
            ' VB sizes arrays by upper bound, so param(23) has 24 slots, indices 0 to 23: the 23
            ' columns plus the row state.
            Dim param(23) As SqlParameter

            param(0) = DAC.Parameter(CN_UnqID, UnqID)
            param(1) = DAC.Parameter(CN_cell, cell)
            param(2) = DAC.Parameter(CN_Contact, Contact)
            param(3) = DAC.Parameter(CN_country, country)
            param(4) = DAC.Parameter(CN_eMail, eMail)
            param(5) = DAC.Parameter(CN_Fax, Fax)
            param(6) = DAC.Parameter(CN_HAdd1, HAdd1)
            param(7) = DAC.Parameter(CN_HAdd2, HAdd2)
            param(8) = DAC.Parameter(CN_HAdd3, HAdd3)
            param(9) = DAC.Parameter(CN_HAdd4, HAdd4)
            param(10) = DAC.Parameter(CN_HAdd5, HAdd5)
            param(11) = DAC.Parameter(CN_Name, Name)
            param(12) = DAC.Parameter(CN_NewRegID, NewRegID)
            param(13) = DAC.Parameter(CN_NoOfPCs, NoOfPCs)
            param(14) = DAC.Parameter(CN_OrigDate, OrigDate)
            param(15) = DAC.Parameter(CN_PAdd1, PAdd1)
            param(16) = DAC.Parameter(CN_PAdd2, PAdd2)
            param(17) = DAC.Parameter(CN_PAdd3, PAdd3)
            param(18) = DAC.Parameter(CN_PAdd4, PAdd4)
            param(19) = DAC.Parameter(CN_PAdd5, PAdd5)
            param(20) = DAC.Parameter(CN_RegId, RegId)
            param(21) = DAC.Parameter(CN_rooms, rooms)
            param(22) = DAC.Parameter(CN_Tel, Tel)
            ' The state is sent as its enum member name, for example "Added" for an object Create
            ' built without a row.
            param(23) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dt = DAC.ExecuteDataTable(sql, param)
            ' Checked before the state is reset below; only an added record reads UnqID back, from
            ' the first row of the result, so later Saves send the stored key instead of 0.
            If EntityState = EntityStateEnum.Added Then
                UnqID = CType(dt.Rows(0).Item(CN_UnqID), Integer)
            End If
            ' Runs last so it also clears any state the UnqID assignment raised. If any step above
            ' throws, this line and the two after it are skipped, leaving the old state in place
            ' for the next Save.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            b = True
        Catch sex As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sex), "RegInfo_Save error: " & My.Resources.SP_RegInfoSave)
            b = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RegInfo_Create error: " & My.Resources.SP_RegInfoSave)
            b = False
        End Try
        Return b
    End Function

End Class
