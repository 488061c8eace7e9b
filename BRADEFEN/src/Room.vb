' Holds one room record that is read from and written back to the database through two stored
' procedures, with each column mirrored as a private field behind a property. Code outside the
' class gets an instance only from the shared Create. Create loads the row that matches a room
' name or, when no row comes back, returns a new object flagged as not existing and Added.
' Property setters report Modified through DataStateChanged only when a value actually changes.
' Save sends every column plus the current row state, then resets the object to Unchanged. Y/N
' flag columns also get Boolean wrappers that read and write the same string fields.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports GMIIdac
Public Class Room
    Inherits GMBObase

#Region "Fields"

    ''' <summary>
    ''' Each CN_ constant serves two purposes: Create uses it as the column name read from the
    ''' retrieved row, and Save and Create use it as the parameter name passed to the stored
    ''' procedures. Renaming one must therefore match both the result set and the procedure's
    ''' parameters.
    ''' </summary>
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_AllowMove As String = "AllowMove"
    Private Const CN_BabyYN As String = "BabyYN"
    Private Const CN_BathYN As String = "BathYN"
    Private Const CN_ConfigurationName As String = "ConfigurationName"
    Private Const CN_ConfYN As String = "ConfYN"
    Private Const CN_CreateDate As String = "CreateDate"
    Private Const CN_Ghost As String = "Ghost"
    Private Const CN_Inactive As String = "Inactive"
    Private Const CN_KitchenetteYN As String = "KitchenetteYN"
    Private Const CN_LocationName As String = "LocationName"
    Private Const CN_MiniBarYN As String = "MiniBarYN"
    Private Const CN_NonGuestYN As String = "NonGuestYN"
    Private Const CN_OptimiseRank As String = "OptimiseRank"
    Private Const CN_ParaplegicYN As String = "ParaplegicYN"
    Private Const CN_Rank As String = "Rank"
    Private Const CN_RoomNo As String = "RoomNo"
    Private Const CN_ShowerYN As String = "ShowerYN"
    Private Const CN_Sleepers As String = "Sleepers"
    Private Const CN_SmokingYN As String = "SmokingYN"
    Private Const CN_TelephoneYN As String = "TelephoneYN"
    Private Const CN_TimeShare As String = "TimeShare"
    Private Const CN_TVYN As String = "TVYN"
    Private Const CN_TypeName As String = "TypeName"
    Private Const CN_ViewName As String = "ViewName"
    Private Const CN_VingNo As String = "VingNo"


    ''' <summary>
    ''' Backing fields start as empty strings, 0 or DefaultDate. A room that Create does not find
    ''' keeps these defaults for every column except RoomName, and Save sends them as they stand.
    ''' </summary>
    Private _RoomName As String = String.Empty
    Private _AllowMove As String = String.Empty
    Private _BabyYN As String = String.Empty
    Private _BathYN As String = String.Empty
    Private _ConfigurationName As String = String.Empty
    Private _ConfYN As String = String.Empty
    Private _CreateDate As Date = DefaultDate
    Private _Ghost As String = String.Empty
    Private _Inactive As String = String.Empty
    Private _KitchenetteYN As String = String.Empty
    Private _LocationName As String = String.Empty
    Private _MiniBarYN As String = String.Empty
    Private _NonGuestYN As String = String.Empty
    Private _OptimiseRank As Int32 = 0
    Private _ParaplegicYN As String = String.Empty
    Private _Rank As Int32 = 0
    Private _RoomNo As Int32 = 0
    Private _ShowerYN As String = String.Empty
    Private _Sleepers As Int32 = 0
    Private _SmokingYN As String = String.Empty
    Private _TelephoneYN As String = String.Empty
    Private _TimeShare As String = String.Empty
    Private _TVYN As String = String.Empty
    Private _TypeName As String = String.Empty
    Private _ViewName As String = String.Empty
    Private _VingNo As Int32 = 0
#End Region

#Region "Properties"

    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal. Assigning Nothing
            ' to an empty name, or the same text again, therefore raises no state change; only a
            ' real change reaches DataStateChanged.
            If _RoomName <> value Then
                Dim x As String = CN_RoomName
                ' DataStateChanged runs before the field is written. Every setter in the class
                ' follows this same order: compare, report, then assign.
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = value
            End If
        End Set
    End Property

    Public Property AllowMove() As String
        Get
            Return _AllowMove
        End Get
        Set(ByVal value As String)
            If _AllowMove <> value Then
                Dim x As String = CN_AllowMove
                DataStateChanged(EntityStateEnum.Modified)
                _AllowMove = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean view of the AllowMove string. It is True only when the stored text equals "Y"; "N",
    ''' an empty string or any other text reads as False.
    ''' </summary>
    Public Property bAllowMove() As Boolean
        Get
            Dim result As Boolean = False
            If _AllowMove = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            ' The setter always writes "Y" or "N" through the AllowMove property rather than the
            ' field, so change tracking still applies. For example, setting False on a fresh
            ' object turns "" into "N" and reports Modified, while setting False again on "N"
            ' reports nothing.
            Dim Data As String = "N"
            If value Then Data = "Y"
            AllowMove = Data
        End Set
    End Property


    Public Property BabyYN() As String
        Get
            Return _BabyYN
        End Get
        Set(ByVal value As String)
            If _BabyYN <> value Then
                Dim x As String = CN_BabyYN
                DataStateChanged(EntityStateEnum.Modified)
                _BabyYN = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the other b-prefixed wrappers, this one stores nothing of its own and reads and writes
    ''' BabyYN. The string and Boolean forms therefore cannot disagree.
    ''' </summary>
    Public Property bBabyYN() As Boolean
        Get
            Dim result As Boolean = False
            If _BabyYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            BabyYN = Data
        End Set
    End Property


    Public Property BathYN() As String
        Get
            Return _BathYN
        End Get
        Set(ByVal value As String)
            If _BathYN <> value Then
                Dim x As String = CN_BathYN
                DataStateChanged(EntityStateEnum.Modified)
                _BathYN = value
            End If
        End Set
    End Property
    Public Property bBathYN() As Boolean
        Get
            Dim result As Boolean = False
            If _BathYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            BathYN = Data
        End Set
    End Property


    Public Property ConfigurationName() As String
        Get
            Return _ConfigurationName
        End Get
        Set(ByVal value As String)
            If _ConfigurationName <> value Then
                Dim x As String = CN_ConfigurationName
                DataStateChanged(EntityStateEnum.Modified)
                _ConfigurationName = value
            End If
        End Set
    End Property


    Public Property ConfYN() As String
        Get
            Return _ConfYN
        End Get
        Set(ByVal value As String)
            If _ConfYN <> value Then
                Dim x As String = CN_ConfYN
                DataStateChanged(EntityStateEnum.Modified)
                _ConfYN = value
            End If
        End Set
    End Property
    Public Property bConfYN() As Boolean
        Get
            Dim result As Boolean = False
            If _ConfYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            ConfYN = Data
        End Set
    End Property


    ''' <summary>
    ''' Nothing in this class sets CreateDate to the current time. A new room sends DefaultDate on
    ''' Save unless the caller assigns a date first.
    ''' </summary>
    Public Property CreateDate() As Date
        Get
            Return _CreateDate
        End Get
        Set(ByVal value As Date)
            ' Dates are compared by value, so reassigning the same date and time leaves the data
            ' state alone.
            If _CreateDate <> value Then
                Dim x As String = CN_CreateDate
                DataStateChanged(EntityStateEnum.Modified)
                _CreateDate = value
            End If
        End Set
    End Property


    Public Property Ghost() As String
        Get
            Return _Ghost
        End Get
        Set(ByVal value As String)
            If _Ghost <> value Then
                Dim x As String = CN_Ghost
                DataStateChanged(EntityStateEnum.Modified)
                _Ghost = value
            End If
        End Set
    End Property
    Public Property bGhost() As Boolean
        Get
            Dim result As Boolean = False
            If _Ghost = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            Ghost = Data
        End Set
    End Property


    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal value As String)
            If _Inactive <> value Then
                Dim x As String = CN_Inactive
                DataStateChanged(EntityStateEnum.Modified)
                _Inactive = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Although it is spelled bInActive, it wraps the Inactive property and its _Inactive field in
    ''' the same way as the other Boolean wrappers.
    ''' </summary>
    Public Property bInActive() As Boolean
        Get
            Dim result As Boolean = False
            If _Inactive = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            Inactive = Data
        End Set
    End Property


    Public Property KitchenetteYN() As String
        Get
            Return _KitchenetteYN
        End Get
        Set(ByVal value As String)
            If _KitchenetteYN <> value Then
                Dim x As String = CN_KitchenetteYN
                DataStateChanged(EntityStateEnum.Modified)
                _KitchenetteYN = value
            End If
        End Set
    End Property
    Public Property bKitchenetteYN() As Boolean
        Get
            Dim result As Boolean = False
            If _KitchenetteYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            KitchenetteYN = Data
        End Set
    End Property


    Public Property LocationName() As String
        Get
            Return _LocationName
        End Get
        Set(ByVal value As String)
            If _LocationName <> value Then
                Dim x As String = CN_LocationName
                DataStateChanged(EntityStateEnum.Modified)
                _LocationName = value
            End If
        End Set
    End Property


    Public Property MiniBarYN() As String
        Get
            Return _MiniBarYN
        End Get
        Set(ByVal value As String)
            If _MiniBarYN <> value Then
                Dim x As String = CN_MiniBarYN
                DataStateChanged(EntityStateEnum.Modified)
                _MiniBarYN = value
            End If
        End Set
    End Property
    Public Property bMiniBarYN() As Boolean
        Get
            Dim result As Boolean = False
            If _MiniBarYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            MiniBarYN = Data
        End Set
    End Property


    Public Property NonGuestYN() As String
        Get
            Return _NonGuestYN
        End Get
        Set(ByVal value As String)
            If _NonGuestYN <> value Then
                Dim x As String = CN_NonGuestYN
                DataStateChanged(EntityStateEnum.Modified)
                _NonGuestYN = value
            End If
        End Set
    End Property
    Public Property bNonGuestYN() As Boolean
        Get
            Dim result As Boolean = False
            If _NonGuestYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            NonGuestYN = Data
        End Set
    End Property


    ''' <summary>
    ''' Integer setters also compare with &lt;&gt;. Setting 0 on a new object, whose field already
    ''' holds 0, reports no change.
    ''' </summary>
    Public Property OptimiseRank() As Int32
        Get
            Return _OptimiseRank
        End Get
        Set(ByVal value As Int32)
            If _OptimiseRank <> value Then
                Dim x As String = CN_OptimiseRank
                DataStateChanged(EntityStateEnum.Modified)
                _OptimiseRank = value
            End If
        End Set
    End Property


    Public Property ParaplegicYN() As String
        Get
            Return _ParaplegicYN
        End Get
        Set(ByVal value As String)
            If _ParaplegicYN <> value Then
                Dim x As String = CN_ParaplegicYN
                DataStateChanged(EntityStateEnum.Modified)
                _ParaplegicYN = value
            End If
        End Set
    End Property
    Public Property bParaplegicYN() As Boolean
        Get
            Dim result As Boolean = False
            If _ParaplegicYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            ParaplegicYN = Data
        End Set
    End Property


    Public Property Rank() As Int32
        Get
            Return _Rank
        End Get
        Set(ByVal value As Int32)
            If _Rank <> value Then
                Dim x As String = CN_Rank
                DataStateChanged(EntityStateEnum.Modified)
                _Rank = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' RoomNo is a separate numeric column; Create looks rooms up by RoomName, not by RoomNo.
    ''' </summary>
    Public Property RoomNo() As Int32
        Get
            Return _RoomNo
        End Get
        Set(ByVal value As Int32)
            If _RoomNo <> value Then
                Dim x As String = CN_RoomNo
                DataStateChanged(EntityStateEnum.Modified)
                _RoomNo = value
            End If
        End Set
    End Property


    Public Property ShowerYN() As String
        Get
            Return _ShowerYN
        End Get
        Set(ByVal value As String)
            If _ShowerYN <> value Then
                Dim x As String = CN_ShowerYN
                DataStateChanged(EntityStateEnum.Modified)
                _ShowerYN = value
            End If
        End Set
    End Property
    Public Property bShowerYN() As Boolean
        Get
            Dim result As Boolean = False
            If _ShowerYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            ShowerYN = Data
        End Set
    End Property


    Public Property Sleepers() As Int32
        Get
            Return _Sleepers
        End Get
        Set(ByVal value As Int32)
            If _Sleepers <> value Then
                Dim x As String = CN_Sleepers
                DataStateChanged(EntityStateEnum.Modified)
                _Sleepers = value
            End If
        End Set
    End Property


    Public Property SmokingYN() As String
        Get
            Return _SmokingYN
        End Get
        Set(ByVal value As String)
            If _SmokingYN <> value Then
                Dim x As String = CN_SmokingYN
                DataStateChanged(EntityStateEnum.Modified)
                _SmokingYN = value
            End If
        End Set
    End Property
    Public Property bSmokingYN() As Boolean
        Get
            Dim result As Boolean = False
            If _SmokingYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            SmokingYN = Data
        End Set
    End Property


    Public Property TelephoneYN() As String
        Get
            Return _TelephoneYN
        End Get
        Set(ByVal value As String)
            If _TelephoneYN <> value Then
                Dim x As String = CN_TelephoneYN
                DataStateChanged(EntityStateEnum.Modified)
                _TelephoneYN = value
            End If
        End Set
    End Property
    Public Property bTelephoneYN() As Boolean
        Get
            Dim result As Boolean = False
            If _TelephoneYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            TelephoneYN = Data
        End Set
    End Property


    Public Property TimeShare() As String
        Get
            Return _TimeShare
        End Get
        Set(ByVal value As String)
            If _TimeShare <> value Then
                Dim x As String = CN_TimeShare
                DataStateChanged(EntityStateEnum.Modified)
                _TimeShare = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' TimeShare lacks the YN suffix but is handled as a Y/N flag in the same way as the others.
    ''' </summary>
    Public Property bTimeShare() As Boolean
        Get
            Dim result As Boolean = False
            If _TimeShare = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            TimeShare = Data
        End Set
    End Property


    Public Property TVYN() As String
        Get
            Return _TVYN
        End Get
        Set(ByVal value As String)
            If _TVYN <> value Then
                Dim x As String = CN_TVYN
                DataStateChanged(EntityStateEnum.Modified)
                _TVYN = value
            End If
        End Set
    End Property
    Public Property bTVYN() As Boolean
        Get
            Dim result As Boolean = False
            If _TVYN = "Y" Then result = True
            Return (result)
        End Get
        Set(ByVal value As Boolean)
            Dim Data As String = "N"
            If value Then Data = "Y"
            TVYN = Data
        End Set
    End Property


    Public Property TypeName() As String
        Get
            Return _TypeName
        End Get
        Set(ByVal value As String)
            If _TypeName <> value Then
                Dim x As String = CN_TypeName
                DataStateChanged(EntityStateEnum.Modified)
                _TypeName = value
            End If
        End Set
    End Property


    Public Property ViewName() As String
        Get
            Return _ViewName
        End Get
        Set(ByVal value As String)
            If _ViewName <> value Then
                Dim x As String = CN_ViewName
                DataStateChanged(EntityStateEnum.Modified)
                _ViewName = value
            End If
        End Set
    End Property


    Public Property VingNo() As Int32
        Get
            Return _VingNo
        End Get
        Set(ByVal value As Int32)
            If _VingNo <> value Then
                Dim x As String = CN_VingNo
                DataStateChanged(EntityStateEnum.Modified)
                _VingNo = value
            End If
        End Set
    End Property

#End Region

#Region "Register Fields... Do not change below this line"
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Because the constructor is private, outside code cannot call New Room. Instances come from
    ''' Create, which sets Exist and the data state together.
    ''' </summary>
    Private Sub New()
    End Sub


    ''' <summary>
    ''' Browsable(False) hides this from designers and property grids. The private setter means only
    ''' Create and Save change it. It is True once the row was found by Create or written by a
    ''' successful Save.
    ''' </summary>
    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Looks a room up by name through the procedure named in SP_RoomRetrieveByID and builds the
    ''' object from the returned row. Any exception during retrieval is handed to the shared error
    ''' handler and not rethrown, leaving dt as Nothing. A failed lookup therefore yields the same
    ''' result as a missing room: an object with only RoomName set, Exist False and state Added.
    ''' </summary>
    Public Shared Function Create(ByVal RoomName As String) As Room
        Dim dt As DataTable = Nothing
        Try
            Dim StoredProc As String = My.Resources.SP_RoomRetrieveByID
            Dim params() As SqlParameter = {DAC.Parameter(CN_RoomName, RoomName)}
            dt = DAC.ExecuteDataTable(StoredProc, params)
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, "Room_Create error: " & My.Resources.SP_RoomRetrieveByID)
        End Try
        Dim bsobj As Room = New Room
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' Only the first row is used; any further rows returned by the procedure are ignored.
            With dt.Rows(0)
                ' ToString turns a DBNull column into an empty string, so text columns do not fail
                ' here. Each setter reports Modified as its value is copied in from the row.
                bsobj.RoomName = .Item(CN_RoomName).ToString
                bsobj.AllowMove = .Item(CN_AllowMove).ToString
                bsobj.BabyYN = .Item(CN_BabyYN).ToString
                bsobj.BathYN = .Item(CN_BathYN).ToString
                bsobj.ConfigurationName = .Item(CN_ConfigurationName).ToString
                bsobj.ConfYN = .Item(CN_ConfYN).ToString
                ' CDate and CInt throw on DBNull or on values that cannot convert. This block lies
                ' outside the Try, so such an exception reaches the caller of Create instead of
                ' the error handler.
                bsobj.CreateDate = CDate(.Item(CN_CreateDate))
                bsobj.Ghost = .Item(CN_Ghost).ToString
                bsobj.Inactive = .Item(CN_Inactive).ToString
                bsobj.KitchenetteYN = .Item(CN_KitchenetteYN).ToString
                bsobj.LocationName = .Item(CN_LocationName).ToString
                bsobj.MiniBarYN = .Item(CN_MiniBarYN).ToString
                bsobj.NonGuestYN = .Item(CN_NonGuestYN).ToString
                ' The Int32 columns OptimiseRank, Rank, RoomNo, Sleepers and VingNo are all
                ' converted with CInt. A null in any of them stops the load at that line.
                bsobj.OptimiseRank = CInt(.Item(CN_OptimiseRank))
                bsobj.ParaplegicYN = .Item(CN_ParaplegicYN).ToString
                bsobj.Rank = CInt(.Item(CN_Rank))
                bsobj.RoomNo = CInt(.Item(CN_RoomNo))
                bsobj.ShowerYN = .Item(CN_ShowerYN).ToString
                bsobj.Sleepers = CInt(.Item(CN_Sleepers))
                bsobj.SmokingYN = .Item(CN_SmokingYN).ToString
                bsobj.TelephoneYN = .Item(CN_TelephoneYN).ToString
                bsobj.TimeShare = .Item(CN_TimeShare).ToString
                bsobj.TVYN = .Item(CN_TVYN).ToString
                bsobj.TypeName = .Item(CN_TypeName).ToString
                bsobj.ViewName = .Item(CN_ViewName).ToString
                bsobj.VingNo = CInt(.Item(CN_VingNo))
                ' This call must stay after all the assignments. It is the last state report,
                ' following the Modified reports the setters made while loading, so a freshly
                ' loaded room ends Unchanged.
                bsobj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            ' Exist is set only on this branch and after a successful Save, so True means the
            ' database supplied or accepted this room.
            bsobj.Exist = True
        Else
            ' RoomName is assigned first and the Added call comes after it. The last state
            ' reported is therefore Added, following the Modified that the setter reported.
            bsobj.RoomName = RoomName.ToString
            bsobj.Exist = False
            bsobj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return bsobj
    End Function

    ''' <summary>
    ''' Sends every property, plus the EntityState text under CN_RowState, to the procedure named in
    ''' SP_RoomSave in one call. The same call is used whatever the state, and the procedure
    ''' receives that state. Returns True only when the call completes without an exception.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim Result As Boolean = False
        Try
            Dim StoredProc As String = My.Resources.SP_RoomSave
            ' Parameters are built from the public properties, so the procedure receives the
            ' values currently held. On a new object that includes the defaults for any column
            ' never assigned.
            Dim params() As SqlParameter = {DAC.Parameter(CN_RoomName, RoomName), _
             DAC.Parameter(CN_AllowMove, AllowMove), _
             DAC.Parameter(CN_BabyYN, BabyYN), _
             DAC.Parameter(CN_BathYN, BathYN), _
             DAC.Parameter(CN_ConfigurationName, ConfigurationName), _
             DAC.Parameter(CN_ConfYN, ConfYN), _
             DAC.Parameter(CN_CreateDate, CreateDate), _
             DAC.Parameter(CN_Ghost, Ghost), _
             DAC.Parameter(CN_Inactive, Inactive), _
             DAC.Parameter(CN_KitchenetteYN, KitchenetteYN), _
             DAC.Parameter(CN_LocationName, LocationName), _
             DAC.Parameter(CN_MiniBarYN, MiniBarYN), _
             DAC.Parameter(CN_NonGuestYN, NonGuestYN), _
             DAC.Parameter(CN_OptimiseRank, OptimiseRank), _
             DAC.Parameter(CN_ParaplegicYN, ParaplegicYN), _
             DAC.Parameter(CN_Rank, Rank), _
             DAC.Parameter(CN_RoomNo, RoomNo), _
             DAC.Parameter(CN_ShowerYN, ShowerYN), _
             DAC.Parameter(CN_Sleepers, Sleepers), _
             DAC.Parameter(CN_SmokingYN, SmokingYN), _
             DAC.Parameter(CN_TelephoneYN, TelephoneYN), _
             DAC.Parameter(CN_TimeShare, TimeShare), _
             DAC.Parameter(CN_TVYN, TVYN), _
             DAC.Parameter(CN_TypeName, TypeName), _
             DAC.Parameter(CN_ViewName, ViewName), _
             DAC.Parameter(CN_VingNo, VingNo), _
DAC.Parameter(CN_RowState, EntityState.ToString())}
            ' The state reset, Exist = True and the True result come after this call, so they
            ' happen only when it returns normally.
            dt = DAC.ExecuteDataTable(StoredProc, params)
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Result = True
        Catch ex As SqlClient.SqlException
            Dim sqlArgs As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, sqlArgs, "Room_Save error: " & My.Resources.SP_RoomSave)
            Result = False
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, "Room_Create error: " & My.Resources.SP_RoomSave)
            Result = False
        End Try

        Return (Result)
    End Function

#End Region

End Class
