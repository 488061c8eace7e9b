' A settings form for a TMS interface. On load it connects to Guest Manager, then LoadTMS builds a
' Midas settings object for the chosen interface id, reconciles its database list with the
' security list, points the shared GM2 connection at the first active database and binds
' everything to the controls. Saving validates, saves, then visits each active database to check
' that the bad call account and department exist, offering to create them from template records.
' TMSset and TMSid are shared by every handler, and LoadTMS must have run before any handler reads
' TMSset.
Imports BRADEFEN
Imports System.Net
Imports System.Net.NetworkInformation

Public Class GMtmsDB
    Inherits GMcommon.GMIIbase
    ''' <summary>
    ''' Settings being edited; replaced by each successful LoadTMS and read by every button handler.
    ''' </summary>
    Dim TMSset As BRADEFEN.Midas = Nothing
    Dim Mess As String = String.Empty
    Dim Caption As String = "Guest Manager TMS interface settings"
    ''' <summary>
    ''' Shared and changed by several handlers, so a message box that passes Buttons shows whatever
    ''' buttons the last handler left there.
    ''' </summary>
    Dim Buttons As MessageBoxButtons = MessageBoxButtons.OKCancel
    Dim Result As DialogResult
    ''' <summary>
    ''' Starts at 1, so the form first loads interface 1; it changes only after Midas.Create
    ''' succeeds in LoadTMS.
    ''' </summary>
    Dim TMSid As Integer = 1


#Region "form events"
    Private Sub GMtmsDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVer.Text = My.Application.Info.Version.ToString
        ' These lists hold member names; Mono neither matches nor converts an enum against a name, so the binding does.
        For Each cb As ComboBox In {DefConnComboBox, SerBAUDComboBox, SerDataComboBox, SerStopComboBox, SerParityComboBox, SerHandComboBox}
            ' Format shows the bound enum value as its name so it matches a list entry, and Parse
            ' turns the chosen name back into the property's enum type through DesiredType. Each
            ' combo box must already have a SelectedValue binding, or the indexer yields Nothing
            ' and AddHandler throws.
            AddHandler cb.DataBindings("SelectedValue").Format, Sub(s As Object, ev As ConvertEventArgs) ev.Value = ev.Value.ToString
            AddHandler cb.DataBindings("SelectedValue").Parse, Sub(s As Object, ev As ConvertEventArgs) ev.Value = [Enum].Parse(ev.DesiredType, ev.Value.ToString)
        Next

        ' A failed connection ends the process, so LoadTMS is only reached with a working
        ' connection; the message fields used here come from the base class.
        Try
            LoadDatabase("")
        Catch ex As Exception
            msgMess = "There are errors in connecting to Guest Manager." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK

            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
            End  'end application
        End Try


        LoadTMS(TMSid)
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' tmp starts as the Midas object's own validity; databases are only checked when that
        ' passes, and the loop stops at the first invalid one. For example, valid settings with an
        ' invalid second database leave tmp False, show the error and return without saving.
        Dim tmp As Boolean = TMSset.IsValid
#Region "validation"
        If tmp Then
            For Each db As TMSdb In TMSset.TMSdbs
                tmp = db.IsValid
                If tmp = False Then
                    Exit For
                End If
            Next

        End If
        If tmp = False Then
            Mess = " Please correct errors before saving !"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
            Return
        Else
            Try
                ' A failed save returns here, so the account and department checks below never run
                ' on unsaved settings.
                TMSset.Save()
            Catch ex As Exception
                Mess = "Error detected: " + ex.Message.ToString
                MessageBox.Show(Mess, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try

        End If

#End Region

#Region "Bad Account/Dept"
        ' ExCopy marks an existing but unusable bad account, Corrected marks at least one database
        ' missing the account or department, and LstSec with CountSec collects those databases.
        Dim Copied As Boolean = False
        Dim ExCopy As Boolean = False
        Dim IsMan As Boolean = False
        Dim IsInAct As Boolean = False
        Dim diff As Boolean = False
        Dim Corrected As Boolean = False
        Dim LstSec() As Security = Nothing
        Dim CountSec As Integer = 0
        ' These templates are read from the connection that is current before the loop, which
        ' LoadTMS set to the first active database; they are used both for comparison and for
        ' copying.
        Dim CheckAct As Accounts = Accounts.Create(TMSset.BadCallAcc)
        Dim CheckDept As Department = Department.Create(TMSset.BadDeptName)
        For Each tms As TMSdb In TMSset.TMSdbs
            If tms.isActive Then
                Copied = False
                For Each ThisSec As Security In GMGlobal.Instance.SecList
                    If ThisSec.DBname = tms.DBname Then
                        ' A database whose connection string is already the current GM2 connection
                        ' is skipped, so the template source is never checked against itself;
                        ' otherwise the shared connection and ThisSec are switched to it.
                        If Not _Settings.DBgm2Conn() = ThisSec.ConnectionString Then
                            _Settings.DBconnGM2(ThisSec.ConnectionString)
                            GMGlobal.Instance.ThisSec = ThisSec
                            Dim tmpAcc As Accounts = Accounts.Create(TMSset.BadCallAcc)
                            If Not tmpAcc.Exist Then
                                Corrected = True
                                Copied = True
                                ' ReDim Preserve grows the array by one per listed database: the
                                ' first addition creates LstSec(0) and leaves CountSec at 1.
                                ReDim Preserve LstSec(CountSec)
                                LstSec(CountSec) = ThisSec
                                CountSec += 1
                                ' Leaving after a missing account skips the department check for
                                ' that database; the copy step tests both again anyway.
                                Exit For
                            ElseIf tmpAcc.ManAccount = "N" Then
                                IsMan = True
                                ExCopy = True
                            End If
                            If tmpAcc.Inactive = "Y" Then
                                IsInAct = True
                                ExCopy = True
                            End If
                            If tmpAcc.AccountHolder <> CheckAct.AccountHolder Then
                                diff = True
                                ExCopy = True
                            End If

                            ' Copied is reset for each database, so every database that is not
                            ' yet listed also gets the department check.
                            If Not Copied Then
                                Dim tmpDept As Department = Department.Create(TMSset.BadDeptName)
                                If Not tmpDept.Exist Then
                                    Corrected = True
                                    Copied = True
                                    ReDim Preserve LstSec(CountSec)
                                    LstSec(CountSec) = ThisSec
                                    CountSec += 1
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                    ' Once the database is listed, the scan of the security list stops.
                    If Copied Then Exit For
                Next
            End If
        Next


        Dim SuccCopy As Boolean = False
        Mess = "The Bad Call account/Department does not exist in all the active databases." & vbCrLf & "Select <OK> to create them"
        ' Only shown when at least one database was listed; Cancel leaves SuccCopy False.
        If Corrected Then
            ' The prompt always offers OK and Cancel.
            Result = MessageBox.Show(Mess, Caption, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If Result = DialogResult.OK Then
                ' For each listed database, the connection is switched and only the missing
                ' records are created, the account with a zero balance and the management flag
                ' set. The shared connection stays on the last database afterwards.
                For Each sec As Security In LstSec
                    _Settings.DBconnGM2(sec.ConnectionString)
                    GMGlobal.Instance.ThisSec = sec
                    Dim tmpAcct As Accounts = Accounts.Create(TMSset.BadCallAcc)
                    If Not tmpAcct.Exist Then
                        tmpAcct.CopyIn(CheckAct)
                        tmpAcct.Balance = 0
                        tmpAcct.bManAccount = True
                        tmpAcct.Save()
                    End If
                    Dim tmpDept As Department = Department.Create(TMSset.BadDeptName)
                    If Not tmpDept.Exist Then
                        tmpDept.CopyIn(CheckDept)
                        tmpDept.Save()
                    End If
                Next
                SuccCopy = True
            End If
        End If
        ' Reached with Corrected True and SuccCopy False only when the user cancelled the prompt.
        If Corrected And (Not SuccCopy) Then
            Mess = "Settings have been saved, but some database(s) do not have the required Bad Call Account/Department for this interface to work!" & vbCrLf & "Please correct."
        Else
            Mess = "Settings have been saved successfuly."
        End If
        MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Information)
        Mess = ""
        ' The flags gather over all active databases, so the message does not say which database
        ' is affected; when diff is False the text starts with a line break.
        If ExCopy Then
            If diff Then
                Mess = "Bad Account in other database Already Exists, and cannot be used!"
            End If
            If IsInAct Then
                Mess += vbCrLf & "BadAccount in other database is not ACTIVE."
            End If
            If IsMan Then
                Mess += vbCrLf & "Bad Account in other database is NOT a Management Account"
            End If
            Mess += vbCrLf & " Please correct before initiating TMS interface !"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
        End If
#End Region

    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            ' With an empty defCommonDir the dialog keeps its previous FileName, so it opens in
            ' the folder of the last choice.
            If TMSset.defCommonDir = "" Then
            Else
                ofd.FileName = TMSset.defCommonDir
            End If
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(ofd.FileName)
            ' Allows a path that does not yet exist to be chosen.
            ofd.CheckFileExists = False
            ofd.AutoUpgradeEnabled = True
            ' On Cancel nothing is written back.
            If ofd.ShowDialog() <> DialogResult.OK Then Return
            DefCommonDirTextBox.Text = ofd.FileName
            TMSset.defCommonDir = ofd.FileName  'update this property 
        Catch ex As Exception
            Mess = "Error detected: " + ex.Message.ToString
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether any local TCP listener, or failing that any UDP listener, uses GMPort. Only
    ''' listening sockets are counted, not established connections. For example, with GMPort 5000
    ''' and a TCP listener on 5000, the UDP scan is skipped and "ALREADY in use" is shown.
    ''' </summary>
    Private Sub btnSockCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSockCheck.Click
        'Retrieves an object that provides information about the Internet protocol (IP) ptroperties of the local computer.
        Dim properties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()

        Dim tmp As Boolean = False



        'Retrieves a list of TCP listeners.
        Dim tcpEndPoints() As IPEndPoint = properties.GetActiveTcpListeners()
        For Each tcpEndPoint As IPEndPoint In tcpEndPoints
            If tcpEndPoint.Port = TMSset.GMPort Then
                tmp = True
            End If
        Next tcpEndPoint

        'Retrieves a list of UDP listeners.
        If tmp = False Then                 'only check UDP sockets if cannot see TCP sockets
            tcpEndPoints = properties.GetActiveUdpListeners()
            For Each tcpEndPoint2 As IPEndPoint In tcpEndPoints
                If tcpEndPoint2.Port = TMSset.GMPort Then
                    tmp = True
                End If
            Next tcpEndPoint2
        End If

        If tmp Then
            Mess = "Socket " & TMSset.GMPort.ToString & " is ALREADY in use."
        Else
            Mess = "Socket " & TMSset.GMPort.ToString & " is NOT in use."
        End If
        Buttons = MessageBoxButtons.OK
        MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Information)


    End Sub
    Private Sub DefConnComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefConnComboBox.SelectedIndexChanged
        Try
            ' The selected enum name with underscores removed must equal a tab page name, so "A_B"
            ' selects tab "AB"; SelectTab throws when no tab matches, and that error is ignored.
            If DefConnComboBox.SelectedValue IsNot Nothing Then
                TControl.SelectTab(DefConnComboBox.SelectedValue.ToString.Replace("_", ""))
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim InterfaceLoc As String = "GMtmsInterface.exe"
        ' The interface program is looked for next to this application's executable.
        Dim Temp As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, InterfaceLoc)
        Dim filenm As System.IO.FileInfo = New System.IO.FileInfo(Temp)
        If filenm.Exists Then
            ' The argument is " /TMS" followed by the id, for example " /TMS2"; End then closes
            ' this program at once, so edits not yet saved are dropped.
            System.Diagnostics.Process.Start(Temp.ToString, " /TMS" & TMSid)
            End
        Else
            Mess = "Interface program not found. (GMtmsInterface.exe)"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Error)
        End If

    End Sub
    Private Sub cbTMSinterfaceID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTMSinterfaceID.SelectedIndexChanged
        ' Non-numeric text resets the selection to the first entry and loads that entry's number
        ' instead.
        If IsNumeric(cbTMSinterfaceID.Text) Then
            Dim tmp As Integer = CInt(cbTMSinterfaceID.Text)
            LoadTMS(CInt(cbTMSinterfaceID.Text))
        Else
            cbTMSinterfaceID.SelectedIndex = 0
            LoadTMS(CInt(cbTMSinterfaceID.Text))
        End If
    End Sub


#End Region

#Region "functions"
    ''' <summary>
    ''' Loads the settings for one interface id and reconciles them with GMGlobal.Instance.SecList,
    ''' then rebinds the form. Any exception is swallowed, so the form keeps whatever bindings it
    ''' had before the failing step.
    ''' </summary>
    Private Sub LoadTMS(ByVal inTMSid As Integer)
        Try
            TMSset = Midas.Create(inTMSid)
            TMSid = inTMSid

            'make sure that the TMS table has all GM database from the security table
            Dim tmp As Boolean = False
            For Each sec As Security In GMGlobal.Instance.SecList
                tmp = False
                For Each db As TMSdb In TMSset.TMSdbs
                    If db.DBname = sec.DBname Then
                        tmp = True
                        Exit For
                    End If
                Next
                If Not tmp Then
                    ' New entries get ids above the current maximum: with maxDBid 3 and two
                    ' missing databases they get 4 and 5, and they start inactive.
                    TMSset.TMSdbs.maxDBid += 1
                    Dim tmstmp As TMSdb = TMSdb.Create(TMSid, TMSset.TMSdbs.maxDBid)
                    tmstmp.DBname = sec.DBname
                    tmstmp.ConnString = sec.ConnectionString
                    tmstmp.isActive = False
                    tmstmp.CompName = sec.LongName
                    TMSset.TMSdbs.Add(tmstmp)
                End If
            Next

            'check to make sure that all TMS databases exist in GMGlobal.Instnace.SecList
            Dim templist As IList(Of TMSdb) = New List(Of TMSdb)
            ' Removals are gathered in templist and applied afterwards, because removing items
            ' from a collection inside its own For Each breaks the enumeration; each one is saved
            ' as inactive before it leaves the list.
            For Each db As TMSdb In TMSset.TMSdbs
                tmp = False
                For Each sec As Security In GMGlobal.Instance.SecList
                    If db.DBname = sec.DBname Then
                        tmp = True
                        Exit For
                    End If
                Next
                If Not tmp Then
                    db.isActive = False
                    db.Save()
                    templist.Add(db)
                End If
            Next
            For Each db As TMSdb In templist
                TMSset.TMSdbs.Remove(db)
            Next

            '   If no database is active in TMS interface
            Dim yescheck As Boolean = False
            For Each db As TMSdb In TMSset.TMSdbs
                If db.isActive Then
                    yescheck = True
                    Exit For
                End If
            Next
            ' With no active database, the first entry is activated in memory only; it is stored
            ' when the user saves.
            If Not yescheck Then
                TMSset.TMSdbs(0).isActive = True
            End If
            'If a database is active, change GMGlobal.Instance.ThisSec to that database
            For Each db As TMSdb In TMSset.TMSdbs
                If db.isActive Then
                    For Each sec As Security In GMGlobal.Instance.SecList
                        If sec.DBname = db.DBname Then
                            _Settings.DBconnGM2(sec.ConnectionString)
                            GMGlobal.Instance.ThisSec = sec
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            ' Users are loaded after the connection switch, so they come from the active database.
            GMGlobal.Instance.Users = Users.Create("EOD")


            lblIP.Text = "(This Computers IP Address is: " & GMGlobal.Instance.thisIPaddress & " )"
            ' These lists feed the combo boxes whose SelectedValue bindings were given name
            ' conversion in the Load handler.
            TypeListBindingSource.DataSource = TypeList.Create(TypeList.TypeEnum.GMdefType)
            TypeListBindingSource1.DataSource = TypeList.Create(TypeList.TypeEnum.GMdefConnType)
            TypeListBindingSource2.DataSource = TypeList.Create(TypeList.TypeEnum.serBAUD)
            TypeListBindingSource3.DataSource = TypeList.Create(TypeList.TypeEnum.serDATA)
            TypeListBindingSource4.DataSource = TypeList.Create(TypeList.TypeEnum.serSTOP)
            TypeListBindingSource5.DataSource = TypeList.Create(TypeList.TypeEnum.serPARITY)
            TypeListBindingSource6.DataSource = TypeList.Create(TypeList.TypeEnum.serHAND)
            TypeListBindingSource7.DataSource = TypeList.Create(TypeList.TypeEnum.BadCallAcc)
            TypeListBindingSource8.DataSource = TypeList.Create(TypeList.TypeEnum.serCOM)
            TypeListBindingSource9.DataSource = TypeList.Create(TypeList.TypeEnum.BadDeptName)

            ' Bindings are set last so the controls show the reconciled database list.
            TMSdbListBindingSource.DataSource = TMSset.TMSdbs
            MidasBindingSource.DataSource = TMSset

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
