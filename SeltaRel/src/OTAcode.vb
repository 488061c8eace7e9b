' Loads and saves one code record through stored procedures, and tracks whether it was changed,
' newly added or found in the database. Callers get an instance only from one of the two Create
' functions, which look the record up by numeric ID or by its type and value pair. A found row
' gives an Unchanged entity with Exist True. A missing row gives an Added entity that keeps the
' lookup keys. Property setters flag the entity Modified when a value really changes, and Save
' sends every field plus the state name to one save procedure.
Imports System.Data.SqlClient
Imports SelbeDex

Public Class OTAcode
    Inherits GMEBObase

#Region " Column Names "
    ''' <summary>
    ''' These names serve both as stored procedure parameter names and as the columns read from
    ''' result rows.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_CodeName As String = "CodeName"
    Private Const CN_CodeType As String = "CodeType"
    Private Const CN_CodeValue As String = "CodeValue"
    Private Const CN_Definition As String = "Definition"
#End Region

#Region " Private "
    Private _UnqID As Integer = 0
    Private _CodeName As String = String.Empty
    Private _CodeType As String = String.Empty
    Private _CodeValue As String = String.Empty
    Private _Definition As String = String.Empty
    ''' <summary>
    ''' True only after a row was loaded or a Save succeeded.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Private, so instances come only from Create.
    ''' </summary>
    Private Sub New()
    End Sub
#End Region

#Region " Properties"
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current value leaves the entity state untouched, and the state is
            ' flagged before the field changes.
            If _UnqID <> value Then
                Dim old As String = CN_UnqID
                DataStateChanged(GMEBObase.EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property

    Public Property CodeName() As String
        Get
            Return _CodeName
        End Get
        Set(ByVal value As String)
            ' VB's string <> treats Nothing and an empty string as equal, so assigning Nothing
            ' over the empty default neither flags Modified nor changes the field; the other
            ' string setters behave the same way.
            If _CodeName <> value Then
                Dim old As String = CN_CodeName
                DataStateChanged(GMEBObase.EntityStateEnum.Modified)
                _CodeName = value
            End If
        End Set
    End Property

    Public Property CodeType() As String
        Get
            Return _CodeType
        End Get
        Set(ByVal value As String)
            If _CodeType <> value Then
                Dim old As String = CN_CodeType
                DataStateChanged(GMEBObase.EntityStateEnum.Modified)
                _CodeType = value
            End If
        End Set
    End Property

    Public Property CodeValue() As String
        Get
            Return _CodeValue
        End Get
        Set(ByVal value As String)
            If _CodeValue <> value Then
                Dim old As String = CN_CodeValue
                DataStateChanged(GMEBObase.EntityStateEnum.Modified)
                _CodeValue = value
            End If
        End Set
    End Property

    Public Property Definition() As String
        Get
            Return _Definition
        End Get
        Set(ByVal value As String)
            If _Definition <> value Then
                Dim old As String = CN_Definition
                DataStateChanged(GMEBObase.EntityStateEnum.Modified)
                _Definition = value
            End If
        End Set
    End Property

    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region

#Region " Create "
    ''' <summary>
    ''' Looks up one record by its numeric ID.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As OTAcode
        Dim dt As DataTable = Nothing 'initialize to valid value in case of exceptions
        Try
            dt = DAC.ExecuteDataTable(My.Resources.SP_OTAcodeRetrieveByID, _
                DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            Dim ue As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, ue, "OTAcode_Create error: " & My.Resources.SP_OTAcodeRetrieveByID.ToString())
            ' A blank entity that is neither Added nor existing, so a later Save inserts nothing.
            Return New OTAcode
        End Try

        Dim data As New OTAcode

        ' Only the first row is read, even if the procedure returns more.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim r As DataRow = dt.Rows(0)
            data.UnqID = CType(r(CN_UnqID), Integer)
            data.CodeName = r(CN_CodeName).ToString
            data.CodeType = r(CN_CodeType).ToString
            data.CodeValue = r(CN_CodeValue).ToString
            data.Definition = r(CN_Definition).ToString
            ' This must follow the assignments above, because each setter flags Modified and the
            ' freshly loaded entity would otherwise look edited.
            data.DataStateChanged(GMEBObase.EntityStateEnum.Unchanged)
            r = Nothing
            data.Exist = True
        Else
            ' For example, Create(42) with no matching row gives UnqID 42, Exist False and state
            ' Added.
            data.UnqID = UnqID
            data.Exist = False
            data.DataStateChanged(GMEBObase.EntityStateEnum.Added)
        End If
        Return data
    End Function

    ''' <summary>
    ''' Looks up one record by its type and value pair.
    ''' </summary>
    Public Shared Function Create(ByVal codeType As String, ByVal codeValue As String) As OTAcode
        Dim dt As DataTable = Nothing 'initialize to valid value in case of exceptions
        Try
            dt = DAC.ExecuteDataTable(My.Resources.SP_OTAcodeRetrieveByKey, _
                DAC.Parameter(CN_CodeType, codeType), _
                DAC.Parameter(CN_CodeValue, codeValue))
        Catch ex As Exception
            Dim ue As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, ue, "OTAcode_Create error: " & My.Resources.SP_OTAcodeRetrieveByKey.ToString())
            ' A blank entity that is neither Added nor existing, so a later Save inserts nothing.
            Return New OTAcode
        End Try

        Dim data As New OTAcode

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim r As DataRow = dt.Rows(0)
            data.UnqID = CType(r(CN_UnqID), Integer)
            data.CodeName = r(CN_CodeName).ToString
            data.CodeType = r(CN_CodeType).ToString
            data.CodeValue = r(CN_CodeValue).ToString
            data.Definition = r(CN_Definition).ToString
            data.DataStateChanged(GMEBObase.EntityStateEnum.Unchanged)
            r = Nothing
            data.Exist = True
        Else
            ' The caller's keys are kept, so a later Save carries them while CodeName and
            ' Definition stay empty unless set.
            data.CodeType = codeType
            data.CodeValue = codeValue
            data.Exist = False
            data.DataStateChanged(GMEBObase.EntityStateEnum.Added)
        End If
        Return data
    End Function
#End Region

#Region " Save "
    ''' <summary>
    ''' Writes every field and the current state name in one call, and returns True only if the
    ''' whole sequence completes.
    ''' </summary>
    Public Function Save() As Boolean
        ' Stays False on any exception; a SqlException also goes through ErrorHandler and
        ' returns False.
        Dim result As Boolean = False
        Try
            ' The state goes as enum text, for example "Added", beside the field values.
            Dim dt As DataTable = DAC.ExecuteDataTable(My.Resources.SP_OTAcodeSave, _
                DAC.Parameter(CN_UnqID, UnqID), _
                DAC.Parameter(CN_CodeName, CodeName), _
                DAC.Parameter(CN_CodeType, CodeType), _
                DAC.Parameter(CN_CodeValue, CodeValue), _
                DAC.Parameter(CN_Definition, Definition), _
                DAC.Parameter(CN_RowState, EntityState.ToString))

            ' The new ID is read from the first returned row. If the result is empty, the row
            ' access throws, the general catch returns False, and the entity stays Added.
            If EntityState = GMEBObase.EntityStateEnum.Added Then
                UnqID = CInt(dt.Rows(0)(CN_UnqID))
            End If

            ' Runs after the UnqID assignment, which would otherwise leave the entity flagged
            ' Modified.
            DataStateChanged(GMEBObase.EntityStateEnum.Unchanged)
            Exist = True
            result = True
        Catch ex1 As SqlException
            Dim ue As New ApplicationServices.UnhandledExceptionEventArgs(True, ex1)
            ErrorHandler.ProcessException(My.Application, ue, "OTAcode_Save error: " & My.Resources.SP_OTAcodeSave.ToString())
            result = False
        Catch ex As Exception
            Dim ue As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, ue, "OTAcode_Save error: " & My.Resources.SP_OTAcodeSave.ToString())
            result = False
        End Try
        Return result
    End Function
#End Region

End Class
