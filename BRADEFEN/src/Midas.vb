' Holds the settings for one TMS, identified by an integer id: room and account charges, the
' serial line, TCP/IP, connection defaults and a database list. Create loads five MstOptions
' records, keyed by name and id, and copies their generic AuxL/AuxS slots into typed properties.
' Save writes the same properties back to the same slots and then saves the database list.
' Property setters report changes through the base class's DataStateChanged, and several of them
' run ValidationInstance checks. Autorun turns a registry start-up entry on or off for this TMS
' id.
Imports Microsoft.Win32

Public Class Midas
    Inherits GMBObase

    ''' <summary>
    ''' Filled by Create from TMSdbList.Create(tmsID) and saved at the end of Save, so it must not
    ''' be Nothing when Save runs.
    ''' </summary>
    Private _tmsDBs As TMSdbList = Nothing
    Public TMStr As TMS = TMS.Create

#Region " Members "
    ''' <summary>
    ''' These initial values stay in force for any group whose option record does not exist, because
    ''' Create only overwrites a group when its record's Exist is true.
    ''' </summary>
    Private _TMSID As Integer = 1
    Private _CostDivisor As Integer = 100
    Private _RoomVATRate As Integer = 14
    Private _RoomMinCharge As Decimal = 2
    Private _RoomPerMarkup As Integer = 200
    Private _AccVATRate As Integer = 0
    Private _AccMinCharge As Decimal = 0
    Private _AccPerMarkup As Integer = 0
    Private _MinTime As Integer = 5
    Private _BadCallAcc As String = String.Empty
    Private _BadDeptName As String = String.Empty
    Private _Exist As Boolean = False
    Private _tcpTMSport As Integer = 2032
    Private _tcpGMport As Integer = 2032
    Private _tcpIP As String = "127.0.0.1"

    Private _DB1 As String = String.Empty
    Private _DB2 As String = String.Empty
    Private _DB3 As String = String.Empty
    Private _DB4 As String = String.Empty

    ''' <summary>
    ''' Set only in Create; Save writes through these objects, so an instance must come from Create
    ''' before Save is called.
    ''' </summary>
    Private _TMSroom As MstOptions = Nothing
    Private _TMSacc As MstOptions = Nothing
    Private _TMSserial As MstOptions = Nothing
    Private _TMStcpip As MstOptions = Nothing
    Private _TMSdb As MstOptions = Nothing
    Private _TMSdefault As MstOptions = Nothing

    Private _serBAUD As BaudRate = BaudRate.Baud_9600
    Private _serCOM As String = "COM1"
    Private _serData As DataBits = DataBits.Data_8_Bits
    Private _serParity As Parity = Parity.Even
    Private _serHand As HandShake = HandShake.none
    Private _serStop As StopBits = StopBits.Stop_1_bit
    Private _defConn As ConnType = ConnType.File
    Private _defTYPE As TMStype = TMStype.MAN3000
    Private _defCommonDir As String = String.Empty
    Private _defTMSoutFile As String = String.Empty
    Private _defLinkPin As String = "N"

#End Region

#Region " Methods "
    ''' <summary>
    ''' The constructor is private, so Create is the only way to obtain an instance.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Loads each option group by name for the given id and copies its slots into properties
    ''' through their setters. Those setters call DataStateChanged whenever a loaded value differs
    ''' from the field's initial value. Exist is set to True at the end whether or not any record
    ''' was found.
    ''' </summary>
    Public Shared Function Create(ByVal tmsID As Integer) As Midas
        Dim mst As New Midas
        mst._TMSID = tmsID
        mst._TMSroom = MstOptions.Create("TMSroom", tmsID)
        mst._TMSacc = MstOptions.Create("TMSacc", tmsID)
        mst._TMSserial = MstOptions.Create("TMSserial", tmsID)
        mst._TMStcpip = MstOptions.Create("TMStcpipl", tmsID)
        mst._TMSdefault = MstOptions.Create("TMSdefault", tmsID)

        ' Room slots: AuxL2 is the markup, AuxS1 the minimum charge as text, AuxL4 the VAT rate,
        ' and AuxS2 and AuxS3 the bad-call account and department. Save uses the same mapping.
        If mst._TMSroom.Exist Then
            mst.RoomPerMarkup = mst._TMSroom.AuxL2
            Try
                ' CDec parses with the current culture, matching the Decimal.ToString used in
                ' Save. Text it cannot convert, such as an empty string, raises an exception that
                ' is swallowed, so the previous value stays.
                mst.RoomMinCharge = CDec(mst._TMSroom.AuxS1)
            Catch ex As Exception
            End Try
            mst.RoomVATRate = mst._TMSroom.AuxL4
            mst.BadCallAcc = mst._TMSroom.AuxS2
            mst.BadDeptName = mst._TMSroom.AuxS3
        End If

        If mst._TMSacc.Exist Then
            mst.AccPerMarkup = mst._TMSacc.AuxL2
            Try
                mst.AccMinCharge = CDec(mst._TMSacc.AuxS1)
            Catch ex As Exception

            End Try
            mst.AccVATRate = mst._TMSacc.AuxL4
        End If

        ' Serial slots: AuxL2 is the baud rate and AuxL4 the data bits, stored as numbers, while
        ' parity, stop bits and handshake are stored as enum names in AuxS1, AuxS2 and AuxS3.
        ' AuxS4 holds the COM port.
        If mst._TMSserial.Exist Then
            Try
                mst.serBAUD = mst._TMSserial.AuxL2
            Catch ex As Exception

            End Try
            Try
                mst.serData = mst._TMSserial.AuxL4
            Catch ex As Exception

            End Try
            Try
                ' Enum.Parse matches names case-sensitively, so "Even" gives Parity.Even. An
                ' unknown name throws and is caught, which leaves the initial Even setting.
                mst.serParity = [Enum].Parse(GetType(Parity), mst._TMSserial.AuxS1)
            Catch ex As Exception

            End Try
            mst.serCOM = mst._TMSserial.AuxS4
            Try
                mst.serStop = [Enum].Parse(GetType(StopBits), mst._TMSserial.AuxS2)
            Catch ex As Exception

            End Try
            Try
                mst.serHand = [Enum].Parse(GetType(HandShake), mst._TMSserial.AuxS3)
            Catch ex As Exception

            End Try
        End If

        ' TCP/IP slots: AuxL2 is the TMS port, AuxL3 the GM port, AuxS1 the IP address and AuxL4
        ' the cost divisor.
        If mst._TMStcpip.Exist Then
            mst.TMSport = mst._TMStcpip.AuxL2
            mst.GMPort = mst._TMStcpip.AuxL3
            mst.IPaddress = mst._TMStcpip.AuxS1
            mst.CostDivisor = mst._TMStcpip.AuxL4
        End If

        If mst._TMSdefault.Exist Then
            mst.defConn = mst._TMSdefault.AuxL2
            mst.MinTime = mst._TMSdefault.AuxL3
            ' Unlike the serial enums, this Parse has no Try, so an unrecognised name in AuxS1
            ' propagates out of Create.
            mst.defType = [Enum].Parse(GetType(TMStype), mst._TMSdefault.AuxS1)
            mst.defCommonDir = mst._TMSdefault.AuxS2
            mst.defLinkPin = mst._TMSdefault.AuxS3

        End If

        ' The database list is loaded unconditionally, even when no option record exists.
        mst.TMSdbs = TMSdbList.Create(tmsID)

        mst.Exist = True
        Return mst
    End Function


    ''' <summary>
    ''' Each group is written in the same slot layout Create reads, and each MstOptions record is
    ''' saved in turn, followed by the database list. ret is never changed, so the result is True
    ''' whenever no exception escapes.
    ''' </summary>
    Public Function Save() As Boolean
        Dim ret As Boolean = True

        _TMSroom.AuxL2 = RoomPerMarkup
        ' The decimal is stored as culture-formatted text; for example, 2.5 becomes "2.5", which
        ' CDec in Create reads back as 2.5.
        _TMSroom.AuxS1 = RoomMinCharge.ToString
        _TMSroom.AuxL4 = RoomVATRate
        _TMSroom.AuxS2 = BadCallAcc
        _TMSroom.AuxS3 = BadDeptName
        _TMSroom.Save()

        _TMSacc.AuxL2 = AccPerMarkup
        _TMSacc.AuxS1 = AccMinCharge.ToString
        _TMSacc.AuxL4 = AccVATRate
        _TMSacc.Save()

        _TMSserial.AuxL2 = serBAUD
        _TMSserial.AuxS4 = serCOM
        _TMSserial.AuxL4 = serData
        ' GetName and ToString both produce the member name, such as "Even" or "Stop_1_bit", which
        ' is exactly what Enum.Parse in Create expects.
        _TMSserial.AuxS1 = [Enum].GetName(GetType(Parity), serParity)
        _TMSserial.AuxS2 = serStop.ToString
        _TMSserial.AuxS3 = serHand.ToString
        _TMSserial.Save()

        _TMStcpip.AuxL2 = TMSport
        _TMStcpip.AuxL3 = GMPort
        _TMStcpip.AuxS1 = IPaddress
        _TMStcpip.AuxL4 = CostDivisor
        _TMStcpip.Save()

        _TMSdefault.AuxL2 = defConn
        _TMSdefault.AuxL3 = MinTime
        _TMSdefault.AuxS1 = [Enum].GetName(GetType(TMStype), defType)
        _TMSdefault.AuxS2 = defCommonDir
        _TMSdefault.AuxS3 = defLinkPin
        _TMSdefault.Save()


        ' defTMSoutFile is not written to any slot, so it is not persisted by Save.
        TMSdbs.Save()

        Return ret
    End Function

#End Region

#Region " Properties "
    Public ReadOnly Property TMSID() As Integer
        Get
            Return _TMSID
        End Get
    End Property
    Public Property RoomVATRate() As Integer
        Get
            Return _RoomVATRate
        End Get
        Set(ByVal Value As Integer)
            ' The setter only does something when the value actually changes, so assigning the
            ' current value neither validates nor marks the object Modified.
            If _RoomVATRate <> Value Then
                Const fieldName As String = "RoomVATRate"
                ValidationInstance.ValidationClear(fieldName)
                ' Checks 0 to 100 inclusive. The result is not consulted here, and the assignment
                ' follows the check.
                ValidationInstance.ValidationRangeValue(fieldName, Value, 0, 100)
                DataStateChanged(EntityStateEnum.Modified)
                _RoomVATRate = Value
            End If
        End Set
    End Property

    Public Property RoomMinCharge() As Decimal
        Get
            Return _RoomMinCharge
        End Get
        Set(ByVal Value As Decimal)
            If _RoomMinCharge <> Value Then
                Const fieldName As String = "RoomMinCharge"
                ' A decimal minimum of 0. This setter does not call ValidationClear before the
                ' check, unlike the integer setters.
                ValidationInstance.ValidationDecMinValue(fieldName, Value, 0)
                DataStateChanged(EntityStateEnum.Modified)
                _RoomMinCharge = Value
            End If
        End Set
    End Property

    Public Property RoomPerMarkup() As Integer
        Get
            Return _RoomPerMarkup
        End Get
        Set(ByVal Value As Integer)
            If _RoomPerMarkup <> Value Then
                Const fieldName As String = "RoomPerMarkup"
                ValidationInstance.ValidationClear(fieldName)
                ' Markup values only need to be zero or more; there is no upper bound.
                ValidationInstance.ValidationMinValue(fieldName, Value, 0)
                DataStateChanged(EntityStateEnum.Modified)
                _RoomPerMarkup = Value
            End If
        End Set
    End Property


    Public Property AccVATRate() As Integer
        Get
            Return _AccVATRate
        End Get
        Set(ByVal Value As Integer)
            If _AccVATRate <> Value Then
                Const fieldName As String = "AccVATRate"
                ValidationInstance.ValidationClear(fieldName)
                ValidationInstance.ValidationRangeValue(fieldName, Value, 0, 100)
                DataStateChanged(EntityStateEnum.Modified)
                _AccVATRate = Value
            End If
        End Set
    End Property

    Public Property AccMinCharge() As Decimal
        Get
            Return _AccMinCharge
        End Get
        Set(ByVal Value As Decimal)
            If _AccMinCharge <> Value Then
                Const fieldName As String = "AccMinCharge"
                ValidationInstance.ValidationDecMinValue(fieldName, Value, 0)
                DataStateChanged(EntityStateEnum.Modified)
                _AccMinCharge = Value
            End If
        End Set
    End Property

    Public Property AccPerMarkup() As Integer
        Get
            Return _AccPerMarkup
        End Get
        Set(ByVal Value As Integer)
            If _AccPerMarkup <> Value Then
                Const fieldName As String = "AccPerMarkup"
                ValidationInstance.ValidationClear(fieldName)
                ValidationInstance.ValidationMinValue(fieldName, Value, 0)
                DataStateChanged(EntityStateEnum.Modified)
                _AccPerMarkup = Value
            End If
        End Set
    End Property


    Public Property MinTime() As Integer
        Get
            Return _MinTime
        End Get
        Set(ByVal Value As Integer)
            If _MinTime <> Value Then
                Const fieldName As String = "MinTime"
                ValidationInstance.ValidationClear(fieldName)
                ' MinTime must be zero or more; Create loads it from AuxL3 of the default record.
                ValidationInstance.ValidationMinValue(fieldName, Value, 0)
                DataStateChanged(EntityStateEnum.Modified)
                _MinTime = Value
            End If
        End Set
    End Property

    Public Property BadCallAcc() As String
        Get
            Return _BadCallAcc
        End Get
        Set(ByVal Value As String)
            ' String setters record the field as cleared in ValidationInstance but apply no
            ' further check.
            If _BadCallAcc <> Value Then
                Const fieldName As String = "BadCallAcc"
                ValidationInstance.ValidationClear(fieldName)
                DataStateChanged(EntityStateEnum.Modified)
                _BadCallAcc = Value
            End If
        End Set
    End Property

    Public Property BadDeptName() As String
        Get
            Return _BadDeptName
        End Get
        Set(ByVal Value As String)
            If _BadDeptName <> Value Then
                Const fieldName As String = "BadDeptName"
                ValidationInstance.ValidationClear(fieldName)
                DataStateChanged(EntityStateEnum.Modified)
                _BadDeptName = Value
            End If
        End Set
    End Property

    Public Property CostDivisor() As Integer
        Get
            Return _CostDivisor
        End Get
        Set(ByVal Value As Integer)
            ' No validation is applied, so zero or a negative divisor is accepted and stored.
            If _CostDivisor <> Value Then
                Const fieldName As String = "CostDivisor"
                DataStateChanged(EntityStateEnum.Modified)
                _CostDivisor = Value
            End If
        End Set
    End Property
    Public Property IPaddress() As String
        Get
            Return _tcpIP
        End Get
        Set(ByVal Value As String)
            ' The address is kept as free text; its format is not checked before it is stored in
            ' AuxS1.
            If _tcpIP <> Value Then
                Const fieldName As String = "IPaddress"
                DataStateChanged(EntityStateEnum.Modified)
                _tcpIP = Value
            End If
        End Set
    End Property

    Public Property TMSport() As Integer
        Get
            Return _tcpTMSport
        End Get
        Set(ByVal Value As Integer)
            If _tcpTMSport <> Value Then
                Const fieldName As String = "TMSport"

                DataStateChanged(EntityStateEnum.Modified)
                _tcpTMSport = Value
            End If
        End Set
    End Property

    Public Property GMPort() As Integer
        Get
            Return _tcpGMport
        End Get
        Set(ByVal Value As Integer)
            If _tcpGMport <> Value Then
                Const fieldName As String = "GMPort"

                DataStateChanged(EntityStateEnum.Modified)
                _tcpGMport = Value
            End If
        End Set
    End Property


    Public Property serBAUD() As BaudRate
        Get
            Return _serBAUD
        End Get
        Set(ByVal Value As BaudRate)
            ' Any BaudRate value is accepted, including integers that match no named member, since
            ' nothing checks it against the defined rates.
            If _serBAUD <> Value Then
                Const fieldName As String = "serBAUD"

                DataStateChanged(EntityStateEnum.Modified)
                _serBAUD = Value
            End If
        End Set
    End Property

    Public Property serCOM() As String
        Get
            Return _serCOM
        End Get
        Set(ByVal Value As String)
            If _serCOM <> Value Then
                Const fieldName As String = "serCOM"

                DataStateChanged(EntityStateEnum.Modified)
                _serCOM = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DataBits members count up from 4, so the numeric value equals the bit count: Data_8_Bits is
    ''' 8.
    ''' </summary>
    Public Property serData() As DataBits
        Get
            Return _serData
        End Get
        Set(ByVal Value As DataBits)
            If _serData <> Value Then
                Const fieldName As String = "serData"

                DataStateChanged(EntityStateEnum.Modified)
                _serData = Value
            End If
        End Set
    End Property

    Public Property serParity() As Parity
        Get
            Return _serParity
        End Get
        Set(ByVal Value As Parity)
            If _serParity <> Value Then
                Const fieldName As String = "serParity"

                DataStateChanged(EntityStateEnum.Modified)
                _serParity = Value
            End If
        End Set
    End Property

    Public Property serHand() As HandShake
        Get
            Return _serHand
        End Get
        Set(ByVal Value As HandShake)
            If _serHand <> Value Then
                Const fieldName As String = "serHand"

                DataStateChanged(EntityStateEnum.Modified)
                _serHand = Value
            End If
        End Set
    End Property

    Public Property serStop() As StopBits
        Get
            Return _serStop
        End Get
        Set(ByVal Value As StopBits)
            If _serStop <> Value Then
                Const fieldName As String = "serStop"

                DataStateChanged(EntityStateEnum.Modified)
                _serStop = Value
            End If
        End Set
    End Property

    Public Property defConn() As ConnType
        Get
            Return _defConn
        End Get
        Set(ByVal Value As ConnType)
            If _defConn <> Value Then
                Const fieldName As String = "defConn"

                DataStateChanged(EntityStateEnum.Modified)
                _defConn = Value
            End If
        End Set
    End Property

    Public Property defType() As TMStype
        Get
            Return _defTYPE
        End Get
        Set(ByVal Value As TMStype)
            If _defTYPE <> Value Then
                Const fieldName As String = "defType"

                DataStateChanged(EntityStateEnum.Modified)
                _defTYPE = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gives the TMS type as its enum name, for binding to text controls.
    ''' </summary>
    Public Property defTypeName() As String
        Get
            Return [Enum].GetName(GetType(TMStype), _defTYPE)
        End Get
        Set(ByVal Value As String)
            ' Compares names rather than values. A new name is parsed into _defTYPE; "TNG" yields
            ' TMStype.TNG (4), and a numeric string such as "2" yields MAN3000. An unknown name
            ' makes Enum.Parse throw after DataStateChanged has already been called.
            Dim s As String = [Enum].GetName(GetType(TMStype), _defTYPE)
            If s <> Value Then
                Const fieldName As String = "defType"

                DataStateChanged(EntityStateEnum.Modified)
                _defTYPE = [Enum].Parse(GetType(TMStype), Value)
            End If
        End Set
    End Property

    Public Property defCommonDir() As String
        Get
            Return _defCommonDir
        End Get
        Set(ByVal Value As String)
            If _defCommonDir <> Value Then
                Const fieldName As String = "defCommonDir"

                DataStateChanged(EntityStateEnum.Modified)
                _defCommonDir = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one does not call DataStateChanged, so changing it does not
    ''' mark the object Modified.
    ''' </summary>
    Public Property defTMSoutFile() As String
        Get
            Return _defTMSoutFile
        End Get
        Set(ByVal Value As String)
            If _defTMSoutFile <> Value Then
                _defTMSoutFile = Value
            End If
        End Set
    End Property

    Public Property defLinkPin() As String
        Get
            Return _defLinkPin
        End Get
        Set(ByVal Value As String)
            If _defLinkPin <> Value Then
                Const fieldName As String = "defLinkPin"

                DataStateChanged(EntityStateEnum.Modified)
                _defLinkPin = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Hidden from property grids. Only Create sets it, to True, after loading.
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

    ''' <summary>
    ''' Replacing the list here affects what Save persists. Assigning Nothing makes the TMSdbs.Save
    ''' call in Save fail.
    ''' </summary>
    Public Property TMSdbs() As TMSdbList
        Get
            Return _tmsDBs
        End Get
        Set(ByVal Value As TMSdbList)
            _tmsDBs = Value
        End Set
    End Property


#End Region

#Region " Enumerations "
    ''' <summary>
    ''' Stored as an integer in AuxL2 of the default record, so TCP_IP = 0, Serial = 1 and File = 2
    ''' must keep their positions for saved values to read back correctly.
    ''' </summary>
    Public Enum ConnType
        TCP_IP = 0
        Serial
        File
    End Enum

    Public Enum BaudRate
        Baud_1200 = 1200
        Baud_2400 = 2400
        Baud_4800 = 4800
        Baud_9600 = 9600
        Baud_14400 = 14400
        Baud_28800 = 28800
        Baud_56000 = 56000
    End Enum

    Public Enum DataBits
        Data_4_Bits = 4
        Data_5_Bits
        Data_6_Bits
        Data_7_Bits
        Data_8_Bits
    End Enum

    ''' <summary>
    ''' Stored by name rather than by number, so renaming a member breaks reading saved settings,
    ''' while reordering does not.
    ''' </summary>
    Public Enum Parity
        None
        Odd
        Even
        Mark
        Space
    End Enum

    Public Enum HandShake
        none
        XonXoff
        RTS
        RTSXonXoff
    End Enum

    Public Enum StopBits
        Stop_1_bit = 1
        Stop_2_bits = 2

    End Enum

    ''' <summary>
    ''' Also stored by name in AuxS1 of the default record; None through TNG take the values 0 to 4.
    ''' </summary>
    Public Enum TMStype
        None
        Midas
        MAN3000
        MStel
        TNG
    End Enum
#End Region

#Region " Autorun "
    ''' <summary>
    ''' Reports whether a GM_TMS start-up value exists under AutoKey. The setter writes a command
    ''' line there to enable it, or an empty string to disable it.
    ''' </summary>
    Public Property Autorun() As Boolean
        Get
            Dim ret As Boolean = False
            Dim autoDir As String = String.Empty
            ' GetValue returns the "" default when the value is absent and Nothing when the key is
            ' absent. Nothing = "" is True in VB string comparison, so both cases, and an empty
            ' value, read as False.
            autoDir = Registry.GetValue(AutoKey, "GM_TMS", "")
            If autoDir = "" Then
                ret = False
            Else
                ret = True
            End If
            Return ret
        End Get
        Set(ByVal Value As Boolean)
            Try
                Const fieldName As String = "Autorun"
                ValidationInstance.ValidationClear(fieldName)
                If Value Then
                    Dim TMSfile As String = "GMtmsInterface.exe"
                    Dim TMSdir As String = IO.Path.Combine(My.Application.Info.DirectoryPath, TMSfile)
                    Dim fi As New IO.FileInfo(TMSdir)

                    ' If the executable is not in the application directory, nothing is written
                    ' and the setting silently stays as it was.
                    If fi.Exists Then
                        ' The command is the quoted full path followed by " /wait /TMS" and the
                        ' id; for id 3 it ends with "GMtmsInterface.exe" /wait /TMS3.
                        Registry.SetValue(AutoKey, "GM_TMS", """" & TMSdir.ToString & """ /wait /TMS" & Me._TMSID, RegistryValueKind.String)
                    End If
                Else
                    ' Disabling writes an empty string rather than deleting the value, which the
                    ' getter treats as off.
                    Registry.SetValue(AutoKey, "GM_TMS", String.Empty, RegistryValueKind.String)

                End If
                ValidationInstance.ValidationClear(fieldName)
            Catch ex As Exception
                ' Registry failures are reported to the user in a message box and not rethrown, so
                ' callers cannot tell whether the change took effect.
                MsgBox("Error: " & ex.Message)
            End Try
        End Set
    End Property

#End Region

End Class
