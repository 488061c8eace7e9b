Imports BRADEFEN

''' <summary>
''' Window that links Guest Manager with a telephone management system (TMS) through four shared
''' queues. Guest events arrive on the TCP listener and go into GMoutQ. They are formatted into
''' TMSOutQ and sent by file, serial or TCP. TMS records arrive by file, serial or the listener and
''' go into TMSinQ. They are parsed into GMinQ and then posted to the database. Two form timers
''' drive the stages, so parsing, posting and sending run on the UI thread, while the listener and
''' file-watch callbacks only enqueue.
''' </summary>
Public Class GMtmsInt
    Inherits GMcommon.GMIIbase

    ''' <summary>
    ''' Guest Manager records (check-in, check-out and wake-up objects) waiting to be turned into
    ''' TMS messages. The listener thread and ResyncTMS fill it, and ProcessGMoutQ drains it. It is
    ''' Shared so the Shared parsing methods can reach it, and every access locks on the queue
    ''' object itself.
    ''' </summary>
    Private Shared GMoutQ As New Queue(Of Object)
    ''' <summary>
    ''' Parsed TMS objects (call postings and room status) that ProcessTMSinQ has produced and
    ''' ProcessGMinQ writes to the database.
    ''' </summary>
    Private Shared GMinQ As New Queue(Of Object)
    ''' <summary>
    ''' Device-formatted strings ready to send. ProcessTMSout drains it, and ResyncTMS clears it
    ''' before queuing a full resend of the extension table.
    ''' </summary>
    Private Shared TMSOutQ As New Queue(Of String)
    ''' <summary>
    ''' Raw TMS records as text, from processSerial, ProcessTMSfile or Midas-type TCP messages.
    ''' ProcessTMSinQ hands each one to TMSdev.ProcessInQ.
    ''' </summary>
    Private Shared TMSinQ As New Queue(Of String)
    ''' <summary>
    ''' Settings loaded for TMSid. TMStr holds the extension table that the posting, resync and
    ''' queue stages read and update in place.
    ''' </summary>
    Dim TMSset As Midas = Nothing
    Dim TR As TMS = Nothing
    Dim Mess As String = String.Empty
    Dim Caption As String = "Guest Manager TMS interface settings"
    Dim Buttons As MessageBoxButtons = MessageBoxButtons.OKCancel
    Dim Result As DialogResult
    Dim TMSid As Integer = 1                    ' set default to 1 if not provided 
    ''' <summary>
    ''' Serial bytes not yet closed by an ETX. processSerial keeps the unfinished tail here between
    ''' reads, so a record split across two DataReceived events is joined before it is queued.
    ''' </summary>
    Dim inTXT() As Byte
    Dim STXStr As String = Chr(2)
    ''' <summary>
    ''' processSerial splits incoming serial data on ETXStr and answers each record with ACKStr when
    ''' the device asks for it.
    ''' </summary>
    Dim ETXStr As String = Chr(3)
    Dim ENQStr As String = Chr(5)
    Dim ACKStr As String = Chr(6)
    ''' <summary>
    ''' Number of Timer1 ticks to wait before a polling read of the TMS file. With the first 30 s
    ''' interval this gives a poll after 150 s. After that the interval is 60 s, so polls come every
    ''' 5 minutes, counted again from any read.
    ''' </summary>
    Dim tMinutes As Integer = 5
    Dim tMinCount As Integer = 0
    ''' <summary>
    ''' Backlog passed to Listen. Only this many connections can wait while StartListener is
    ''' handling one.
    ''' </summary>
    Private m_MaxConnections As Integer = 3
    ''' <summary>
    ''' tmrTMS_Tick calls ResyncTMS once Now passes resync_time plus this many hours. For example, a
    ''' resync at 08:00 triggers the next one on the first tick after 10:00.
    ''' </summary>
    Private m_Resync_hours As Integer = 2
    Public m_Incomming As Threading.Thread
    Private m_Listener As System.Net.Sockets.Socket = Nothing
    ''' <summary>
    ''' StartListener checks StopThread after each receive. While it is set, connections are shut
    ''' down and closed without being processed or answered.
    ''' </summary>
    Private m_ThreadActionStop As New ThreadActionState
    Private m_ClientSocket As System.Net.Sockets.Socket = Nothing

    Public m_FWthread As Threading.Thread
    Private m_FWthreadactionStop As New ThreadActionState
    Dim m_FWfileName As String = String.Empty

    ''' <summary>
    ''' DisMsg shows a message only when its type is at most this value. Show_Queue and btnRecMidas
    ''' list individual queue items only when it is above 3.
    ''' </summary>
    Dim thisDebug As Integer = 5
    Private resync_time As Date = Now
    ''' <summary>
    ''' StartListener runs on a worker thread and uses Invoke with this delegate so that DisMsg
    ''' updates the text boxes on the UI thread.
    ''' </summary>
    Private showMsg As New ShowStatus(AddressOf DisMsg)
    ''' <summary>
    ''' serialPort_DataReceived uses Invoke with this delegate to run processSerial on the UI
    ''' thread, the same thread as the tmrTMS poll, so inTXT is never read from two threads at once.
    ''' </summary>
    Private processINserial As New serialIN(AddressOf processSerial)
    ''' <summary>
    ''' Device object chosen in Load from the TMS type. It formats outgoing records (ProcessOutQ),
    ''' parses incoming ones (ProcessInQ) and reports its transport, whether it wants ACKs, whether
    ''' resync messages go out and whether costs are divided.
    ''' </summary>
    Private TMSdev As TMSdevice = Nothing
    Dim watch As System.IO.FileSystemWatcher = Nothing

    ''' <summary>
    ''' These five fields are passed to IsInstanceOfType to sort queue items by runtime type.
    ''' ResyncTMS also fills in CIobj and COobj as the records it enqueues.
    ''' </summary>
    Private CIobj As TMScheckIn
    Private COobj As TMScheckOut
    Private WUobj As TMSwakeUp
    Private CPobj As TMScallPosting
    Private RSobj As TMSRoomStatus

    Private Delegate Sub ShowStatus(ByVal iType As Integer, ByVal sInText As String)
    Private Delegate Sub serialIN()

    ''' <summary>
    ''' StartListener picks the kind from the third received byte: a value of 1 means Midas,
    ''' anything else means GuestManager.
    ''' </summary>
    Enum ServerType
        Midas = 0
        GuestManager = 1
    End Enum

    ''' <summary>
    ''' Startup runs in a fixed order: read command-line options, connect to the database, load
    ''' settings for TMSid, refuse a busy port, record the listener address in each active database,
    ''' start the listener, pick the device and its tab, open the file or serial transport, resync,
    ''' then start both timers. Any failure from the settings load onward shows a message and ends
    ''' the process.
    ''' </summary>
    Private Sub GMtmsInt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim appName As String
        Dim parameter As String
        Dim valParam As String

        Try
            'Prevent running in a Terminal Server environment
            If System.Windows.Forms.SystemInformation.TerminalServerSession.ToString Then End
            Me.ni.BalloonTipIcon = ToolTipIcon.Info
            Me.ni.BalloonTipText = "Guest Manager TMS interface Starting"
            Me.ni.BalloonTipTitle = "Guest manager"
            Me.ni.Text = "Guest Manager TMS interface"
            Me.ni.Icon = MyBase.Icon


            ' Each argument containing "wait" adds a 30 s pause before the database is touched.
            ' Two such arguments give 60 s.
            For Each appName In My.Application.CommandLineArgs
                If (appName.Contains("wait")) Then
                    System.Threading.Thread.Sleep(30000)
                End If
            Next
            ' An argument such as "/TMS3" becomes "3" after the slash and "TMS" are removed, so
            ' TMSid is 3. A non-numeric remainder keeps the default 1. When several arguments are
            ' numeric, the last one wins.
            For Each parameter In My.Application.CommandLineArgs
                If (parameter.Contains("TMS")) Then
                    valParam = parameter.Replace("/", "").Replace("TMS", "")
                    If IsNumeric(valParam) Then
                        TMSid = CInt(valParam)
                    End If
                End If
            Next
            Me.ni.ShowBalloonTip(1000)
        Catch ex As Exception
        End Try

        ' Without a database connection nothing else can run, so a failure here shows the error
        ' and ends the process.
        Try
            LoadDatabase("")
        Catch ex As Exception
            msgMess = "There are errors in connecting to Guest Manager." & vbCrLf & _
                      ex.Message & vbCrLf & _
                      "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Hand)
            End
        End Try
        Try
            ' Call all the data needed
            TMSset = Midas.Create(TMSid)
            ' The port is treated as busy if any active TCP or UDP listener on this machine
            ' already uses GMPort. Binding there in StartListener would fail, so startup stops
            ' instead.
            Dim isOpen As Boolean = False
            Dim ipEndPoint As System.Net.IPEndPoint
            Dim ipEndPointArr As System.Net.IPEndPoint()
            ipEndPointArr = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners()
            For Each ipEndPoint In ipEndPointArr
                If ipEndPoint.Port = TMSset.GMPort Then isOpen = True
            Next
            If Not isOpen Then
                ipEndPointArr = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveUdpListeners()
                For Each ipEndPoint In ipEndPointArr
                    If ipEndPoint.Port = TMSset.GMPort Then isOpen = True
                Next
            End If
            If isOpen Then
                msgMess = "Guest Manager, Socket/Port: " & TMSset.GMPort & " is already open on this computer. Please choose another port." & vbCrLf & _
                          "Will now TERMINATE."
                msgButtons = MessageBoxButtons.OK
                MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Hand)
                End
            End If

            ' Need to get SecList info for all active databases from TMSdb 
            For Each TMSdb As TMSdb In TMSset.TMSdbs
                ' Every active database gets its PABX options updated, but only when the
                ' connection string differs from the current one. A database that is already the
                ' current connection is skipped by the check below.
                If TMSdb.isActive = True Then
                    For Each SL As Security In GMGlobal.Instance.SecList
                        If SL.DBname = TMSdb.DBname Then
                            ' Only call connect if connection is different to setup
                            If _Settings.DBgm2Conn <> SL.ConnectionString Then
                                _Settings.DBconnGM2(SL.ConnectionString)
                                GMGlobal.Instance.ThisSec = SL
                                ' The PABX options record in the database just connected receives
                                ' this machine's IP address and the listener port GMPort.
                                Dim thisOp As Options = Options.Create("PABX")
                                thisOp.Auxs2 = GMGlobal.Instance.thisIPaddress
                                thisOp.AuxL1 = TMSset.GMPort
                                thisOp.Save()
                            End If
                        End If
                    Next
                End If
            Next

            lblGMIP.Text = (GMGlobal.Instance.thisIPaddress)

            lblGMport.Text = TMSset.GMPort.ToString

            ' The TMS user becomes the global current user for the records saved later.
            Dim thisUser As Users = Users.Create("TMS")
            GMGlobal.Instance.Users = thisUser
            '============== Setup Listener and if required Timer id for file check

            m_Incomming = New Threading.Thread(AddressOf StartListener)
            ' Lowest priority keeps the accept loop from competing with the UI. As a background
            ' thread it does not keep the process alive once the window closes.
            m_Incomming.Priority = System.Threading.ThreadPriority.Lowest
            m_Incomming.IsBackground = True
            m_Incomming.Start()

            ' All device tabs are removed first, then only the one matching the configured device
            ' is added back.
            TabControl1.TabPages.Remove(TabPage3)
            TabControl1.TabPages.Remove(TabPage4)
            TabControl1.TabPages.Remove(TabPage5)
            TabControl1.TabPages.Remove(TabPage6)
            TabControl1.TabPages.Remove(TabPage7)

            ' The device is chosen by TMS type, and for the Midas type also by connection. A Midas
            ' type with a connection other than serial or TCP leaves TMSdev unset, so the TMSconn
            ' read below throws and the outer handler terminates.
            Select Case TMSset.defType
                Case Midas.TMStype.Midas
                    Select Case TMSset.defConn
                        Case Midas.ConnType.SERIAL
                            TMSdev = New BRADEFEN.TMSDeviceMidasSER
                            TabControl1.TabPages.Add(TabPage6)
                        Case Midas.ConnType.TCP_IP
                            TMSdev = New BRADEFEN.TMSDeviceMidasTCP
                            TabControl1.TabPages.Add(TabPage5)
                    End Select
                Case Midas.TMStype.Man3000
                    TMSdev = New BRADEFEN.TMSDeviceMan3000
                    lblMan3000File.Text = TMSset.defCommonDir
                    TabControl1.TabPages.Add(TabPage3)
                Case Midas.TMStype.MStel
                    TMSdev = New BRADEFEN.TMSDeviceMStel
                    lblMStelFile.Text = TMSset.defCommonDir
                    ' The outgoing file goes in the same directory as the incoming file
                    ' defCommonDir, under the file name the device supplies.
                    TMSset.defTMSoutFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(TMSset.defCommonDir), TMSdev.TMSoutFileName)
                    TabControl1.TabPages.Add(TabPage4)

                Case Midas.TMStype.TNG
                    TMSdev = New BRADEFEN.TMSDeviceTNGser
                    lblTNGFile.Text = TMSset.defCommonDir
                    TMSset.defTMSoutFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(TMSset.defCommonDir), TMSdev.TMSoutFileName)
                    TabControl1.TabPages.Add(TabPage7)

                Case Else
                    msgMess = "The combination of " & TMSset.defType & " / " & TMSset.defConn & " is unsupported." & vbCrLf & _
                                "Will now TERMINATE."
                    msgButtons = MessageBoxButtons.OK
                    MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Hand)
                    End
            End Select
            ' ==============================================Specific setups for file,serial, socket============

            Select Case TMSdev.TMSconn
                ' The transport follows the device object's TMSconn, not the settings. File
                ' devices are watched at defCommonDir, and serial devices open the configured
                ' port. Failures here are swallowed, so startup continues without that transport.
                Case Midas.ConnType.FILE
                    Try
                        m_FWfileName = TMSset.defCommonDir
                        FileWatcher()
                    Catch ex As Exception
                    End Try
                Case Midas.ConnType.SERIAL
                    Try
                        SerialComms()
                    Catch ex As Exception
                    End Try
                ' TCP devices need nothing here: incoming records arrive through StartListener and
                ' outgoing ones go through SendM one at a time.
                Case Else

            End Select
            ' The extension table must exist before the timers start, because ProcessGMinQ and
            ' ProcessGMoutQ look up extensions in TMSset.TMStr.
            ResyncTMS()
            ' tmrTMS (15 s) moves TMS data into Guest Manager, and tmrGM (17 s) moves Guest
            ' Manager data out to the TMS. Different intervals keep the two ticks from always
            ' landing together.
            Me.tmrTMS.Interval = 15000
            Me.tmrTMS.Enabled = True

            Me.tmrGM.Interval = 17000
            Me.tmrGM.Enabled = True
        Catch ex As Exception
            msgMess = "There are errors in starting the TMS interface." & vbCrLf & _
                      ex.Message & vbCrLf & _
                      "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Hand)
            End
        End Try

    End Sub


    ''' <summary>
    ''' A left or middle click restores a minimized window, and otherwise toggles visibility. Right
    ''' clicks, and clicks whose arguments are not mouse arguments, do nothing here.
    ''' </summary>
    Private Sub NotifyIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ni.Click
        If TypeOf e Is System.Windows.Forms.MouseEventArgs AndAlso DirectCast(e, System.Windows.Forms.MouseEventArgs).Button <> Windows.Forms.MouseButtons.Right Then
            If Me.WindowState = Windows.Forms.FormWindowState.Minimized Then
                Me.WindowState = Windows.Forms.FormWindowState.Normal
            Else
                Me.Visible = Not Me.Visible
            End If
        End If
    End Sub

    ''' <summary>
    ''' The window is set to Normal and then its visibility is toggled, so this item also hides a
    ''' window that is already showing.
    ''' </summary>
    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.Visible = Not Me.Visible
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Resetting resync_time makes the automatic two-hour resync count from this manual one.
    ''' </summary>
    Private Sub btnResync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResync.Click
        ResyncTMS()
        resync_time = Now()
    End Sub

    ''' <summary>
    ''' Lists the Guest Manager records still waiting in GMoutQ. The queue is enumerated under its
    ''' lock, so the listener thread cannot add to it while it is being shown.
    ''' </summary>
    Private Sub Show_Queue(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGMQueue.Click
        If GMoutQ.Count > 0 Then
            DisMsg(2, "Number of requests outstanding = " & GMoutQ.Count.ToString)
            If thisDebug > 3 Then
                Try
                    SyncLock GMoutQ
                        For Each obj As Object In GMoutQ
                            If obj IsNot Nothing Then
                                ' The item's runtime type is tested against the CIobj field, so
                                ' only check-in records match this branch. The same pattern
                                ' follows for check-outs and wake-ups.
                                If obj.GetType.IsInstanceOfType(Me.CIobj) Then
                                    Dim thisCI As TMScheckIn = obj
                                    DisMsg(1, "GM CheckIn >[" + thisCI.GuestName + "] ResNo[" + thisCI.ResNumber & "] GuestNo[" + thisCI.GuestNo + "] TelExt[" & _
                                           thisCI.TelExt & "] Addid[" & thisCI.Addid & "] InDate[" & thisCI.CheckInDate & "] OutDate[" & thisCI.CheckOutDate & "]")
                                End If
                                If obj.GetType.IsInstanceOfType(Me.COobj) Then
                                    Dim thisCO As TMScheckOut = obj
                                    DisMsg(4, "GM Checkout>[" + thisCO.GuestName + "] TelExt[" & _
                                           thisCO.TelExt & "] InDate[" & thisCO.CheckInDate & "] OutDate[" & thisCO.CheckOutDate & "]")
                                End If
                                If obj.GetType.IsInstanceOfType(Me.WUobj) Then
                                    Dim thisWU As TMSwakeUp = obj
                                    DisMsg(1, "GM WakeUp >  TelExt[" & _
                                           thisWU.TelExt & "] Time[" & thisWU.WakeUpTime & "] Status[" & thisWU.Status & "]")
                                End If

                            End If
                        Next
                    End SyncLock
                Catch ex As Exception

                End Try
            End If
        Else
            DisMsg(2, "There are no requests outstanding")
        End If

    End Sub
    ''' <summary>
    ''' Shows the parsed form of raw records still waiting in TMSinQ. Parsing here is for display
    ''' only: the queue is only read, and ProcessTMSinQ still dequeues and parses them later.
    ''' </summary>
    Private Sub btnRecMidas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecMidas.Click
        If TMSinQ.Count > 0 Then
            DisMsg(2, "Number of requests outstanding = " & TMSinQ.Count.ToString)
            If thisDebug > 3 Then
                Try
                    SyncLock TMSinQ
                        For Each obj As Object In TMSinQ
                            ' Reassigning the loop variable replaces only the local copy with the
                            ' parsed object. The queued string is not changed.
                            obj = TMSdev.ProcessInQ(obj)
                            If obj IsNot Nothing Then
                                If obj.GetType.IsInstanceOfType(Me.CPobj) Then
                                    Dim thisCP As TMScallPosting = obj
                                    DisMsg(1, "Posting: Tel Ext >[" & thisCP.Room & "] Begin[" & thisCP.StartTime & _
                                           "] Dur[" & thisCP.Duration & "] Dialed[" & thisCP.TelNumber & "] Cost[" & thisCP.Cost & "]")
                                End If
                                If obj.GetType.IsInstanceOfType(Me.RSobj) Then
                                    Dim thisRS As TMSRoomStatus = obj
                                    DisMsg(1, "Room Status: Tel Ext >[" & thisRS.Room & "] Status[" & thisRS.Status)
                                End If
                            End If
                        Next
                    End SyncLock
                Catch ex As Exception
                End Try
            End If
        Else
            DisMsg(2, "There are no requests outstanding")
        End If

    End Sub

    ''' <summary>
    ''' Only the count of outgoing strings is shown, not their content.
    ''' </summary>
    Private Sub btnSentToMidas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSentToMidas.Click
        If TMSOutQ.Count > 0 Then
            DisMsg(2, "Number of requests outstanding = " & TMSOutQ.Count.ToString)
        Else
            DisMsg(2, "There are no requests outstanding")
        End If
    End Sub

    ''' <summary>
    ''' Lists every extension in the table. Extensions without a guest and account extensions (type
    ''' "A") omit guest name and reservation number. IOstatus "O" shows as Out and any other value
    ''' as In.
    ''' </summary>
    Private Sub btmRoomStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmRoomStatus.Click
        For Each TS As TMS.ExtTable In TMSset.TMStr.ET.Values
            Dim thisString As String = "In"
            If TS.IOstatus = "O" Then thisString = "Out"
            If TS.GuestName = "" Then
                DisMsg(1, "Tel Ext >[" & TS.TelExt & _
               "] Type [" & TS.TelType & "] Owner [" & TS.OwnerName & "] Status [" & thisString & "] DB [" & TS.DBname & "]")
            ElseIf TS.TelType = "A" Then
                DisMsg(1, "Tel Ext >[" & TS.TelExt & _
                      "] Type [" & TS.TelType & "] Owner [" & TS.OwnerName & "] Status[" & thisString & "] DB [" & TS.DBname & "]")
            Else
                DisMsg(1, "Tel Ext >[" & TS.TelExt & _
                      "] Type [" & TS.TelType & "] Owner [" & TS.OwnerName & "] Name[" & TS.GuestName & "] ResNo[" & TS.ResNo & "] Status[" & thisString & "] DB [" & TS.DBname & "]")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stages run in order: poll serial, parse TMSinQ into GMinQ, then post GMinQ. A record that
    ''' arrives on this tick is therefore posted on the same tick. The periodic resync comes last.
    ''' </summary>
    Private Sub tmrTMS_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTMS.Tick
        If serialPort.IsOpen AndAlso serialPort.BytesToRead > 0 Then processSerial() ' Mono raises no DataReceived
        ProcessTMSinQ()
        ProcessGMinQ()
        If Now > resync_time.AddHours(m_Resync_hours) Then
            ResyncTMS()
            resync_time = Now()
        End If

    End Sub

    ''' <summary>
    ''' Formatting comes before sending, so records converted from GMoutQ on this tick are
    ''' transmitted on the same tick.
    ''' </summary>
    Private Sub tmrGM_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGM.Tick
        ProcessGMoutQ()
        ProcessTMSout()

    End Sub

    ''' <summary>
    ''' Drains GMoutQ. The device turns each record into a TMS string that goes to TMSOutQ, and the
    ''' extension table is updated so later call postings see the new guest state. Any error ends
    ''' the whole drain silently, and the remaining items wait for the next tick.
    ''' </summary>
    Private Sub ProcessGMoutQ()
        Dim currGM As Object = Nothing
        Try
            ' Count is read outside the lock, and only the dequeue is locked. Items the listener
            ' adds meanwhile are picked up by the same loop.
            While GMoutQ.Count > 0
                Try
                    SyncLock GMoutQ
                        currGM = GMoutQ.Dequeue
                    End SyncLock
                Catch ex As Exception
                End Try
                If currGM IsNot Nothing Then
                    ' An empty string from ProcessOutQ means the device has nothing to send for
                    ' this record. The table update below still happens.
                    Dim thisStr As String = TMSdev.ProcessOutQ(currGM)
                    If thisStr <> "" Then
                        Try
                            SyncLock TMSOutQ
                                TMSOutQ.Enqueue(thisStr)
                            End SyncLock
                        Catch ex As Exception
                        End Try
                    End If
                    ' A check-out clears the guest fields and marks the extension "O". Calls
                    ' posted from it afterwards go to the bad-call account as Checked_out.
                    If currGM.GetType.IsInstanceOfType(Me.COobj) Then
                        Dim thisOBJ As TMScheckOut = currGM
                        Dim thisET As New TMS.ExtTable
                        Try
                            ' The entry is looked up, removed and re-added under its TelExt key
                            ' with the changed fields. Errors in this sequence are swallowed, and
                            ' the extension is left unchanged or missing from the table.
                            thisET = TMSset.TMStr.ET.Item(thisOBJ.TelExt)
                            TMSset.TMStr.ET.Remove(thisOBJ.TelExt)
                            thisET.Addid = 0
                            thisET.GuestName = ""
                            thisET.GuestNo = Nothing
                            thisET.ResNo = ""
                            thisET.IOstatus = "O"
                            TMSset.TMStr.ET.Add(thisET.TelExt, thisET)
                        Catch ex As Exception
                        End Try
                    End If
                    ' A check-in copies guest, reservation and address ids into the extension and
                    ' marks it "I", so the next call posting is billed to that guest.
                    If currGM.GetType.IsInstanceOfType(Me.CIobj) Then
                        Dim thisCi As TMScheckIn
                        Dim thisET As New TMS.ExtTable
                        Dim currObj As Object = currGM
                        thisCi = currObj
                        Try
                            thisET = TMSset.TMStr.ET.Item(thisCi.TelExt)
                            TMSset.TMStr.ET.Remove(thisCi.TelExt)
                            thisET.Addid = thisCi.Addid
                            thisET.GuestName = thisCi.GuestName
                            thisET.GuestNo = thisCi.GuestNo
                            thisET.ResNo = thisCi.ResNumber
                            thisET.IOstatus = "I"
                            TMSset.TMStr.ET.Add(thisET.TelExt, thisET)
                        Catch ex As Exception
                        End Try

                    End If
                End If
            End While
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sends each queued string over the device's transport. Serial writes are followed by a 100 ms
    ''' pause. A TCP failure puts the message back at the front and ends this pass, so messages keep
    ''' their order.
    ''' </summary>
    Private Sub ProcessTMSout()
        Dim currTMS As String = String.Empty
        While TMSOutQ.Count > 0
            Try
                SyncLock TMSOutQ
                    currTMS = TMSOutQ.Dequeue
                End SyncLock
            Catch ex As Exception
            End Try
            If currTMS <> String.Empty Then
                Select Case TMSdev.TMSconn
                    Case Midas.ConnType.FILE
                        Try
                            ' The string is appended as one line. Failures are swallowed and the
                            ' message is not retried.
                            My.Computer.FileSystem.WriteAllText(TMSset.defTMSoutFile, currTMS & vbCrLf, True)
                        Catch ex As Exception
                        End Try
                    Case Midas.ConnType.SERIAL
                        Dim ByteConverter As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding
                        Dim barray() As Byte = ByteConverter.GetBytes(currTMS)
                        ' DoEvents and the 100 ms sleep space out consecutive serial messages
                        ' while keeping the window responsive.
                        sendSerial(barray)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(100)
                    Case Midas.ConnType.TCP_IP
                        Try
                            SendM(currTMS)
                        Catch ex As Exception
                            ' Not sent (SendM shows why): the message goes back to the head of the queue for the next tick.
                            SyncLock TMSOutQ
                                TMSOutQ.Enqueue(currTMS)
                                ' This rotation brings the re-added message to the front. For
                                ' example, with [B,C] waiting and A failed, the Enqueue gives
                                ' [B,C,A], and the loop runs for i = 2 and 3, moving B and then C
                                ' to the back, which leaves [A,B,C].
                                For i As Integer = 2 To TMSOutQ.Count
                                    TMSOutQ.Enqueue(TMSOutQ.Dequeue)
                                Next
                            End SyncLock
                            ' Leaving the loop stops repeated failed connections on this tick. The
                            ' next tmrGM tick retries from A.
                            Exit While
                        End Try
                    Case Else


                End Select

            End If
        End While
    End Sub

    ''' <summary>
    ''' Posts each parsed TMS object to Guest Manager. It first switches the database connection to
    ''' the one owning the extension, then turns call postings into charges and room status into
    ''' housekeeping changes. Each stage has its own error handler, so one bad record does not stop
    ''' the loop.
    ''' </summary>
    Private Sub ProcessGMinQ()
        Dim currGM As Object = Nothing

        While GMinQ.Count > 0
            Try
                SyncLock GMinQ
                    currGM = GMinQ.Dequeue
                End SyncLock
            Catch ex As Exception
            End Try
            ' Need to get correct DB for addition!
            ' Pick up from list of DBs from TMSdb 
            Dim thisDB As String = String.Empty
            Try
                ' The default database is the first active one in TMSdbs. It is used when the
                ' extension is not in the table.
                For Each tdb As TMSdb In TMSset.TMSdbs
                    If tdb.isActive = True Then
                        thisDB = tdb.DBname
                        Exit For
                    End If
                Next
                For Each SL As Security In GMGlobal.Instance.SecList
                    If SL.DBname = thisDB Then
                        If _Settings.DBgm2Conn = SL.ConnectionString Then
                            Exit For
                        Else
                            _Settings.DBconnGM2(SL.ConnectionString)
                            GMGlobal.Instance.ThisSec = SL
                            Exit For
                        End If
                    End If
                Next

            Catch ex As Exception
                Dim errArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                _Settings.ErrHandler(My.Application, errArgs, "TMS ProcessGMinQ error")
            End Try

            Dim currOB As String = String.Empty
            Try

                ' A known extension switches the connection to its own DBname, because extensions
                ' from several databases share one table.
                If currGM IsNot Nothing Then
                    If currGM.GetType.IsInstanceOfType(Me.CPobj) Then
                        Dim thisCP As TMScallPosting = currGM
                        currOB = thisCP.Room
                    End If
                    If currGM.GetType.IsInstanceOfType(Me.RSobj) Then
                        Dim thisRS As TMSRoomStatus = currGM
                        currOB = thisRS.Room
                    End If
                    Dim thisET As TMS.ExtTable = New TMS.ExtTable
                    Try
                        If TMSset.TMStr.ET.ContainsKey(currOB) Then
                            thisET = TMSset.TMStr.ET.Item(currOB)
                            thisDB = thisET.DBname
                            For Each SL As Security In GMGlobal.Instance.SecList
                                If SL.DBname = thisDB Then
                                    If _Settings.DBgm2Conn = SL.ConnectionString Then
                                        Exit For
                                    Else
                                        _Settings.DBconnGM2(SL.ConnectionString)
                                        GMGlobal.Instance.ThisSec = SL
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                End If
            Catch ex As Exception
                Dim errArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                _Settings.ErrHandler(My.Application, errArgs, "TMS ProcessGMinQ error")
            End Try

            Try
                If currGM.GetType.IsInstanceOfType(Me.CPobj) Then
                    Dim thisCP As TMScallPosting = currGM
                    Dim thisET As New TMS.ExtTable
                    ' Duration is read as fixed positions HH:MM:SS. For example, "00:02:15" gives
                    ' 0*3600 + 2*60 + 15 = 135 seconds. The call then ends 135 s after its start
                    ' time.
                    Dim thisTime As Double = CDbl(3600 * (thisCP.Duration.Substring(0, 2)))
                    thisTime += CDbl(60 * thisCP.Duration.Substring(3, 2))
                    thisTime += thisCP.Duration.Substring(6, 2)
                    Dim thisCall As CallsProcessed = CallsProcessed.Create(0)
                    Dim needsPosting As Boolean = False
                    ' needsPosting is True only for extensions found in the table. Unknown
                    ' extensions are recorded as type "R" and charged to the bad-call department.
                    If TMSset.TMStr.ET.ContainsKey(thisCP.Room) Then
                        thisET = TMSset.TMStr.ET.Item(thisCP.Room)
                        thisCall.ExtType = thisET.TelType
                        thisCall.OwnerName = thisET.OwnerName
                        thisCall.ResNumber = thisET.ResNo
                        thisCall.GuestNo = thisET.GuestNo
                        thisCall.Addid = thisET.Addid
                        thisCall.DeptName = thisET.DeptName
                        needsPosting = True
                    Else
                        thisCall.ExtType = "R"
                        thisCall.OwnerName = thisET.OwnerName
                        thisCall.ResNumber = ""
                        thisCall.GuestNo = Nothing
                        thisCall.Addid = Nothing
                        thisCall.DeptName = thisET.DeptName
                        thisCall.DeptName = TMSset.BadDeptName
                    End If

                    thisCall.DateRecorded = Now
                    thisCall.TelExt = thisCP.Room
                    thisCall.UnitsCharged = 0
                    thisCall.ChargePerUnit = 0
                    Dim StartTime As Date = Now
                    ' When the device gives no valid StartDate, the call is dated now.
                    If IsDate(thisCP.StartDate) Then StartTime = thisCP.StartDate
                    Dim rTime As Date = StartTime
                    Dim eTime As Date = DateAdd(DateInterval.Second, thisTime, rTime)
                    thisCall.CallDate = StartTime.Date
                    thisCall.CallStart = thisCP.StartTime
                    thisCall.CallEnd = eTime.ToString("HH:mm:ss")
                    thisCall.CalledNumber = thisCP.TelNumber
                    thisCall.AmountVAT = 0

                    Dim thisAmount As Decimal = 0
                    If IsNumeric(thisCP.Cost) Then thisAmount = CDec(thisCP.Cost)
                    ' Cost is converted, optionally divided, marked up, raised to the minimum, and
                    ' then VAT is added. For example, cost "250" with divisor 100 gives 2.50. A
                    ' room with 20% markup gives 3.00, a minimum of 1 leaves 3.00, and 15% VAT
                    ' gives 0.45, so 3.45 is billed. Extension types other than "R" and "A" get no
                    ' markup or VAT.
                    If TMSdev.UseDivisor Then thisAmount = thisAmount / TMSset.CostDivisor
                    ' thisCost keeps the divided exchange cost before markup, for the bad-call and
                    ' call-data records.
                    Dim thisCost As Decimal = thisAmount
                    Select Case thisCall.ExtType
                        Case "R"
                            thisAmount += (thisAmount * TMSset.RoomPerMarkup / 100)
                            If thisAmount < TMSset.RoomMinCharge Then thisAmount = TMSset.RoomMinCharge
                            thisCall.AmountVAT = thisAmount * TMSset.RoomVATRate / 100
                        Case "A"
                            thisAmount += (thisAmount * TMSset.AccPerMarkup / 100)
                            If thisAmount < TMSset.AccMinCharge Then thisAmount = TMSset.AccMinCharge
                            thisCall.AmountVAT = thisAmount * TMSset.AccVATRate / 100
                    End Select
                    thisAmount += thisCall.AmountVAT
                    thisCall.AmountBilled = thisAmount

                    thisCall.CompanyName = ""
                    thisCall.Exchange = ""
                    thisCall.PinNo = thisCP.Pin
                    thisCall.DateRecorded = Now
                    Dim badReason As BadType = BadType.Good
                    Dim CheckedOut As Boolean = False
                    ' The call counts as checked out for a room extension that still shows "I"
                    ' when a ResCO token exists for "ResNumber~GuestNo".
                    If needsPosting And thisCall.ExtType = "R" And Token.Create("ResCO", thisCall.ResNumber & "~" & thisCall.GuestNo.ToString).Exist Then CheckedOut = True
                    ' An unknown extension writes a bad record of type 5. If the bad-call account
                    ' exists, it also posts the charge there as an intermediate transaction and
                    ' saves the call as account type "A" with status "B". No TelCallData row is
                    ' written in this branch.
                    If Not needsPosting Then ' can not find this Ext Number in room list probably ExchangeType is "Unknown"
                        Dim thisBR As TelBadRecords = TelBadRecords.Create(0)
                        thisBR.BadType = 5
                        badReason = BadType.Ext_Not_Found
                        thisBR.Charge = thisAmount
                        thisBR.Cost = thisCost
                        thisBR.EndofCall = eTime
                        thisBR.NoCalled = thisCall.CalledNumber
                        thisBR.PinNo = thisCall.PinNo
                        thisBR.StartofCall = StartTime
                        thisBR.TelExt = thisCall.TelExt
                        thisBR.DateRecorded = Now
                        thisBR.Save()
                        Dim thisAcc As Accounts = Accounts.Create(TMSset.BadCallAcc)
                        If thisAcc.Exist Then
                            Dim thisIT As IntermediateTransactions = IntermediateTransactions.Create(0)
                            thisIT.AddID = thisCall.Addid
                            thisIT.AutoPostIndYN = "N"
                            thisIT.DeptName = thisCall.DeptName
                            thisIT.DoneYN = "N"
                            thisIT.GuestNo = thisCall.GuestNo
                            thisIT.IncludedInRateYN = "N"
                            thisIT.ITDate = Now
                            thisIT.TransDate = Now
                            thisIT.Rate = thisCall.AmountBilled
                            thisIT.Units = 1
                            thisIT.UserId = "TMS"
                            thisIT.ITtype = "A"
                            thisIT.ResNumber = thisCall.ResNumber
                            thisIT.GuestNo = thisCall.GuestNo
                            thisIT.AccountNumber = thisAcc.AccountNumber
                            thisIT.PostDesc = System.Enum.GetName(GetType(BadType), badReason)
                            thisIT.Save()

                            Dim newRec As TelCallsProcessed = TelCallsProcessed.Create(0)
                            newRec.Addid = thisCall.Addid
                            newRec.AmountBilled = thisCall.AmountBilled
                            newRec.AmountVAT = thisCall.AmountVAT
                            newRec.CallDate = StartTime
                            newRec.CalledNumber = thisCall.CalledNumber
                            newRec.CallEnd = eTime
                            newRec.CallStart = StartTime
                            newRec.ChargeOerUnit = 0
                            newRec.CompanyName = ""
                            newRec.CostPerUnit = thisCall.ChargePerUnit
                            newRec.DateRecorded = Now
                            newRec.DeptName = thisCall.DeptName
                            newRec.Exchange = thisCall.Exchange
                            newRec.ExtType = "A"
                            newRec.GuestNo = 0
                            newRec.OwnerName = thisAcc.AccountNumber
                            newRec.PinNo = thisCall.PinNo
                            newRec.ResNumber = thisCall.ResNumber
                            newRec.Status = "B"
                            newRec.TelExt = thisCall.TelExt
                            newRec.UnitsCharged = thisCall.UnitsCharged
                            newRec.Save()

                            thisCall.Exchange = System.Enum.GetName(GetType(BadType), badReason)
                            thisCall.ExtType = "A"
                            thisCall.OwnerName = thisAcc.AccountNumber
                            thisCall.Status = "B"
                            thisCall.Save()
                        End If
                    Else
                        ' A room marked "O", or one with a ResCO token, is billed to the bad-call
                        ' account. The reason is Checkout_State (9) when the token is found and
                        ' Checked_out (3) otherwise.
                        If thisET.IOstatus = "O" Or CheckedOut Then ' Room is checked out so bill this to account
                            Dim thisBR As TelBadRecords = TelBadRecords.Create(0)
                            If CheckedOut Then
                                thisBR.BadType = 9
                                badReason = BadType.Checkout_State
                            Else
                                thisBR.BadType = 3
                                badReason = BadType.Checked_out
                            End If
                            thisBR.Charge = thisAmount
                            thisBR.Cost = thisCost
                            thisBR.EndofCall = eTime
                            thisBR.NoCalled = thisCall.CalledNumber
                            thisBR.PinNo = thisCall.PinNo
                            thisBR.StartofCall = StartTime
                            thisBR.TelExt = thisCall.TelExt
                            thisBR.DateRecorded = Now
                            thisBR.Save()
                            Dim thisAcc As Accounts = Accounts.Create(TMSset.BadCallAcc)
                            If thisAcc.Exist Then
                                Dim thisIT As IntermediateTransactions = IntermediateTransactions.Create(0)
                                thisIT.AddID = thisCall.Addid
                                thisIT.AutoPostIndYN = "N"
                                thisIT.DeptName = thisET.DeptName
                                thisIT.DoneYN = "N"
                                thisIT.GuestNo = thisCall.GuestNo
                                thisIT.IncludedInRateYN = "N"
                                thisIT.ITDate = Now
                                thisIT.TransDate = Now
                                thisIT.Rate = thisCall.AmountBilled
                                thisIT.Units = 1
                                thisIT.UserId = "TMS"
                                thisIT.ITtype = "A"
                                thisIT.ResNumber = thisCall.ResNumber
                                thisIT.GuestNo = thisCall.GuestNo
                                thisIT.AccountNumber = thisAcc.AccountNumber
                                ' The description keeps the room owner's name, because OwnerName
                                ' is replaced by the account number just below.
                                thisIT.PostDesc = "Room [" & thisCall.OwnerName & "] " & System.Enum.GetName(GetType(BadType), badReason)
                                thisIT.Save()

                                Dim newRec As TelCallsProcessed = TelCallsProcessed.Create(0)
                                newRec.Addid = thisCall.Addid
                                newRec.AmountBilled = thisCall.AmountBilled
                                newRec.AmountVAT = thisCall.AmountVAT
                                newRec.CallDate = StartTime
                                newRec.CalledNumber = thisCall.CalledNumber
                                newRec.CallEnd = eTime
                                newRec.CallStart = StartTime
                                newRec.ChargeOerUnit = 0
                                newRec.CompanyName = ""
                                newRec.CostPerUnit = thisCall.ChargePerUnit
                                newRec.DateRecorded = Now
                                newRec.DeptName = thisCall.DeptName
                                newRec.Exchange = thisCall.Exchange
                                newRec.ExtType = "A"
                                newRec.GuestNo = 0
                                newRec.OwnerName = thisAcc.AccountNumber
                                newRec.PinNo = thisCall.PinNo
                                newRec.ResNumber = thisCall.ResNumber
                                newRec.Status = "B"
                                newRec.TelExt = thisCall.TelExt
                                newRec.UnitsCharged = thisCall.UnitsCharged
                                newRec.Save()

                                thisCall.Exchange = "Room [" & thisCall.OwnerName & "] " & System.Enum.GetName(GetType(BadType), badReason)
                                thisCall.ExtType = "A"
                                thisCall.OwnerName = thisAcc.AccountNumber
                                thisCall.Status = "B"
                                thisCall.Save()
                            End If

                        ElseIf thisTime < TMSset.MinTime Then
                            Dim thisBR As TelBadRecords = TelBadRecords.Create(0)
                            thisBR.BadType = 7
                            badReason = BadType.Calltime_tooshort
                            thisBR.Charge = thisAmount
                            thisBR.Cost = thisCost
                            thisBR.EndofCall = eTime
                            thisBR.NoCalled = thisCall.CalledNumber
                            thisBR.PinNo = thisCall.PinNo
                            thisBR.StartofCall = StartTime
                            thisBR.TelExt = thisCall.TelExt
                            thisBR.Save()
                        Else
                            ' Good path: the call is saved as processed with status "G" and
                            ' charged through an intermediate transaction of the extension's own
                            ' type.
                            Dim newRec As TelCallsProcessed = TelCallsProcessed.Create(0)
                            newRec.Addid = thisCall.Addid
                            newRec.AmountBilled = thisCall.AmountBilled
                            newRec.AmountVAT = thisCall.AmountVAT
                            newRec.CallDate = StartTime
                            newRec.CalledNumber = thisCall.CalledNumber
                            newRec.CallEnd = eTime
                            newRec.CallStart = StartTime
                            newRec.ChargeOerUnit = 0
                            newRec.CompanyName = ""
                            newRec.CostPerUnit = thisCall.ChargePerUnit
                            newRec.DateRecorded = Now
                            newRec.DeptName = thisCall.DeptName
                            newRec.Exchange = thisCall.Exchange
                            newRec.ExtType = thisCall.ExtType
                            newRec.GuestNo = thisCall.GuestNo
                            newRec.OwnerName = thisCall.OwnerName
                            newRec.PinNo = thisCall.PinNo
                            newRec.ResNumber = thisCall.ResNumber
                            newRec.Status = "G"
                            newRec.TelExt = thisCall.TelExt
                            newRec.UnitsCharged = thisCall.UnitsCharged
                            newRec.Save()

                            thisCall.Status = "G"
                            thisCall.Save()
                            Dim thisIT As IntermediateTransactions = IntermediateTransactions.Create(0)
                            thisIT.AddID = thisCall.Addid
                            thisIT.AutoPostIndYN = "N"
                            thisIT.DeptName = thisET.DeptName
                            thisIT.DoneYN = "N"
                            thisIT.GuestNo = thisCall.GuestNo
                            thisIT.IncludedInRateYN = "N"
                            thisIT.ITDate = Now
                            thisIT.TransDate = Now
                            thisIT.Rate = thisCall.AmountBilled
                            thisIT.Units = 1
                            thisIT.UserId = "TMS"
                            thisIT.ITtype = thisCall.ExtType
                            thisIT.ResNumber = thisCall.ResNumber
                            thisIT.GuestNo = thisCall.GuestNo
                            ' Account extensions charge the account named by OwnerName, and other
                            ' types charge the room named by OwnerName.
                            If thisCall.ExtType = "A" Then thisIT.AccountNumber = thisCall.OwnerName Else thisIT.RoomName = thisCall.OwnerName
                            thisIT.Save()

                        End If
                        ' Every found extension, whatever its outcome, gets one TelCallData row
                        ' carrying the BadType value, with Done set to "Y".
                        Dim thisTel As TelCallData = TelCallData.Create(0)
                        thisTel.BadType = badReason
                        thisTel.Charge = thisCall.AmountBilled
                        thisTel.Cost = thisCost
                        thisTel.Done = "Y"
                        thisTel.DateRecorded = Now
                        thisTel.EndofCall = eTime
                        thisTel.NoCalled = thisCall.CalledNumber
                        thisTel.PinNo = thisCall.PinNo
                        thisTel.StartofCall = StartTime
                        thisTel.TelExt = thisCall.TelExt
                        thisTel.Save()
                    End If
                End If
            Catch ex As Exception
                Dim errArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                _Settings.ErrHandler(My.Application, errArgs, "TMS ProcessGMinQ error")
            End Try
            ' Room status codes "D" and "C" are copied into the housekeeping record of the room
            ' named by the extension's OwnerName. Other codes, or an unknown extension, change
            ' nothing.
            If currGM.GetType.IsInstanceOfType(Me.RSobj) Then
                Dim thisRS As TMSRoomStatus = currGM
                ' Room status has changed 
                Dim thisET As New TMS.ExtTable
                Try
                    thisET = TMSset.TMStr.ET.Item(thisRS.Room)
                    Select Case thisRS.Status
                        Case "D", "C"  '  Make Room Dirty or Make Room Clean is activated - Needs to be set  dirty as ready 'C' = Ready
                            Dim thisHK As Housekeeping = Housekeeping.Create(thisET.OwnerName)
                            If thisHK.Exist Then
                                thisHK.Status = thisRS.Status
                                thisHK.Save()
                            End If
                    End Select
                Catch ex As Exception
                End Try
            End If

        End While
    End Sub
    ''' <summary>
    ''' Converts raw TMS strings into objects. Each one is logged as type 4, which also writes a
    ''' TMSlog row. Strings the device parser returns Nothing for are dropped after logging.
    ''' </summary>
    Private Sub ProcessTMSinQ()
        Dim currTMS As String = String.Empty
        While TMSinQ.Count > 0
            Try
                SyncLock TMSinQ
                    currTMS = TMSinQ.Dequeue
                End SyncLock
            Catch ex As Exception
            End Try
            DisMsg(4, "TMS >[" & currTMS.Trim & "]")
            Dim obj As Object = TMSdev.ProcessInQ(currTMS)
            If obj IsNot Nothing Then
                SyncLock GMinQ
                    Try
                        GMinQ.Enqueue(obj)
                    Catch ex As Exception
                    End Try
                End SyncLock
            End If
        End While
    End Sub


    ''' <summary>
    ''' Rebuilds the extension table from all active databases, then clears both outgoing queues.
    ''' When the device accepts them, it queues a check-in for every occupied extension and a
    ''' check-out for every other one, so the TMS state is replaced by the database state on the
    ''' next tmrGM tick.
    ''' </summary>
    Private Sub ResyncTMS()
        Dim isFirst As Boolean = True
        For Each TMSdb As TMSdb In TMSset.TMSdbs
            If TMSdb.isActive = True Then
                For Each SL As Security In GMGlobal.Instance.SecList
                    If SL.DBname = TMSdb.DBname Then
                        If _Settings.DBgm2Conn <> SL.ConnectionString Then
                            _Settings.DBconnGM2(SL.ConnectionString)
                        End If
                        GMGlobal.Instance.ThisSec = SL
                        ' Call this after ThisSec has been set; then add everything for other DBs
                        If isFirst Then
                            ' The first active database creates the table once ThisSec points at
                            ' it. Each later database adds its extensions to the same table.
                            TMSset.TMStr = TMS.Create
                            isFirst = False
                        Else
                            TMSset.TMStr.Add()
                        End If
                        Exit For
                    End If
                Next
            End If
        Next


        ' setup initial TMSout - and drop anything else in queue 
        SyncLock TMSOutQ
            ' Pending sends are dropped because the full resend below covers them.
            Try
                TMSOutQ.Clear()
            Catch ex As Exception
            End Try
        End SyncLock

        SyncLock GMoutQ
            Try
                GMoutQ.Clear()
            Catch ex As Exception
            End Try
        End SyncLock


        ' The same CIobj and COobj fields are filled in and enqueued for each extension.
        ' ProcessGMoutQ formats them in queue order.
        If TMSdev.CanSendToTMS Then
            For Each ET As TMS.ExtTable In TMSset.TMStr.ET.Values
                If ET.IOstatus = "I" Then
                    CIobj.Direction = ET.IOstatus
                    CIobj.TelExt = ET.TelExt
                    CIobj.ResNumber = ET.ResNo
                    CIobj.GuestNo = ET.GuestNo
                    CIobj.GuestName = ET.GuestName
                    CIobj.Addid = ET.Addid
                    SyncLock GMoutQ
                        Try
                            GMoutQ.Enqueue(CIobj)
                        Catch ex As Exception
                        End Try
                    End SyncLock
                Else
                    COobj.TelExt = ET.TelExt
                    COobj.GuestName = ET.GuestName
                    SyncLock GMoutQ
                        Try
                            GMoutQ.Enqueue(COobj)
                        Catch ex As Exception
                        End Try
                    End SyncLock
                End If
            Next
            Me.ni.BalloonTipIcon = ToolTipIcon.Info
            Me.ni.BalloonTipText = "About to resync with TMS"
            Me.ni.BalloonTipTitle = "Guest Manager"
            Me.ni.ShowBalloonTip(100)

        End If
    End Sub

    ''' <summary>
    ''' Runs on the listener thread, so it only touches the Shared queues. GuestManager messages are
    ''' unwrapped and dispatched on their first two characters. Midas messages are queued whole for
    ''' TMSinQ. Every recognised path returns a single ACK byte (6) to send back.
    ''' </summary>
    Private Shared Function ProcessGMin(ByRef inBytes() As Byte, ByVal BytesLen As Integer, ByVal sType As ServerType) As Byte()
        Dim Returned() As Byte = New Byte() {}
        Dim ServerOut() As Byte = New Byte() {}
        Dim iCntr As Integer
        Dim startPos As Integer
        Dim inBuld As String = String.Empty
        Dim thisCall As String = String.Empty
        Dim thisAcc As String = String.Empty
        Dim InmBuldAscii As String = String.Empty
        Dim thisByte As Byte
        Select Case sType
            Case ServerType.GuestManager
                ReDim ServerOut(1)
                Dim sLoop As Integer = 0        ' need to set default to zero here as I am using it as a pointer and storage for server out
                ' Bytes with value 1, 2 or 3 and the first and last positions are dropped, and the
                ' rest are packed into ServerOut. For example, STX "TE" ETX gives "TE". sLoop
                ' counts the bytes kept.
                For iCntr = 0 To BytesLen - 1
                    Select Case inBytes(iCntr)
                        Case Hex(1), Hex(2), Hex(3)
                        Case Else
                            startPos = iCntr ' Not 0 or last byte copy input string
                            If startPos <> 0 AndAlso startPos <> BytesLen - 1 Then
                                sLoop = sLoop + 1
                                ReDim Preserve ServerOut(sLoop)
                                ServerOut(sLoop - 1) = inBytes(iCntr)
                            End If
                    End Select
                Next

                inBuld = System.Text.Encoding.ASCII.GetString(ServerOut, 0, sLoop)

                Select Case Strings.Mid(inBuld, 1, 2).ToUpper
                    Case "TE"
                        ' Run Test routine 
                        ReDim Returned(0)
                        ' Hex(6) is the string "6", and CByte turns it into byte 6, the ACK.
                        Returned(0) = CByte(Hex(6)) ' Ack '
                    Case "CI"
                        ProcessCheckIn(inBuld)
                        ' Send Back ACK
                        ReDim Returned(0)
                        Returned(0) = CByte(Hex(6)) ' Ack '
                    Case "CO"
                        ProcessCheckOut(inBuld)
                        ' Send Back ACK
                        ReDim Returned(0)
                        Returned(0) = CByte(Hex(6)) ' Ack '

                    Case "WU"
                        ProcessWakeUP(inBuld)
                        ' Send Back ACK
                        ReDim Returned(0)
                        Returned(0) = CByte(Hex(6)) ' Ack '
                    ' Unknown two-character codes are still acknowledged, so the sender does not
                    ' retry them.
                    Case Else
                        ' Send Back ACK
                        ReDim Returned(0)
                        Returned(0) = CByte(Hex(6)) ' Ack - unknown 2 chars
                End Select
            Case ServerType.Midas
                ' A record from the Midas TCP service goes to TMSinQ for the device's parser; the service gets an ACK.
                SyncLock TMSinQ
                    ' The whole message, including framing bytes, becomes one TMSinQ string for
                    ' the device parser.
                    TMSinQ.Enqueue(System.Text.Encoding.ASCII.GetString(inBytes, 0, BytesLen))
                End SyncLock
                ReDim Returned(0)
                Returned(0) = CByte(Hex(6)) ' Ack '
        End Select
        Return Returned

    End Function

    ''' <summary>
    ''' Fixed-width check-in using 1-based positions after the two-character code: extension 3-8,
    ''' reservation 9-18, guest number 19-22, name 23-62, address id 63-68, check-in date 69-74,
    ''' check-out date 75-80. Shorter input yields empty fields.
    ''' </summary>
    Private Shared Sub ProcessCheckIn(ByVal inString As String)
        Dim newRec As New TMScheckIn
        newRec.TelExt = Trim(Mid(inString, 3, 6))
        newRec.ResNumber = Trim(Mid(inString, 9, 10))
        newRec.GuestNo = Trim(Mid(inString, 19, 4))
        newRec.GuestName = Trim(Mid(inString, 23, 40))
        newRec.Addid = Trim(Mid(inString, 63, 6))
        newRec.CheckInDate = Trim(Mid(inString, 69, 6))
        newRec.CheckOutDate = Trim(Mid(inString, 75, 6))
        newRec.Direction = "I"
        SyncLock GMoutQ
            Try
                GMoutQ.Enqueue(newRec)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Fixed-width check-out: extension 3-8, name 9-48, check-in date 49-54, check-out date 55-60.
    ''' </summary>
    Private Shared Sub ProcessCheckOut(ByVal inString As String)
        Dim newRec As New TMScheckOut
        newRec.TelExt = Trim(Mid(inString, 3, 6))
        newRec.GuestName = Trim(Mid(inString, 9, 40))
        newRec.CheckInDate = Trim(Mid(inString, 49, 6))
        newRec.CheckOutDate = Trim(Mid(inString, 55, 6))
        SyncLock GMoutQ
            Try
                GMoutQ.Enqueue(newRec)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Fixed-width wake-up: extension 3-8, time 9-12, and a one-character status at 13.
    ''' </summary>
    Private Shared Sub ProcessWakeUP(ByVal inString As String)
        Dim newRec As New TMSwakeUp
        newRec.TelExt = Trim(Mid(inString, 3, 6))
        newRec.WakeUpTime = Trim(Mid(inString, 9, 4))
        newRec.Status = Trim(Mid(inString, 13, 1))
        SyncLock GMoutQ
            Try
                GMoutQ.Enqueue(newRec)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Opens a new TCP connection per message to the configured TMS address and port, sends the
    ''' ASCII bytes, waits for one reply of up to 1025 bytes, logs both sides in readable form and
    ''' closes. Any failure is rethrown, so ProcessTMSout can requeue the message.
    ''' </summary>
    Private Sub SendM(ByVal outMsg As String)
        Try
            Dim sendBuff() As Byte = Nothing
            Dim Returned() As Byte = Nothing
            Dim sendLen As Short 'The length of the File being sent
            Dim readLen As Integer 'The bytes being recieved from Midas
            ReDim Returned(1024)
            '== Setup Socket and connect 
            Dim clientSocket As New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, _
            System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
            Dim server As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(TMSset.IPaddress), TMSset.TMSport)
            Try
                clientSocket.Connect(server)
            Catch ex As Exception
                DisMsg(1, "Client Socket error: " & ex.Message.ToString)
                Throw New Exception(ex.Message)
            End Try
            sendLen = Len(outMsg)
            sendBuff = System.Text.Encoding.ASCII.GetBytes(outMsg)
            Dim sendStr As String = ConvertHex(sendBuff, UBound(sendBuff) + 1)
            DisMsg(1, "Send:[" & sendStr & "]")
            Dim byteSent As Integer = clientSocket.Send(sendBuff)
            ' Receive blocks until the TMS sends something or closes the connection. The tmrGM
            ' tick, and with it the UI, waits here.
            readLen = clientSocket.Receive(Returned)
            '' Send to Job Log showing all transactions
            Dim ClientRetStr As String = String.Empty
            If readLen > 0 Then
                Dim sendLine As String = System.Text.Encoding.ASCII.GetString(Returned, 0, readLen)
                ClientRetStr = ConvertHex(Returned, readLen)
                DisMsg(1, "Recv:[" & ClientRetStr & "]")
            End If
            clientSocket.Shutdown(System.Net.Sockets.SocketShutdown.Both)
            clientSocket.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Applies the port name, speed, parity, data bits, stop bits and handshake from the settings,
    ''' then opens the port. An error leaves the port closed. The tick poll then skips it and
    ''' sendSerial writes fail silently.
    ''' </summary>
    Private Sub SerialComms()
        Dim msgStr As String
        Try
            If serialPort.IsOpen = True Then
                serialPort.Close()
            End If
            With (serialPort)
                .PortName = TMSset.serCOM.ToString
                .BaudRate = TMSset.serBAUD
                .Parity = Me.TMSset.serParity
                .DataBits = Me.TMSset.serData
                .StopBits = Me.TMSset.serStop
                .Handshake = Me.TMSset.serHand
            End With

            serialPort.Open()
            msgStr = "Serial port " & TMSset.serCOM.ToString & " is open (" & TMSset.serBAUD & "," & TMSset.serParity & "," & TMSset.serData & "," & _
                    TMSset.serStop & "," & TMSset.serHand & ")"

            DisMsg(1, msgStr)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' DataReceived is raised on a worker thread, and Invoke runs processSerial on the UI thread.
    ''' </summary>
    Private Sub serialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles serialPort.DataReceived
        Me.Invoke(processINserial)
    End Sub
    Private Sub serialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles serialPort.ErrorReceived
        Dim msgStr As String
        msgStr = "Serial Error: " & e.ToString
        DisMsg(1, msgStr)
    End Sub

    Private Sub processSerial()
        Dim ByteConverter As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding
        ' Bytes wait in inTXT until an ETX ends a record; each record goes to TMSinQ for the device's parser.
        Dim oldLen As Integer = If(inTXT Is Nothing, 0, inTXT.Length)
        Dim newLen As Integer = serialPort.BytesToRead
        ' The array grows to hold the old tail plus the new bytes. With nothing old and nothing
        ' new, ReDim to -1 gives an empty array.
        ReDim Preserve inTXT(oldLen + newLen - 1)
        serialPort.Read(inTXT, oldLen, newLen)
        Dim inStr As String = ByteConverter.GetString(inTXT)
        ' With no complete record yet, all bytes stay in inTXT for the next read.
        If inStr.LastIndexOf(ETXStr) < 0 Then Exit Sub
        ' Only ETX is removed, so a leading STX stays in the record. For example, "A<ETX>B<ETX>C"
        ' queues "A" and "B", and inTXT keeps "C".
        For Each rec As String In Split(inStr.Substring(0, inStr.LastIndexOf(ETXStr)), ETXStr)
            SyncLock TMSinQ
                TMSinQ.Enqueue(rec)
            End SyncLock
            If TMSdev.SendACKonMsg Then sendSerial(ByteConverter.GetBytes(ACKStr))
        Next
        inTXT = ByteConverter.GetBytes(inStr.Substring(inStr.LastIndexOf(ETXStr) + 1))
    End Sub
    ''' <summary>
    ''' Write failures are swallowed, so an unsent message is not requeued.
    ''' </summary>
    Private Sub sendSerial(ByVal buf() As Byte)
        Dim bufLen As Integer
        Try
            bufLen = UBound(buf) + 1
            serialPort.Write(buf, 0, bufLen)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads any file already present, then watches its directory for creation or change of that
    ''' file name. Timer1 is a polling backup in case a change is missed.
    ''' </summary>
    Private Sub FileWatcher()
        ' take care of existing file check here 
        ProcessTMSfile()
        watch = New System.IO.FileSystemWatcher()
        watch.NotifyFilter = IO.NotifyFilters.LastWrite Or IO.NotifyFilters.LastAccess Or IO.NotifyFilters.CreationTime
        watch.Path = System.IO.Path.GetDirectoryName(m_FWfileName)

        watch.Filter = System.IO.Path.GetFileName(m_FWfileName)

        watch.IncludeSubdirectories = False
        AddHandler watch.Created, AddressOf FileCreated
        AddHandler watch.Changed, AddressOf FileCreated
        watch.EnableRaisingEvents = True
        ' The first Timer1 interval is 30 s. Timer1_Tick switches to 60 s after its first read.
        Me.Timer1.Interval = 30000
        Me.Timer1.Enabled = True
        Me.Timer1.Start()
    End Sub

    Private Sub FileCreated(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        '' this routine actually does the processing now.
        ProcessTMSfile()

    End Sub

    ''' <summary>
    ''' Waits 500 ms and renames the TMS file to name+"_GM", so later writes start a fresh file. It
    ''' queues every line starting "?O" into TMSinQ, then deletes the renamed copy. Other lines are
    ''' discarded.
    ''' </summary>
    Private Sub ProcessTMSfile()
        Application.DoEvents()
        System.Threading.Thread.Sleep(500)
        Try
            If Not IO.File.Exists(m_FWfileName) Then Exit Sub
        Catch ex As Exception
        End Try
        ' Any read, whether from the watcher or the timer, restarts the Timer1 count.
        tMinCount = 0
        Try
            ' An old "_GM" copy is deleted first, because the rename fails while that name exists.
            If IO.File.Exists(m_FWfileName & "_GM") Then Kill(m_FWfileName & "_GM")
        Catch ex As Exception
        End Try
        Try
            Rename(m_FWfileName, m_FWfileName & "_GM")
            Using fs As New IO.FileStream(m_FWfileName & "_GM", IO.FileMode.Open)
                Using p As New IO.StreamReader(CType(fs, IO.Stream))
                    Do While Not p.EndOfStream
                        Dim tempString As String = p.ReadLine.ToString
                        If tempString.StartsWith("?O") Then
                            SyncLock TMSinQ
                                Try
                                    TMSinQ.Enqueue(tempString)
                                Catch ex As Exception
                                End Try
                            End SyncLock
                        End If
                    Loop
                End Using
            End Using
        Catch ex As Exception
        Finally
            Try
                Kill(m_FWfileName & "_GM")
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Accept loop on the listener thread. Each connection gets one Receive of up to 1025 bytes,
    ''' one reply from ProcessGMin, and is then closed. Only one client is served at a time, and the
    ''' rest wait in the backlog.
    ''' </summary>
    Private Sub StartListener()
        Dim ServerPort As System.Net.IPEndPoint = Nothing
        Dim Received() As Byte = Nothing
        Dim ServerOut() As Byte = Nothing
        m_Listener = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, _
           System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
        ServerPort = New System.Net.IPEndPoint(Net.IPAddress.Any, TMSset.GMPort)
        m_Listener.Bind(ServerPort)
        m_Listener.Listen(m_MaxConnections)

        ReDim Received(1024)
        Dim ServerRetStr As String = Nothing
        While True
            ServerRetStr = Nothing
            Dim bRes As Boolean = False
            Try
                m_ClientSocket = m_Listener.Accept
                Dim Start As System.DateTime = Now
                Dim sStartTicks As Long = Start.Ticks
                Received = New Byte(1024) {}
                Dim readLen As Integer = m_ClientSocket.Receive(Received)
                Dim EndTime As Date = Now
                Dim sFinTicks As Long = EndTime.Ticks
                Dim sTotalTicks As Long = sFinTicks - sStartTicks
                ' Ticks are 100 ns, so 10^7 ticks equal one second. A receive that completed more
                ' than 30 s after Accept returned is shut down without processing.
                If sTotalTicks / (10 ^ 7) > 30 Or m_ThreadActionStop.StopThread Then 'Ignore "noise"
                    Try
                        m_ClientSocket.Shutdown(System.Net.Sockets.SocketShutdown.Both)
                        If m_ThreadActionStop.StopThread Then
                            Try
                                m_ClientSocket.Close()
                            Catch ex As Exception
                            End Try
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    'Byte>binary dump
                    Dim recvStr As String = ConvertHex(Received, readLen)
                    ' Invoke is needed because DisMsg writes to the text boxes from this worker
                    ' thread.
                    Invoke(showMsg, New Object() {1, "Recv:[" & recvStr & "]"})
                    ' Byte>string>sent out
                    If Received(0) = Hex(0) Then Received(0) = 64
                    ServerRetStr = ServerRetStr & System.Text.Encoding.ASCII.GetString(Received, 0, readLen)

                    Dim whichGM As ServerType = ServerType.GuestManager
                    If Received(2) = Hex(1) Then
                        whichGM = ServerType.Midas
                    End If
                    ' readLen bounds the data passed on. Bytes left in the buffer from earlier
                    ' messages are ignored.
                    ServerOut = ProcessGMin(Received, readLen, whichGM)
                    Try
                        If ServerOut.Length > 0 Then
                            Dim sendStr As String = ConvertHex(ServerOut, ServerOut.Length)
                            ServerRetStr = System.Text.Encoding.ASCII.GetString(ServerOut, 0, ServerOut.Length)
                            Invoke(showMsg, New Object() {1, "Send:[" & sendStr & "]"})
                            m_ClientSocket.Send(ServerOut)
                            Application.DoEvents()
                        End If

                    Catch ex As Exception
                        ' A failed send goes straight to the next Accept without the shutdown and
                        ' close below.
                        Continue While
                    End Try
                    Try
                        System.Windows.Forms.Application.DoEvents()
                        m_ClientSocket.Shutdown(System.Net.Sockets.SocketShutdown.Both)
                    Catch ex As Exception
                    End Try
                    Try
                        m_ClientSocket.Close()

                    Catch ex As Exception

                    End Try
                End If
            Catch ex As System.Net.Sockets.SocketException
                Invoke(showMsg, New Object() {1, "Socket Error: " & ex.Message.ToString})
            Catch ex As Exception
                Invoke(showMsg, New Object() {1, "Gen Error: " & ex.Message.ToString})
            End Try

        End While

    End Sub

    ''' <summary>
    ''' Reads the client's remote endpoint through the stream's non-public Socket property, then
    ''' splits its text on ":". The part before the first colon goes to m_IP and the part after it
    ''' to m_Port.
    ''' </summary>
    Public Shared Function IPAndPortFromTCPClient(ByVal theClient As System.Net.Sockets.TcpClient) As sAddressInfo
        Dim pi As System.Reflection.PropertyInfo = theClient.GetStream.GetType.GetProperty("Socket", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        Dim socket As System.Net.Sockets.Socket = pi.GetValue(theClient.GetStream, Nothing)
        Dim Info As System.Net.EndPoint = socket.RemoteEndPoint
        Dim AddressInfo As String = Info.ToString
        Dim sAddress As New sAddressInfo
        sAddress.m_IP = AddressInfo.Split(":")(0)
        sAddress.m_Port = AddressInfo.Split(":")(1)
        Return sAddress

    End Function

    ''' <summary>
    ''' Prepends a timestamped line to tbCalls for type 4 and to txtBox for other types, so the
    ''' newest line is on top. Type 4 messages are also saved as TMSlog rows for this TMSid, whether
    ''' or not they are shown.
    ''' </summary>
    Private Sub DisMsg(ByVal iType As Integer, ByVal inStr As String)
        Dim TL As TMSlog
        If thisDebug >= iType Then
            If iType = 4 Then
                tbCalls.Text = DateTime.Now.ToString("HH:mm:ss:ff") & " >" & inStr & vbCrLf + tbCalls.Text
                tbCalls.Refresh()
            Else
                txtBox.Text = DateTime.Now.ToString("HH:mm:ss:ff") & " >" & inStr & vbCrLf + txtBox.Text
                txtBox.Refresh()
            End If
            ' When a box passes 50000 characters, it is cut to its first 1000, which keeps the
            ' newest lines because lines are prepended.
            If txtBox.TextLength > 50000 Then txtBox.Text = Mid(txtBox.Text, 1, 1000)
            If tbCalls.TextLength > 50000 Then tbCalls.Text = Mid(tbCalls.Text, 1, 1000)

        End If

        Try
            If iType = 4 Then
                TL = TMSlog.Create(0)
                TL.TMSid = TMSid
                ' Replace removes every "]" in the text, not only the closing one.
                TL.TMStrans = inStr.Replace("TMS >[", "").Replace("]", "")
                TL.Save()
            End If
        Catch ex As Exception
            ' display issue not written to db 
            txtBox.Text = Now.ToString("HH:mm:ss:ff") & " >Log write failed: " & ex.Message & vbCrLf + txtBox.Text
        End Try

    End Sub
    ''' <summary>
    ''' Builds a readable trace: named control bytes in angle brackets, other bytes below 0x20 as
    ''' two hex digits in brackets, and printable bytes as characters. For example, 02 'C' 'I' 03
    ''' gives "&lt;stx&gt;CI&lt;etx&gt;".
    ''' </summary>
    Private Shared Function ConvertHex(ByRef inBytes() As Byte, ByVal bytesRec As Integer) As String
        Dim outStr As String = String.Empty
        Dim tHold As String
        Dim iCntr As Integer
        For iCntr = 0 To bytesRec - 1
            ' Convert.ToString with base 16 gives lowercase hex without padding, so "00" is
            ' prefixed and the last two characters are kept. For example, 10 becomes "0a".
            tHold = Strings.Right("00" & Convert.ToString(inBytes(iCntr), 16), 2)
            Select Case tHold
                Case "01" : tHold = "<soh>"
                Case "02" : tHold = "<stx>"
                Case "03" : tHold = "<etx>"
                Case "05" : tHold = "<nak>"
                Case "06" : tHold = "<ack>"
                ' This is a string comparison of two hex digits. "0a" and "1f" sort below "20", so
                ' every byte below 0x20 without its own name lands here.
                Case Is < "20" : tHold = "<" + tHold + ">"
                Case Else
                    ' When the third byte is 1 (a Midas message), the first two bytes are always
                    ' shown as hex, even when printable.
                    If iCntr < 2 And inBytes(2) = Hex(1) Then
                        tHold = "<" + tHold + ">"
                    Else
                        tHold = Chr(inBytes(iCntr))
                    End If
            End Select
            outStr = outStr + tHold
        Next
        Return outStr
    End Function

    ''' <summary>
    ''' Counts ticks and reads the file once tMinutes ticks have passed. The interval then switches
    ''' to 60 s, so later polls come every tMinutes minutes.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        tMinCount = tMinCount + 1
        If tMinCount < tMinutes Then Exit Sub 'waiting x minutes
        Timer1.Stop()
        tMinCount = 0
        ProcessTMSfile()
        Timer1.Interval = 60000
        Timer1.Start()
    End Sub
    ''' <summary>
    ''' The numeric values match the literal BadType codes 3, 5, 7 and 9 stored in TelBadRecords,
    ''' and TelCallData stores the enum value directly.
    ''' </summary>
    Private Enum BadType
        Good = 0
        Checked_out = 3
        Ext_Not_Found = 5
        Calltime_tooshort = 7
        Checkout_State = 9
    End Enum
    ''' <summary>
    ''' Text parts of a remote endpoint, filled in by IPAndPortFromTCPClient.
    ''' </summary>
    Public Structure sAddressInfo
        Public m_IP As String
        Public m_Port As String
    End Structure

End Class
