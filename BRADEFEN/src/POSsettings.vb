''' <summary>
''' Holds POS settings from one options record plus revenue-centre and POS-database lists. Create
''' loads the record, defaulting a zero socket to 2334; Save writes the record then both lists,
''' returning False at the first exception. Setters mark the entity Modified only on real change,
''' and both flag setters also write Yes/No text. GetNames and GetPOSres point _Settings.DBconnGM2
''' and GMGlobal's current section at each database queried, leaving it switched and swallowing
''' errors; GetNames joins at most four names with "~", GetPOSres keeps the last row of the first
''' database returning any. Autorun sets or blanks a "GM_POS" registry value.
''' </summary>
Public Class POSsettings
    Inherits GMBObase


    Private Const cYes As String = "Yes"
    Private Const cNo As String = "No"
    Private Const cOn As String = "On"
    Private Const cOff As String = "Off"
    Private Const cY As String = "Y"
    Private Const cN As String = "N"

    Private _POStcpip As MstOptions = Nothing

    Public revCentres As RevCentreList = Nothing

    Public posDBs As POSdbList = POSdbList.Create

    Private Sub New()
    End Sub

    Public Property POSsocket() As Integer
        Get
            Return _POStcpip.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _POStcpip.AuxL1 = value Then Exit Property
            _POStcpip.AuxL1 = value
            DataStateChanged(EntityStateEnum.Modified)
        End Set
    End Property

    Public Property POSallowMan() As Boolean
        Get
            Return _POStcpip.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _POStcpip.bAuxS1 = value Then Exit Property
            _POStcpip.bAuxS1 = value
            If value Then
                _POStcpip.AuxS1 = cYes
            Else
                _POStcpip.AuxS1 = cNo
            End If
            DataStateChanged(EntityStateEnum.Modified)
        End Set
    End Property
    Public Property POSallowManYN() As String
        Get
            Dim retVal As String = "N"
            If POSallowMan Then retVal = "Y"
            Return retVal
        End Get
        Set(ByVal value As String)
            Dim retVal As Boolean = False
            If value = "Y" Then retVal = True
            POSallowMan = retVal
        End Set
    End Property


    Public Property POSallowNonGuestRooms() As Boolean
        Get
            Return _POStcpip.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _POStcpip.bAuxS2 = value Then Exit Property
            _POStcpip.bAuxS2 = value
            If value Then
                _POStcpip.AuxS2 = cYes
            Else
                _POStcpip.AuxS2 = cNo
            End If
            DataStateChanged(EntityStateEnum.Modified)
        End Set
    End Property

    Public Property POSallowNonGuestRoomsYN() As String
        Get
            Dim retVal As String = "N"
            If POSallowNonGuestRooms Then retVal = "Y"
            Return retVal
        End Get
        Set(ByVal value As String)
            Dim retVal As Boolean = False
            If value = "Y" Then retVal = True
            POSallowNonGuestRooms = retVal
        End Set
    End Property


    Public Property TipDept() As String
        Get
            Return _POStcpip.AuxS3
        End Get
        Set(ByVal value As String)
            If _POStcpip.AuxS3 = value Then Exit Property
            _POStcpip.AuxS3 = value
            DataStateChanged(EntityStateEnum.Modified)
        End Set
    End Property
    Public Shared Function Create() As POSsettings
        Dim retValue As New POSsettings()
        Try
            retValue._POStcpip = MstOptions.Create("POSsetings")
            If retValue.POSsocket = 0 Then retValue.POSsocket = 2334

            retValue.revCentres = RevCentreList.Create
            retValue.posDBs = POSdbList.Create

        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try


        Return retValue
    End Function
    Public Function Save() As Boolean
        Dim retvalue As Boolean = False
        Try
            _POStcpip.Save()
            revCentres.Save()
            posDBs.Save()

            retvalue = True
        Catch ex As Exception
            retvalue = False
        End Try
        Return retvalue
    End Function

    Public Function GetNames(ByVal RoomName As String) As String
        Dim retVal As String = String.Empty
        Dim cnt As Integer = 4
        Dim dt As DataTable

        For Each i In posDBs

            If i.isActive = True And cnt > 0 Then

                For Each GMdb In GMGlobal.Instance.SecList

                    If GMdb.DBname = i.DBname Then
                        _Settings.DBconnGM2(GMdb.ConnectionString)
                        GMGlobal.Instance.ThisSec = GMdb
                        Dim dr As DataRow
                        Try

                            Dim SQL As String = My.Resources.SP_GetCheckedInRoom
                            Dim aParamArray As SqlClient.SqlParameter() = New SqlClient.SqlParameter() {GMIIdac.DAC.Parameter("RoomName", RoomName), GMIIdac.DAC.Parameter("NonGuest", POSallowNonGuestRoomsYN), GMIIdac.DAC.Parameter("ManAccounts", POSallowManYN)}
                            dt = GMIIdac.DAC.ExecuteDataTable(SQL, aParamArray)

                            If dt IsNot Nothing And dt.Rows.Count > 0 Then
                                For Each dr In dt.Rows
                                    If cnt > 0 Then
                                        retVal = retVal & dr(0).ToString & "~"
                                        cnt -= 1
                                    End If
                                Next
                            End If

                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            End If
        Next
        If cnt < 4 Then retVal = retVal.ToString.Substring(0, retVal.Length - 1)

        Return retVal
    End Function
    Public Sub GetPOSres(ByVal RoomName As String, ByVal GuestName As String, ByRef fType As String, ByRef ResNumber As String, ByRef GuestNo As Integer, ByRef Addid As Integer, ByRef RoomRateType As String, ByRef RoomRateDesc As String, ByRef RAunqID As Integer)

        Dim lft As String = "G"
        Dim lResNumber As String = String.Empty
        Dim lGuestNO As Integer = 0
        Dim lAddid As Integer = 0
        Dim lRoomRateType As String = " "
        Dim lRoomRateDesc As String = " "
        Dim lRAunqID As Integer = 0

        Dim Goutside As Boolean = False

        Dim dt As DataTable

        For Each i In posDBs

            If i.isActive = True Then

                For Each GMdb In GMGlobal.Instance.SecList

                    If GMdb.DBname = i.DBname Then
                        _Settings.DBconnGM2(GMdb.ConnectionString)
                        GMGlobal.Instance.ThisSec = GMdb
                        Dim dr As DataRow
                        Try

                            Dim SQL As String = My.Resources.SP_GetPOSresNumber

                            Dim aParamArray As SqlClient.SqlParameter() = New SqlClient.SqlParameter() {GMIIdac.DAC.Parameter("RoomName", RoomName), GMIIdac.DAC.Parameter("GuestName", GuestName), GMIIdac.DAC.Parameter("NonGuest", POSallowNonGuestRoomsYN), GMIIdac.DAC.Parameter("ManAccounts", POSallowManYN)}
                            dt = GMIIdac.DAC.ExecuteDataTable(SQL, aParamArray)

                            If dt IsNot Nothing And dt.Rows.Count > 0 Then
                                For Each dr In dt.Rows
                                    Dim rGuestNo As Integer = CInt(dr("GuestNo"))
                                    Dim rAddid As Integer = CInt(dr("Addid"))
                                    Dim rRAunqID As Integer = CInt(dr("RAunqID"))
                                    lft = dr("fType").ToString
                                    lResNumber = dr("ResNumber").ToString
                                    lGuestNO = rGuestNo
                                    lAddid = rAddid
                                    lRoomRateType = dr("RoomRateType").ToString()
                                    lRoomRateDesc = dr("RoomRateDesc").ToString()
                                    lRAunqID = rRAunqID
                                    Goutside = True
                                Next
                            End If

                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            End If
            If Goutside Then Exit For
        Next

        fType = lft
        ResNumber = lResNumber
        GuestNo = lGuestNO
        Addid = lAddid
        RoomRateType = lRoomRateType
        RoomRateDesc = lRoomRateDesc
        RAunqID = lRAunqID
    End Sub
    Public Property Autorun() As Boolean
        Get
            Dim retvalue As Boolean = False
            Dim cmdLine As String = String.Empty
            cmdLine = CType(Microsoft.Win32.Registry.GetValue(AutoKey, "GM_POS", ""), String)
            If cmdLine = "" Then
                retvalue = False
            Else
                retvalue = True
            End If

            Return retvalue
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Dim pos As String = "GMposInterface.exe"

                Dim InsPath As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, pos)
                Dim fi2 As New System.IO.FileInfo(InsPath)
                If fi2.Exists Then
                    Microsoft.Win32.Registry.SetValue(AutoKey, "GM_POS", """" + InsPath.ToString + """" + " /wait", Microsoft.Win32.RegistryValueKind.String)
                End If
            Else
                Microsoft.Win32.Registry.SetValue(AutoKey, "GM_POS", "", Microsoft.Win32.RegistryValueKind.String)
            End If
        End Set
    End Property

End Class
