' Holds one logged message record (request text, payload, echo token, sequence number, message
' type, reservation number) read from the database. The constructor is private, so every instance
' comes from the shared Create factory. Create runs a stored procedure whose name comes from the
' project resources, passing the id through DAC. It copies the first returned row into the
' properties and sets Exist to show whether a row was found. The properties only hold values and
' have no side effects.
Imports System.Data.SqlClient

Public Class Log


#Region " Constants "
    ''' <summary>
    ''' Column names read from the returned row; CN_UnqID also serves as the stored procedure
    ''' parameter name, so renaming it changes both.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_DBid As String = "DBid"
    Private Const CN_InText As String = "InText"
    Private Const CN_LogDate As String = "LogDate"
    Private Const CN_EchoToken As String = "EchoToken"
    Private Const CN_SeqNo As String = "SeqNo"
    Private Const CN_xmlCode As String = "xmlCode"
    Private Const CN_Payload As String = "Payload"
    Private Const CN_MessType As String = "MessType"
    Private Const CN_ResNumber As String = "ResNumber"
#End Region

#Region " Internal Variables "
    Private _UnqID As Int32 = 0
    Private _DBid As Int32 = 0
    Private _InText As String = String.Empty
    ''' <summary>
    ''' Defaults to the moment the instance is built, so a record that is not found carries its
    ''' creation time rather than a logged date.
    ''' </summary>
    Private _LogDate As DateTime = Now
    Private _Payload As String = String.Empty
    Private _xmlCode As String = String.Empty
    ''' <summary>
    ''' Stays False unless Create finds a matching row.
    ''' </summary>
    Private _Exist As Boolean = False
    Private _EchoToken As String = String.Empty
    Private _SeqNo As Int32 = 0
    Private _MessType As String = String.Empty
    Private _ResNumber As String = String.Empty

#End Region


#Region " Constructor / Destructor "
    ''' <summary>
    ''' Kept private so callers must go through Create, which is the only place Exist gets set.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region " Class Properties "
    '/// <summary>
    '/// Sets/Gets the unique request ticket
    '/// </summary>
    Public Property UnqID() As Int32
        Get
            UnqID = _UnqID
        End Get

        Set(ByVal value As Int32)
            If _UnqID <> value Then
                _UnqID = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the unique db id
    '/// </summary>
    Public Property DBid() As Int32
        Get
            DBid = _DBid
        End Get

        Set(ByVal value As Int32)
            If _DBid <> value Then
                _DBid = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the request text
    '/// </summary>
    Public Property InText() As String
        Get
            InText = _InText
        End Get

        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing while the field is empty leaves String.Empty in place.
            If _InText <> value Then
                _InText = value
            End If
        End Set
    End Property

    Public Property EchoToken() As String
        Get
            EchoToken = _EchoToken
        End Get
        Set(ByVal value As String)
            If _EchoToken <> value Then
                _EchoToken = value
            End If
        End Set
    End Property

    Public Property SeqNo() As Int32
        Get
            SeqNo = _SeqNo
        End Get
        Set(ByVal value As Int32)
            If _SeqNo <> value Then
                _SeqNo = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the date of the request
    '/// </summary>
    Public Property LogDate() As DateTime
        Get
            LogDate = _LogDate
        End Get
        Set(ByVal value As DateTime)
            If _LogDate <> value Then
                _LogDate = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the xml code (transaction name)
    '/// </summary>
    Public Property xmlCode() As String
        Get
            xmlCode = _xmlCode
        End Get
        Set(ByVal value As String)
            If _xmlCode <> value Then
                _xmlCode = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the payload code (xml string)
    '/// </summary>
    Public Property PayLoad() As String
        Get
            PayLoad = _Payload
        End Get
        Set(ByVal value As String)
            If _Payload <> value Then
                _Payload = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets whether the record already exists or is a new record
    '/// </summary>
    Public Property Exist() As Boolean
        Get
            Exist = _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the message type i.e. Request or Response
    '/// </summary>
    Public Property MessType() As String
        Get
            MessType = _MessType
        End Get
        Set(ByVal value As String)
            If _MessType <> value Then
                _MessType = value
            End If
        End Set
    End Property

    '/// <summary>
    '/// Sets/Gets the res number
    '/// </summary>
    Public Property ResNumber() As String
        Get
            ResNumber = _ResNumber
        End Get
        Set(ByVal value As String)
            If _ResNumber <> value Then
                _ResNumber = value
            End If
        End Set
    End Property

#End Region

#Region " Class Methods "

    Public Shared Function Create(ByVal UnqID As Int32) As Log
        Dim IWT_DT As DataTable = Nothing
        ' An id of 0 skips the query entirely, and the result is a record with UnqID 0 and Exist
        ' False.
        If UnqID <> 0 Then
            Try
                Dim SPName As String = My.Resources.SP_LogRetrieveByID
                Dim arParams(0) As SqlParameter
                arParams(0) = DAC.Parameter(CN_UnqID, UnqID)
                IWT_DT = DAC.ExecuteDataTable(SPName, arParams)
            Catch ex As Exception
                ' Any failure is rethrown as a plain Exception whose message is the prefix plus
                ' the original message; the original exception is not attached.
                Throw New Exception("Log_Create SQL Error - " + ex.Message.ToString)
            End Try
        End If
        Dim rec As New Log
        If Not (IWT_DT Is Nothing) Then
            ' Only the first row is used; any further rows the procedure returns are ignored.
            If IWT_DT.Rows.Count > 0 Then
                Dim objType As DataRow = IWT_DT.Rows(0)
                With rec
                    ' The numeric and date columns use CType, which throws on a DBNull value. The
                    ' text columns use ToString, which turns DBNull into an empty string.
                    .UnqID = CType(objType(CN_UnqID), Int32)
                    .DBid = CType(objType(CN_DBid), Int32)
                    .InText = objType(CN_InText).ToString
                    .LogDate = CType(objType(CN_LogDate), DateTime)
                    .EchoToken = objType(CN_EchoToken).ToString
                    .SeqNo = CType(objType(CN_SeqNo), Int32)
                    .xmlCode = objType(CN_xmlCode).ToString
                    .PayLoad = objType(CN_Payload).ToString
                    .MessType = objType(CN_MessType).ToString
                    .ResNumber = objType(CN_ResNumber).ToString
                    ' Only clears the local reference; the table row itself is untouched.
                    objType = Nothing
                    .Exist = True
                End With
            Else
                ' When nothing matches, the requested id is still kept so the caller can see which
                ' id was missing. The other fields keep their defaults.
                rec.UnqID = UnqID
                rec.Exist = False
            End If
        Else
            rec.UnqID = UnqID
            rec.Exist = False
        End If
        ' The function returns by assigning to its own name, so rec is always returned, found or
        ' not, unless the query threw.
        Create = rec
    End Function

#End Region

End Class
