<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GMtmsInt
    Inherits GMcommon.GMIIbase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GMtmsInt))
        Me.serialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.ni = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MidasTAB = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblMan3000File = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.lblMStelFile = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.lblMidasPort = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblMidasIP = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.lblTNGFile = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnResync = New System.Windows.Forms.Button
        Me.lblGMport = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblGMIP = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btmRoomStatus = New System.Windows.Forms.Button
        Me.btnSentToMidas = New System.Windows.Forms.Button
        Me.btnRecMidas = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnShowGMQueue = New System.Windows.Forms.Button
        Me.txtBox = New System.Windows.Forms.TextBox
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrTMS = New System.Windows.Forms.Timer(Me.components)
        Me.tmrGM = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tbCalls = New System.Windows.Forms.TextBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MidasTAB.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'ni
        '
        Me.ni.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ni.Text = "NotifyIcon1"
        Me.ni.Visible = True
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
        'MidasTAB
        '
        Me.MidasTAB.Controls.Add(Me.TabPage1)
        Me.MidasTAB.Controls.Add(Me.TabPage2)
        Me.MidasTAB.Location = New System.Drawing.Point(0, 3)
        Me.MidasTAB.Name = "MidasTAB"
        Me.MidasTAB.SelectedIndex = 0
        Me.MidasTAB.Size = New System.Drawing.Size(500, 144)
        Me.MidasTAB.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage1.Controls.Add(Me.TabControl1)
        Me.TabPage1.Controls.Add(Me.btnResync)
        Me.TabPage1.Controls.Add(Me.lblGMport)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.lblGMIP)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(492, 118)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TMS Param"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(6, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(273, 112)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage3.Controls.Add(Me.lblMan3000File)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(265, 86)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Man3000"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lblMan3000File
        '
        Me.lblMan3000File.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMan3000File.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblMan3000File.Location = New System.Drawing.Point(25, 28)
        Me.lblMan3000File.Name = "lblMan3000File"
        Me.lblMan3000File.Size = New System.Drawing.Size(201, 41)
        Me.lblMan3000File.TabIndex = 7
        Me.lblMan3000File.Text = "127.0.0.1"
        Me.lblMan3000File.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label8.Location = New System.Drawing.Point(22, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Common TMS file"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage4.Controls.Add(Me.lblMStelFile)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(265, 86)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "MStel"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'lblMStelFile
        '
        Me.lblMStelFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMStelFile.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblMStelFile.Location = New System.Drawing.Point(22, 27)
        Me.lblMStelFile.Name = "lblMStelFile"
        Me.lblMStelFile.Size = New System.Drawing.Size(201, 41)
        Me.lblMStelFile.TabIndex = 9
        Me.lblMStelFile.Text = "127.0.0.1"
        Me.lblMStelFile.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label10.Location = New System.Drawing.Point(19, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Common TMS file"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage5.Controls.Add(Me.lblMidasPort)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.lblMidasIP)
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(265, 86)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "Midas TCP"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lblMidasPort
        '
        Me.lblMidasPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMidasPort.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblMidasPort.Location = New System.Drawing.Point(86, 49)
        Me.lblMidasPort.Name = "lblMidasPort"
        Me.lblMidasPort.Size = New System.Drawing.Size(97, 17)
        Me.lblMidasPort.TabIndex = 7
        Me.lblMidasPort.Text = "2302"
        Me.lblMidasPort.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label3.Location = New System.Drawing.Point(20, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Midas Port"
        '
        'lblMidasIP
        '
        Me.lblMidasIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMidasIP.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblMidasIP.Location = New System.Drawing.Point(86, 21)
        Me.lblMidasIP.Name = "lblMidasIP"
        Me.lblMidasIP.Size = New System.Drawing.Size(97, 17)
        Me.lblMidasIP.TabIndex = 5
        Me.lblMidasIP.Text = "127.0.0.1"
        Me.lblMidasIP.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(20, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "IP of Midas"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(265, 86)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "Midas Serial"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.lblTNGFile)
        Me.TabPage7.Controls.Add(Me.Label5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(265, 86)
        Me.TabPage7.TabIndex = 4
        Me.TabPage7.Text = "TNG file"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'lblTNGFile
        '
        Me.lblTNGFile.BackColor = System.Drawing.Color.CornflowerBlue
        Me.lblTNGFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTNGFile.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblTNGFile.Location = New System.Drawing.Point(33, 30)
        Me.lblTNGFile.Name = "lblTNGFile"
        Me.lblTNGFile.Size = New System.Drawing.Size(201, 41)
        Me.lblTNGFile.TabIndex = 9
        Me.lblTNGFile.Text = "127.0.0.1"
        Me.lblTNGFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label5.Location = New System.Drawing.Point(30, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Common TMS file"
        '
        'btnResync
        '
        Me.btnResync.BackColor = System.Drawing.Color.Yellow
        Me.btnResync.Location = New System.Drawing.Point(372, 88)
        Me.btnResync.Name = "btnResync"
        Me.btnResync.Size = New System.Drawing.Size(98, 23)
        Me.btnResync.TabIndex = 8
        Me.btnResync.Text = "ReSync Rooms"
        Me.btnResync.UseVisualStyleBackColor = False
        '
        'lblGMport
        '
        Me.lblGMport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGMport.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblGMport.Location = New System.Drawing.Point(372, 56)
        Me.lblGMport.Name = "lblGMport"
        Me.lblGMport.Size = New System.Drawing.Size(98, 14)
        Me.lblGMport.TabIndex = 7
        Me.lblGMport.Text = "2302"
        Me.lblGMport.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label4.Location = New System.Drawing.Point(285, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "GM Port"
        '
        'lblGMIP
        '
        Me.lblGMIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGMIP.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblGMIP.Location = New System.Drawing.Point(372, 28)
        Me.lblGMIP.Name = "lblGMIP"
        Me.lblGMIP.Size = New System.Drawing.Size(98, 16)
        Me.lblGMIP.TabIndex = 5
        Me.lblGMIP.Text = "127.0.0.1"
        Me.lblGMIP.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label6.Location = New System.Drawing.Point(285, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "IP of GM server"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage2.Controls.Add(Me.btmRoomStatus)
        Me.TabPage2.Controls.Add(Me.btnSentToMidas)
        Me.TabPage2.Controls.Add(Me.btnRecMidas)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.btnShowGMQueue)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(492, 118)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Options"
        '
        'btmRoomStatus
        '
        Me.btmRoomStatus.BackColor = System.Drawing.Color.Yellow
        Me.btmRoomStatus.Location = New System.Drawing.Point(11, 48)
        Me.btmRoomStatus.Name = "btmRoomStatus"
        Me.btmRoomStatus.Size = New System.Drawing.Size(128, 23)
        Me.btmRoomStatus.TabIndex = 6
        Me.btmRoomStatus.Text = "Room Status"
        Me.btmRoomStatus.UseVisualStyleBackColor = False
        '
        'btnSentToMidas
        '
        Me.btnSentToMidas.BackColor = System.Drawing.Color.Yellow
        Me.btnSentToMidas.Location = New System.Drawing.Point(181, 77)
        Me.btnSentToMidas.Name = "btnSentToMidas"
        Me.btnSentToMidas.Size = New System.Drawing.Size(128, 23)
        Me.btnSentToMidas.TabIndex = 5
        Me.btnSentToMidas.Text = "To be Sent"
        Me.btnSentToMidas.UseVisualStyleBackColor = False
        '
        'btnRecMidas
        '
        Me.btnRecMidas.BackColor = System.Drawing.Color.Yellow
        Me.btnRecMidas.Location = New System.Drawing.Point(181, 48)
        Me.btnRecMidas.Name = "btnRecMidas"
        Me.btnRecMidas.Size = New System.Drawing.Size(128, 23)
        Me.btnRecMidas.TabIndex = 4
        Me.btnRecMidas.Text = "Received from TMS"
        Me.btnRecMidas.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label7.Location = New System.Drawing.Point(178, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(131, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Show Messages in Queue"
        '
        'btnShowGMQueue
        '
        Me.btnShowGMQueue.BackColor = System.Drawing.Color.Yellow
        Me.btnShowGMQueue.Location = New System.Drawing.Point(181, 19)
        Me.btnShowGMQueue.Name = "btnShowGMQueue"
        Me.btnShowGMQueue.Size = New System.Drawing.Size(128, 23)
        Me.btnShowGMQueue.TabIndex = 2
        Me.btnShowGMQueue.Text = "Received from GM"
        Me.btnShowGMQueue.UseVisualStyleBackColor = False
        '
        'txtBox
        '
        Me.txtBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtBox.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBox.Location = New System.Drawing.Point(0, -1)
        Me.txtBox.Multiline = True
        Me.txtBox.Name = "txtBox"
        Me.txtBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBox.Size = New System.Drawing.Size(498, 72)
        Me.txtBox.TabIndex = 3
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem1, Me.ExitToolStripMenuItem1})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(104, 48)
        '
        'ShowToolStripMenuItem1
        '
        Me.ShowToolStripMenuItem1.Name = "ShowToolStripMenuItem1"
        Me.ShowToolStripMenuItem1.Size = New System.Drawing.Size(103, 22)
        Me.ShowToolStripMenuItem1.Text = "Show"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem1.Text = "E&xit"
        '
        'tbCalls
        '
        Me.tbCalls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbCalls.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCalls.Location = New System.Drawing.Point(0, 0)
        Me.tbCalls.Multiline = True
        Me.tbCalls.Name = "tbCalls"
        Me.tbCalls.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbCalls.Size = New System.Drawing.Size(498, 163)
        Me.tbCalls.TabIndex = 4
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 149)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbCalls)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtBox)
        Me.SplitContainer1.Size = New System.Drawing.Size(500, 244)
        Me.SplitContainer1.SplitterDistance = 166
        Me.SplitContainer1.TabIndex = 10
        '
        'GMtmsInt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 392)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MidasTAB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GMtmsInt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guest Manager TMS interface"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MidasTAB.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents serialPort As System.IO.Ports.SerialPort
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents ni As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MidasTAB As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents btnResync As System.Windows.Forms.Button
    Friend WithEvents lblGMport As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblGMIP As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btmRoomStatus As System.Windows.Forms.Button
    Friend WithEvents btnSentToMidas As System.Windows.Forms.Button
    Friend WithEvents btnRecMidas As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnShowGMQueue As System.Windows.Forms.Button
    Friend WithEvents txtBox As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents lblMan3000File As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblMStelFile As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblMidasPort As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMidasIP As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrTMS As System.Windows.Forms.Timer
    Friend WithEvents tmrGM As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents lblTNGFile As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tbCalls As System.Windows.Forms.TextBox

End Class
