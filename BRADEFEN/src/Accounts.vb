' Holds one account record as a change-tracked object that is read and written through
' stored-procedure text kept in the project resources. Callers get an instance only from the
' shared Create, which runs the retrieve-by-number query. Create either fills every property from
' the first row found or returns an empty object carrying the requested number. Each setter calls
' the inherited DataStateChanged with Modified when its value really changes, and Create and Save
' overwrite that state afterwards. Save sends every field plus the current state name, then marks
' the object Unchanged and existing. CopyIn pulls values from another instance through the
' setters, so change tracking applies to what it copies.
Imports GMIIdac

Public Class Accounts
    Inherits GMBObase


#Region "Member Variables"

    ''' <summary>
    ''' Column names that serve both as the names read from rows in Create and as the parameter
    ''' names sent in Save, so renaming one changes both sides at once.
    ''' </summary>
    Private Const CN_AccountNumber As String = “AccountNumber”
    Private Const CN_AccountAddress1 As String = “AccountAddress1”
    Private Const CN_AccountAddress2 As String = “AccountAddress2”
    Private Const CN_AccountAddress3 As String = “AccountAddress3”
    Private Const CN_AccountAddress4 As String = “AccountAddress4”
    Private Const CN_AccountContact As String = “AccountContact”
    Private Const CN_AccountFax As String = “AccountFax”
    Private Const CN_AccountGroup As String = “AccountGroup”
    Private Const CN_AccountHolder As String = “AccountHolder”
    Private Const CN_AccountTel As String = “AccountTel”
    Private Const CN_AccType As String = “AccType”
    Private Const CN_Balance As String = “Balance”
    Private Const CN_Country As String = “Country”
    Private Const CN_Email As String = “Email”
    Private Const CN_Inactive As String = “Inactive”
    Private Const CN_Internal As String = “Internal”
    Private Const CN_InternetDiscount As String = “InternetDiscount”
    Private Const CN_ManAccount As String = “ManAccount”
    Private Const CN_OpenBal As String = “OpenBal”
    Private Const CN_PayAcc As String = “PayAcc”
    Private Const CN_PayPOS As String = “PayPOS”
    Private Const CN_PayRes As String = “PayRes”
    Private Const CN_PayTel As String = “PayTel”
    Private Const CN_PINcode As String = “PINcode”
    Private Const CN_PostCode As String = “PostCode”
    Private Const CN_StaffUserName As String = “StaffUserName”
    Private Const CN_VATno As String = “VATno”

    ''' <summary>
    ''' Backing fields start empty or zero, so loading almost any real value from a row goes through
    ''' the setter's change branch and marks Modified.
    ''' </summary>
    Private _AccountNumber As String = String.Empty
    Private _AccountAddress1 As String = String.Empty
    Private _AccountAddress2 As String = String.Empty
    Private _AccountAddress3 As String = String.Empty
    Private _AccountAddress4 As String = String.Empty
    Private _AccountContact As String = String.Empty
    Private _AccountFax As String = String.Empty
    Private _AccountGroup As String = String.Empty
    Private _AccountHolder As String = String.Empty
    Private _AccountTel As String = String.Empty
    Private _AccType As String = String.Empty
    ''' <summary>
    ''' Nothing assigned to a Decimal gives its default of 0D, so Balance and OpenBal start at zero,
    ''' not at a null value.
    ''' </summary>
    Private _Balance As Decimal = Nothing
    Private _Country As String = String.Empty
    Private _Email As String = String.Empty
    Private _Inactive As String = String.Empty
    Private _Internal As String = String.Empty
    Private _InternetDiscount As Integer = 0
    Private _ManAccount As String = String.Empty
    Private _OpenBal As Decimal = Nothing
    Private _PayAcc As String = String.Empty
    Private _PayPOS As String = String.Empty
    Private _PayRes As String = String.Empty
    Private _PayTel As String = String.Empty
    Private _PINcode As String = String.Empty
    Private _PostCode As String = String.Empty
    Private _StaffUserName As String = String.Empty
    Private _VATno As String = String.Empty
    ''' <summary>
    ''' Stays False until Create finds a row or Save completes; nothing else in this class sets it.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The private constructor forces callers through Create, which is where the first entity state
    ''' and Exist are set.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region "Properties"

    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal Value As String)
            ' Only a real change reports Modified, so assigning the same value again leaves the
            ' state alone. VB string comparison treats Nothing and an empty string as equal, so
            ' assigning Nothing to an empty field neither marks Modified nor stores Nothing.
            If _AccountNumber <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountNumber = Value
            End If
        End Set
    End Property
    Public Property AccountAddress1() As String
        Get
            Return _AccountAddress1
        End Get
        Set(ByVal Value As String)
            If _AccountAddress1 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountAddress1 = Value
            End If
        End Set
    End Property
    Public Property AccountAddress2() As String
        Get
            Return _AccountAddress2
        End Get
        Set(ByVal Value As String)
            If _AccountAddress2 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountAddress2 = Value
            End If
        End Set
    End Property
    Public Property AccountAddress3() As String
        Get
            Return _AccountAddress3
        End Get
        Set(ByVal Value As String)
            If _AccountAddress3 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountAddress3 = Value
            End If
        End Set
    End Property
    Public Property AccountAddress4() As String
        Get
            Return _AccountAddress4
        End Get
        Set(ByVal Value As String)
            If _AccountAddress4 <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountAddress4 = Value
            End If
        End Set
    End Property
    Public Property AccountContact() As String
        Get
            Return _AccountContact
        End Get
        Set(ByVal Value As String)
            If _AccountContact <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountContact = Value
            End If
        End Set
    End Property
    Public Property AccountFax() As String
        Get
            Return _AccountFax
        End Get
        Set(ByVal Value As String)
            If _AccountFax <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountFax = Value
            End If
        End Set
    End Property
    Public Property AccountGroup() As String
        Get
            Return _AccountGroup
        End Get
        Set(ByVal Value As String)
            If _AccountGroup <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountGroup = Value
            End If
        End Set
    End Property
    Public Property AccountHolder() As String
        Get
            Return _AccountHolder
        End Get
        Set(ByVal Value As String)
            If _AccountHolder <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountHolder = Value
            End If
        End Set
    End Property
    Public Property AccountTel() As String
        Get
            Return _AccountTel
        End Get
        Set(ByVal Value As String)
            If _AccountTel <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountTel = Value
            End If
        End Set
    End Property
    Public Property AccType() As String
        Get
            Return _AccType
        End Get
        Set(ByVal Value As String)
            If _AccType <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccType = Value
            End If
        End Set
    End Property
    Public Property Balance() As Decimal
        Get
            Return _Balance
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal comparison is by value, so assigning 1.00 over 1.0 counts as no change and
            ' does not mark Modified.
            If _Balance <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Balance = Value
            End If
        End Set
    End Property
    Public Property Country() As String
        Get
            Return _Country
        End Get
        Set(ByVal Value As String)
            If _Country <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Country = Value
            End If
        End Set
    End Property
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            If _Email <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Email = Value
            End If
        End Set
    End Property
    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal Value As String)
            If _Inactive <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Inactive = Value
            End If
        End Set
    End Property
    Public Property bInactive() As Boolean
        Get
            Dim returnValue As Boolean = False
            ' Only the exact string "Y" reads as True; "N", an empty string or any other text
            ' reads as False.
            If _Inactive = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            ' Writes through Inactive rather than the field so the change check and Modified
            ' marking apply. On a new object whose field is empty, setting False stores "N", which
            ' differs from "" and therefore marks Modified.
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            Inactive = returnValue
        End Set
    End Property
    Public Property Internal() As String
        Get
            Return _Internal
        End Get
        Set(ByVal Value As String)
            If _Internal <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Internal = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping as bInactive, applied to the Internal text.
    ''' </summary>
    Public Property bInternal() As Boolean
        Get
            Dim returnValue As Boolean = False
            If _Internal = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            Internal = returnValue
        End Set
    End Property
    Public Property InternetDiscount() As Integer
        Get
            Return _InternetDiscount
        End Get
        Set(ByVal Value As Integer)
            If _InternetDiscount <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _InternetDiscount = Value
            End If
        End Set
    End Property
    Public Property ManAccount() As String
        Get
            Return _ManAccount
        End Get
        Set(ByVal Value As String)
            If _ManAccount <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ManAccount = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Y/N mapping as bInactive; the setter routes through ManAccount so state tracking
    ''' applies.
    ''' </summary>
    Public Property bManAccount() As Boolean
        Get
            Dim returnValue As Boolean = False
            If _ManAccount = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            ManAccount = returnValue
        End Set
    End Property
    Public Property OpenBal() As Decimal
        Get
            Return _OpenBal
        End Get
        Set(ByVal Value As Decimal)
            If _OpenBal <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _OpenBal = Value
            End If
        End Set
    End Property
    Public Property PayAcc() As String
        Get
            Return _PayAcc
        End Get
        Set(ByVal Value As String)
            If _PayAcc <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PayAcc = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The Boolean wrappers for PayAcc, PayPOS, PayRes and PayTel all follow the bInactive pattern,
    ''' with True stored as "Y" and False as "N".
    ''' </summary>
    Public Property bPayAcc() As Boolean
        Get
            Dim returnValue As Boolean = False
            If _PayAcc = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            PayAcc = returnValue
        End Set
    End Property
    Public Property PayPOS() As String
        Get
            Return _PayPOS
        End Get
        Set(ByVal Value As String)
            If _PayPOS <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PayPOS = Value
            End If
        End Set
    End Property
    Public Property bPayPOS() As Boolean
        Get
            Dim returnValue As Boolean = False
            If _PayPOS = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            PayPOS = returnValue
        End Set
    End Property
    Public Property PayRes() As String
        Get
            Return _PayRes
        End Get
        Set(ByVal Value As String)
            If _PayRes <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PayRes = Value
            End If
        End Set
    End Property
    Public Property bPayRes() As Boolean
        Get
            Dim returnValue As Boolean = False
            If _PayRes = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            PayRes = returnValue
        End Set
    End Property
    Public Property PayTel() As String
        Get
            Return _PayTel
        End Get
        Set(ByVal Value As String)
            If _PayTel <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PayTel = Value
            End If
        End Set
    End Property
    Public Property bPayTel() As Boolean
        Get
            Dim returnValue As Boolean = False
            If _PayTel = "Y" Then returnValue = True
            Return returnValue
        End Get
        Set(ByVal Value As Boolean)
            Dim returnValue As String = "N"
            If Value Then returnValue = "Y"
            PayTel = returnValue
        End Set
    End Property
    Public Property PINcode() As String
        Get
            Return _PINcode
        End Get
        Set(ByVal Value As String)
            If _PINcode <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PINcode = Value
            End If
        End Set
    End Property
    Public Property PostCode() As String
        Get
            Return _PostCode
        End Get
        Set(ByVal Value As String)
            If _PostCode <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PostCode = Value
            End If
        End Set
    End Property
    Public Property StaffUserName() As String
        Get
            Return _StaffUserName
        End Get
        Set(ByVal Value As String)
            If _StaffUserName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _StaffUserName = Value
            End If
        End Set
    End Property
    Public Property VATno() As String
        Get
            Return _VATno
        End Get
        Set(ByVal Value As String)
            If _VATno <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _VATno = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Browsable(False) hides Exist from designer property grids. The private setter means only
    ''' Create and Save in this class can change it.
    ''' </summary>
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

#Region "Methods"

    ''' <summary>
    ''' Looks up one account by number and returns an object in every case, never Nothing; Exist
    ''' tells the caller whether a row was found. A failed query leaves dt as Nothing and so
    ''' produces the same empty Added object as an unknown number.
    ''' </summary>
    Public Shared Function Create(ByVal AccountNumber As String) As Accounts
        Dim dt As DataTable = Nothing
        Try

            Dim sql As String = My.Resources.SP_AccountsRetrieveByID
            ' The number is sent as a named parameter rather than being joined into the command
            ' text.
            Dim parms() As SqlClient.SqlParameter = _
            {DAC.Parameter(CN_AccountNumber, AccountNumber)}

            ' The query runs inside the Try, so a database error is reported by the handler below
            ' instead of reaching the caller.
            dt = DAC.ExecuteDataTable(sql, parms)
        Catch ex As Exception
            ' The message appends the command text taken from resources; when ProcessException
            ' returns, execution carries on with dt still Nothing.
            ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Accounts_Create error: " & My.Resources.SP_AccountsRetrieveByID)
        End Try

        'object to be returned
        Dim bo As New Accounts
        Dim row As DataRow

        ' The Nothing check covers the case where the Try block failed before dt was assigned.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            row = dt.Rows(0) 'there will only be a single row

            ' Each assignment goes through a property setter, which marks Modified whenever the
            ' loaded value differs from the empty default. Text columns use ToString, so a DBNull
            ' value becomes an empty string.
            bo.AccountNumber = row(CN_AccountNumber).ToString()
            bo.AccountAddress1 = row(CN_AccountAddress1).ToString()
            bo.AccountAddress2 = row(CN_AccountAddress2).ToString()
            bo.AccountAddress3 = row(CN_AccountAddress3).ToString()
            bo.AccountAddress4 = row(CN_AccountAddress4).ToString()
            bo.AccountContact = row(CN_AccountContact).ToString()
            bo.AccountFax = row(CN_AccountFax).ToString()
            bo.AccountGroup = row(CN_AccountGroup).ToString()
            bo.AccountHolder = row(CN_AccountHolder).ToString()
            bo.AccountTel = row(CN_AccountTel).ToString()
            bo.AccType = row(CN_AccType).ToString()
            ' Balance, InternetDiscount and OpenBal use CType instead of ToString, so these
            ' columns must hold numbers. A DBNull here throws, and because these lines are outside
            ' the Try, the exception reaches the caller.
            bo.Balance = CType(row(CN_Balance), Decimal)
            bo.Country = row(CN_Country).ToString()
            bo.Email = row(CN_Email).ToString()
            bo.Inactive = row(CN_Inactive).ToString()
            bo.Internal = row(CN_Internal).ToString()
            bo.InternetDiscount = CType(row(CN_InternetDiscount), Integer)
            bo.ManAccount = row(CN_ManAccount).ToString()
            bo.OpenBal = CType(row(CN_OpenBal), Decimal)
            bo.PayAcc = row(CN_PayAcc).ToString()
            bo.PayPOS = row(CN_PayPOS).ToString()
            bo.PayRes = row(CN_PayRes).ToString()
            bo.PayTel = row(CN_PayTel).ToString()
            bo.PINcode = row(CN_PINcode).ToString()
            bo.PostCode = row(CN_PostCode).ToString()
            bo.StaffUserName = row(CN_StaffUserName).ToString()
            bo.VATno = row(CN_VATno).ToString()

            ' Resets the state after the loads above, so a freshly read object starts as
            ' Unchanged. Save then sends "Unchanged" unless a property is changed in between.
            bo.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing

            bo.Exist = True
        Else
            ' This assignment marks Modified because the number differs from the empty default,
            ' which is why the Added state is applied after it rather than before.
            bo.AccountNumber = AccountNumber.ToString() 'on the object put the unique id that was passed to retrieve -- possibly a new one

            bo.Exist = False
            ' Save later sends this state name, so the save procedure receives "Added" for an
            ' account that was not found.
            bo.DataStateChanged(EntityStateEnum.Added) ' new objects are 'added' by default
        End If

        Return bo
    End Function

    ''' <summary>
    ''' Returns True only when the save call completes without an exception. On failure the error is
    ''' reported and False is returned, and the entity state and Exist keep their old values because
    ''' the lines that change them run after the call.
    ''' </summary>
    Public Function Save() As Boolean
        Dim result As Boolean = False
        Try

            Dim sql As String = My.Resources.SP_AccountsSave

            ' The last parameter sends the enum name of the current state, for example "Added" for
            ' an object Create did not find or "Modified" after a setter change. The state must
            ' therefore be right before Save is called.
            Dim parms() As SqlClient.SqlParameter = _
                {
                DAC.Parameter(CN_AccountNumber, _AccountNumber),
                DAC.Parameter(CN_AccountAddress1, _AccountAddress1),
                DAC.Parameter(CN_AccountAddress2, _AccountAddress2),
                DAC.Parameter(CN_AccountAddress3, _AccountAddress3),
                DAC.Parameter(CN_AccountAddress4, _AccountAddress4),
                DAC.Parameter(CN_AccountContact, _AccountContact),
                DAC.Parameter(CN_AccountFax, _AccountFax),
                DAC.Parameter(CN_AccountGroup, _AccountGroup),
                DAC.Parameter(CN_AccountHolder, _AccountHolder),
                DAC.Parameter(CN_AccountTel, _AccountTel),
                DAC.Parameter(CN_AccType, _AccType),
                DAC.Parameter(CN_Balance, _Balance),
                DAC.Parameter(CN_Country, _Country),
                DAC.Parameter(CN_Email, _Email),
                DAC.Parameter(CN_Inactive, _Inactive),
                DAC.Parameter(CN_Internal, _Internal),
                DAC.Parameter(CN_InternetDiscount, _InternetDiscount),
                DAC.Parameter(CN_ManAccount, _ManAccount),
                DAC.Parameter(CN_OpenBal, _OpenBal),
                DAC.Parameter(CN_PayAcc, _PayAcc),
                DAC.Parameter(CN_PayPOS, _PayPOS),
                DAC.Parameter(CN_PayRes, _PayRes),
                DAC.Parameter(CN_PayTel, _PayTel),
                DAC.Parameter(CN_PINcode, _PINcode),
                DAC.Parameter(CN_PostCode, _PostCode),
                DAC.Parameter(CN_StaffUserName, _StaffUserName),
                DAC.Parameter(CN_VATno, _VATno),
                DAC.Parameter(CN_RowState, EntityState.ToString())
                }

            Dim dt As DataTable = DAC.ExecuteDataTable(sql, parms)

            ' The object is marked clean only after the call succeeds, so a second Save without
            ' further changes sends "Unchanged".
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True 'successfully created and saved
            result = True
        Catch ex As System.Data.SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Accounts_Create error: " & My.Resources.SP_AccountsSave)
        Catch ex As Exception
            ' A SqlException is handled by the clause above and returns False without
            ' reaching this handler. That clause must stay ahead of this one, because Catch
            ' clauses are tried in order.
            ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "Accounts_Create error: " & My.Resources.SP_AccountsSave)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies values from another Accounts through this object's setters, so each field that
    ''' differs marks this object Modified. AccountNumber is copied too, so the target takes on the
    ''' source's number.
    ''' </summary>
    Public Sub CopyIn(ByVal CI As Accounts)
        AccountAddress1 = CI.AccountAddress1
        AccountAddress2 = CI.AccountAddress2
        AccountAddress3 = CI.AccountAddress3
        AccountAddress4 = CI.AccountAddress4
        AccountContact = CI.AccountContact
        AccountFax = CI.AccountFax
        AccountGroup = CI.AccountGroup
        AccountHolder = CI.AccountHolder
        AccountNumber = CI.AccountNumber
        AccountTel = CI.AccountTel
        AccType = CI.AccType
        Balance = CI.Balance
        bManAccount = True
        ' The Pay flags are copied through the Boolean wrappers, so any source value other than
        ' "Y", such as an empty string, arrives here as "N".
        bPayAcc = CI.bPayAcc
        bPayPOS = CI.bPayPOS
        bPayRes = CI.bPayRes
        bPayTel = CI.bPayTel
        Country = CI.Country
        Email = CI.Email
        ' Inactive is copied as raw text rather than through bInactive, so an empty source value
        ' stays empty here.
        Inactive = CI.Inactive
        PINcode = CI.PINcode
        PostCode = CI.PostCode
        StaffUserName = CI.StaffUserName
        VATno = CI.VATno
    End Sub

#End Region

End Class
