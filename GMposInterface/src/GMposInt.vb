Imports BRADEFEN
Imports GMcommon
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class GMposInt

    Private RunStatus As Boolean = False
    Private inSocket As Integer = 2334
    Public m_Incomming As Thread
    Private m_Listener As Socket = Nothing
    Private m_ThreadActionState As ThreadActionState = New ThreadActionState
    Private m_ClientSocket As Socket = Nothing
    Private m_PosSet As POSsettings = Nothing

    Private showMsg As New ShowStatus(AddressOf ShowText)
    Private ProcTest As New ProcessTest(AddressOf ProcessTestMsg)
    Private ProcLive As New ProcessLive(AddressOf ProcessLiveMsg)
    Private sfile As String = String.Empty

    Private Sub MainWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            If SystemInformation.TerminalServerSession.ToString() Then End
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
            NotifyIcon.BalloonTipText = "Guest Manager POS interface Starting"
            NotifyIcon.BalloonTipTitle = "Guest manager"
            NotifyIcon.Text = "Guest Manager POS interface"
            NotifyIcon.Icon = Me.Icon

            For Each cla As String In My.Application.CommandLineArgs
                If cla.Contains("wait") Then
                    System.Threading.Thread.Sleep(30000)
                End If
            Next
            NotifyIcon.ShowBalloonTip(1000)
            tbIP.Text = GMGlobal.Instance.thisIPaddress
            If tbIP.Text = "" Then
                tbIP.Text = "NONE"
                tbIP.BackColor = Drawing.Color.Red
            End If
            'to test read txt files
            sfile = IO.Path.Combine(IO.Path.GetTempPath, "GMposTEST.txt")
        Catch ex As Exception
        End Try
        lblVer.Text = My.Application.Info.Version.ToString
        Try
            LoadDatabase("")
        Catch ex As Exception
            msgMess = "There are errors in connecting to Guest Manager." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
            End
        End Try

        Try
            Dim dbOK As Boolean = False
            POSset = POSsettings.Create
            'Check that at least 1 db is active
            For Each pdb As POSdb In POSset.posDBs
                If pdb.isActive Then
                    dbOK = True
                    Exit For
                End If
            Next
            If Not dbOK Then
                Mess = "There are no active Guest Manager Databases.Will now terminate"
                Buttons = MessageBoxButtons.OK
                MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
                End
            End If

            Try
                inSocket = POSset.POSsocket
            Catch ex As Exception
            End Try
            tbSocket.Text = inSocket
            'Check that socket is free
            Dim sokOK As Boolean = False
            Dim udpListeners As System.Net.IPEndPoint() = _
               System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties.GetActiveTcpListeners
            For Each socket As System.Net.IPEndPoint In udpListeners
                If socket.Port = inSocket Then
                    sokOK = True
                End If
            Next
            If Not sokOK Then
                udpListeners = _
           System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties.GetActiveUdpListeners
                For Each socket As System.Net.IPEndPoint In udpListeners
                    If socket.Port = inSocket Then
                        sokOK = True
                    End If
                Next
            End If
            If sokOK Then
                Mess = "Socket " & inSocket.ToString & " is already in use." & vbCrLf & _
                            "Will now terminate"
                Buttons = MessageBoxButtons.OK
                MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
                End
            End If


            Dim cPosUser As BRADEFEN.Users = BRADEFEN.Users.Create("POS")
            GMGlobal.Instance.Users = cPosUser
            m_Incomming = New Thread(AddressOf Me.StartListener)
            With m_Incomming
                .Priority = ThreadPriority.Lowest
                .IsBackground = True
            End With
            m_PosSet = POSset
            m_Incomming.Start()
        Catch ex As Exception
            Mess = "Error in Interface startup: " & ex.Message & vbCrLf & _
                "Will now TERMINATE"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
            End

        End Try


    End Sub

    Private Sub StartListener()

        Try

            Dim receivedBuf() As Byte
            Dim port As IPEndPoint = Nothing

            m_Listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            port = New IPEndPoint(IPAddress.Any, inSocket)
            m_Listener.Bind(port)
            m_Listener.Listen(10)
            ReDim receivedBuf(1024)
            Dim inStr As String
            Dim logRes As Boolean
            Do
                inStr = Nothing
                logRes = False

                m_ClientSocket = m_Listener.Accept()

                Dim lngStartTick As Long
                lngStartTick = Now.Ticks
                ReDim receivedBuf(1024)
                Dim iRealOffset As Integer
                Try
                    m_ClientSocket.ReceiveTimeout = 30000
                    iRealOffset = m_ClientSocket.Receive(receivedBuf)
                Catch ex As SocketException
                    Me.Invoke(showMsg, "Socket Error: " & ex.Message.ToString)
                    m_ClientSocket.Close()
                    GoTo TryAgain
                End Try
                If (Now.Ticks - lngStartTick) / 10000000.0 > 30 Or m_ThreadActionState.StopThread Then
                    ' Timed out, send notice to client.
                    Try
                        m_ClientSocket.Shutdown(SocketShutdown.Both)
                        Me.Invoke(showMsg, "Timed out after receiving Connection Request.")
                        If m_ThreadActionState.StopThread Then
                            Try
                                m_ClientSocket.Close()
                            Catch ex As Exception
                            End Try
                        End If
                        m_ClientSocket.Close()
                        GoTo TryAgain
                    Catch ex As Exception
                        m_ClientSocket.Close()
                        GoTo TryAgain
                    End Try

                End If

                inStr = inStr & Encoding.ASCII.GetString(receivedBuf, 0, iRealOffset)
                Me.Invoke(showMsg, inStr.ToString)


                Dim outByte() As Byte = Nothing
                If cbTest.Checked Then
                    outByte = Me.Invoke(ProcTest, inStr)
                Else
                    outByte = Me.Invoke(ProcLive, inStr)
                End If

                Try
                    If UBound(outByte) > 0 Then
                        m_ClientSocket.Send(outByte)
                        Application.DoEvents()
                    End If
                Catch ex As Exception
                    m_ClientSocket.Close()
                    GoTo tryAgain
                End Try


                Try
                    m_ClientSocket.Shutdown(SocketShutdown.Both)
                Catch ex As Exception
                End Try

                Try
                    m_ClientSocket.Close()
                Catch ex As Exception
                End Try
TryAgain:
            Loop
        Catch exception As System.Net.Sockets.SocketException
            Me.Invoke(showMsg, "Socket Error: " & exception.Message.ToString)
        Catch exception As Exception
            Me.Invoke(showMsg, "Gen Error: " & exception.Message.ToString)
        Finally
            If m_Listener IsNot Nothing Then m_Listener.Close()
        End Try

    End Sub

    Private Sub ShowText(ByVal inText As String)
        tbRes.Text = inText & vbCrLf & tbRes.Text
        If tbRes.TextLength > 2000 Then
            Dim TextString As String = String.Empty
            TextString = tbRes.Text
            tbRes.Text = TextString.ToString.Substring(0, 200)
        End If
    End Sub


    Private Function ProcessTestMsg(ByVal inStr As String) As Byte()

        Dim sRes As String = "Fail~INVALID FORMAT"
        Dim sarr() As String = inStr.Split("~")
        Dim POSguests() As String = New String() {"PARKER A.", _
                                                  "HUGHES B.", _
                                                  "LOPEZ C.", _
                                                  "MORGAN D."}
        Dim golfGuests() As String = New String() {"CARTER E."}
        Dim greenRoomGuests() As String = New String() {"NOLAN F.G.", "BAKER H.J."}
        Select Case sarr(0).ToUpper
            Case "AREUTHERE"
                sRes = "Success"

            Case Else
                If UBound(sarr) >= 2 Then
                    Select Case sarr(0).ToUpper
                        Case "PP01", "POS1"
                            Select Case sarr(1).ToUpper
                                Case "REQUEST"
                                    Select Case sarr(2).ToUpper
                                        Case "123"
                                            sRes = "Success~123~" & POSguests(0) & "~" & POSguests(1) & "~" & POSguests(2) & "~" & POSguests(3)
                                        Case "0709"
                                            sRes = "Success~0709~" & golfGuests(0)
                                        Case "GREEN ROOM"
                                            sRes = "Success~GREEN ROOM~" & greenRoomGuests(0) & "~" & greenRoomGuests(1)
                                        Case Else
                                            sRes = "Fail~" & sarr(2) & "~INVALID ROOM 1"
                                    End Select
                                Case "POST"
                                    Dim recArr(18) As String
                                    If UBound(sarr) <> 19 Then
                                        If UBound(sarr) > 4 Then
                                            sRes = "Fail~" & sarr(4) & "~" & sarr(5) & "~INVALID FORMAT"
                                        Else
                                            sRes = "Fail~" & sarr(1) & "~INVALID ROOM 1"
                                        End If
                                    Else
                                        For ix As Integer = 2 To 19
                                            If sarr(ix) = "" Then
                                                If ix < 5 Then
                                                    recArr(ix - 2) = "0"
                                                Else
                                                    recArr(ix - 2) = ""
                                                End If
                                            Else
                                                recArr(ix - 2) = sarr(ix)
                                            End If
                                        Next
                                        Dim tPost As New PostRec
                                        With tPost
                                            .Room = recArr(0)
                                            .Name = recArr(1)
                                            .POSid = recArr(2)
                                            .TransNo = recArr(3)
                                            Try
                                                .TransTotal = CDec(recArr(4))
                                                .TransTotal /= 100
                                            Catch ex As Exception
                                                .bTransTotal = False
                                            End Try
                                            Try
                                                .Food1 = CDec(recArr(5))
                                                .Food1 /= 100
                                            Catch ex As Exception
                                                .bFood1 = False
                                            End Try
                                            Try
                                                .Food2 = CDec(recArr(6))
                                                .Food2 /= 100
                                            Catch ex As Exception
                                                .bFood2 = False
                                            End Try
                                            Try
                                                .Food3 = CDec(recArr(7))
                                                .Food3 /= 100
                                            Catch ex As Exception
                                                .bFood3 = False
                                            End Try
                                            Try
                                                .Bev1 = CDec(recArr(8))
                                                .Bev1 /= 100
                                            Catch ex As Exception
                                                .bBev1 = False
                                            End Try
                                            Try
                                                .Bev2 = CDec(recArr(9))
                                                .Bev2 /= 100
                                            Catch ex As Exception
                                                .bBev2 = False
                                            End Try
                                            Try
                                                .Bev3 = CDec(recArr(10))
                                                .Bev3 /= 100
                                            Catch ex As Exception
                                                .bBev3 = False
                                            End Try
                                            Try
                                                .Spare1_1 = CDec(recArr(11))
                                                .Spare1_1 /= 100
                                            Catch ex As Exception
                                                .bSpare1_1 = False
                                            End Try
                                            Try
                                                .Spare1_2 = CDec(recArr(12))
                                                .Spare1_2 /= 100
                                            Catch ex As Exception
                                                .bSpare1_2 = False
                                            End Try
                                            Try
                                                .Spare1_3 = CDec(recArr(13))
                                                .Spare1_3 /= 100
                                            Catch ex As Exception
                                                .bSpare1_3 = False
                                            End Try
                                            Try
                                                .Spare2_1 = CDec(recArr(14))
                                                .Spare2_1 /= 100
                                            Catch ex As Exception
                                                .bSpare2_1 = False
                                            End Try
                                            Try
                                                .Spare2_2 = CDec(recArr(15))
                                                .Spare2_2 /= 100
                                            Catch ex As Exception
                                                .bSpare2_2 = False
                                            End Try
                                            Try
                                                .Spare2_3 = CDec(recArr(16))
                                                .Spare2_3 /= 100
                                            Catch ex As Exception
                                                .bSpare2_3 = False
                                            End Try
                                            Try
                                                .Tip = CDec(recArr(17))
                                                .Tip /= 100
                                            Catch ex As Exception
                                                .bTip = False
                                            End Try
                                            Try
                                                If sarr(0).ToUpper = "PP01" Then
                                                    If .TransTotal <> .Food1 + .Bev1 + .Spare1_1 + .Spare2_1 Then
                                                        .bTotal = False
                                                    End If
                                                ElseIf .TransTotal <> .Food1 + .Bev1 + .Spare1_1 + .Spare2_1 + .Tip Then
                                                    .bTotal = False
                                                End If
                                                Select Case sarr(2).ToUpper
                                                    Case "123"
                                                        For ix As Integer = 0 To UBound(POSguests)
                                                            If POSguests(ix) = .Name Then .bName = True : Exit For
                                                        Next
                                                    Case "0709"
                                                        For ix As Integer = 0 To UBound(golfGuests)
                                                            If golfGuests(ix) = .Name Then .bName = True : Exit For
                                                        Next
                                                    Case "GREEN ROOM"
                                                        For ix As Integer = 0 To UBound(greenRoomGuests)
                                                            If greenRoomGuests(ix) = .Name Then .bName = True : Exit For
                                                        Next
                                                    Case Else
                                                        .bRoom = False
                                                End Select
                                                sRes = ""
                                                If Not .bRoom Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID ROOM 1"
                                                ElseIf Not .bName Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID ROOM 2"
                                                ElseIf (Not .bBev2) Or (Not .bBev3) Or (Not .bFood2) Or (Not .bFood3) Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID FORMAT"
                                                ElseIf (Not .bSpare1_2) Or (Not .bSpare1_3) Or _
                                                       (Not .bSpare2_2) Or (Not .bSpare2_3) Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID FORMAT"
                                                End If
                                                If sRes = "" Then sRes = "Success~" & .POSid & "~" & .TransNo & "~" & Guid.NewGuid.ToString

                                                Dim sb As New System.Text.StringBuilder
                                                sb.AppendLine("")
                                                sb.AppendLine("Post record: " & Now.ToString)
                                                sb.AppendLine("Room        :[" + .Room + "]" & errDesc(.bRoom, "Room name is Invalid"))
                                                sb.AppendLine("Guest Name  :[" + .Name + "]" & errDesc(.bName, "Guest Name is Invalid for this room"))
                                                sb.AppendLine("POS ID      :[" + .POSid + "]")
                                                sb.AppendLine("Trans ID    :[" + .TransNo + "]")
                                                sb.AppendLine("Trans Total :[" & .TransTotal & "]" & errDesc(.bTransTotal, "Trans tot is Invalid") & errDesc(.bTotal, "Total does not add up."))
                                                sb.AppendLine("Food Sales  :[" & .Food1 & "]" & errDesc(.bFood1, "Invalid numerics"))
                                                sb.AppendLine("Food Tax1   :[" & .Food2 & "]" & errDesc(.bFood2, "Invalid numerics"))
                                                sb.AppendLine("Food Tax2   :[" & .Food3 & "]" & errDesc(.bFood3, "Invalid numerics"))
                                                sb.AppendLine("Bev Sales   :[" & .Bev1 & "]" & errDesc(.bBev1, "Invalid numerics"))
                                                sb.AppendLine("Bev Tax1    :[" & .Bev2 & "]" & errDesc(.bBev2, "Invalid numerics"))
                                                sb.AppendLine("Bev Tax2    :[" & .Bev3 & "]" & errDesc(.bBev3, "Invalid numerics"))
                                                sb.AppendLine("Spare1 Sales:[" & .Spare1_1 & "]" & errDesc(.bSpare1_1, "Invalid numerics"))
                                                sb.AppendLine("Spare1 Tax1 :[" & .Spare1_2 & "]" & errDesc(.bSpare1_2, "Invalid numerics"))
                                                sb.AppendLine("Spare1 Tax2 :[" & .Spare1_3 & "]" & errDesc(.bSpare1_3, "Invalid numerics"))
                                                sb.AppendLine("Spare2 Sales:[" & .Spare2_1 & "]" & errDesc(.bSpare2_1, "Invalid numerics"))
                                                sb.AppendLine("Spare2 Tax1 :[" & .Spare2_2 & "]" & errDesc(.bSpare2_2, "Invalid numerics"))
                                                sb.AppendLine("Spare2 Tax2 :[" & .Spare2_3 & "]" & errDesc(.bSpare2_3, "Invalid numerics"))
                                                If sarr(0).ToUpper = "PP01" Then
                                                    sb.AppendLine("Gratuity    :[" & .Tip & "] * Ignored for Pilot POS")

                                                Else
                                                    sb.AppendLine("Gratuity    :[" & .Tip & "]" & errDesc(.bTip, "Invalid numerics"))
                                                End If
                                                My.Computer.FileSystem.WriteAllText(sfile, sb.ToString, True)
                                            Catch ex As Exception
                                                Me.Invoke(showMsg, "Gen Error: " & ex.Message.ToString)
                                            End Try
                                        End With
                                    End If
                            End Select
                    End Select
                End If
        End Select
        Me.Invoke(showMsg, sRes)

        Return Encoding.ASCII.GetBytes(sRes)
    End Function

#Region "Live"
    Private Function ProcessLiveMsg(ByVal inStr As String) As Byte()

        Dim sRes As String = "Fail~INVALID FORMAT"
        Dim sarr() As String = inStr.Split("~")
        Dim tres As String
        Select Case sarr(0).ToUpper
            Case "AREUTHERE"
                sRes = "Success"

            Case Else
                If UBound(sarr) >= 2 Then
                    Select Case sarr(0).ToUpper
                        Case "PP01", "POS1"
                            Select Case sarr(1).ToUpper
                                Case "REQUEST"
                                    tres = POSset.GetNames(sarr(2).ToUpper)
                                    If tres = "" Then
                                        sRes = "Fail~" & sarr(2) & "~INVALID ROOM 1"
                                    Else
                                        sRes = "Success~" & sarr(2).ToUpper & "~" & tres
                                    End If
                                Case "POST"
                                    Dim recArr(18) As String
                                    If UBound(sarr) <> 19 Then
                                        If UBound(sarr) > 4 Then
                                            sRes = "Fail~" & sarr(4) & "~" & sarr(5) & "~INVALID FORMAT"
                                        Else
                                            sRes = "Fail~" & sarr(1) & "~INVALID ROOM 1"
                                        End If
                                    Else
                                        For ix As Integer = 2 To 19
                                            If sarr(ix) = "" Then
                                                If ix < 5 Then
                                                    recArr(ix - 2) = "0"
                                                Else
                                                    recArr(ix - 2) = ""
                                                End If
                                            Else
                                                recArr(ix - 2) = sarr(ix)
                                            End If
                                        Next
                                        '0.Room
                                        '1.Name
                                        '2.POSid --- POS1  or PP01
                                        '3.TransNo ---- unique for profit center
                                        '4.TransTotal
                                        '5.Food1
                                        '6.Food2
                                        '7.Food3
                                        '8.Bev1
                                        '9.Bev2
                                        '10.Bev3
                                        '11.Spare1_1
                                        '12.Spare1_2
                                        '13.Spare1_3
                                        '14.Spare2_1
                                        '15.Spare2_2
                                        '16.Spare2_3
                                        '17.Tip
                                        Dim tPost As New PostRec
                                        With tPost
                                            .Room = recArr(0)
                                            .Name = recArr(1)
                                            .POSid = recArr(2)
                                            .TransNo = recArr(3)
                                            Try
                                                .TransTotal = CDec(recArr(4))
                                                .TransTotal /= 100
                                            Catch ex As Exception
                                                .bTransTotal = False
                                            End Try
                                            Try
                                                .Food1 = CDec(recArr(5))
                                                .Food1 /= 100
                                            Catch ex As Exception
                                                .bFood1 = False
                                            End Try
                                            Try
                                                .Food2 = CDec(recArr(6))
                                                .Food2 /= 100
                                            Catch ex As Exception
                                                .bFood2 = False
                                            End Try
                                            Try
                                                .Food3 = CDec(recArr(7))
                                                .Food3 /= 100
                                            Catch ex As Exception
                                                .bFood3 = False
                                            End Try
                                            Try
                                                .Bev1 = CDec(recArr(8))
                                                .Bev1 /= 100
                                            Catch ex As Exception
                                                .bBev1 = False
                                            End Try
                                            Try
                                                .Bev2 = CDec(recArr(9))
                                                .Bev2 /= 100
                                            Catch ex As Exception
                                                .bBev2 = False
                                            End Try
                                            Try
                                                .Bev3 = CDec(recArr(10))
                                                .Bev3 /= 100
                                            Catch ex As Exception
                                                .bBev3 = False
                                            End Try
                                            Try
                                                .Spare1_1 = CDec(recArr(11))
                                                .Spare1_1 /= 100
                                            Catch ex As Exception
                                                .bSpare1_1 = False
                                            End Try
                                            Try
                                                .Spare1_2 = CDec(recArr(12))
                                                .Spare1_2 /= 100
                                            Catch ex As Exception
                                                .bSpare1_2 = False
                                            End Try
                                            Try
                                                .Spare1_3 = CDec(recArr(13))
                                                .Spare1_3 /= 100
                                            Catch ex As Exception
                                                .bSpare1_3 = False
                                            End Try
                                            Try
                                                .Spare2_1 = CDec(recArr(14))
                                                .Spare2_1 /= 100
                                            Catch ex As Exception
                                                .bSpare2_1 = False
                                            End Try
                                            Try
                                                .Spare2_2 = CDec(recArr(15))
                                                .Spare2_2 /= 100
                                            Catch ex As Exception
                                                .bSpare2_2 = False
                                            End Try
                                            Try
                                                .Spare2_3 = CDec(recArr(16))
                                                .Spare2_3 /= 100
                                            Catch ex As Exception
                                                .bSpare2_3 = False
                                            End Try
                                            Try
                                                .Tip = CDec(recArr(17))
                                                .Tip /= 100
                                            Catch ex As Exception
                                                .bTip = False
                                            End Try
                                            Try
                                                'If pilot POS then no tips
                                                If sarr(0).ToUpper = "PP01" Then
                                                    If .TransTotal <> .Food1 + .Bev1 + .Spare1_1 + .Spare2_1 Then
                                                        .bTotal = False
                                                    End If
                                                Else
                                                    If .TransTotal <> .Food1 + .Bev1 + .Spare1_1 + .Spare2_1 + .Tip Then
                                                        .bTotal = False
                                                    End If
                                                End If

                                                POSset.GetPOSres(.Room, .Name, .fType, _
                                                        .ResNumber, .GuestNo, .Addid, .RoomRateType, .RoomRateDesc, .RAunqid)
                                                If .ResNumber = "" Then .bRoom = False
                                                sRes = ""
                                                If Not .bRoom Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID ROOM 1"
                                                ElseIf Not .bName Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID ROOM 2"
                                                ElseIf (Not .bBev2) Or (Not .bBev3) Or (Not .bFood2) Or (Not .bFood3) Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID FORMAT"
                                                ElseIf (Not .bSpare1_2) Or (Not .bSpare1_3) Or _
                                                       (Not .bSpare2_2) Or (Not .bSpare2_3) Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID FORMAT"
                                                ElseIf (Not .bTransTotal) Or (Not .bTotal) Or (Not .bFood1) Or (Not .bBev1) Or _
                                                       (Not .bSpare1_1) Or (Not .bSpare2_1) Or _
                                                       ((Not .bTip) And sarr(0).ToUpper <> "PP01") Then
                                                    sRes = "Fail~" & .POSid & "~" & .TransNo & "~INVALID FORMAT"
                                                End If

                                                If sRes = "" Then
                                                    Dim trG As Guid = Guid.NewGuid
                                                    'Process in GM

                                                    Dim colIT As New List(Of BRADEFEN.IntermediateTransactions)
                                                    Dim cTr As BRADEFEN.POStrans = BRADEFEN.POStrans.Create(0)
                                                    cTr.RawMess = inStr.ToString
                                                    cTr.POSid = .POSid
                                                    cTr.TransID = .TransNo
                                                    cTr.Guid = trG.ToString
                                                    If .fType = "N" Then
                                                        cTr.ResNumber = .ResNumber
                                                        cTr.GuestNo = .GuestNo
                                                        cTr.Room = .Room
                                                    Else
                                                        cTr.AccountNo = .Room
                                                    End If

                                                    If Not POSset.TipDept = "" And Not .Tip = 0 And Not sarr(0).ToUpper = "PP01" Then
                                                        Dim ct As BRADEFEN.IntermediateTransactions = BRADEFEN.IntermediateTransactions.Create(0)
                                                        ct.DeptName = POSset.TipDept
                                                        ct.Rate = .Tip
                                                        ct.PostDesc = "#" & .TransNo
                                                        ct.ITtype = .fType
                                                        ct.AddID = .Addid
                                                        If .fType = "N" Then
                                                            ct.ResNumber = .ResNumber
                                                            ct.GuestNo = .GuestNo
                                                            ct.RoomName = .Room
                                                            ct.RoomRateDesc = .RoomRateDesc
                                                            ct.RoomRateType = .RoomRateType
                                                            ct.RAunqid = .RAunqid
                                                        Else
                                                            ct.AccountNumber = .Room
                                                        End If

                                                        cTr.Tips = .Tip
                                                        cTr.DeptTips = ct.DeptName
                                                        colIT.Add(ct)
                                                    End If

                                                    Dim nowMin As Integer = (Now.Hour * 60) + Now.Minute
                                                    'Posting according to allocation time slots

                                                    SplitPost(nowMin, .Food1, 1, tPost, colIT, cTr)
                                                    SplitPost(nowMin, .Bev1, 2, tPost, colIT, cTr)
                                                    SplitPost(nowMin, .Spare1_1, 3, tPost, colIT, cTr)
                                                    SplitPost(nowMin, .Spare2_1, 4, tPost, colIT, cTr)
                                                    For Each ct As BRADEFEN.IntermediateTransactions In colIT
                                                        ct.Save()
                                                    Next
                                                    cTr.Save()

                                                    Dim cmPost As BRADEFEN.MstPOStrans = BRADEFEN.MstPOStrans.Create(0)
                                                    cmPost.MoveInPL(cTr)
                                                    cmPost.DBname = GMGlobal.Instance.ThisSec.DBname.ToString
                                                    cmPost.Save()
                                                    sRes = "Success~" & .POSid & "~" & .TransNo & "~" & trG.ToString

                                                Else
                                                    Dim sb As New System.Text.StringBuilder
                                                    sb.AppendLine("")
                                                    sb.AppendLine("Post record: " & Now.ToString)
                                                    sb.AppendLine("Room        :[" + .Room + "]" & errDesc(.bRoom, "Room name is Invalid"))
                                                    sb.AppendLine("Guest Name  :[" + .Name + "]" & errDesc(.bName, "Guest Name is Invalid for this room"))
                                                    sb.AppendLine("POS ID      :[" + .POSid + "]")
                                                    sb.AppendLine("Trans ID    :[" + .TransNo + "]")
                                                    sb.AppendLine("Trans Total :[" & .TransTotal & "]" & errDesc(.bTransTotal, "Trans tot is Invalid") & errDesc(.bTotal, "Total does not add up."))
                                                    sb.AppendLine("Food Sales  :[" & .Food1 & "]" & errDesc(.bFood1, "Invalid numerics"))
                                                    sb.AppendLine("Food Tax1   :[" & .Food2 & "]" & errDesc(.bFood2, "Invalid numerics"))
                                                    sb.AppendLine("Food Tax2   :[" & .Food3 & "]" & errDesc(.bFood3, "Invalid numerics"))
                                                    sb.AppendLine("Bev Sales   :[" & .Bev1 & "]" & errDesc(.bBev1, "Invalid numerics"))
                                                    sb.AppendLine("Bev Tax1    :[" & .Bev2 & "]" & errDesc(.bBev2, "Invalid numerics"))
                                                    sb.AppendLine("Bev Tax2    :[" & .Bev3 & "]" & errDesc(.bBev3, "Invalid numerics"))
                                                    sb.AppendLine("Spare1 Sales:[" & .Spare1_1 & "]" & errDesc(.bSpare1_1, "Invalid numerics"))
                                                    sb.AppendLine("Spare1 Tax1 :[" & .Spare1_2 & "]" & errDesc(.bSpare1_2, "Invalid numerics"))
                                                    sb.AppendLine("Spare1 Tax2 :[" & .Spare1_3 & "]" & errDesc(.bSpare1_3, "Invalid numerics"))
                                                    sb.AppendLine("Spare2 Sales:[" & .Spare2_1 & "]" & errDesc(.bSpare2_1, "Invalid numerics"))
                                                    sb.AppendLine("Spare2 Tax1 :[" & .Spare2_2 & "]" & errDesc(.bSpare2_2, "Invalid numerics"))
                                                    sb.AppendLine("Spare2 Tax2 :[" & .Spare2_3 & "]" & errDesc(.bSpare2_3, "Invalid numerics"))
                                                    If sarr(0).ToUpper = "PP01" Then
                                                        sb.AppendLine("Gratuity    :[" & .Tip & "] * Ignored for Pilot POS")

                                                    Else
                                                        sb.AppendLine("Gratuity    :[" & .Tip & "]" & errDesc(.bTip, "Invalid numerics"))
                                                    End If
                                                    My.Computer.FileSystem.WriteAllText(sfile, sb.ToString, True)

                                                End If
                                            Catch ex As Exception
                                                Me.Invoke(showMsg, "Gen Error: " & ex.Message.ToString)
                                            End Try

                                        End With
                                    End If
                            End Select


                    End Select
                End If
        End Select
        Me.Invoke(showMsg, sRes)
        Dim Res() As Byte = Encoding.ASCII.GetBytes(sRes)
        Return Res

    End Function
#End Region

    Private Delegate Function ProcessLive(ByVal inStr As String) As Byte()
    Private Delegate Function ProcessTest(ByVal inStr As String) As Byte()
    Private Delegate Sub ShowStatus(ByVal sInText As String)

    Public Structure sAddressInfo
        Public m_IP As String
        Public m_Port As String
    End Structure

    ' <summary>
    ' Get IP and port of a TcpClient
    ' </summary>
    ' <param name="theClient">The TcpClient of which we want get information</param>
    ' <returns>sAddressInfo struct with IP and Port</returns>
    ' <exception cref="System.Exception">Is thrown if socket handle is not supported
    ' </exception>
    Public Shared Function IPAndPortFromTCPClient(ByVal theClient As System.Net.Sockets.TcpClient) As sAddressInfo
        Dim getInfoProperty As System.Reflection.PropertyInfo = theClient.GetStream().[GetType]().GetProperty("Socket", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)

        Dim theSocket As System.Net.Sockets.Socket = DirectCast(getInfoProperty.GetValue(theClient.GetStream(), Nothing), System.Net.Sockets.Socket)

        Dim theInfo As New sAddressInfo()
        Dim s As String = theSocket.RemoteEndPoint.ToString()
        theInfo.m_IP = s.Split(":".ToCharArray())(0)
        theInfo.m_Port = s.Split(":".ToCharArray())(1)

        Return theInfo
    End Function

    Private Function errDesc(ByVal inBool As Boolean, ByVal Description As String) As String
        Dim sDes As String = String.Empty
        If Not inBool Then sDes = " *error [" & Description & "]"
        Return sDes
    End Function

    Private Sub SplitPost(ByVal nowMin As Integer, ByVal transAmt As Decimal, ByVal TimeSlot As Integer, _
                    ByVal IR As PostRec, ByRef ITlst As List(Of BRADEFEN.IntermediateTransactions), ByRef PL As BRADEFEN.POStrans)
        If transAmt <> 0 Then
            Dim revDeptList As BRADEFEN.RevDeptList = POSset.revCentres(0).revDeptList
            For Each revC As BRADEFEN.RevCentre In POSset.revCentres
                If revC.RevCentre = IR.POSid Then
                    revDeptList = revC.revDeptList
                    Exit For
                End If
            Next
            Dim DelRevDeptL As New List(Of BRADEFEN.RevDept)

            Dim ix As Integer = (TimeSlot - 1) * 3
            DelRevDeptL.Add(revDeptList(ix))
            DelRevDeptL.Add(revDeptList(ix + 1))
            DelRevDeptL.Add(revDeptList(ix + 2))
            '
            ' create a transaction for the dept at this time
            '

            Dim cIT As BRADEFEN.IntermediateTransactions = BRADEFEN.IntermediateTransactions.Create(0)
            cIT.PostDesc = "#" & IR.TransNo
            cIT.AccountNumber = IR.AccountNumber
            cIT.ITtype = IR.fType
            cIT.AddID = IR.Addid
            cIT.Rate = transAmt    'Revenue centre record
            If IR.fType = "N" Then
                cIT.ResNumber = IR.ResNumber
                cIT.GuestNo = IR.GuestNo
                cIT.RoomName = IR.Room
                cIT.RoomRateDesc = IR.RoomRateDesc
                cIT.RoomRateType = IR.RoomRateType
                cIT.RAunqid = IR.RAunqid
            Else
                cIT.AccountNumber = IR.Room
            End If

            ' Link the dept that is posted to accordingly
            ' IF DelRevDeptL(0) is '' then allocate to 1st one on the list
            ' if name(1) = '' then allocate it to name(0)
            ' else allocate by the time of posting
            If DelRevDeptL(0).DeptName = "" Then
                cIT.DeptName = revDeptList(0).DeptName
            ElseIf DelRevDeptL(1).DeptName = "" Then
                cIT.DeptName = DelRevDeptL(0).DeptName
            Else
                Select Case nowMin
                    Case DelRevDeptL(0).CompareStartMin1 To DelRevDeptL(0).CompareEndMin1, _
                            DelRevDeptL(0).CompareStartMin2 To DelRevDeptL(0).CompareEndMin2
                        cIT.DeptName = DelRevDeptL(0).DeptName
                    Case DelRevDeptL(1).CompareStartMin1 To DelRevDeptL(1).CompareEndMin1, _
                            DelRevDeptL(1).CompareStartMin2 To DelRevDeptL(1).CompareEndMin2
                        cIT.DeptName = DelRevDeptL(1).DeptName
                    Case DelRevDeptL(2).CompareStartMin1 To DelRevDeptL(2).CompareEndMin1, _
                            DelRevDeptL(2).CompareStartMin2 To DelRevDeptL(2).CompareEndMin2
                        cIT.DeptName = DelRevDeptL(2).DeptName
                    Case Else
                        cIT.DeptName = DelRevDeptL(0).DeptName
                End Select
            End If
            ITlst.Add(cIT)

            Select Case TimeSlot
                Case 1
                    PL.Sales1 = transAmt
                    PL.DeptS1 = cIT.DeptName
                Case 2
                    PL.Sales2 = transAmt
                    PL.DeptS2 = cIT.DeptName
                Case 3
                    PL.Sales3 = transAmt
                    PL.DeptS3 = cIT.DeptName
                Case 4
                    PL.Sales4 = transAmt
                    PL.DeptS4 = cIT.DeptName
            End Select

        End If

    End Sub

    Private Sub NotifyIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon.Click
        Dim mea As MouseEventArgs = TryCast(e, MouseEventArgs)

        If mea IsNot Nothing AndAlso _
         mea.Button <> Windows.Forms.MouseButtons.Right Then

            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.Visible = Not Me.Visible
            End If

        End If
    End Sub

    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal
        Me.Visible = Not Me.Visible
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub cbTest_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTest.CheckedChanged
        Dim msg As String = String.Empty
        If cbTest.Checked Then
            msg = "Switching POS interface to Test mode"
        Else
            msg = "Switching POS interface to LIVE mode"
        End If
        btnViewResults.Visible = cbTest.Checked
        LogEvents.Write(LogEvents.Sources.GM, msg, EventLogEntryType.Information, LogEvents.eventID.GenInfo, 1)
    End Sub

    Private Sub btnViewResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewResults.Click
        If IO.File.Exists(sfile) Then
            ' Mono 6.8 cannot open a document by Process.Start(file) (mono/mono#17204), so hand it to xdg-open there
            If Environment.OSVersion.Platform = PlatformID.Unix Then System.Diagnostics.Process.Start("xdg-open", sfile) Else System.Diagnostics.Process.Start(sfile)
        Else
            Mess = "There is no Test data"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Information)
        End If
    End Sub

#Region "Declarations"
    Private POSset As BRADEFEN.POSsettings = Nothing
    Private Mess As String = String.Empty
    Private Caption As String = "Guest Manager POS TCP/IP interface"
    Private Buttons As MessageBoxButtons = MessageBoxButtons.OKCancel
    Private Result As DialogResult
#End Region

End Class
