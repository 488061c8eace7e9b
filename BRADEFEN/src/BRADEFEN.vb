' Maps rows of two database tables into editable entity objects that track their own change state
' and write themselves back. Each class keeps column-name constants, private fields, and property
' setters that report a change through the inherited DataStateChanged, but only when the new value
' differs from the old one. A shared Create function is the only way to get an instance from
' outside the class. It runs a retrieval query through DAC and copies the first returned row into
' the properties, marking the entity Unchanged and existing; when no row comes back, it marks the
' entity Added and not existing. Save sends every field plus the current entity state as text,
' reads back a generated key for added rows, and then marks the entity Unchanged and existing, so
' callers go Create, then edit properties, then Save.
Imports GMIIdac

#Region " Company "
''' <summary>
''' Entity for one company record, holding its contact, postal, banking, registration and logo
''' details, loaded by UnqId and written back as a whole by Save.
''' </summary>
Public Class Company
    Inherits GMBObase

#Region " Member Variables - Table Columns "
    ' Member variables for:
    ' dbo.CompaniesTbl
    Private Const CN_UnqId As String = "UnqId"
    ''' <summary>
    ''' Each constant serves as both the column name read from the retrieval result and the
    ''' parameter name passed to DAC.Parameter, so renaming one changes both the read and the write
    ''' side.
    ''' </summary>
    Private Const CN_AccountBranch As String = "AccountBranch"
    Private Const CN_AccountNumber As String = "AccountNumber"
    Private Const CN_AddressLine1 As String = "AddressLine1"
    Private Const CN_AddressLine2 As String = "AddressLine2"
    Private Const CN_AddressLine3 As String = "AddressLine3"
    Private Const CN_AddressLine4 As String = "AddressLine4"
    Private Const CN_BankName As String = "BankName"
    Private Const CN_CellNo As String = "CellNo"
    Private Const CN_CompanyName As String = "CompanyName"
    Private Const CN_Country As String = "Country"
    Private Const CN_CtryRes As String = "CtryRes"
    Private Const CN_eMail As String = "eMail"
    Private Const CN_FaxNO As String = "FaxNO"
    Private Const CN_LogoFileName As String = "LogoFileName"
    Private Const CN_LogoType As String = "LogoType"
    Private Const CN_NameToCredit As String = "NameToCredit"
    Private Const CN_PostalAddress1 As String = "PostalAddress1"
    Private Const CN_PostalAddress2 As String = "PostalAddress2"
    Private Const CN_PostalAddress3 As String = "PostalAddress3"
    Private Const CN_PostalAddress4 As String = "PostalAddress4"
    Private Const CN_PostalCode As String = "PostalCode"
    Private Const CN_PostCode As String = "PostCode"
    Private Const CN_RegNo As String = "RegNo"
    Private Const CN_ShortName As String = "ShortName"
    Private Const CN_TelNo As String = "TelNo"
    Private Const CN_VATno As String = "VATno"
#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Defaults are zero for the integers and String.Empty for the text fields, so a new entity
    ''' never exposes Nothing through its properties.
    ''' </summary>
    Private _UnqId As Integer = 0
    Private _AccountBranch As String = String.Empty
    Private _AccountNumber As String = String.Empty
    Private _AddressLine1 As String = String.Empty
    Private _AddressLine2 As String = String.Empty
    Private _AddressLine3 As String = String.Empty
    Private _AddressLine4 As String = String.Empty
    Private _BankName As String = String.Empty
    Private _CellNo As String = String.Empty
    Private _CompanyName As String = String.Empty
    Private _Country As String = String.Empty
    ''' <summary>
    ''' CtryRes is the only column besides UnqId that is held as an Integer; Create converts it with
    ''' CType, so the retrieved value must be numeric.
    ''' </summary>
    Private _CtryRes As Integer = 0
    Private _eMail As String = String.Empty
    Private _FaxNO As String = String.Empty
    Private _LogoFileName As String = String.Empty
    Private _LogoType As String = String.Empty
    Private _NameToCredit As String = String.Empty
    Private _PostalAddress1 As String = String.Empty
    Private _PostalAddress2 As String = String.Empty
    Private _PostalAddress3 As String = String.Empty
    Private _PostalAddress4 As String = String.Empty
    Private _PostalCode As String = String.Empty
    Private _PostCode As String = String.Empty
    Private _RegNo As String = String.Empty
    Private _ShortName As String = String.Empty
    Private _TelNo As String = String.Empty
    Private _VATno As String = String.Empty
    ''' <summary>
    ''' _Exist is set only by Create and Save, through the private setter, and records whether the
    ''' database is known to hold this row.
    ''' </summary>
    Private _Exist As Boolean = False
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Changing UnqId also marks the entity Modified, and that includes the change Save makes when
    ''' it stores the generated key.
    ''' </summary>
    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal value As Integer)
            ' The comparison keeps a setter with an unchanged value from flagging the entity.
            ' Because VB string comparison treats Nothing and an empty string as equal, assigning
            ' Nothing to an empty field leaves the state alone, and all string setters below
            ' follow the same pattern.
            If _UnqId <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = value
            End If
        End Set
    End Property

    Public Property AccountBranch() As String
        Get
            Return _AccountBranch
        End Get
        Set(ByVal value As String)
            If _AccountBranch <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccountBranch = value
            End If
        End Set
    End Property

    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal value As String)
            If _AccountNumber <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccountNumber = value
            End If
        End Set
    End Property

    Public Property AddressLine1() As String
        Get
            Return _AddressLine1
        End Get
        Set(ByVal value As String)
            If _AddressLine1 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AddressLine1 = value
            End If
        End Set
    End Property

    Public Property AddressLine2() As String
        Get
            Return _AddressLine2
        End Get
        Set(ByVal value As String)
            If _AddressLine2 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AddressLine2 = value
            End If
        End Set
    End Property

    Public Property AddressLine3() As String
        Get
            Return _AddressLine3
        End Get
        Set(ByVal value As String)
            If _AddressLine3 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AddressLine3 = value
            End If
        End Set
    End Property

    Public Property AddressLine4() As String
        Get
            Return _AddressLine4
        End Get
        Set(ByVal value As String)
            If _AddressLine4 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AddressLine4 = value
            End If
        End Set
    End Property

    Public Property BankName() As String
        Get
            Return _BankName
        End Get
        Set(ByVal value As String)
            If _BankName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _BankName = value
            End If
        End Set
    End Property

    Public Property CellNo() As String
        Get
            Return _CellNo
        End Get
        Set(ByVal value As String)
            If _CellNo <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CellNo = value
            End If
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return _CompanyName
        End Get
        Set(ByVal value As String)
            If _CompanyName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CompanyName = value
            End If
        End Set
    End Property

    Public Property Country() As String
        Get
            Return _Country
        End Get
        Set(ByVal value As String)
            If _Country <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Country = value
            End If
        End Set
    End Property


    Public Property CtryRes() As Integer
        Get
            Return _CtryRes
        End Get
        Set(ByVal value As Integer)
            If _CtryRes <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CtryRes = value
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

    Public Property FaxNO() As String
        Get
            Return _FaxNO
        End Get
        Set(ByVal value As String)
            If _FaxNO <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _FaxNO = value
            End If
        End Set
    End Property

    Public Property LogoFileName() As String
        Get
            Return _LogoFileName
        End Get
        Set(ByVal value As String)
            If _LogoFileName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _LogoFileName = value
            End If
        End Set
    End Property

    Public Property LogoType() As String
        Get
            Return _LogoType
        End Get
        Set(ByVal value As String)
            If _LogoType <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _LogoType = value
            End If
        End Set
    End Property

    Public Property NameToCredit() As String
        Get
            Return _NameToCredit
        End Get
        Set(ByVal value As String)
            If _NameToCredit <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _NameToCredit = value
            End If
        End Set
    End Property

    Public Property PostalAddress1() As String
        Get
            Return _PostalAddress1
        End Get
        Set(ByVal value As String)
            If _PostalAddress1 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostalAddress1 = value
            End If
        End Set
    End Property

    Public Property PostalAddress2() As String
        Get
            Return _PostalAddress2
        End Get
        Set(ByVal value As String)
            If _PostalAddress2 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostalAddress2 = value
            End If
        End Set
    End Property

    Public Property PostalAddress3() As String
        Get
            Return _PostalAddress3
        End Get
        Set(ByVal value As String)
            If _PostalAddress3 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostalAddress3 = value
            End If
        End Set
    End Property

    Public Property PostalAddress4() As String
        Get
            Return _PostalAddress4
        End Get
        Set(ByVal value As String)
            If _PostalAddress4 <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostalAddress4 = value
            End If
        End Set
    End Property

    Public Property PostalCode() As String
        Get
            Return _PostalCode
        End Get
        Set(ByVal value As String)
            If _PostalCode <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostalCode = value
            End If
        End Set
    End Property

    Public Property PostCode() As String
        Get
            Return _PostCode
        End Get
        Set(ByVal value As String)
            If _PostCode <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PostCode = value
            End If
        End Set
    End Property

    Public Property RegNo() As String
        Get
            Return _RegNo
        End Get
        Set(ByVal value As String)
            If _RegNo <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RegNo = value
            End If
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return _ShortName
        End Get
        Set(ByVal value As String)
            If _ShortName <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ShortName = value
            End If
        End Set
    End Property

    Public Property TelNo() As String
        Get
            Return _TelNo
        End Get
        Set(ByVal value As String)
            If _TelNo <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _TelNo = value
            End If
        End Set
    End Property

    Public Property VATno() As String
        Get
            Return _VATno
        End Get
        Set(ByVal value As String)
            If _VATno <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _VATno = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter is public so callers can tell a loaded record from a fresh one; the private
    ''' setter keeps that flag under the control of Create and Save.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region "Constructor(s)"

    ''' <summary>
    ''' Being private, the constructor stops outside code from building a Company that skips the
    ''' load-and-state logic in Create.
    ''' </summary>
    Private Sub New()
        ' require use of Create method
    End Sub

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Returns a Company for the given key and never returns Nothing. A matching row yields an
    ''' Unchanged entity with Exist True; an UnqId of 0, no row, or a failed query yields an Added
    ''' entity with Exist False that carries the requested key.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As Company

        Dim NewEntity As Company
        Dim dt As DataTable = Nothing

        ' A key of 0 skips the query entirely, so Create(0) is the way to start a brand-new
        ' company that Save will insert.
        If UnqId <> 0 Then
            Try
                Dim sqlstr As String = My.Resources.SP_CompanyRetrieveByID
                Dim params() As SqlClient.SqlParameter = {DAC.Parameter(CN_UnqId, UnqId)}
                dt = DAC.ExecuteDataTable(sqlstr, params)
            Catch ex As Exception
                ' The exception is passed to ErrorHandler and not rethrown, so dt stays Nothing
                ' and the caller receives a not-existing Added entity, just as if no row matched.
                ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "Company_Create SQL Error: " & My.Resources.SP_CompanyRetrieveByID.ToString)
            End Try
        End If

        NewEntity = New Company

        ' Only the first row is used; any further rows returned by the query are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' The fields are filled through the public setters, so each assignment that
                ' differs from the default marks the entity Modified; the Unchanged call after the
                ' last column clears this.
                NewEntity.UnqId = CType(.Item(CN_UnqId), Integer)
                ' ToString turns a database null into an empty string, so null text columns load
                ' as String.Empty.
                NewEntity.AccountBranch = .Item(CN_AccountBranch).ToString
                NewEntity.AccountNumber = .Item(CN_AccountNumber).ToString
                NewEntity.AddressLine1 = .Item(CN_AddressLine1).ToString
                NewEntity.AddressLine2 = .Item(CN_AddressLine2).ToString
                NewEntity.AddressLine3 = .Item(CN_AddressLine3).ToString
                NewEntity.AddressLine4 = .Item(CN_AddressLine4).ToString
                NewEntity.BankName = .Item(CN_BankName).ToString
                NewEntity.CellNo = .Item(CN_CellNo).ToString
                NewEntity.CompanyName = .Item(CN_CompanyName).ToString
                NewEntity.Country = .Item(CN_Country).ToString
                NewEntity.CtryRes = CType(.Item(CN_CtryRes), Integer)
                NewEntity.eMail = .Item(CN_eMail).ToString
                NewEntity.FaxNO = .Item(CN_FaxNO).ToString
                NewEntity.LogoFileName = .Item(CN_LogoFileName).ToString
                NewEntity.LogoType = .Item(CN_LogoType).ToString
                NewEntity.NameToCredit = .Item(CN_NameToCredit).ToString
                NewEntity.PostalAddress1 = .Item(CN_PostalAddress1).ToString
                NewEntity.PostalAddress2 = .Item(CN_PostalAddress2).ToString
                NewEntity.PostalAddress3 = .Item(CN_PostalAddress3).ToString
                NewEntity.PostalAddress4 = .Item(CN_PostalAddress4).ToString
                NewEntity.PostalCode = .Item(CN_PostalCode).ToString
                NewEntity.PostCode = .Item(CN_PostCode).ToString
                NewEntity.RegNo = .Item(CN_RegNo).ToString
                NewEntity.ShortName = .Item(CN_ShortName).ToString
                NewEntity.TelNo = .Item(CN_TelNo).ToString
                NewEntity.VATno = .Item(CN_VATno).ToString

                ' Resetting the state after all columns are copied makes a freshly loaded entity
                ' count as unedited, so only later property changes mark it Modified.
                NewEntity.DataStateChanged(EntityStateEnum.Unchanged)
            End With

            ' In the not-found path below, setting UnqId first may mark the entity Modified, and
            ' the final Added call replaces that state; for example, Create(0) never reaches the
            ' query and ends as UnqId 0, Exist False, Added.
            NewEntity.Exist = True

        Else
            ' no data returned
            NewEntity.UnqId = UnqId

            ' flag as not existing
            NewEntity.Exist = False

            ' update row state
            NewEntity.DataStateChanged(EntityStateEnum.Added)
        End If

        Return NewEntity

    End Function

#End Region

#Region "Save Function"

    ''' <summary>
    ''' Writes all properties in a single call and returns True on success. On failure it reports
    ''' through ErrorHandler, returns False, and leaves the entity state, key and Exist flag
    ''' unchanged, because those are updated only after the query succeeds.
    ''' </summary>
    Public Function Save() As Boolean

        Dim success As Boolean = False

        Try

            Dim params() As SqlClient.SqlParameter
            Dim resultdt As DataTable
            ' The same SQL text handles both inserts and updates, and the RowState parameter below
            ' tells it which case this is.
            Dim sqlstr As String = My.Resources.SP_CompanySave

            ' Parameters are built from the public properties in column order, and the last one
            ' sends the entity state as its enum name, such as Added or Modified.
            params = New SqlClient.SqlParameter() _
            {
                DAC.Parameter(CN_UnqId, UnqId), _
                DAC.Parameter(CN_AccountBranch, AccountBranch), _
                DAC.Parameter(CN_AccountNumber, AccountNumber), _
                DAC.Parameter(CN_AddressLine1, AddressLine1), _
                DAC.Parameter(CN_AddressLine2, AddressLine2), _
                DAC.Parameter(CN_AddressLine3, AddressLine3), _
                DAC.Parameter(CN_AddressLine4, AddressLine4), _
                DAC.Parameter(CN_BankName, BankName), _
                DAC.Parameter(CN_CellNo, CellNo), _
                DAC.Parameter(CN_CompanyName, CompanyName), _
                DAC.Parameter(CN_Country, Country), _
                DAC.Parameter(CN_CtryRes, CtryRes), _
                DAC.Parameter(CN_eMail, eMail), _
                DAC.Parameter(CN_FaxNO, FaxNO), _
                DAC.Parameter(CN_LogoFileName, LogoFileName), _
                DAC.Parameter(CN_LogoType, LogoType), _
                DAC.Parameter(CN_NameToCredit, NameToCredit), _
                DAC.Parameter(CN_PostalAddress1, PostalAddress1), _
                DAC.Parameter(CN_PostalAddress2, PostalAddress2), _
                DAC.Parameter(CN_PostalAddress3, PostalAddress3), _
                DAC.Parameter(CN_PostalAddress4, PostalAddress4), _
                DAC.Parameter(CN_PostalCode, PostalCode), _
                DAC.Parameter(CN_PostCode, PostCode), _
                DAC.Parameter(CN_RegNo, RegNo), _
                DAC.Parameter(CN_ShortName, ShortName), _
                DAC.Parameter(CN_TelNo, TelNo), _
                DAC.Parameter(CN_VATno, VATno), _
                DAC.Parameter(CN_RowState, EntityState.ToString)}

            ' The result table is read only for added rows; for other states its content is not
            ' used.
            resultdt = DAC.ExecuteDataTable(sqlstr, params)

            ' This check has to run before the state is reset to Unchanged, since it decides
            ' whether a generated key must be read back.
            If EntityState = EntityStateEnum.Added Then
                ' The new key is read by column name from the first result row. For example, an
                ' Added entity with UnqId 0 that gets back 17 calls the setter (0 differs from 17,
                ' so it marks Modified and stores 17), and the Unchanged call that follows clears
                ' the mark. An empty result table throws here and lands in the general handler, so
                ' the method returns False.
                UnqId = CType(resultdt.Rows(0).Item(CN_UnqId), Integer)
            End If

            ' After a successful write the in-memory values match the database, so a second Save
            ' without edits sends the state Unchanged.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            success = True

        Catch sqlexc As SqlClient.SqlException
            ' SQL errors and all other errors are reported the same way, with the SQL text in the
            ' message; the separate handler only keeps the SQL exception type distinct.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlexc), _
            "Company_Save SQL Error: " & My.Resources.SP_CompanySave.ToString)
            success = False

        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Company_Save SQL Error: " & My.Resources.SP_CompanySave.ToString)
            success = False
        End Try

        ' Callers must check this result, because no exception leaves Save.
        Return success

    End Function

#End Region

End Class
#End Region

#Region "CancelReason"
''' <summary>
''' Entity for one cancellation reason, made of an ID, a description and an inactive marker, with
''' lookups by either ID or description and a single Save.
''' </summary>
Public Class CancelReason
    Inherits GMBObase

#Region " Member Variables - Table Columns "
    ' Member variables for:
    ' dbo.CancelReasonsTbl
    Private Const CN_CancelReasonID As String = "CancelReasonID"
    ''' <summary>
    ''' These names double as result-column names and parameter names, just as in Company.
    ''' </summary>
    Private Const CN_CancelReasonDesc As String = "CancelReasonDesc"
    Private Const CN_Inactive As String = "Inactive"
#End Region

#Region "Member Variables"

    Private _CancelReasonID As Integer = 0
    Private _CancelReasonDesc As String = String.Empty
    ''' <summary>
    ''' Inactive is held as text, not as a Boolean, and is copied and saved exactly as the database
    ''' returns it.
    ''' </summary>
    Private _Inactive As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region "Public Properties"

    Public Property CancelReasonID() As Integer
        Get
            Return _CancelReasonID
        End Get
        Set(ByVal value As Integer)
            ' Like the other setters, an unchanged value leaves the entity state alone, while a
            ' different one marks it Modified before storing.
            If _CancelReasonID <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CancelReasonID = value
            End If
        End Set
    End Property

    Public Property CancelReasonDesc() As String
        Get
            Return _CancelReasonDesc
        End Get
        Set(ByVal value As String)
            If _CancelReasonDesc <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CancelReasonDesc = value
            End If
        End Set
    End Property

    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal value As String)
            If _Inactive <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Inactive = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Readable by callers but set only inside this class, by Create and Save.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region "Constructor(s)"

    Private Sub New()
        ' require use of Create method
    End Sub

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Looks a reason up by ID and, unlike Company.Create, also queries when the ID is 0. A missing
    ''' row gives an Added entity that keeps the requested ID and has Exist False.
    ''' </summary>
    Public Shared Function Create(ByVal CancelReasonID As Integer) As CancelReason

        Dim dt As DataTable = Nothing
        Dim NewEntity As CancelReason

        ' Any failure here is rethrown as a new Exception whose message carries the original one,
        ' so callers of this overload must handle errors themselves.
        Try
            Dim sqlstr As String = My.Resources.SP_CancelReasonRetrieveByID
            Dim params() As SqlClient.SqlParameter = {DAC.Parameter(CN_CancelReasonID, CancelReasonID)}
            dt = DAC.ExecuteDataTable(sqlstr, params)
        Catch ex As Exception
            ' Only the message text of the original exception is kept; its type and stack are not
            ' passed on.
            Throw New Exception("CancelReason_Create SQL Error - " & ex.Message.ToString)
        End Try

        NewEntity = New CancelReason

        ' The first returned row fills the entity, and the Unchanged call after the copy clears
        ' the Modified marks set by the setters.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                NewEntity.CancelReasonID = CType(.Item(CN_CancelReasonID), Integer)
                NewEntity.CancelReasonDesc = .Item(CN_CancelReasonDesc).ToString
                NewEntity.Inactive = .Item(CN_Inactive).ToString

                NewEntity.DataStateChanged(EntityStateEnum.Unchanged)
            End With

            NewEntity.Exist = True

        Else
            ' no data returned
            NewEntity.CancelReasonID = CancelReasonID
            ' flag as not existing
            NewEntity.Exist = False
            ' update row state
            NewEntity.DataStateChanged(EntityStateEnum.Added)
        End If

        Return NewEntity

    End Function

    ''' <summary>
    ''' Looks a reason up by its description text. When nothing matches, the entity carries that
    ''' description with CancelReasonID left at 0 and state Added, so a following Save inserts it
    ''' and takes the new ID back.
    ''' </summary>
    Public Shared Function Create(ByVal CancelReasonDesc As String) As CancelReason

        Dim dt As DataTable = Nothing
        Dim NewEntity As CancelReason

        Try
            Dim sqlstr As String = My.Resources.SP_CancelReasonRetrieveByDesc
            Dim params() As SqlClient.SqlParameter = {DAC.Parameter(CN_CancelReasonDesc, CancelReasonDesc)}
            dt = DAC.ExecuteDataTable(sqlstr, params)
        Catch ex As Exception
            ' This overload reports errors through ErrorHandler and carries on, so a failed query
            ' returns the same not-existing Added entity as a missing row.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "CancelReason_Create SQL Error: " & My.Resources.SP_CancelReasonRetrieveByDesc.ToString)
        End Try

        NewEntity = New CancelReason

        ' If several reasons share the description, only the first returned row is used.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                NewEntity.CancelReasonID = CType(.Item(CN_CancelReasonID), Integer)
                NewEntity.CancelReasonDesc = .Item(CN_CancelReasonDesc).ToString
                NewEntity.Inactive = .Item(CN_Inactive).ToString

                NewEntity.DataStateChanged(EntityStateEnum.Unchanged)
            End With

            NewEntity.Exist = True

        Else
            ' no data returned
            NewEntity.CancelReasonDesc = CancelReasonDesc

            ' flag as not existing
            NewEntity.Exist = False

            ' update row state
            NewEntity.DataStateChanged(EntityStateEnum.Added)
        End If

        Return NewEntity

    End Function

#End Region

#Region "Save Function"

    ''' <summary>
    ''' Works like Company.Save: sends the three fields plus the state name, takes back a generated
    ''' ID for added rows, then marks the entity Unchanged and existing, and returns False after any
    ''' reported error.
    ''' </summary>
    Public Function Save() As Boolean

        Dim success As Boolean = False

        Try

            Dim params() As SqlClient.SqlParameter
            Dim resultdt As DataTable
            Dim sqlstr As String = My.Resources.SP_CancelReasonSave

            ' The RowState parameter tells the SQL whether to insert or update, since ID 0 alone
            ' is not used to decide.
            params = New SqlClient.SqlParameter() _
            {
                DAC.Parameter(CN_CancelReasonID, CancelReasonID), _
                DAC.Parameter(CN_CancelReasonDesc, CancelReasonDesc), _
                DAC.Parameter(CN_Inactive, Inactive), _
                DAC.Parameter(CN_RowState, EntityState.ToString)}

            resultdt = DAC.ExecuteDataTable(sqlstr, params)

            ' This is checked before the state reset below, which would otherwise hide the Added
            ' case.
            If EntityState = EntityStateEnum.Added Then
                ' The new ID is read from the first column of the first result row, whatever that
                ' column is named, and setting it marks the entity Modified until the next line.
                CancelReasonID = CType(resultdt.Rows(0).Item(0), Integer)
            End If

            ' Marking Unchanged and Exist only after the write and key read keeps a failed Save
            ' from looking successful.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            success = True

        Catch sqlexc As SqlClient.SqlException
            ' Both handlers report with the same fixed message and without the SQL text, and then
            ' set the False result.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlexc), _
                                                                      "CancelReason_Save error:")
            success = False

        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                                                                      "CancelReason_Save error:")
            success = False
        End Try

        ' False means the error was already reported and the entity still holds its state from
        ' before the call.
        Return success

    End Function

#End Region

End Class
#End Region
