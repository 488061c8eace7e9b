' An MDI parent window that opens log viewer and database child forms, arranges them, and shows or
' hides its tool and status bars. On load it records the working directory on the shared Sing
' instance and then checks the database, so the status bar shows whether the server is reachable
' before any child form opens. The connection string is shared through Sing.Instance.sConn, which
' the check fills in when it is empty.
Imports System.Data.SqlClient

Public Class eResWatch
    Private m_ChildFormNumber As Integer
    ''' <summary>
    ''' Builder kept as form state and reused by TestConnection; in the saved-string branch it is
    ''' reloaded from the stored string.
    ''' </summary>
    Dim bldr As New SqlConnectionStringBuilder()
    ''' <summary>
    ''' Set by TestConnection: True only when Open succeeded, False when it threw.
    ''' </summary>
    Dim bConnected As Boolean
    Dim bMDI As Boolean = True
    Dim sSql As String = String.Empty
    Dim bAdvanced As Boolean = False

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripMenuItem.Click
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem.Click
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click
    End Sub


    ''' <summary>
    ''' Visibility follows the item's Checked state as it stands after the click, so the bar matches
    ''' the menu tick.
    ''' </summary>
    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub LogViewerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LogViewerToolStripMenuItem.Click
        ' Each click builds a new instance, so several log viewers can be open at once.
        Dim frmLogView As New LogView
        frmLogView.MdiParent = Me
        frmLogView.Show()
    End Sub
    Private Sub DBToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DBToolStripMenuItem.Click
        Dim frmDatabase As New Database
        frmDatabase.MdiParent = Me
        frmDatabase.Show()
    End Sub

    Private Sub eResWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before TestConnection.
        Sing.Instance.sDBdir = My.Computer.FileSystem.CurrentDirectory.ToString
        Call TestConnection()
    End Sub
    ''' <summary>
    ''' Opens and closes one connection to see if the database is reachable, sets bConnected and
    ''' reports the outcome in the status bar. With no saved string it tries this machine's server,
    ''' catalog BririRoRes, with Windows authentication.
    ''' </summary>
    Private Sub TestConnection()
        Cursor.Current = Cursors.WaitCursor
        Dim sConn As String = Sing.Instance.sConn.ToString
        If sConn = "" Then
            ToolStripStatusLabel.Text = "No Database specified"
            bldr.DataSource = Environment.MachineName.ToString
            bldr.InitialCatalog = "BririRoRes"
            bldr.IntegratedSecurity = True
            ToolStripStatusLabel.Text = "Server:" & bldr.DataSource
            Dim oConn As New SqlConnection
            oConn = New SqlConnection(bldr.ConnectionString.ToString)
            Try
                oConn.Open()
                ToolStripStatusLabel.Text = ToolStripStatusLabel.Text & " (Connected)"
                ' The built string is stored only after a successful open, so the next check takes
                ' the saved-string branch; after a failure sConn stays empty and the local default
                ' is tried again.
                Sing.Instance.sConn = bldr.ConnectionString.ToString
                oConn.Close()
                bConnected = True
            Catch ex As Exception
                ' The error text is appended to the "Server:" text set above, so the bar names the
                ' server alongside the reason.
                ToolStripStatusLabel.Text = ToolStripStatusLabel.Text.ToString & " (NOT Connected) [" & ex.Message.ToString & "]"
                bConnected = False
            Finally
                ' Close runs here as well so the connection is released whether Open succeeded or
                ' threw; calling Close again after the Try's own Close does nothing more.
                oConn.Close()
            End Try
        Else
            ' Loading the saved string into bldr is what lets DataSource be read back for the
            ' status text.
            bldr.ConnectionString = sConn
            ToolStripStatusLabel.Text = "Server:" & bldr.DataSource
            ' The saved string keeps Connect Timeout 2000 (seconds); the test opens with the
            ' default timeout so the start does not wait that long.
            Dim testBldr As New SqlConnectionStringBuilder(bldr.ConnectionString)
            ' Only the copy loses the key; bldr and the string stored on Sing keep their original
            ' timeout.
            testBldr.Remove("Connect Timeout")
            Dim oConn As New SqlConnection
            oConn = New SqlConnection(testBldr.ConnectionString)
            Try
                oConn.Open()
                ToolStripStatusLabel.Text = ToolStripStatusLabel.Text & " (Connected)"
                oConn.Close()
                bConnected = True
            Catch ex As Exception
                ToolStripStatusLabel.Text = ToolStripStatusLabel.Text.ToString & " (NOT Connected) [" & ex.Message.ToString & "]"
                bConnected = False
            Finally
                oConn.Close()
            End Try
        End If
        ' The wait cursor set at entry is restored whichever branch ran and whether the open
        ' succeeded or failed.
        Cursor.Current = Cursors.Default
    End Sub
End Class
