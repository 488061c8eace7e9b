' Base form behaviour for the Guest Manager screens: highlighting the focused edit field, tagging
' the window title, and preparing database connections at startup. LoadDatabase builds the master
' connection from the "GHM" program settings and merges up to five configured SQL Server databases
' into GMGlobal's security list. When the server's host matches this workstation, it also runs
' schema and procedure checks and records the workstation's IP address. It then points the GM2
' connection at the first listed database and loads the error e-mail options. LoadeResDatabase
' must run after it, because it reuses the master connection and the e-mail values that
' LoadDatabase leaves in GMGlobal.
Imports System.Data.SqlClient
Imports SeltaRel
Imports BradeFen
Imports System.Configuration
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Diagnostics

Partial Public Class GMIIbase
    ''' <summary>
    ''' Shared by LoadDatabase and LoadeResDatabase; LoadeResDatabase replaces its whole connection
    ''' string, so after that call it describes the BririRoRes catalog rather than GM2master.
    ''' </summary>
    Private bldr As New SqlClient.SqlConnectionStringBuilder()
    Protected msgMess As String = String.Empty
    Protected msgCaption As String = "Guest Manager"
    Protected msgButtons As MessageBoxButtons = MessageBoxButtons.OK
    Protected msgResult As DialogResult

    ''' <summary>
    ''' Cuts the title at the first " - " and appends the new suffix, e.g. "Guests - Smith" with
    ''' "Jones" gives "Guests - Jones", and with an empty or null value gives "Guests". A base title
    ''' that itself contains " - " is cut there too.
    ''' </summary>
    Protected Sub SetFormTitle(ByVal itemTitle As String)
        Dim sep As String = " - "
        Dim title As String = Me.Text

        If Me.Text.Contains(sep) Then
            title = title.Remove(Me.Text.IndexOf(sep))
        End If

        If String.IsNullOrEmpty(itemTitle) Then
            Me.Text = title
        Else
            Me.Text = title & sep & itemTitle
        End If
    End Sub

    Private _settings As ApplicationSettingsBase
    ''' <summary>
    ''' Created on first read; every later read returns that same instance.
    ''' </summary>
    Public ReadOnly Property Settings() As ApplicationSettingsBase
        Get
            If _settings Is Nothing Then
                _settings = New My.MySettings()
            End If
            Return _settings
        End Get
    End Property

    ''' <summary>
    ''' Runs once, on Load, so handlers reach only the controls that exist at that moment.
    ''' </summary>
    Private Sub DTBaseWin_Load(ByVal sender As Object, _
                    ByVal e As EventArgs) Handles Me.Load

        Call AddEventHandlers(Me)
    End Sub

    ''' <summary>
    ''' Marks the field that gains focus; text boxes also select their whole content so typing
    ''' replaces it, while combo boxes only change colour.
    ''' </summary>
    Private Sub ProcessEnter(ByVal sender As Object, _
                    ByVal e As EventArgs)

        Dim ctrlEnter As Windows.Forms.Control = DirectCast(sender, Windows.Forms.Control)
        ctrlEnter.BackColor = Color.BurlyWood
        If TypeOf sender Is TextBox Then
            CType(sender, TextBox).SelectAll()
        End If
        If TypeOf sender Is MaskedTextBox Then
            CType(sender, MaskedTextBox).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Puts back the standard window background that ProcessEnter replaced.
    ''' </summary>
    Private Sub ProcessLeave(ByVal sender As Object, _
                    ByVal e As EventArgs)

        Dim ctrlLeave As Windows.Forms.Control = _
           DirectCast(sender, Windows.Forms.Control)
        ctrlLeave.BackColor = Color.FromKnownColor(KnownColor.Window)

    End Sub
    ''' <summary>
    ''' Walks the control tree recursively, so fields inside panels and group boxes are included;
    ''' only text, masked and combo boxes get the Enter/Leave pair.
    ''' </summary>
    Private Sub AddEventHandlers(ByVal ctrlContainer As Windows.Forms.Control)

        For Each c As Windows.Forms.Control In ctrlContainer.Controls

            If TypeOf c Is TextBox OrElse _
               TypeOf c Is ComboBox OrElse _
               TypeOf c Is MaskedTextBox Then

                AddHandler c.Enter, _
                    AddressOf ProcessEnter

                AddHandler c.Leave, _
                    AddressOf ProcessLeave

            End If

            If c.HasChildren Then AddEventHandlers(c)

        Next

    End Sub
    ''' <summary>
    ''' The argument is never read.
    ''' </summary>
    Protected Sub LoadDatabase(Optional ByVal notUsed As String = "")
        Cursor.Current = Cursors.WaitCursor
        ' Values come from the "DBase1" section of the "GHM" program settings; when absent the
        ' server is empty and the user defaults to "sa".
        bldr.DataSource = GetSetting("GHM", "DBase1", "Server", "")
        bldr.InitialCatalog = "GM2master"
        bldr.IntegratedSecurity = False
        bldr.Pooling = True
        bldr.UserID = GetSetting("GHM", "DBase1", "UserID", "sa")
        bldr.Password = GetSetting("GHM", "DBase1", "SQLpass", "")
        'only check for Schema and update if on main server
        Dim slashPos As Integer = bldr.DataSource.IndexOf("\")
        ' Keeps the host part of a named instance, e.g. "HOST1\SQLEXPRESS" gives "HOST1"; without
        ' a backslash the whole name is kept.
        Dim varx As String = If(slashPos >= 0, bldr.DataSource.Substring(0, slashPos), bldr.DataSource)
        ' The master connection is handed over before CheckGM2master runs.
        BradeFen._Settings.DBconnG2M(bldr.ConnectionString.ToString)
        ' Case-insensitive comparison: master checks run only when this workstation is the server
        ' host.
        If varx.ToUpper = GMGlobal.Instance.WrksName.ToUpper Then
            Try
                CheckGM2master()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End If

        Try
            ' Sections DBase1 to DBase5 are scanned; only those whose Type is exactly "SQL Server"
            ' and that have a DBname are considered.
            GMGlobal.Instance.SecList = SecurityList.Create
            For i As Integer = 1 To 5
                If GetSetting("GHM", "DBase" & i.ToString, "Type", "none") = "SQL Server" Then
                    If Not GetSetting("GHM", "DBase" & i.ToString, "DBname", "none") = "none" Then
                        Dim match As Boolean = False
                        ' Exact, case-sensitive match on DBname, so a database already listed is
                        ' not added again on later runs.
                        For Each Security2 As security In GMGlobal.Instance.SecList
                            If Security2.DBname = GetSetting("GHM", "DBase" & i.ToString, "DBname", "none") Then
                                match = True
                                Exit For
                            End If
                        Next
                        If Not match Then
                            ' A new entry starts inactive for end of day ("N"), active ("Y") and
                            ' flagged, and is saved before being appended so the loops below
                            ' include it.
                            Dim mySec As security = security.Create(0)
                            mySec.DBname = GetSetting("GHM", "DBase" & i.ToString, "DBname", "")
                            mySec.ShortName = GetSetting("GHM", "DBase" & i.ToString, "Short", "")
                            mySec.LongName = GetSetting("GHM", "DBase" & i.ToString, "Company", "")
                            mySec.SQLserver = GetSetting("GHM", "DBase" & i.ToString, "Server", "")
                            mySec.Password = GetSetting("GHM", "DBase" & i.ToString, "SQLpass", "")
                            mySec.RunEOD = "N"
                            mySec.Active = "Y"
                            mySec.TimeToRun = Now
                            mySec.IPaddress = ""
                            mySec.Flag = True
                            mySec.Save()
                            GMGlobal.Instance.SecList.Add(mySec)
                        End If
                    End If
                End If
            Next
            Dim wksip As String = String.Empty
            ' IP lookup and per-database checks happen only on the main server.
            If varx.ToUpper = GMGlobal.Instance.WrksName.ToUpper Then
                If NetworkInterface.GetIsNetworkAvailable() Then
                    Dim interfaces() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
                    Dim adapter As NetworkInterface
                    ' Uses the first adapter that is up and has a DNS-eligible unicast address;
                    ' within it the last eligible address wins, e.g. two eligible addresses leave
                    ' wksip holding the second.
                    For Each adapter In interfaces
                        If adapter.OperationalStatus = OperationalStatus.Up Then

                            Dim dnsEligible As Boolean = False
                            For Each ua As UnicastIPAddressInformation In adapter.GetIPProperties().UnicastAddresses
                                If ua.IsDnsEligible Then
                                    dnsEligible = True
                                    Exit For
                                End If
                            Next
                            If dnsEligible Then
                                Dim ua As UnicastIPAddressInformation
                                For Each ua In adapter.GetIPProperties().UnicastAddresses
                                    If ua.IsDnsEligible Then wksip = ua.Address.ToString
                                Next
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' Each database in turn becomes the GM2 connection; a failed schema check clears
                ' its Flag, a passing one recompiles procedures and loads defaults. The IP is
                ' saved only when one was found and it differs from the stored value.
                For Each secItem As security In GMGlobal.Instance.SecList
                    Select Case True
                        Case True
                            BradeFen._Settings.DBconnGM2(secItem.ConnectionString)
                            Dim gmII As New _SchemaCheck
                            If Not gmII.CheckSchema Then
                                secItem.Flag = False
                            Else
                                LoadStoredProcs()
                                gmII.LoadDefaults()
                            End If
                            If wksip <> "" And secItem.IPaddress <> wksip Then
                                secItem.IPaddress = wksip
                                secItem.Save()
                            End If
                    End Select
                Next
            End If
            ' Exits after the first entry, so the GM2 connection and hotel name end up on the
            ' first listed database, replacing whichever one the check loop left active.
            For Each secItem As security In GMGlobal.Instance.SecList
                BradeFen._Settings.DBconnGM2(secItem.ConnectionString)
                BradeFen._Settings.ThisHotel(secItem.LongName)
                Exit For
            Next
            ' When the SendErrEmail option exists, AuxL1 = 1 turns error e-mail on and any other
            ' value turns it off; when it is absent the flag keeps its prior value.
            Dim mOption As MstOptions = MstOptions.Create("SendErrEmail")
            If mOption.Exist Then
                If mOption.AuxL1 = 1 Then
                    GMGlobal.Instance.sendErrEmail = True
                Else
                    GMGlobal.Instance.sendErrEmail = False
                End If
            End If

            GMGlobal.Instance.FromEmailAddress = GMGlobal.Instance.FromEmailAddress
            GMGlobal.Instance.ToEmailAddress = GMGlobal.Instance.ToEmailAddress
            GMGlobal.Instance.SMTPserverName = GMGlobal.Instance.SMTPserverName
            GMGlobal.Instance.SMTPport = GMGlobal.Instance.SMTPport
            GMGlobal.Instance.SMTPuserName = GMGlobal.Instance.SMTPuserName
            GMGlobal.Instance.SMTPpassword = GMGlobal.Instance.SMTPpassword
            GMGlobal.Instance.SMTPserverName = GMGlobal.Instance.SMTPserverName
            ' Sender, recipient and port are taken from SendErrEmail only when its AuxS2 is
            ' filled; user, password and server come from SendErrEmail1 only when its AuxS1 is
            ' also filled.
            If mOption.Exist And Not mOption.AuxS2 = "" Then
                GMGlobal.Instance.FromEmailAddress = mOption.AuxS2
                GMGlobal.Instance.ToEmailAddress = mOption.AuxS1
                GMGlobal.Instance.SMTPport = mOption.AuxL2
                Dim mOption1 As MstOptions = MstOptions.Create("SendErrEmail1")
                If mOption1.Exist And Not mOption1.AuxS1 = "" Then
                    GMGlobal.Instance.SMTPuserName = mOption1.AuxS1
                    GMGlobal.Instance.SMTPpassword = mOption1.AuxS2
                    GMGlobal.Instance.SMTPserverName = mOption1.AuxS3
                End If
            End If
        Catch ex As Exception
            ' Only the message text of the original exception is passed to the caller.
            Throw New Exception(ex.Message)
        End Try
        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Reads the outcome from a new _VerCheck: any recompiled procedures are logged as information,
    ''' and any errors raise a message box pointing to the event log. Exceptions are discarded, so
    ''' one database cannot stop the loop in LoadDatabase.
    ''' </summary>
    Private Sub LoadStoredProcs()
        Dim errorsFound As Boolean = False
        Try
            Dim vs As New BradeFen._VerCheck
            If vs.SPErrors <> "" Then
                errorsFound = True
            End If

            If vs.SPdone <> "" Then
                LogEvents.Write(1, "Stored Procedures reCompiled:" & vbCrLf & vs.SPdone.ToString, EventLogEntryType.Information, LogEvents.eventID.compilesp, 1)
            End If
            If errorsFound Then
                MessageBox.Show("Errors where found in compiling new stored procedures." & vbCrLf & "View EventViewer for details", "GMII Errors", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' The master schema check, then its procedure check when the schema is current: run by
    ''' LoadDatabase on the main server, and by DBsetup's Test against this workstation's server.
    ''' </summary>
    Friend Shared Sub CheckGM2master()
        Dim gmII As New _SchemaCheckGM2master
        If gmII.CheckSchema Then
            LoadStoredProcesGM2master()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as LoadStoredProcs for the master catalog, except that errors only set a local
    ''' and produce no message.
    ''' </summary>
    Private Shared Sub LoadStoredProcesGM2master()
        Dim errorsFound As Boolean = False
        Try
            Dim vs As New _VerCheckGM2
            If vs.SPErrors <> "" Then
                errorsFound = True
            End If

            If vs.SPdone <> "" Then
                LogEvents.Write(1, "Stored Procedures reCompiled:" & vbCrLf & vs.SPdone.ToString, EventLogEntryType.Information, LogEvents.eventID.compilesp, 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses the server and credentials of BradeFen's master connection, changing only the catalog.
    ''' The e-mail settings passed on come from GMGlobal, so LoadDatabase must run first for the
    ''' stored options to apply.
    ''' </summary>
    Protected Sub LoadeResDatabase()

        ' Starts from the master connection so server and credentials match, then changes only the
        ' catalog.
        bldr.ConnectionString = BradeFen._Settings.DBmasterConn
        bldr.InitialCatalog = "BririRoRes"
        SeltaRel._Settings.DBconn(bldr.ConnectionString.ToString)
        ' Same host test as LoadDatabase: checks run only on the server host.
        Dim slashPos As Integer = bldr.DataSource.IndexOf("\")
        Dim varx As String = If(slashPos >= 0, bldr.DataSource.Substring(0, slashPos), bldr.DataSource)
        If varx.ToUpper = GMGlobal.Instance.WrksName.ToUpper Then
            Try
                Dim gmII As New _SchemaCheckeRes
                gmII.CheckSchema()
            Catch ex As Exception
            End Try

            ' Runs even when the schema check threw, because that exception is discarded. Errors
            ' are both logged and shown; recompiled procedures are only logged.
            Dim verc As New SeltaRel._VerCheck
            If verc.SPErrors <> "" Then
                LogEvents.Write(LogEvents.Sources.GMerror, "Errors in interface stored Procedures" & vbCrLf & verc.SPErrors.ToString, EventLogEntryType.Error, LogEvents.eventID.iicompilesp, 1)
                MessageBox.Show("Errors where found in compiling new stored procedures." & vbCrLf & "View EventViewer for details", "Torlerel Guest Manager interface", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            If verc.SPdone <> "" Then
                LogEvents.Write(LogEvents.Sources.GMerror, "Interface Stored Procedures reCompiled:" & vbCrLf & verc.SPdone.ToString, EventLogEntryType.Information, LogEvents.eventID.compilesp, 1)
            End If

        End If
        ' Passed on whether or not this is the main server.
        SeltaRel._Settings.SetSendErrEmail(GMGlobal.Instance.sendErrEmail)
        SeltaRel._Settings.setErrEmail(GMGlobal.Instance.FromEmailAddress, GMGlobal.Instance.ToEmailAddress, GMGlobal.Instance.SMTPserverName, _
                                        GMGlobal.Instance.SMTPuserName, GMGlobal.Instance.SMTPpassword, GMGlobal.Instance.SMTPport)
    End Sub

End Class
