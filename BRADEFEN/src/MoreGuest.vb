' Holds a guest's extra details (company address, phone numbers, VAT numbers, identity and card
' fields) as a change-tracked entity that is read and written through two stored procedures.
' Create is the only way callers obtain an instance: it loads one row by Addid, or returns an
' empty object marked Added. Setters mark the object Modified through the base class, and most of
' them also record the column and new value with UpdateInstance.AddUpdate. Save sends every field
' plus the row state, may write a log entry, then resets the state to Unchanged.
Imports BRADEFEN.GMBObase
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class MoreGuest
    Inherits GMBObase
#Region " Column Constants "
    ''' <summary>
    ''' Each constant serves three roles: the column name read from the retrieve procedure's
    ''' DataTable, the parameter name passed to the save procedure, and the key recorded by
    ''' UpdateInstance.AddUpdate. Renaming one changes all three uses at once.
    ''' </summary>
    Private Const CN_Addid As String = "Addid"
    Private Const CN_Birthday As String = "Birthday"
    Private Const CN_CCardNo As String = "CCardNo"
    Private Const CN_CCexpiry As String = "CCexpiry"
    Private Const CN_CmpyAdd1 As String = "CmpyAdd1"
    Private Const CN_CmpyAdd2 As String = "CmpyAdd2"
    Private Const CN_CmpyAdd3 As String = "CmpyAdd3"
    Private Const CN_CmpyAdd4 As String = "CmpyAdd4"
    Private Const CN_CmpyCountry As String = "CmpyCountry"
    Private Const CN_CmpyPC As String = "CmpyPC"
    Private Const CN_CompanyName As String = "CompanyName"
    Private Const CN_Email As String = "Email"
    Private Const CN_FurtherInfo As String = "FurtherInfo"
    Private Const CN_IDnumber As String = "IDnumber"
    Private Const CN_Nationality As String = "Nationality"
    Private Const CN_ShowTel As String = "ShowTel"
    Private Const CN_TelCell As String = "TelCell"
    Private Const CN_TelFax As String = "TelFax"
    Private Const CN_TelHome As String = "TelHome"
    Private Const CN_TelWork As String = "TelWork"
    Private Const CN_VATno As String = "VATno"
    Private Const CN_VATnoBill As String = "VATnoBill"
    Private Const CN_VATnoHome As String = "VATnoHome"
    Private Const CN_VehReg As String = "VehReg"
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Defaults describe a guest with no stored data. Addid 0 means no key, Birthday starts at the
    ''' base class DefaultDate, and every text field starts empty rather than Nothing.
    ''' </summary>
    Private _Addid As Int32 = 0
    Private _Birthday As DateTime = DefaultDate
    Private _CCardNo As String = String.Empty
    Private _CCexpiry As String = String.Empty
    Private _CmpyAdd1 As String = String.Empty
    Private _CmpyAdd2 As String = String.Empty
    Private _CmpyAdd3 As String = String.Empty
    Private _CmpyAdd4 As String = String.Empty
    Private _CmpyCountry As String = String.Empty
    Private _CmpyPC As String = String.Empty
    Private _CompanyName As String = String.Empty
    Private _Email As String = String.Empty
    Private _FurtherInfo As String = String.Empty
    Private _IDnumber As String = String.Empty
    Private _Nationality As String = String.Empty
    Private _ShowTel As String = String.Empty
    Private _TelCell As String = String.Empty
    Private _TelFax As String = String.Empty
    Private _TelHome As String = String.Empty
    Private _TelWork As String = String.Empty
    Private _VATno As String = String.Empty
    Private _VATnoBill As String = String.Empty
    Private _VATnoHome As String = String.Empty
    Private _VehReg As String = String.Empty

    ''' <summary>
    ''' True only after a row was found in Create or after a successful Save. Create leaves it False
    ''' when nothing was found.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

#Region " Properties "

    ''' <summary>
    ''' The setter only acts when the value differs. Unlike most setters here, it records no
    ''' UpdateInstance entry, so a changed key shows up only through the Modified state.
    ''' </summary>
    Public Property Addid() As Int32
        Get
            Return _Addid
        End Get
        Set(ByVal Value As Int32)
            If _Addid <> Value Then
                Dim Attr As String = CN_Addid
                DataStateChanged(EntityStateEnum.Modified)
                _Addid = Value
            End If
        End Set
    End Property

    Public Property Birthday() As DateTime
        Get
            Return _Birthday
        End Get
        Set(ByVal Value As DateTime)
            ' The comparison is on the full DateTime, so a change of time alone also counts. The
            ' value is recorded as text using the current culture's DateTime.ToString format.
            If _Birthday <> Value Then
                Dim Attr As String = CN_Birthday
                DataStateChanged(EntityStateEnum.Modified)
                _Birthday = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Neither this field nor CCexpiry is passed through CleanStr, and neither records an
    ''' UpdateInstance entry. They are still sent in full by Save.
    ''' </summary>
    Public Property CCardNo() As String
        Get
            Return _CCardNo
        End Get
        Set(ByVal Value As String)
            If _CCardNo <> Value Then
                Dim Attr As String = CN_CCardNo
                DataStateChanged(EntityStateEnum.Modified)
                _CCardNo = Value
            End If
        End Set
    End Property

    Public Property CCexpiry() As String
        Get
            Return _CCexpiry
        End Get
        Set(ByVal Value As String)
            If _CCexpiry <> Value Then
                Dim Attr As String = CN_CCexpiry
                DataStateChanged(EntityStateEnum.Modified)
                _CCexpiry = Value
            End If
        End Set
    End Property

    Public Property CmpyAdd1() As String
        Get
            Return _CmpyAdd1
        End Get
        Set(ByVal Value As String)
            ' Cleaning happens before the comparison, so an input that cleans to the value already
            ' held counts as no change. In that case the state stays as it was and no update is
            ' recorded.
            Value = CleanStr(Value, 0)
            If _CmpyAdd1 <> Value Then
                Dim Attr As String = CN_CmpyAdd1
                DataStateChanged(EntityStateEnum.Modified)
                _CmpyAdd1 = Value
                ' The entry recorded here is the cleaned value, the same one that is stored in the
                ' field.
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property CmpyAdd2() As String
        Get
            Return _CmpyAdd2
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _CmpyAdd2 <> Value Then
                Dim Attr As String = CN_CmpyAdd2
                DataStateChanged(EntityStateEnum.Modified)
                _CmpyAdd2 = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property CmpyAdd3() As String
        Get
            Return _CmpyAdd3
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _CmpyAdd3 <> Value Then
                Dim Attr As String = CN_CmpyAdd3
                DataStateChanged(EntityStateEnum.Modified)
                _CmpyAdd3 = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property CmpyAdd4() As String
        Get
            Return _CmpyAdd4
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _CmpyAdd4 <> Value Then
                Dim Attr As String = CN_CmpyAdd4
                DataStateChanged(EntityStateEnum.Modified)
                _CmpyAdd4 = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property CmpyCountry() As String
        Get
            Return _CmpyCountry
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _CmpyCountry <> Value Then
                Dim Attr As String = CN_CmpyCountry
                DataStateChanged(EntityStateEnum.Modified)
                _CmpyCountry = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property CmpyPC() As String
        Get
            Return _CmpyPC
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _CmpyPC <> Value Then
                Dim Attr As String = CN_CmpyPC
                DataStateChanged(EntityStateEnum.Modified)
                _CmpyPC = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return _CompanyName
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _CompanyName <> Value Then
                Dim Attr As String = CN_CompanyName
                DataStateChanged(EntityStateEnum.Modified)
                _CompanyName = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _Email <> Value Then
                Dim Attr As String = CN_Email
                DataStateChanged(EntityStateEnum.Modified)
                _Email = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property FurtherInfo() As String
        Get
            Return _FurtherInfo
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _FurtherInfo <> Value Then
                Dim Attr As String = CN_FurtherInfo
                DataStateChanged(EntityStateEnum.Modified)
                _FurtherInfo = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property IDnumber() As String
        Get
            Return _IDnumber
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _IDnumber <> Value Then
                Dim Attr As String = CN_IDnumber
                DataStateChanged(EntityStateEnum.Modified)
                _IDnumber = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property Nationality() As String
        Get
            Return _Nationality
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _Nationality <> Value Then
                Dim Attr As String = CN_Nationality
                DataStateChanged(EntityStateEnum.Modified)
                _Nationality = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property ShowTel() As String
        Get
            Return _ShowTel
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _ShowTel <> Value Then
                Dim Attr As String = CN_ShowTel
                DataStateChanged(EntityStateEnum.Modified)
                _ShowTel = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property TelCell() As String
        Get
            Return _TelCell
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _TelCell <> Value Then
                Dim Attr As String = CN_TelCell
                DataStateChanged(EntityStateEnum.Modified)
                _TelCell = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property TelFax() As String
        Get
            Return _TelFax
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _TelFax <> Value Then
                Dim Attr As String = CN_TelFax
                DataStateChanged(EntityStateEnum.Modified)
                _TelFax = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property TelHome() As String
        Get
            Return _TelHome
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _TelHome <> Value Then
                Dim Attr As String = CN_TelHome
                DataStateChanged(EntityStateEnum.Modified)
                _TelHome = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property TelWork() As String
        Get
            Return _TelWork
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _TelWork <> Value Then
                Dim Attr As String = CN_TelWork
                DataStateChanged(EntityStateEnum.Modified)
                _TelWork = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property VATno() As String
        Get
            Return _VATno
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _VATno <> Value Then
                Dim Attr As String = CN_VATno
                DataStateChanged(EntityStateEnum.Modified)
                _VATno = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property VATnoBill() As String
        Get
            Return _VATnoBill
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _VATnoBill <> Value Then
                Dim Attr As String = CN_VATnoBill
                DataStateChanged(EntityStateEnum.Modified)
                _VATnoBill = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property VATnoHome() As String
        Get
            Return _VATnoHome
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _VATnoHome <> Value Then
                Dim Attr As String = CN_VATnoHome
                DataStateChanged(EntityStateEnum.Modified)
                _VATnoHome = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    Public Property VehReg() As String
        Get
            Return _VehReg
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 0)
            If _VehReg <> Value Then
                Dim Attr As String = CN_VehReg
                DataStateChanged(EntityStateEnum.Modified)
                _VehReg = Value
                UpdateInstance.AddUpdate(Attr, Value.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter is private, so only Create and Save can change it.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeping the constructor private means outside code must go through Create, which always
    ''' leaves the entity state set correctly.
    ''' </summary>
    Private Sub New()
        ' force create via create method
    End Sub

    ''' <summary>
    ''' These two are plain auto-properties with no change tracking, and neither Create nor Save
    ''' fills them. Save uses them only to decide whether to write a log entry, and what to write in
    ''' it.
    ''' </summary>
    Public Property ResNo As String = String.Empty
    Public Property GuestNo As Short = 0


    ' static create requires ID. If no data found then return default
    ' otherwise populate from dataset
    Public Shared Function Create(ByVal Addid As Int32) As MoreGuest
        ' A failed query is reported through ProcessException and then swallowed. dt stays
        ' Nothing, so the caller gets the same result as for a missing row: Exist False, state
        ' Added. Addid 0 skips the database entirely and takes that same path.
        Dim dt As DataTable = Nothing
        Dim objret As MoreGuest
        'Prevent Addid = 0 accessing db
        If Addid <> 0 Then
            Try
                dt = ExecuteDataTable(My.Resources.SP_MoreGuestRetrieveByID, _
                Parameter(CN_Addid, Addid))
            Catch ex As Exception
                Dim eventArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ProcessException(My.Application, eventArgs, _
                "MoreGuest_Create error:  " & My.Resources.SP_MoreGuestRetrieveByID.ToString)
            End Try
        End If
        objret = New MoreGuest
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Addid and Birthday are converted with CType, so a DBNull in either throws here,
                ' and this code is outside the Try. The other columns use ToString, which turns
                ' DBNull into an empty string.
                objret.Addid = CType(.Item(CN_Addid), Int32)
                objret.Birthday = CType(.Item(CN_Birthday), DateTime)
                objret.CCardNo = .Item(CN_CCardNo).ToString
                objret.CCexpiry = .Item(CN_CCexpiry).ToString
                objret.CmpyAdd1 = .Item(CN_CmpyAdd1).ToString
                objret.CmpyAdd2 = .Item(CN_CmpyAdd2).ToString
                objret.CmpyAdd3 = .Item(CN_CmpyAdd3).ToString
                objret.CmpyAdd4 = .Item(CN_CmpyAdd4).ToString
                objret.CmpyCountry = .Item(CN_CmpyCountry).ToString
                objret.CmpyPC = .Item(CN_CmpyPC).ToString
                objret.CompanyName = .Item(CN_CompanyName).ToString
                objret.Email = .Item(CN_Email).ToString
                objret.FurtherInfo = .Item(CN_FurtherInfo).ToString
                objret.IDnumber = .Item(CN_IDnumber).ToString
                objret.Nationality = .Item(CN_Nationality).ToString
                objret.ShowTel = .Item(CN_ShowTel).ToString
                objret.TelCell = .Item(CN_TelCell).ToString
                objret.TelFax = .Item(CN_TelFax).ToString
                objret.TelHome = .Item(CN_TelHome).ToString
                objret.TelWork = .Item(CN_TelWork).ToString
                objret.VATno = .Item(CN_VATno).ToString
                objret.VATnoBill = .Item(CN_VATnoBill).ToString
                objret.VATnoHome = .Item(CN_VATnoHome).ToString
                objret.VehReg = .Item(CN_VehReg).ToString

                ' Loading goes through the public setters, and each of them marked the object
                ' Modified and queued an update. Resetting to Unchanged and clearing UpdateList
                ' afterwards means a freshly loaded guest does not look edited. Both steps must
                ' stay after the last assignment.
                objret.DataStateChanged(EntityStateEnum.Unchanged)
                objret.UpdateInstance.UpdateList.Clear()
            End With
            objret.Exist = True
        Else
            ' The setter marks the object Modified first. The Added state set two lines later
            ' overrides that, so Save will treat the row as new.
            objret.Addid = Addid
            objret.Exist = False
            objret.DataStateChanged(EntityStateEnum.Added)
        End If
        Return objret
    End Function

    ''' <summary>
    ''' Returns True only when the procedure call and the logging both complete. On any exception
    ''' the entity state and Exist keep their old values, so a later retry sends the same row state
    ''' again.
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = False, dt As DataTable
        Try
            ' CN_RowState carries EntityState as text, for example "Added" or "Modified". The
            ' stored procedure receives this text along with every field. The returned table is
            ' not read.
            dt = ExecuteDataTable( _
                   My.Resources.SP_MoreGuestSave, _
                   Parameter(CN_Addid, Addid), _
                    Parameter(CN_Birthday, Birthday), _
                    Parameter(CN_CCardNo, CCardNo), _
                    Parameter(CN_CCexpiry, CCexpiry), _
                    Parameter(CN_CmpyAdd1, CmpyAdd1), _
                    Parameter(CN_CmpyAdd2, CmpyAdd2), _
                    Parameter(CN_CmpyAdd3, CmpyAdd3), _
                    Parameter(CN_CmpyAdd4, CmpyAdd4), _
                    Parameter(CN_CmpyCountry, CmpyCountry), _
                    Parameter(CN_CmpyPC, CmpyPC), _
                    Parameter(CN_CompanyName, CompanyName), _
                    Parameter(CN_Email, Email), _
                    Parameter(CN_FurtherInfo, FurtherInfo), _
                    Parameter(CN_IDnumber, IDnumber), _
                    Parameter(CN_Nationality, Nationality), _
                    Parameter(CN_ShowTel, ShowTel), _
                    Parameter(CN_TelCell, TelCell), _
                    Parameter(CN_TelFax, TelFax), _
                    Parameter(CN_TelHome, TelHome), _
                    Parameter(CN_TelWork, TelWork), _
                    Parameter(CN_VATno, VATno), _
                    Parameter(CN_VATnoBill, VATnoBill), _
                    Parameter(CN_VATnoHome, VATnoHome), _
                    Parameter(CN_VehReg, VehReg), _
                    Parameter(CN_RowState, EntityState.ToString) _
                    )

            ' EntityState has to be checked here, before the reset to Unchanged below. Added logs
            ' "Create" with code 1005. Any other state, including Unchanged, logs "Amend" with
            ' code 1006. With an empty ResNo nothing is logged in either case.
            If EntityState = EntityStateEnum.Added Then
                If ResNo <> "" Then
                    WriteLog(ResNo, GuestNo, "Create", 1005, "", "")
                End If
            Else
                If ResNo <> "" Then
                    WriteLog(ResNo, GuestNo, "Amend", 1006, "", "")
                End If
            End If
            ' After a successful save the object counts as stored and unedited, so a second Save
            ' sends the row state "Unchanged". UpdateList is not cleared at this point.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ' SQL errors and other errors are handled the same way: they are reported with the
            ' procedure name and the method returns False.
            Dim eventArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, eventArgs, _
            "MoreGuest_Save error:  " & My.Resources.SP_MoreGuestSave.ToString)
            ret = False
        Catch ex As Exception
            Dim eventArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, eventArgs, _
            "MoreGuest_Save error:  " & My.Resources.SP_MoreGuestSave.ToString)
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Every field is copied except Addid, so the target keeps its own key. ResNo and GuestNo are
    ''' not copied either. Each assignment goes through the target's setters, so only fields that
    ''' differ mark the target Modified and record updates. Any exception is caught and ignored, so
    ''' a failure part way leaves the earlier fields already copied.
    ''' </summary>
    Public Sub CopyTo(ByRef m As MoreGuest)
        Try
            m.Birthday = Birthday
            m.CCardNo = CCardNo
            m.CCexpiry = CCexpiry
            m.CmpyAdd1 = CmpyAdd1
            m.CmpyAdd2 = CmpyAdd2
            m.CmpyAdd3 = CmpyAdd3
            m.CmpyAdd4 = CmpyAdd4
            m.CmpyCountry = CmpyCountry
            m.CmpyPC = CmpyPC
            m.CompanyName = CompanyName
            m.CurrentUserName = CurrentUserName
            m.Email = Email
            m.FurtherInfo = FurtherInfo
            m.IDnumber = IDnumber
            m.Nationality = Nationality
            m.ShowTel = ShowTel
            m.TelCell = TelCell
            m.TelFax = TelFax
            m.TelHome = TelHome
            m.TelWork = TelWork
            m.VATno = VATno
            m.VATnoBill = VATnoBill
            m.VATnoHome = VATnoHome
            m.VehReg = VehReg
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills gaps in the target instead of overwriting it. Personal fields such as Birthday, phone
    ''' numbers, Email and IDnumber are never copied. CurrentUserName always is.
    ''' </summary>
    Public Sub CopyToSpecial(ByRef m As MoreGuest)
        Try
            ' Copy the company fields only if the sharer has no company address
            If m.CmpyAdd1 = "" Then
                ' The whole company block is keyed on the target's CmpyAdd1 alone. A target with
                ' an empty CmpyAdd1 but a CompanyName of "Acme" has its CompanyName replaced by
                ' this instance's value, even if that value is empty. In a VB string comparison,
                ' Nothing also equals "".
                m.CmpyAdd1 = CmpyAdd1
                m.CmpyAdd2 = CmpyAdd2
                m.CmpyAdd3 = CmpyAdd3
                m.CmpyAdd4 = CmpyAdd4
                m.CmpyCountry = CmpyCountry
                m.CmpyPC = CmpyPC
                m.CompanyName = CompanyName
            End If
            m.CurrentUserName = CurrentUserName
            ' The VAT numbers and VehReg are each filled separately, and only when the target's
            ' own value is empty.
            If m.VATno = "" Then
                m.VATno = VATno
            End If
            If m.VATnoBill = "" Then
                m.VATnoBill = VATnoBill
            End If
            If m.VATnoHome = "" Then
                m.VATnoHome = VATnoHome
            End If
            If m.VehReg = "" Then
                m.VehReg = VehReg
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
