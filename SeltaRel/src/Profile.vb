' Loads, holds and saves one profile record through stored procedures whose names come from the
' project resources. The two shared Create factories query by numeric id or by the Type and Code
' pair. They copy the first returned row into the properties and then reset the inherited entity
' state to Unchanged, or return a blank instance marked Added when no row comes back. Each public
' property setter that receives a different value flags the entity as Modified, so the state
' tracks edits until Save. Save sends every field plus the state text to the save procedure and
' resets the state to Unchanged. MarkAsDelete only sets the state to Deleted, which the next Save
' passes on as text.
Imports System.Data.SqlClient
Imports System.Data
Imports SelbeDex
Imports SelbeDex.DAC

Public Class Profile
    Inherits GMEBObase

    ''' <summary>
    ''' Each name serves both as the column read from a returned DataRow and as the parameter name
    ''' handed to the stored procedures, so renaming a database column or procedure parameter means
    ''' changing it here for both directions at once.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AcctNo As String = "AcctNo"
    Private Const CN_CCexpiry As String = "CCexpiry"
    Private Const CN_CCno As String = "CCno"
    Private Const CN_Code As String = "Code"
    Private Const CN_ContactFN As String = "ContactFN"
    Private Const CN_ContactSN As String = "ContactSN"
    Private Const CN_Email As String = "Email"
    Private Const CN_Fax As String = "Fax"
    Private Const CN_Name As String = "Name"
    Private Const CN_PayForm As String = "PayForm"
    Private Const CN_PhysicalAdd1 As String = "PhysicalAdd1"
    Private Const CN_PhysicalAdd2 As String = "PhysicalAdd2"
    Private Const CN_PhysicalCountry As String = "PhysicalCountry"
    Private Const CN_PhysicalPC As String = "PhysicalPC"
    Private Const CN_PhysicalProv As String = "PhysicalProv"
    Private Const CN_PhysicalRegion As String = "PhysicalRegion"
    Private Const CN_PostalAdd1 As String = "PostalAdd1"
    Private Const CN_PostalAdd2 As String = "PostalAdd2"
    Private Const CN_PostalCity As String = "PostalCity"
    Private Const CN_PostalPC As String = "PostalPC"
    Private Const CN_Tel As String = "Tel"
    Private Const CN_TravelSector As String = "TravelSector"
    Private Const CN_Type As String = "Type"
    Private Const CN_VatNo As String = "VatNo"
    Private Const CN_Web As String = "Web"

    Enum ProfileType As Integer
        None = 0
        Corporate = 4
        Agent = 5
        Wholesaler = 7
        TourOperator = 11
    End Enum

    ''' <summary>
    ''' Backing fields start at 0 or String.Empty, and the setters compare against these values.
    ''' During a load, any column whose text differs from empty still raises the Modified flag,
    ''' which is why both factories reset the state after copying.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AcctNo As String = String.Empty
    Private _CCexpiry As String = String.Empty
    Private _CCno As String = String.Empty
    Private _Code As String = String.Empty
    Private _ContactFN As String = String.Empty
    Private _ContactSN As String = String.Empty
    Private _Email As String = String.Empty
    Private _Fax As String = String.Empty
    Private _Name As String = String.Empty
    Private _PayForm As String = String.Empty
    Private _PhysicalAdd1 As String = String.Empty
    Private _PhysicalAdd2 As String = String.Empty
    Private _PhysicalCountry As String = String.Empty
    Private _PhysicalPC As String = String.Empty
    Private _PhysicalProv As String = String.Empty
    Private _PhysicalRegion As String = String.Empty
    Private _PostalAdd1 As String = String.Empty
    Private _PostalAdd2 As String = String.Empty
    Private _PostalCity As String = String.Empty
    Private _PostalPC As String = String.Empty
    Private _Tel As String = String.Empty
    Private _TravelSector As String = String.Empty
    Private _Type As String = String.Empty
    Private _TypeDesc As String = String.Empty
    Private _VatNo As String = String.Empty
    Private _Web As String = String.Empty

    ''' <summary>
    ''' True only after a Create factory found a row or after a Save that completed without an
    ''' exception; the factories' not-found branches leave it False.
    ''' </summary>
    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private, so instances come only from the Create factories, which always set both Exist and
    ''' the entity state before returning; a public constructor would yield an object whose Exist
    ''' and state neither factory had set.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the string properties there is no cleaning step here. An equal value leaves
            ' the entity state alone, so reassigning the same id does not mark the profile
            ' Modified.
            If _UnqID <> Value Then
                Dim val As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Public Property AcctNo() As String
        Get
            Return _AcctNo
        End Get
        Set(ByVal Value As String)
            ' Every string setter runs the incoming text through CleanStr(Value, 50) before
            ' comparing, so the comparison is against the cleaned text. Assigning the same text
            ' twice never flips the state to Modified. VB string comparison treats Nothing and
            ' empty as equal, so assigning Nothing to an empty field is not counted as a change
            ' either.
            Value = CleanStr(Value, 50)
            If _AcctNo <> Value Then
                Dim val As String = CN_AcctNo
                DataStateChanged(EntityStateEnum.Modified)
                _AcctNo = Value
            End If
        End Set
    End Property

    Public Property CCexpiry() As String
        Get
            Return _CCexpiry
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _CCexpiry <> Value Then
                Dim val As String = CN_CCexpiry
                DataStateChanged(EntityStateEnum.Modified)
                _CCexpiry = Value
            End If
        End Set
    End Property

    Public Property CCno() As String
        Get
            Return _CCno
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _CCno <> Value Then
                Dim val As String = CN_CCno
                DataStateChanged(EntityStateEnum.Modified)
                _CCno = Value
            End If
        End Set
    End Property

    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Code <> Value Then
                Dim val As String = CN_Code
                DataStateChanged(EntityStateEnum.Modified)
                _Code = Value
            End If
        End Set
    End Property

    Public Property ContactFN() As String
        Get
            Return _ContactFN
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _ContactFN <> Value Then
                Dim val As String = CN_ContactFN
                DataStateChanged(EntityStateEnum.Modified)
                _ContactFN = Value
            End If
        End Set
    End Property

    Public Property ContactSN() As String
        Get
            Return _ContactSN
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _ContactSN <> Value Then
                Dim val As String = CN_ContactSN
                DataStateChanged(EntityStateEnum.Modified)
                _ContactSN = Value
            End If
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Email <> Value Then
                Dim val As String = CN_Email
                DataStateChanged(EntityStateEnum.Modified)
                _Email = Value
            End If
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Fax <> Value Then
                Dim val As String = CN_Fax
                DataStateChanged(EntityStateEnum.Modified)
                _Fax = Value
            End If
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Name <> Value Then
                Dim val As String = CN_Name
                DataStateChanged(EntityStateEnum.Modified)
                _Name = Value
            End If
        End Set
    End Property

    Public Property PayForm() As String
        Get
            Return _PayForm
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PayForm <> Value Then
                Dim val As String = CN_PayForm
                DataStateChanged(EntityStateEnum.Modified)
                _PayForm = Value
            End If
        End Set
    End Property

    Public Property PhysicalAdd1() As String
        Get
            Return _PhysicalAdd1
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PhysicalAdd1 <> Value Then
                Dim val As String = CN_PhysicalAdd1
                DataStateChanged(EntityStateEnum.Modified)
                _PhysicalAdd1 = Value
            End If
        End Set
    End Property

    Public Property PhysicalAdd2() As String
        Get
            Return _PhysicalAdd2
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PhysicalAdd2 <> Value Then
                Dim val As String = CN_PhysicalAdd2
                DataStateChanged(EntityStateEnum.Modified)
                _PhysicalAdd2 = Value
            End If
        End Set
    End Property

    Public Property PhysicalCountry() As String
        Get
            Return _PhysicalCountry
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PhysicalCountry <> Value Then
                Dim val As String = CN_PhysicalCountry
                DataStateChanged(EntityStateEnum.Modified)
                _PhysicalCountry = Value
            End If
        End Set
    End Property

    Public Property PhysicalPC() As String
        Get
            Return _PhysicalPC
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PhysicalPC <> Value Then
                Dim val As String = CN_PhysicalPC
                DataStateChanged(EntityStateEnum.Modified)
                _PhysicalPC = Value
            End If
        End Set
    End Property

    Public Property PhysicalProv() As String
        Get
            Return _PhysicalProv
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PhysicalProv <> Value Then
                Dim val As String = CN_PhysicalProv
                DataStateChanged(EntityStateEnum.Modified)
                _PhysicalProv = Value
            End If
        End Set
    End Property

    Public Property PhysicalRegion() As String
        Get
            Return _PhysicalRegion
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PhysicalRegion <> Value Then
                Dim val As String = CN_PhysicalRegion
                DataStateChanged(EntityStateEnum.Modified)
                _PhysicalRegion = Value
            End If
        End Set
    End Property

    Public Property PostalAdd1() As String
        Get
            Return _PostalAdd1
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PostalAdd1 <> Value Then
                Dim val As String = CN_PostalAdd1
                DataStateChanged(EntityStateEnum.Modified)
                _PostalAdd1 = Value
            End If
        End Set
    End Property

    Public Property PostalAdd2() As String
        Get
            Return _PostalAdd2
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PostalAdd2 <> Value Then
                Dim val As String = CN_PostalAdd2
                DataStateChanged(EntityStateEnum.Modified)
                _PostalAdd2 = Value
            End If
        End Set
    End Property

    Public Property PostalCity() As String
        Get
            Return _PostalCity
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PostalCity <> Value Then
                Dim val As String = CN_PostalCity
                DataStateChanged(EntityStateEnum.Modified)
                _PostalCity = Value
            End If
        End Set
    End Property

    Public Property PostalPC() As String
        Get
            Return _PostalPC
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _PostalPC <> Value Then
                Dim val As String = CN_PostalPC
                DataStateChanged(EntityStateEnum.Modified)
                _PostalPC = Value
            End If
        End Set
    End Property

    Public Property Tel() As String
        Get
            Return _Tel
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Tel <> Value Then
                Dim val As String = CN_Tel
                DataStateChanged(EntityStateEnum.Modified)
                _Tel = Value
            End If
        End Set
    End Property

    Public Property TravelSector() As String
        Get
            Return _TravelSector
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _TravelSector <> Value Then
                Dim val As String = CN_TravelSector
                DataStateChanged(EntityStateEnum.Modified)
                _TravelSector = Value
            End If
        End Set
    End Property

    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Type <> Value Then
                Dim val As String = CN_Type
                DataStateChanged(EntityStateEnum.Modified)
                _Type = Value
                ' Setting Type also refreshes the read-only TypeDesc from the CodeName that
                ' OTAcode.Create returns for the literal "PRT" and the new type. This runs only
                ' when the cleaned value differs, so TypeDesc follows Type both in the factories
                ' and in caller edits.
                TypeDesc = OTAcode.Create("PRT", _Type).CodeName.ToString
            End If
        End Set
    End Property

    Public Property TypeDesc() As String
        Get
            Return _TypeDesc
        End Get
        Private Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            _TypeDesc = Value
        End Set
    End Property

    Public Property VatNo() As String
        Get
            Return _VatNo
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _VatNo <> Value Then
                Dim val As String = CN_VatNo
                DataStateChanged(EntityStateEnum.Modified)
                _VatNo = Value
            End If
        End Set
    End Property

    Public Property Web() As String
        Get
            Return _Web
        End Get
        Set(ByVal Value As String)
            Value = CleanStr(Value, 50)
            If _Web <> Value Then
                Dim val As String = CN_Web
                DataStateChanged(EntityStateEnum.Modified)
                _Web = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tells callers whether the profile came from a stored row or was created blank by a factory;
    ''' outside the class it can only be read.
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
    ''' Looks up a profile by its numeric id. A found row yields an Unchanged profile with Exist
    ''' True. No row yields a blank profile carrying the requested id, with state Added and Exist
    ''' False, which Save will later send with the state text Added.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As Profile
        Dim dt As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.SP_ProfileRetrieveByID
            Dim args(0) As SqlParameter
            ' Built from the same UnqID constant that is used to read the column back from the
            ' result.
            args(0) = Parameter(CN_UnqID, UnqID)
            dt = DAC.ExecuteDataTable(sp, args)
        Catch excp As Exception
            ' A failed query is reported to the shared error handler and not rethrown, which
            ' leaves dt as Nothing. The code below then takes the not-found branch, so a database
            ' error also returns a blank Added profile with Exist False.
            Dim ex As New ApplicationServices.UnhandledExceptionEventArgs(True, excp)
            SelbeDex.ErrorHandler.ProcessException(My.Application, ex, "Profile_Create error: " & My.Resources.SP_ProfileRetrieveByID.ToString)
        End Try

        Dim tmp As New Profile
        ' got something 
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' Only the first row is used if the procedure returns several. The copy goes through
            ' the public setters, so each value is cleaned, Type fills TypeDesc, and any non-empty
            ' value raises Modified. DBNull columns become empty strings through ToString.
            Dim row As DataRow = dt.Rows(0)
            tmp.UnqID = CInt(row(CN_UnqID))
            tmp.AcctNo = row(CN_AcctNo).ToString
            tmp.CCexpiry = row(CN_CCexpiry).ToString
            tmp.CCno = row(CN_CCno).ToString
            tmp.Code = row(CN_Code).ToString
            tmp.ContactFN = row(CN_ContactFN).ToString
            tmp.ContactSN = row(CN_ContactSN).ToString
            tmp.Email = row(CN_Email).ToString
            tmp.Fax = row(CN_Fax).ToString
            tmp.Name = row(CN_Name).ToString
            tmp.PayForm = row(CN_PayForm).ToString
            tmp.PhysicalAdd1 = row(CN_PhysicalAdd1).ToString
            tmp.PhysicalAdd2 = row(CN_PhysicalAdd2).ToString
            tmp.PhysicalCountry = row(CN_PhysicalCountry).ToString
            tmp.PhysicalPC = row(CN_PhysicalPC).ToString
            tmp.PhysicalProv = row(CN_PhysicalProv).ToString
            tmp.PhysicalRegion = row(CN_PhysicalRegion).ToString
            tmp.PostalAdd1 = row(CN_PostalAdd1).ToString
            tmp.PostalAdd2 = row(CN_PostalAdd2).ToString
            tmp.PostalCity = row(CN_PostalCity).ToString
            tmp.PostalPC = row(CN_PostalPC).ToString
            tmp.Tel = row(CN_Tel).ToString
            tmp.TravelSector = row(CN_TravelSector).ToString
            tmp.Type = row(CN_Type).ToString
            tmp.VatNo = row(CN_VatNo).ToString
            tmp.Web = row(CN_Web).ToString

            ' Must follow every assignment above. The setters have just marked the instance
            ' Modified, and resetting to Unchanged here makes a freshly loaded profile look
            ' unedited; moving any assignment below this line would leave it Modified.
            tmp.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing

            ' Set after the state reset; it is how callers tell a loaded profile from a new one.
            tmp.Exist = True
        Else
            ' nothing found create one 
            tmp.UnqID = UnqID
            tmp.Exist = False
            ' Added is set last so that it overrides the Modified flag raised by assigning a
            ' non-zero id above. For example, Create(42) with no matching row returns UnqID 42 in
            ' state Added with Exist False.
            tmp.DataStateChanged(EntityStateEnum.Added)
        End If

        Return tmp
    End Function

    ''' <summary>
    ''' Follows the same loading rules as the id lookup, but is keyed on the Type and Code pair.
    ''' When no row matches, the returned profile keeps the requested Type and Code, so its TypeDesc
    ''' is looked up too, and Save sends both with state Added.
    ''' </summary>
    Public Shared Function Create(ByVal Type As String, ByVal Code As String) As Profile
        Dim DataTable As DataTable = Nothing
        Try
            Dim sp As String = My.Resources.SP_ProfileRetrieveByKey
            Dim args(1) As SqlParameter
            args(0) = Parameter(CN_Type, Type)
            args(1) = Parameter(CN_Code, Code)
            DataTable = DAC.ExecuteDataTable(sp, args)
        Catch excp As Exception
            ' As in the id lookup, a query failure is reported and swallowed, so it also ends in
            ' the not-found branch below.
            Dim ex As New ApplicationServices.UnhandledExceptionEventArgs(True, excp)
            SelbeDex.ErrorHandler.ProcessException(My.Application, ex, "Profile_Create error: " & My.Resources.SP_ProfileRetrieveByKey.ToString)
        End Try

        Dim tmp As New Profile
        ' got something 
        If DataTable IsNot Nothing AndAlso DataTable.Rows.Count > 0 Then
            ' If several profiles share the Type and Code, the one the procedure returns first
            ' wins.
            Dim row As DataRow = DataTable.Rows(0)
            tmp.UnqID = CInt(row(CN_UnqID))
            tmp.AcctNo = row(CN_AcctNo).ToString
            tmp.CCexpiry = row(CN_CCexpiry).ToString
            tmp.CCno = row(CN_CCno).ToString
            tmp.Code = row(CN_Code).ToString
            tmp.ContactFN = row(CN_ContactFN).ToString
            tmp.ContactSN = row(CN_ContactSN).ToString
            tmp.Email = row(CN_Email).ToString
            tmp.Fax = row(CN_Fax).ToString
            tmp.Name = row(CN_Name).ToString
            tmp.PayForm = row(CN_PayForm).ToString
            tmp.PhysicalAdd1 = row(CN_PhysicalAdd1).ToString
            tmp.PhysicalAdd2 = row(CN_PhysicalAdd2).ToString
            tmp.PhysicalCountry = row(CN_PhysicalCountry).ToString
            tmp.PhysicalPC = row(CN_PhysicalPC).ToString
            tmp.PhysicalProv = row(CN_PhysicalProv).ToString
            tmp.PhysicalRegion = row(CN_PhysicalRegion).ToString
            tmp.PostalAdd1 = row(CN_PostalAdd1).ToString
            tmp.PostalAdd2 = row(CN_PostalAdd2).ToString
            tmp.PostalCity = row(CN_PostalCity).ToString
            tmp.PostalPC = row(CN_PostalPC).ToString
            tmp.Tel = row(CN_Tel).ToString
            tmp.TravelSector = row(CN_TravelSector).ToString
            tmp.Type = row(CN_Type).ToString
            tmp.VatNo = row(CN_VatNo).ToString
            tmp.Web = row(CN_Web).ToString

            ' Clears the Modified flag raised by the copy above, so it must stay after the last
            ' assignment.
            tmp.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing

            tmp.Exist = True
        Else
            ' nothing found create one 
            tmp.UnqID = Nothing
            ' Assigning Nothing to the Integer UnqID on the line above stores 0, the same as the
            ' default, so it raises no state change. The Type assignment here does raise one, and
            ' it also fills TypeDesc.
            tmp.Type = Type
            tmp.Code = Code
            tmp.Exist = False
            ' Added comes last, overriding the Modified raised by the Type and Code assignments.
            tmp.DataStateChanged(EntityStateEnum.Added)
        End If

        Return tmp
    End Function

    ''' <summary>
    ''' Sends every field plus the current entity state as text to the save procedure. It returns
    ''' True, and resets the state to Unchanged with Exist True, only when the call and the id
    ''' read-back complete. Any exception leaves the state as it was, so the caller can correct the
    ''' values and call Save again.
    ''' </summary>
    Public Function Save() As Boolean
        Dim rtnValue As Boolean = False
        Dim dt As DataTable
        Try
            Dim sp As String = My.Resources.SP_ProfileSave
            ' Holds 27 slots, indices 0 to 26: the 26 columns in constant order plus the row
            ' state. Adding a column means growing this array and giving the new parameter its own
            ' index.
            Dim args(26) As SqlParameter
            args(0) = Parameter(CN_UnqID, UnqID)
            args(1) = Parameter(CN_AcctNo, AcctNo)
            args(2) = Parameter(CN_CCexpiry, CCexpiry)
            args(3) = Parameter(CN_CCno, CCno)
            args(4) = Parameter(CN_Code, Code)
            args(5) = Parameter(CN_ContactFN, ContactFN)
            args(6) = Parameter(CN_ContactSN, ContactSN)
            args(7) = Parameter(CN_Email, Email)
            args(8) = Parameter(CN_Fax, Fax)
            args(9) = Parameter(CN_Name, Name)
            args(10) = Parameter(CN_PayForm, PayForm)
            args(11) = Parameter(CN_PhysicalAdd1, PhysicalAdd1)
            args(12) = Parameter(CN_PhysicalAdd2, PhysicalAdd2)
            args(13) = Parameter(CN_PhysicalCountry, PhysicalCountry)
            args(14) = Parameter(CN_PhysicalPC, PhysicalPC)
            args(15) = Parameter(CN_PhysicalProv, PhysicalProv)
            args(16) = Parameter(CN_PhysicalRegion, PhysicalRegion)
            args(17) = Parameter(CN_PostalAdd1, PostalAdd1)
            args(18) = Parameter(CN_PostalAdd2, PostalAdd2)
            args(19) = Parameter(CN_PostalCity, PostalCity)
            args(20) = Parameter(CN_PostalPC, PostalPC)
            args(21) = Parameter(CN_Tel, Tel)
            args(22) = Parameter(CN_TravelSector, TravelSector)
            args(23) = Parameter(CN_Type, Type)
            args(24) = Parameter(CN_VatNo, VatNo)
            args(25) = Parameter(CN_Web, Web)
            ' The state travels as its enum name, such as Added or Deleted, read before the state
            ' is reset below.
            args(26) = Parameter(CN_RowState, EntityState.ToString)
            dt = DAC.ExecuteDataTable(sp, args)

            ' retrieve newly created UnqID 
            If EntityState = EntityStateEnum.Added Then
                ' For a new profile, the first row of the returned table carries the id the
                ' procedure assigned. If that table comes back empty, Rows(0) throws, and the
                ' method returns False with the state still Added. Going through the setter marks
                ' Modified, which the next line clears.
                UnqID = CInt(dt.Rows(0)(CN_UnqID))
            End If
            ' Runs only after the call and the id read-back have both succeeded; an exception in
            ' either skips these three lines.
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            _Exist = True
            rtnValue = True
        Catch sqlEx As SqlException
            ' let it go 
        Catch exUnknown As Exception
            ' everything else 
            Dim ex As New ApplicationServices.UnhandledExceptionEventArgs(True, exUnknown)
            ' Non-SQL failures are reported to the shared handler, while a SqlException in the
            ' branch above returns False with no report at all.
            SelbeDex.ErrorHandler.ProcessException(My.Application, ex, "Profile_Save error: " & My.Resources.SP_ProfileSave.ToString)
            rtnValue = False
        End Try

        Return rtnValue
    End Function

    ''' <summary>
    ''' Only records the Deleted state; nothing reaches the database until Save sends that state as
    ''' text.
    ''' </summary>
    Public Sub MarkAsDelete()
        Me.DataStateChanged(EntityStateEnum.Deleted)
    End Sub


End Class
