<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogView
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogView))
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.LogId = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.MessTypeTB = New System.Windows.Forms.TextBox
        Me.WebBrowser = New System.Windows.Forms.WebBrowser
        Me.Label3 = New System.Windows.Forms.Label
        Me.DTtb = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.DBidTB = New System.Windows.Forms.TextBox
        Me.BtnUp = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbEcho = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbSeqNo = New System.Windows.Forms.TextBox
        Me.btnPayload = New System.Windows.Forms.Button
        Me.tbType = New System.Windows.Forms.TextBox
        Me.btnSaveLog = New System.Windows.Forms.Button
        Me.btnEnd = New System.Windows.Forms.Button
        Me.tbResNo = New System.Windows.Forms.TextBox
        Me.cbDBid = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkSearch = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        '
        'LogId
        '
        Me.LogId.Location = New System.Drawing.Point(64, 19)
        Me.LogId.Name = "LogId"
        Me.LogId.Size = New System.Drawing.Size(71, 20)
        Me.LogId.TabIndex = 36
        Me.LogId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-1, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Log"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-1, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Mess Type"
        '
        'MessTypeTB
        '
        Me.MessTypeTB.Location = New System.Drawing.Point(64, 39)
        Me.MessTypeTB.Name = "MessTypeTB"
        Me.MessTypeTB.Size = New System.Drawing.Size(157, 20)
        Me.MessTypeTB.TabIndex = 38
        Me.MessTypeTB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WebBrowser
        '
        Me.WebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser.Location = New System.Drawing.Point(2, 92)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(806, 367)
        Me.WebBrowser.TabIndex = 40
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(-1, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Date"
        '
        'DTtb
        '
        Me.DTtb.Location = New System.Drawing.Point(64, 59)
        Me.DTtb.Name = "DTtb"
        Me.DTtb.Size = New System.Drawing.Size(157, 20)
        Me.DTtb.TabIndex = 41
        Me.DTtb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-1, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "DBid"
        '
        'DBidTB
        '
        Me.DBidTB.Location = New System.Drawing.Point(64, 1)
        Me.DBidTB.Name = "DBidTB"
        Me.DBidTB.Size = New System.Drawing.Size(71, 20)
        Me.DBidTB.TabIndex = 43
        Me.DBidTB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnUp
        '
        Me.BtnUp.Image = CType(resources.GetObject("BtnUp.Image"), System.Drawing.Image)
        Me.BtnUp.Location = New System.Drawing.Point(557, 9)
        Me.BtnUp.Name = "BtnUp"
        Me.BtnUp.Size = New System.Drawing.Size(33, 30)
        Me.BtnUp.TabIndex = 45
        Me.BtnUp.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(596, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 29)
        Me.Button1.TabIndex = 46
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(455, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 47
        Me.Button2.Text = "Clear Log"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(158, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "EchoToken"
        '
        'tbEcho
        '
        Me.tbEcho.Location = New System.Drawing.Point(227, 1)
        Me.tbEcho.Name = "tbEcho"
        Me.tbEcho.Size = New System.Drawing.Size(211, 20)
        Me.tbEcho.TabIndex = 48
        Me.tbEcho.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(178, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "Seq No"
        '
        'tbSeqNo
        '
        Me.tbSeqNo.Location = New System.Drawing.Point(227, 19)
        Me.tbSeqNo.Name = "tbSeqNo"
        Me.tbSeqNo.Size = New System.Drawing.Size(72, 20)
        Me.tbSeqNo.TabIndex = 50
        Me.tbSeqNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnPayload
        '
        Me.btnPayload.Location = New System.Drawing.Point(557, 66)
        Me.btnPayload.Name = "btnPayload"
        Me.btnPayload.Size = New System.Drawing.Size(75, 23)
        Me.btnPayload.TabIndex = 52
        Me.btnPayload.Text = "Payload"
        Me.btnPayload.UseVisualStyleBackColor = True
        '
        'tbType
        '
        Me.tbType.Location = New System.Drawing.Point(227, 59)
        Me.tbType.Name = "tbType"
        Me.tbType.Size = New System.Drawing.Size(211, 20)
        Me.tbType.TabIndex = 53
        Me.tbType.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSaveLog
        '
        Me.btnSaveLog.Location = New System.Drawing.Point(455, 57)
        Me.btnSaveLog.Name = "btnSaveLog"
        Me.btnSaveLog.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveLog.TabIndex = 54
        Me.btnSaveLog.Text = "Save Log"
        Me.btnSaveLog.UseVisualStyleBackColor = True
        '
        'btnEnd
        '
        Me.btnEnd.Image = CType(resources.GetObject("btnEnd.Image"), System.Drawing.Image)
        Me.btnEnd.Location = New System.Drawing.Point(567, 42)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(56, 22)
        Me.btnEnd.TabIndex = 55
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'tbResNo
        '
        Me.tbResNo.Location = New System.Drawing.Point(227, 39)
        Me.tbResNo.Name = "tbResNo"
        Me.tbResNo.Size = New System.Drawing.Size(211, 20)
        Me.tbResNo.TabIndex = 56
        Me.tbResNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbDBid
        '
        Me.cbDBid.FormattingEnabled = True
        Me.cbDBid.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cbDBid.Location = New System.Drawing.Point(499, 30)
        Me.cbDBid.Name = "cbDBid"
        Me.cbDBid.Size = New System.Drawing.Size(31, 21)
        Me.cbDBid.TabIndex = 57
        Me.cbDBid.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(463, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "DBid"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(680, 19)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 20)
        Me.txtSearch.TabIndex = 59
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(677, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 13)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Payload Search Text"
        '
        'chkSearch
        '
        Me.chkSearch.AutoSize = True
        Me.chkSearch.Location = New System.Drawing.Point(680, 47)
        Me.chkSearch.Name = "chkSearch"
        Me.chkSearch.Size = New System.Drawing.Size(69, 17)
        Me.chkSearch.TabIndex = 61
        Me.chkSearch.Text = "Use Text"
        Me.chkSearch.UseVisualStyleBackColor = True
        '
        'LogView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Cyan
        Me.ClientSize = New System.Drawing.Size(809, 460)
        Me.Controls.Add(Me.chkSearch)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cbDBid)
        Me.Controls.Add(Me.tbResNo)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnSaveLog)
        Me.Controls.Add(Me.tbType)
        Me.Controls.Add(Me.btnPayload)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbSeqNo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.tbEcho)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnUp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DBidTB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DTtb)
        Me.Controls.Add(Me.WebBrowser)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MessTypeTB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LogId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LogView"
        Me.Text = "BririRoRes Log View"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LogId As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MessTypeTB As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DTtb As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DBidTB As System.Windows.Forms.TextBox
    Friend WithEvents BtnUp As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbEcho As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbSeqNo As System.Windows.Forms.TextBox
    Friend WithEvents btnPayload As System.Windows.Forms.Button
    Friend WithEvents tbType As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveLog As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents tbResNo As System.Windows.Forms.TextBox
    Friend WithEvents cbDBid As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkSearch As System.Windows.Forms.CheckBox
End Class
