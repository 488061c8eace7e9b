' Maps rows of an error-log table to editable entities and loads them into a bindable list.
' OldErrorLog keeps one backing field per column; each setter acts only when the value really
' changes, first re-running a length check for text columns and then calling DataStateChanged with
' Modified. Create(ErrorID) reads one row through DAC and fills the record with CreateGetInRec, or
' returns a fresh record flagged Added when nothing is read. Save sends every column plus the
' current entity state to one save procedure and resets the record to Unchanged. OldErrorLogLst
' builds its list by calling Create(dr) for every row the list procedure returns, and sums up the
' records' own IsDirty and IsValid flags.
Imports GMIIdac
Imports RalveRel

Public Class OldErrorLog
    Inherits GMBObase
#Region " Constructors "

    ''' <summary>
    ''' Private so that records come only from the Create factories, which leave every instance
    ''' either loaded from the reader as Unchanged or marked Added.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

#End Region
#Region " Properties "

    ''' <summary>
    ''' Each CN_ constant serves three roles: the reader column name in CreateGetInRec, the
    ''' parameter name in Save, and the validation key in the setter, so changing one string changes
    ''' all three at once.
    ''' </summary>
    Private Const CN_ErrorID As String = "ErrorID"
    Private _ErrorID As Integer = 0
    Public Property ErrorID() As Integer
        Get
            Return _ErrorID
        End Get
        Set(ByVal value As Integer)
            Dim PropName As String = CN_ErrorID
            ' ErrorID has no validation, but changing it still calls DataStateChanged with
            ' Modified; both the Added path in Create and the id write-back in Save depend on the
            ' state being set again afterwards.
            If _ErrorID <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ErrorID = value
            End If
        End Set
    End Property

    Private Const CN_Additional As String = "Additional"
    Private _Additional As String = String.Empty
    Public Property Additional() As String
        Get
            Return _Additional
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_Additional
            ' VB string comparison treats Nothing and String.Empty as equal, so assigning Nothing
            ' to an empty field is no change and calls neither the validation nor
            ' DataStateChanged.
            If _Additional <> value Then
                ' Clearing first means only the newest value's errors remain for this key; the
                ' value is stored even if the 240-character check fails, so an over-long value
                ' stays on the record and only the validation state reports it.
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 240)
                DataStateChanged(EntityStateEnum.Modified)
                _Additional = value
            End If
        End Set
    End Property

    Private Const CN_Company As String = "Company"
    Private _Company As String = String.Empty
    Public Property Company() As String
        Get
            Return _Company
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_Company
            If _Company <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                ' Same pattern with a 50-character limit; most text columns here use 50, a few use
                ' 240 or 1000.
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _Company = value
            End If
        End Set
    End Property

    Private Const CN_DBver As String = "DBver"
    Private _DBver As String = String.Empty
    Public Property DBver() As String
        Get
            Return _DBver
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_DBver
            If _DBver <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _DBver = value
            End If
        End Set
    End Property

    Private Const CN_EODver As String = "EODver"
    Private _EODver As String = String.Empty
    Public Property EODver() As String
        Get
            Return _EODver
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_EODver
            If _EODver <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _EODver = value
            End If
        End Set
    End Property

    Private Const CN_ErrDescription As String = "ErrDescription"
    Private _ErrDescription As String = String.Empty
    Public Property ErrDescription() As String
        Get
            Return _ErrDescription
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_ErrDescription
            If _ErrDescription <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 240)
                DataStateChanged(EntityStateEnum.Modified)
                _ErrDescription = value
            End If
        End Set
    End Property

    Private Const CN_ErrHelpContext As String = "ErrHelpContext"
    Private _ErrHelpContext As String = String.Empty
    Public Property ErrHelpContext() As String
        Get
            Return _ErrHelpContext
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_ErrHelpContext
            If _ErrHelpContext <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 240)
                DataStateChanged(EntityStateEnum.Modified)
                _ErrHelpContext = value
            End If
        End Set
    End Property

    Private Const CN_ErrLineNumber As String = "ErrLineNumber"
    Private _ErrLineNumber As String = String.Empty
    Public Property ErrLineNumber() As String
        Get
            Return _ErrLineNumber
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_ErrLineNumber
            If _ErrLineNumber <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _ErrLineNumber = value
            End If
        End Set
    End Property

    Private Const CN_ErrNumber As String = "ErrNumber"
    Private _ErrNumber As String = String.Empty
    Public Property ErrNumber() As String
        Get
            Return _ErrNumber
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_ErrNumber
            If _ErrNumber <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _ErrNumber = value
            End If
        End Set
    End Property

    Private Const CN_ErrorDate As String = "ErrorDate"
    ''' <summary>
    ''' DefaultDate stays as the value until a non-null ErrorDate column is read or a caller assigns
    ''' a date; Save sends whatever value is present.
    ''' </summary>
    Private _ErrorDate As Date = DefaultDate
    Public Property ErrorDate() As Date
        Get
            Return _ErrorDate
        End Get
        Set(ByVal value As Date)
            Dim PropName As String = CN_ErrorDate
            ' Dates get no validation, only the change check and the Modified flag.
            If _ErrorDate <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ErrorDate = value
            End If
        End Set
    End Property

    Private Const CN_FormName As String = "FormName"
    Private _FormName As String = String.Empty
    Public Property FormName() As String
        Get
            Return _FormName
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_FormName
            If _FormName <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _FormName = value
            End If
        End Set
    End Property

    Private Const CN_GMversion As String = "GMversion"
    Private _GMversion As String = String.Empty
    Public Property GMversion() As String
        Get
            Return _GMversion
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_GMversion
            If _GMversion <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _GMversion = value
            End If
        End Set
    End Property

    Private Const CN_LicenseKey As String = "LicenseKey"
    Private _LicenseKey As String = String.Empty
    Public Property LicenseKey() As String
        Get
            Return _LicenseKey
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_LicenseKey
            If _LicenseKey <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _LicenseKey = value
            End If
        End Set
    End Property

    Private Const CN_OldDetail As String = "OldDetail"
    Private _OldDetail As String = String.Empty
    Public Property OldDetail() As String
        Get
            Return _OldDetail
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_OldDetail
            If _OldDetail <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                ' OldDetail and OldHead accept up to 1000 characters, the largest limit in the
                ' class.
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 1000)
                DataStateChanged(EntityStateEnum.Modified)
                _OldDetail = value
            End If
        End Set
    End Property

    Private Const CN_OldHead As String = "OldHead"
    Private _OldHead As String = String.Empty
    Public Property OldHead() As String
        Get
            Return _OldHead
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_OldHead
            If _OldHead <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 1000)
                DataStateChanged(EntityStateEnum.Modified)
                _OldHead = value
            End If
        End Set
    End Property

    Private Const CN_PCid As String = "PCid"
    Private _PCid As String = String.Empty
    Public Property PCid() As String
        Get
            Return _PCid
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_PCid
            If _PCid <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _PCid = value
            End If
        End Set
    End Property

    Private Const CN_ProcedureName As String = "ProcedureName"
    Private _ProcedureName As String = String.Empty
    Public Property ProcedureName() As String
        Get
            Return _ProcedureName
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_ProcedureName
            If _ProcedureName <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _ProcedureName = value
            End If
        End Set
    End Property

    Private Const CN_ProjectName As String = "ProjectName"
    Private _ProjectName As String = String.Empty
    Public Property ProjectName() As String
        Get
            Return _ProjectName
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_ProjectName
            If _ProjectName <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _ProjectName = value
            End If
        End Set
    End Property

    Private Const CN_UserName As String = "UserName"
    Private _UserName As String = String.Empty
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            Dim PropName As String = CN_UserName
            If _UserName <> value Then
                Me.ValidationInstance.ValidationClear(PropName)
                Me.ValidationInstance.ValidationMaxLength(PropName, value, 50)
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exist is True only after a successful read in CreateGetInRec or a successful Save; the
    ''' private setter keeps callers from changing it.
    ''' </summary>
    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region
#Region " Factory Methods "

    ''' <summary>
    ''' A nonzero ErrorID triggers a read by id. Because the Integer is converted to Boolean, zero
    ''' skips the query, so Create(0) returns a new record with ErrorID 0, Exist False and state
    ''' Added.
    ''' </summary>
    Public Shared Function Create(ByVal ErrorID As Integer) As OldErrorLog
        Dim drOldErrorLog As SqlClient.SqlDataReader = Nothing
        If ErrorID Then
            Try
                ' Errors are passed to ErrorHandler instead of being rethrown, so a failed query
                ' leaves the reader Nothing and control falls into the new-record branch below.
                drOldErrorLog = DAC.ExecuteReader(DAC.Dbtype.UseDACglobal, My.Resources.SP_OldErrorLogRetrieveByID, _
                                                  GMIIdac.DAC.Parameter(CN_ErrorID, ErrorID))
            Catch ex As Exception
                ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "OldErrorLog_Create error: " + My.Resources.SP_OldErrorLogRetrieveByID)
            End Try
        End If
        Dim OldErrorLogRec As New OldErrorLog
        ' Only the first row is read. For example, Create(17) with no matching row returns a
        ' record whose ErrorID is 17, Exist is False and state is Added, ready for Save to insert.
        If drOldErrorLog IsNot Nothing AndAlso drOldErrorLog.HasRows Then
            drOldErrorLog.Read()
            OldErrorLogRec.CreateGetInRec(OldErrorLogRec, drOldErrorLog)
        Else
            ' Assigning ErrorID through the setter calls DataStateChanged with Modified; the Added
            ' call two lines below has to come after it so Added is the state that remains.
            OldErrorLogRec.ErrorID = ErrorID
            OldErrorLogRec.Exist = False
            OldErrorLogRec.DataStateChanged(EntityStateEnum.Added)
        End If
        ' The reader is closed on both branches, including when no row was found.
        If drOldErrorLog IsNot Nothing Then drOldErrorLog.Close()
        Return OldErrorLogRec
    End Function

    ''' <summary>
    ''' The caller must have already moved the reader onto a row with Read; this overload neither
    ''' advances nor closes it, which lets OldErrorLogLst reuse one reader across many rows.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As OldErrorLog
        Dim OldErrorLogRec As New OldErrorLog
        OldErrorLogRec.CreateGetInRec(OldErrorLogRec, dr)
        Return OldErrorLogRec
    End Function

    ''' <summary>
    ''' Each named column must be present in the result set, because SqlDataReader throws
    ''' IndexOutOfRangeException for an unknown name. Columns holding DBNull are skipped and keep
    ''' their default (empty string or DefaultDate). ErrorID is converted directly with CInt, so it
    ''' must be non-null.
    ''' </summary>
    Protected Friend Sub CreateGetInRec(ByRef Rec As OldErrorLog, ByRef dr As SqlClient.SqlDataReader)
        Rec.ErrorID = CInt(dr(CN_ErrorID))
        If dr(CN_Additional) IsNot DBNull.Value Then
            ' Values go through the property setters, so length validation runs on load too, and
            ' each assignment calls DataStateChanged with Modified until the reset at the end.
            Rec.Additional = dr(CN_Additional).ToString
        End If
        If dr(CN_Company) IsNot DBNull.Value Then
            Rec.Company = dr(CN_Company).ToString
        End If
        If dr(CN_DBver) IsNot DBNull.Value Then
            Rec.DBver = dr(CN_DBver).ToString
        End If
        If dr(CN_EODver) IsNot DBNull.Value Then
            Rec.EODver = dr(CN_EODver).ToString
        End If
        If dr(CN_ErrDescription) IsNot DBNull.Value Then
            Rec.ErrDescription = dr(CN_ErrDescription).ToString
        End If
        If dr(CN_ErrHelpContext) IsNot DBNull.Value Then
            Rec.ErrHelpContext = dr(CN_ErrHelpContext).ToString
        End If
        If dr(CN_ErrLineNumber) IsNot DBNull.Value Then
            Rec.ErrLineNumber = dr(CN_ErrLineNumber).ToString
        End If
        If dr(CN_ErrNumber) IsNot DBNull.Value Then
            Rec.ErrNumber = dr(CN_ErrNumber).ToString
        End If
        If dr(CN_ErrorDate) IsNot DBNull.Value Then
            ' CDate converts the column value to Date; this is the only non-text column apart from
            ' ErrorID.
            Rec.ErrorDate = CDate(dr(CN_ErrorDate))
        End If
        If dr(CN_FormName) IsNot DBNull.Value Then
            Rec.FormName = dr(CN_FormName).ToString
        End If
        If dr(CN_GMversion) IsNot DBNull.Value Then
            Rec.GMversion = dr(CN_GMversion).ToString
        End If
        If dr(CN_LicenseKey) IsNot DBNull.Value Then
            Rec.LicenseKey = dr(CN_LicenseKey).ToString
        End If
        If dr(CN_OldDetail) IsNot DBNull.Value Then
            Rec.OldDetail = dr(CN_OldDetail).ToString
        End If
        If dr(CN_OldHead) IsNot DBNull.Value Then
            Rec.OldHead = dr(CN_OldHead).ToString
        End If
        If dr(CN_PCid) IsNot DBNull.Value Then
            Rec.PCid = dr(CN_PCid).ToString
        End If
        If dr(CN_ProcedureName) IsNot DBNull.Value Then
            Rec.ProcedureName = dr(CN_ProcedureName).ToString
        End If
        If dr(CN_ProjectName) IsNot DBNull.Value Then
            Rec.ProjectName = dr(CN_ProjectName).ToString
        End If
        If dr(CN_UserName) IsNot DBNull.Value Then
            Rec.UserName = dr(CN_UserName).ToString
        End If

        ' This reset has to come after every setter above, because they have just marked the
        ' record Modified; without it a freshly loaded record would look changed.
        Rec.DataStateChanged(EntityStateEnum.Unchanged)
        Rec.Exist = True          ' if record exist on the table
    End Sub

#End Region

    ''' <summary>
    ''' Returns True when the save procedure ran without an exception and False otherwise. The last
    ''' parameter carries EntityState.ToString, the enum member name such as Added or Modified, so
    ''' the procedure gets the record's state as text along with every column.
    ''' </summary>
    Public Function Save() As Boolean
        Dim SaveSuccess As Boolean = False
        Try
            Dim dt As DataTable = DAC.ExecuteDataTable(DAC.Dbtype.UseDACglobal, My.Resources.SP_OldErrorLogSave, _
                                                       DAC.Parameter(CN_ErrorID, ErrorID), _
                                                       DAC.Parameter(CN_Additional, Additional), _
                                                       DAC.Parameter(CN_Company, Company), _
                                                       DAC.Parameter(CN_DBver, DBver), _
                                                       DAC.Parameter(CN_EODver, EODver), _
                                                       DAC.Parameter(CN_ErrDescription, ErrDescription), _
                                                       DAC.Parameter(CN_ErrHelpContext, ErrHelpContext), _
                                                       DAC.Parameter(CN_ErrLineNumber, ErrLineNumber), _
                                                       DAC.Parameter(CN_ErrNumber, ErrNumber), _
                                                       DAC.Parameter(CN_ErrorDate, ErrorDate), _
                                                       DAC.Parameter(CN_FormName, FormName), _
                                                       DAC.Parameter(CN_GMversion, GMversion), _
                                                       DAC.Parameter(CN_LicenseKey, LicenseKey), _
                                                       DAC.Parameter(CN_OldDetail, OldDetail), _
                                                       DAC.Parameter(CN_OldHead, OldHead), _
                                                       DAC.Parameter(CN_PCid, PCid), _
                                                       DAC.Parameter(CN_ProcedureName, ProcedureName), _
                                                       DAC.Parameter(CN_ProjectName, ProjectName), _
                                                       DAC.Parameter(CN_UserName, UserName), _
                                                       DAC.Parameter(CN_RowState, EntityState.ToString) _
                                                      )
            If EntityState = EntityStateEnum.Added Then
                Me.ErrorID = CInt(dt.Rows(0)(CN_ErrorID))
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            ' A saved record is treated as present in the table, matching a record loaded by
            ' CreateGetInRec.
            Me.Exist = True
            SaveSuccess = True
        Catch ex As Exception
            ' A failure is logged through ErrorHandler and reported to the caller only through the
            ' False return value.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "OldErrorLog_Create error: " + My.Resources.SP_OldErrorLogSave)
            SaveSuccess = False
        End Try
        Return SaveSuccess
    End Function

End Class


''' <summary>
''' BindingList raises list-change events when LstRec.Add is called, so bound controls follow the
''' list as it loads.
''' </summary>
Public Class OldErrorLogLst
    Inherits System.ComponentModel.BindingList(Of OldErrorLog)
#Region " Constructors "
    ''' <summary>
    ''' Private so that lists are built only through Create.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Factory Methods "
    ''' <summary>
    ''' The inner loop reads every row of the current result set and the outer loop moves on with
    ''' NextResult, so all result sets are appended in order; two sets of 3 and 2 rows give a list
    ''' of 5 records.
    ''' </summary>
    Public Shared Function Create() As OldErrorLogLst
        Dim LstRec As New OldErrorLogLst
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            dr = DAC.ExecuteReader(DAC.Dbtype.UseDACglobal, My.Resources.SP_OldErrorLogRetrieveList)
        Catch ex As Exception
            ' If the query fails, the error is logged and the reader stays Nothing, so Create
            ' returns an empty list and not Nothing.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "OldErrorLogLst_Create error: " + My.Resources.SP_OldErrorLogRetrieveList)
        End Try
        ' HasRows looks only at the first result set, so if it is empty, the later result sets are
        ' never read and the list comes back empty.
        If dr IsNot Nothing AndAlso dr.HasRows Then
            Do
                Do While dr.Read
                    ' Each OldErrorLog.Create(dr) copies the current row into its own record,
                    ' which is loaded as Unchanged with Exist True.
                    LstRec.Add(OldErrorLog.Create(dr))
                Loop
            Loop While dr.NextResult
        End If
        If dr IsNot Nothing Then dr.Close()
        Return LstRec
    End Function

#End Region
#Region " IsDirty/IsValid "
    ''' <summary>
    ''' Returns True as soon as one record reports IsDirty and stops checking; an empty list is
    ''' never dirty.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            For Each Rec As OldErrorLog In Me
                If Rec.IsDirty Then
                    dirty = True
                    Exit For
                End If
            Next
            Return dirty
        End Get
    End Property

    ''' <summary>
    ''' Returns False at the first invalid record; an empty list counts as valid.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim ValidList As Boolean = True
            For Each Rec As OldErrorLog In Me
                If Not Rec.IsValid Then
                    ValidList = False
                    Exit For
                End If
            Next
            Return ValidList
        End Get
    End Property

#End Region
End Class
