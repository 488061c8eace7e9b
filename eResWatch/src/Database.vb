' A dialog that lets the user edit, test and save a SQL Server connection string, with all three
' steps sharing one connection string builder. Load fills the fields from the stored "Connection"
' setting or from defaults. Test checks the fields, rebuilds the builder from them and tries to
' open a connection, showing the result in a label. Save hands the builder's string to
' Sing.Instance, writes it to a file beside the executable and closes the form.
Imports System.Data.SqlClient
Public Class Database
    ''' <summary>
    ''' Whatever this builder holds when Save is clicked is what gets stored: the loaded setting, or
    ''' the string from the last Test that passed field checks.
    ''' </summary>
    Dim bldr As New SqlConnectionStringBuilder
    Private Sub TestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestButton.Click
        Dim errFound As Boolean = False
        Dim msg As String = "Must be a value"
        lblTest.Visible = False
        errProv.Clear()
        ' Every empty required field is flagged before anything is built, so the user sees all the
        ' problems from one click.
        If ServerNameTextBox.Text = "" Then
            errProv.SetError(ServerNameTextBox, msg.ToString)
            errFound = True
        End If
        If DBNameTextBox.Text = "" Then
            errProv.SetError(DBNameTextBox, msg.ToString)
            errFound = True
        End If
        ' User ID and password are only required when integrated security is unchecked.
        If ISCheckBox.Checked = False Then
            If UserIDTextBox.Text = "" Then
                errProv.SetError(UserIDTextBox, "Must be specified for SQL server Authentication")
                errFound = True
            End If
            If PasswordTextBox.Text = "" Then
                errProv.SetError(PasswordTextBox, "Must be specified for SQL server Authentication")
                errFound = True
            End If
        End If
        If errFound = False Then
            ' Clearing removes keys left from a loaded string. The builder is rebuilt even when
            ' the open below fails, so Save can still store a string that did not connect.
            bldr.Clear()
            bldr.DataSource = ServerNameTextBox.Text.ToUpper.ToString
            bldr.IntegratedSecurity = ISCheckBox.Checked
            bldr.InitialCatalog = DBNameTextBox.Text
            bldr.Pooling = PoolingCheckBox.Checked
            If ISCheckBox.Checked = False Then
                bldr.UserID = UserIDTextBox.Text
                bldr.Password = PasswordTextBox.Text
            End If
            ' ConnectTimeout is in seconds. The saved string keeps 2000, but the test below
            ' opens with the default timeout so the form does not wait that long.
            bldr.ConnectTimeout = 2000
            ' Working on a copy means removing the timeout here leaves the saved value of 2000 in
            ' bldr.
            Dim testBldr As New SqlConnectionStringBuilder(bldr.ConnectionString)
            testBldr.Remove("Connect Timeout")
            Dim cn As New SqlConnection
            cn = New SqlConnection(testBldr.ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            Try
                cn.Open()
                Dim clientid As String = cn.WorkstationId.ToString
                cn.Close()
                lblTest.BackColor = Drawing.Color.GreenYellow
                lblTest.Text = "SUCCESS"
                ToolTip1.SetToolTip(lblTest, "")
            Catch ex As Exception
                lblTest.BackColor = Drawing.Color.Red
                lblTest.Text = "FAILED"
                ToolTip1.SetToolTip(lblTest, ex.Message)
            End Try
            Cursor.Current = Cursors.Default
        End If
        lblTest.Visible = True
    End Sub

    Private Sub Database_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An empty setting means nothing was stored, so the form defaults to this machine with
        ' integrated security.
        Dim cs As String = GetSetting("eResWatch", "DB", "Connection", "")
        If cs = String.Empty Then
            ServerNameTextBox.Text = Environment.MachineName.ToString
            DBNameTextBox.Text = "BririRoRes"
            UserIDTextBox.Text = ""
            PasswordTextBox.Text = ""
            PoolingCheckBox.Checked = False
            ISCheckBox.Checked = True
        Else
            bldr.ConnectionString = cs
            ServerNameTextBox.Text = bldr.DataSource.ToString
            DBNameTextBox.Text = bldr.InitialCatalog.ToString
            UserIDTextBox.Text = bldr.UserID.ToString
            PasswordTextBox.Text = bldr.Password.ToString
            PoolingCheckBox.Checked = bldr.Pooling
            ISCheckBox.Checked = bldr.IntegratedSecurity
        End If
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Dim cs As String = bldr.ConnectionString.ToString
        ' The string is only empty if nothing was loaded and no Test has passed field checks; in
        ' that case the form stays open.
        If cs = String.Empty Then
            Exit Sub
        End If
        Sing.Instance.sConn = cs
        Dim fnm As String = Application.StartupPath.ToString & "\DTTR.DB"
        Try
            ' Passing False overwrites any earlier file rather than appending to it.
            My.Computer.FileSystem.WriteAllText(fnm.ToString, cs.ToString, False)
        Catch ex As Exception
            MessageBox.Show("Failed to save to disk: " & ex.Message.ToString)
        End Try
        Me.Close()
    End Sub

    Private Sub lblTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTest.Click
        ' This shows Test's exception message, or an empty box after a success.
        MessageBox.Show(ToolTip1.GetToolTip(lblTest).ToString)
    End Sub
End Class
