Imports BRADEFEN

''' <summary>
''' Form for configuring the SQL Server connection. It tests the connection to the GM2master
''' catalog, lets the user pick databases from the server into a security list, and writes the
''' master, release and per-database connection strings as encrypted sections.
''' </summary>
Public Class DBsetup
    Dim default1 As String = "<PASSWORD_PART1>"
    ''' <summary>
    ''' This builder is shared by TestConn, SaveMaster, btnSaveDB_Click and Load. Every method
    ''' except Load calls Clear before filling it, so no keyword carries over from an earlier use.
    ''' </summary>
    Dim bldr As New SqlClient.SqlConnectionStringBuilder
    Dim default2 As String = "<PASSWORD_PART2>"
    Dim CN_TCPIP As String = "DBMSSOCN"    ' TCP/IP Sockets Network Library: not set, as Mono's SqlClient (TCP/IP only) rejects the keyword
    Dim CN_NamedPipes As String = "DBNMPNTW"
    Dim CN_Provider As String = "System.Data.SqlClient"

    Private Sub tbSQLserver_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSQLserver.TextChanged

        ' A server name ending in GM, in any case, fills in sa and the joined default password,
        ' then tests the connection. When the case differs, uppercasing the text raises
        ' TextChanged again, so the test can run twice.
        If Me.tbSQLserver.Text.ToUpper.EndsWith("GM") Then
            Me.tbSQLserver.Text = Me.tbSQLserver.Text.ToUpper.ToString
            Me.tbDBUserName.Text = "sa"
            Me.tbDBpassword.Text = default1.ToString + default2.ToString
            TestConn()
        End If

    End Sub
    Private Sub DBsetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With no stored G2M connection the user starts on the server field. Otherwise the fields
        ' are rebuilt from the stored string and tested at once.
        If DBconfig.Instance.G2M Is Nothing Then
            Me.tbSQLserver.Focus()

        Else


            bldr.ConnectionString = DBconfig.Instance.G2M.ConnectionString
            Me.tbSQLserver.Text = bldr.DataSource
            Me.tbDBUserName.Text = bldr.UserID
            Me.tbDBpassword.Text = bldr.Password
            TestConn()
            Try
                ' A failure to bind the list is ignored, so the form still opens.
                Me.SecurityListBindingSource.DataSource = GMGlobal.Instance.SecList
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The connection is always built against GM2master with SQL authentication, taken from the
    ''' three text fields. On success the string is persisted and the security list is loaded. On
    ''' failure only the status label changes.
    ''' </summary>
    Private Sub TestConn()
        bldr.Clear()
        bldr.DataSource = Me.tbSQLserver.Text.ToUpper.ToString
        bldr.IntegratedSecurity = False
        bldr.InitialCatalog = "GM2master"
        bldr.UserID = Me.tbDBUserName.Text
        bldr.Password = Me.tbDBpassword.Text
        bldr.Pooling = True

        Dim conn As New SqlClient.SqlConnection(bldr.ConnectionString)
        Cursor.Current = Cursors.WaitCursor
        Try
            conn.Open()
            ' The value is never used. Reading it after Open only confirms that the connection is
            ' usable.
            Dim test As String = conn.WorkstationId.ToString
            conn.Close()
            Me.lblStatus.Text = "Connected"
            Me.lblStatus.BackColor = Color.Green
            Me.ToolTip1.SetToolTip(Me.lblStatus, "")
            ' The string is saved only after Open succeeded, so a bad server or password is never
            ' stored here.
            _Settings.DBconnG2M((bldr.ConnectionString))
            If DBconfig.Instance.G2M IsNot Nothing Then
                Me.btnDBadd.Visible = True
            End If
            Try
                ' On this workstation's server the master schema and procedures are checked first, as
                ' a GM program's start does there, so that a new master database can be filled.
                If bldr.DataSource.Split("\"c)(0) = GMGlobal.Instance.WrksName.ToUpper Then GMIIbase.CheckGM2master()
                ' DBsetup is no GMIIbase, so nothing else fills the list here: read it from the master.
                If GMGlobal.Instance.SecList Is Nothing Then GMGlobal.Instance.SecList = SecurityList.Create
                ' Errors in the list step are swallowed, so the label can show Connected while the
                ' grid stays empty or stale.
                Me.SecurityListBindingSource.DataSource = GMGlobal.Instance.SecList
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' The exception text goes into the tooltip so the user can see why the connection
            ' failed.
            Me.lblStatus.BackColor = Color.Red
            Me.lblStatus.Text = "NOT Connected"
            Me.ToolTip1.SetToolTip(Me.lblStatus, ex.Message)
            Me.btnDBadd.Visible = False
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        TestConn()

    End Sub

    Private Sub btnDBadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBadd.Click
        ' The button acts in two steps. The first click fills and shows the combo with server
        ' databases not yet in the list. The second click stores the selected one and hides the
        ' combo again.
        If Me.cbDatabases.Visible Then
            If Me.cbDatabases.SelectedItem Is Nothing Then
                Exit Sub
            End If
            Dim secList As SecurityList = TryCast(Me.SecurityListBindingSource.DataSource, SecurityList)
            ' The new entry takes its server and password from the form, not from the stored
            ' master string.
            Dim pSec As security = security.Create(0)
            pSec.Active = "Y"
            pSec.DBname = Me.cbDatabases.SelectedItem.ToString
            pSec.SQLserver = Me.tbSQLserver.Text
            pSec.Password = Me.tbDBpassword.Text
            ' As LoadDatabase does: an unset date is outside SQL Server's datetime and the save failed.
            pSec.TimeToRun = Now
            pSec.Save()
            secList.Add(pSec)
            ' Company names are refreshed after the add, and ResetBindings(False) makes the grid
            ' show the new row.
            secList.GetCompanyNames()
            Me.SecurityListBindingSource.ResetBindings(False)
            Me.cbDatabases.Visible = False
        Else
            Cursor.Current = Cursors.WaitCursor
            Me.cbDatabases.Items.Clear()
            Try
                Dim dbl As DatabaseList = DatabaseList.Create
                Dim secList As SecurityList = TryCast(Me.SecurityListBindingSource.DataSource, SecurityList)
                For Each itm As Database In dbl
                    If Not secList.isFound(itm.name) Then
                        Me.cbDatabases.Items.Add(itm.name)
                    End If

                Next
            Catch ex As Exception

            End Try
            Me.cbDatabases.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Saving rebuilds every DBase section from the list. For example, A flagged and default, B
    ''' flagged, and C unflagged give DBase1 = A and DBase2 = B, while C is not written.
    ''' </summary>
    Private Sub btnSaveDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDB.Click

        Dim secList As SecurityList = TryCast(Me.SecurityListBindingSource.DataSource, SecurityList)
        ' With no list (no connection yet) only the master is saved; the stored databases stay.
        If secList Is Nothing Then SaveMaster() : Exit Sub
        'Clear all connection strings: reset
        Dim x As Integer = 1
        Dim connstring As String
        ' Sections DBase1, DBase2 and so on are removed until the first missing number, with a cap
        ' of 2000 names.
        Do
            connstring = "DBase" + x.ToString
            If DBconfig.Instance.GetConnString(connstring) Is Nothing Then
                Exit Do
            Else
                DBconfig.Instance.RemoveConnectionStringSection(connstring)
            End If
            x += 1
            If x > 2000 Then ' safety check
                Exit Do
            End If
        Loop

        For Each sl As security In secList
        Next
        SaveMaster()
        Dim q As Integer = 0
        Dim dflag As String = String.Empty
        For Each sl As security In secList
            ' The default database is written first as DBase1, and dflag remembers its name so the
            ' next loop skips it.
            If sl.Flag And sl.DefaultDB Then
                bldr.Clear()
                bldr.DataSource = sl.SQLserver
                bldr.IntegratedSecurity = False
                bldr.InitialCatalog = sl.DBname
                bldr.UserID = "sa"
                bldr.Password = sl.Password
                bldr.Pooling = True


                ' With no flagged default, q stays 0, so the first other database still becomes
                ' DBase1.
                q = 1
                DBconfig.Instance.WriteEncryptedConnectionStringSection("DBase" + q.ToString, bldr.ConnectionString.ToString, CN_Provider)
                dflag = sl.DBname
            End If
        Next


        For Each sl As security In secList
            If sl.Flag And Not (sl.DBname = dflag) Then
                bldr.Clear()
                bldr.DataSource = sl.SQLserver
                bldr.IntegratedSecurity = False
                bldr.InitialCatalog = sl.DBname
                bldr.UserID = "sa"
                bldr.Password = sl.Password
                bldr.Pooling = True


                q += 1
                DBconfig.Instance.WriteEncryptedConnectionStringSection("DBase" + q.ToString, bldr.ConnectionString.ToString, CN_Provider)
            End If
        Next

        'clean up security table - remove deleted items
        Dim delsecList As SecurityList = SecurityList.Create
        ' The stored table is read again. Any row whose database name and server pair are not both
        ' in the bound list is deleted through Delete and Save.
        For Each sl As security In delsecList
            Dim found As Boolean = False
            For Each sl1 As security In secList
                If sl.DBname = sl1.DBname And sl.SQLserver = sl1.SQLserver Then
                    found = True
                    Exit For
                End If
            Next
            If Not found Then
                sl.Delete() : sl.Save()
            End If

        Next

    End Sub
    ''' <summary>
    ''' Master and release use the same server and credentials and differ only in catalog. Unlike
    ''' TestConn, the server text is written as typed, without being uppercased.
    ''' </summary>
    Private Sub SaveMaster()


        'Make Connection strings: master and release are special cases.
        bldr.Clear()
        bldr.DataSource = Me.tbSQLserver.Text
        bldr.IntegratedSecurity = False
        bldr.InitialCatalog = "GM2master"

        bldr.UserID = Me.tbDBUserName.Text
        bldr.Password = Me.tbDBpassword.Text
        bldr.Pooling = True


        ' Both sections are written with the SqlClient provider name.
        DBconfig.Instance.WriteEncryptedConnectionStringSection("GM2master", bldr.ConnectionString.ToString, CN_Provider)

        bldr.InitialCatalog = "GM2release"
        DBconfig.Instance.WriteEncryptedConnectionStringSection("GM2release", bldr.ConnectionString.ToString, CN_Provider)


    End Sub


    Private Sub ToolTip1_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup

    End Sub

End Class
