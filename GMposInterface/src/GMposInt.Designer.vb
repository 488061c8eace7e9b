<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GMposInt
    Inherits GMcommon.GMIIbase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GMposInt))
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbIP = New System.Windows.Forms.TextBox
        Me.tbSocket = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbRes = New System.Windows.Forms.TextBox
        Me.cbTest = New System.Windows.Forms.CheckBox
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnViewResults = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblVer = New System.Windows.Forms.Label
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "IP address"
        '
        'tbIP
        '
        Me.tbIP.Location = New System.Drawing.Point(79, 6)
        Me.tbIP.Name = "tbIP"
        Me.tbIP.ReadOnly = True
        Me.tbIP.Size = New System.Drawing.Size(111, 20)
        Me.tbIP.TabIndex = 7
        Me.tbIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbSocket
        '
        Me.tbSocket.Location = New System.Drawing.Point(79, 32)
        Me.tbSocket.Name = "tbSocket"
        Me.tbSocket.ReadOnly = True
        Me.tbSocket.Size = New System.Drawing.Size(41, 20)
        Me.tbSocket.TabIndex = 6
        Me.tbSocket.Text = "2334"
        Me.tbSocket.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Socket No"
        '
        'tbRes
        '
        Me.tbRes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbRes.Location = New System.Drawing.Point(0, 64)
        Me.tbRes.Multiline = True
        Me.tbRes.Name = "tbRes"
        Me.tbRes.Size = New System.Drawing.Size(334, 74)
        Me.tbRes.TabIndex = 9
        '
        'cbTest
        '
        Me.cbTest.AutoSize = True
        Me.cbTest.Location = New System.Drawing.Point(143, 34)
        Me.cbTest.Name = "cbTest"
        Me.cbTest.Size = New System.Drawing.Size(47, 17)
        Me.cbTest.TabIndex = 10
        Me.cbTest.Text = "Test"
        Me.cbTest.UseVisualStyleBackColor = True
        '
        'NotifyIcon
        '
        Me.NotifyIcon.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon.Text = "GM POS"
        Me.NotifyIcon.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(104, 48)
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ShowToolStripMenuItem.Text = "Show"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'btnViewResults
        '
        Me.btnViewResults.BackColor = System.Drawing.Color.Gold
        Me.btnViewResults.Location = New System.Drawing.Point(196, 32)
        Me.btnViewResults.Name = "btnViewResults"
        Me.btnViewResults.Size = New System.Drawing.Size(75, 23)
        Me.btnViewResults.TabIndex = 11
        Me.btnViewResults.Text = "Test Results"
        Me.ToolTip1.SetToolTip(Me.btnViewResults, "View the test results")
        Me.btnViewResults.UseVisualStyleBackColor = False
        Me.btnViewResults.Visible = False
        '
        'lblVer
        '
        Me.lblVer.AutoSize = True
        Me.lblVer.Location = New System.Drawing.Point(230, 6)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(41, 13)
        Me.lblVer.TabIndex = 12
        Me.lblVer.Text = "version"
        '
        'GMposInt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ClientSize = New System.Drawing.Size(335, 138)
        Me.Controls.Add(Me.btnViewResults)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.cbTest)
        Me.Controls.Add(Me.tbRes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbIP)
        Me.Controls.Add(Me.tbSocket)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GMposInt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guest Manager POS interface"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbIP As System.Windows.Forms.TextBox
    Friend WithEvents tbSocket As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbRes As System.Windows.Forms.TextBox
    Friend WithEvents cbTest As System.Windows.Forms.CheckBox
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewResults As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblVer As System.Windows.Forms.Label

End Class
