<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWin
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
        Me.components = New System.ComponentModel.Container()
        Dim X64Label As System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.X64TextBox = New System.Windows.Forms.TextBox()
        Me.GMenviBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.MacNameTextBox = New System.Windows.Forms.TextBox()
        Me.InsMemTextBox = New System.Windows.Forms.TextBox()
        Me.OPLangTextBox = New System.Windows.Forms.TextBox()
        Me.OPsysTextBox = New System.Windows.Forms.TextBox()
        Me.NumFormatTextBox = New System.Windows.Forms.TextBox()
        Me.ShortDateTextBox = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnFullInstall = New System.Windows.Forms.Button()
        Me.btnInstallSQL = New System.Windows.Forms.Button()
        Me.btnUpdGM = New System.Windows.Forms.Button()
        Me.btnInstallGM = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.btnTeamV = New System.Windows.Forms.Button()
        Me.btnGMsupport = New System.Windows.Forms.Button()
        Me.btnInstallSSMSEE = New System.Windows.Forms.Button()
        Me.btnInstallNative = New System.Windows.Forms.Button()
        Me.btnInstallZip = New System.Windows.Forms.Button()
        Me.btnInstallCrystal = New System.Windows.Forms.Button()
        Me.tbProgress = New System.Windows.Forms.TextBox()
        Me.btnScreenCam = New System.Windows.Forms.Button()
        X64Label = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.GMenviBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'X64Label
        '
        X64Label.AutoSize = True
        X64Label.ForeColor = System.Drawing.Color.Yellow
        X64Label.Location = New System.Drawing.Point(17, 209)
        X64Label.Name = "X64Label"
        X64Label.Size = New System.Drawing.Size(68, 13)
        X64Label.TabIndex = 18
        X64Label.Text = "System Type"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(29, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(789, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "WELCOME  TO"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(29, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(789, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "INSTALLER                                VERSION  3.2.1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(X64Label)
        Me.Panel1.Controls.Add(Me.X64TextBox)
        Me.Panel1.Controls.Add(Me.MacNameTextBox)
        Me.Panel1.Controls.Add(Me.InsMemTextBox)
        Me.Panel1.Controls.Add(Me.OPLangTextBox)
        Me.Panel1.Controls.Add(Me.OPsysTextBox)
        Me.Panel1.Controls.Add(Me.NumFormatTextBox)
        Me.Panel1.Controls.Add(Me.ShortDateTextBox)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(29, 141)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(308, 248)
        Me.Panel1.TabIndex = 3
        '
        'X64TextBox
        '
        Me.X64TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "x64", True))
        Me.X64TextBox.Location = New System.Drawing.Point(97, 206)
        Me.X64TextBox.Name = "X64TextBox"
        Me.X64TextBox.Size = New System.Drawing.Size(100, 20)
        Me.X64TextBox.TabIndex = 19
        Me.X64TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GMenviBindingSource
        '
        Me.GMenviBindingSource.DataSource = GetType(GMinstall.GMenvi)
        '
        'MacNameTextBox
        '
        Me.MacNameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "MacName", True))
        Me.MacNameTextBox.Location = New System.Drawing.Point(97, 178)
        Me.MacNameTextBox.Name = "MacNameTextBox"
        Me.MacNameTextBox.Size = New System.Drawing.Size(100, 20)
        Me.MacNameTextBox.TabIndex = 18
        Me.MacNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'InsMemTextBox
        '
        Me.InsMemTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "InsMem", True))
        Me.InsMemTextBox.Location = New System.Drawing.Point(97, 152)
        Me.InsMemTextBox.Name = "InsMemTextBox"
        Me.InsMemTextBox.Size = New System.Drawing.Size(100, 20)
        Me.InsMemTextBox.TabIndex = 17
        Me.InsMemTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OPLangTextBox
        '
        Me.OPLangTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "OPLang", True))
        Me.OPLangTextBox.Location = New System.Drawing.Point(97, 126)
        Me.OPLangTextBox.Name = "OPLangTextBox"
        Me.OPLangTextBox.Size = New System.Drawing.Size(146, 20)
        Me.OPLangTextBox.TabIndex = 16
        Me.OPLangTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OPsysTextBox
        '
        Me.OPsysTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "OPsys", True))
        Me.OPsysTextBox.Location = New System.Drawing.Point(97, 84)
        Me.OPsysTextBox.Multiline = True
        Me.OPsysTextBox.Name = "OPsysTextBox"
        Me.OPsysTextBox.Size = New System.Drawing.Size(146, 36)
        Me.OPsysTextBox.TabIndex = 15
        Me.OPsysTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumFormatTextBox
        '
        Me.NumFormatTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "NumFormat", True))
        Me.NumFormatTextBox.Location = New System.Drawing.Point(97, 58)
        Me.NumFormatTextBox.Name = "NumFormatTextBox"
        Me.NumFormatTextBox.Size = New System.Drawing.Size(100, 20)
        Me.NumFormatTextBox.TabIndex = 14
        Me.NumFormatTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ShortDateTextBox
        '
        Me.ShortDateTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GMenviBindingSource, "ShortDate", True))
        Me.ShortDateTextBox.Location = New System.Drawing.Point(97, 29)
        Me.ShortDateTextBox.Name = "ShortDateTextBox"
        Me.ShortDateTextBox.Size = New System.Drawing.Size(100, 20)
        Me.ShortDateTextBox.TabIndex = 13
        Me.ShortDateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Yellow
        Me.Label12.Location = New System.Drawing.Point(17, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Name"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Yellow
        Me.Label11.Location = New System.Drawing.Point(17, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Memory"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Yellow
        Me.Label10.Location = New System.Drawing.Point(17, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Language"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Yellow
        Me.Label9.Location = New System.Drawing.Point(17, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Windows"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Yellow
        Me.Label8.Location = New System.Drawing.Point(17, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Number"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Yellow
        Me.Label7.Location = New System.Drawing.Point(17, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Date Format"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(3, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Computer settings"
        '
        'btnExit
        '
        Me.btnExit.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnExit.BackColor = System.Drawing.Color.Yellow
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(380, 599)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(90, 33)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Times New Roman", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Yellow
        Me.Label4.Location = New System.Drawing.Point(30, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(789, 36)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "GUEST  MANAGER  PROFESSIONAL"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(277, 169)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(30, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(320, 410)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabPage1.Controls.Add(Me.btnFullInstall)
        Me.TabPage1.Controls.Add(Me.btnInstallSQL)
        Me.TabPage1.Controls.Add(Me.btnUpdGM)
        Me.TabPage1.Controls.Add(Me.btnInstallGM)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage1.Location = New System.Drawing.Point(4, 32)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(312, 374)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Install Options"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnFullInstall
        '
        Me.btnFullInstall.BackColor = System.Drawing.Color.Yellow
        Me.btnFullInstall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFullInstall.Location = New System.Drawing.Point(65, 22)
        Me.btnFullInstall.Name = "btnFullInstall"
        Me.btnFullInstall.Size = New System.Drawing.Size(182, 74)
        Me.btnFullInstall.TabIndex = 11
        Me.btnFullInstall.Text = "Install Guest Manager and MS SQL Server 2005 for GM"
        Me.btnFullInstall.UseVisualStyleBackColor = False
        '
        'btnInstallSQL
        '
        Me.btnInstallSQL.BackColor = System.Drawing.Color.Yellow
        Me.btnInstallSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallSQL.Location = New System.Drawing.Point(65, 277)
        Me.btnInstallSQL.Name = "btnInstallSQL"
        Me.btnInstallSQL.Size = New System.Drawing.Size(182, 49)
        Me.btnInstallSQL.TabIndex = 10
        Me.btnInstallSQL.Text = "Install MS SQL Server 2005 for Guest Manager"
        Me.btnInstallSQL.UseVisualStyleBackColor = False
        '
        'btnUpdGM
        '
        Me.btnUpdGM.BackColor = System.Drawing.Color.Yellow
        Me.btnUpdGM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdGM.Location = New System.Drawing.Point(65, 213)
        Me.btnUpdGM.Name = "btnUpdGM"
        Me.btnUpdGM.Size = New System.Drawing.Size(182, 49)
        Me.btnUpdGM.TabIndex = 9
        Me.btnUpdGM.Text = "Update Guest Manager"
        Me.btnUpdGM.UseVisualStyleBackColor = False
        '
        'btnInstallGM
        '
        Me.btnInstallGM.BackColor = System.Drawing.Color.Yellow
        Me.btnInstallGM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallGM.Location = New System.Drawing.Point(65, 147)
        Me.btnInstallGM.Name = "btnInstallGM"
        Me.btnInstallGM.Size = New System.Drawing.Size(182, 51)
        Me.btnInstallGM.TabIndex = 8
        Me.btnInstallGM.Text = "Install only Guest Manager"
        Me.btnInstallGM.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.MediumTurquoise
        Me.TabPage3.Controls.Add(Me.btnTeamV)
        Me.TabPage3.Controls.Add(Me.btnGMsupport)
        Me.TabPage3.Controls.Add(Me.btnInstallSSMSEE)
        Me.TabPage3.Controls.Add(Me.btnInstallNative)
        Me.TabPage3.Controls.Add(Me.btnInstallZip)
        Me.TabPage3.Controls.Add(Me.btnInstallCrystal)
        Me.TabPage3.Location = New System.Drawing.Point(4, 32)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(312, 374)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Other"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnTeamV
        '
        Me.btnTeamV.BackColor = System.Drawing.Color.Yellow
        Me.btnTeamV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTeamV.Location = New System.Drawing.Point(62, 281)
        Me.btnTeamV.Name = "btnTeamV"
        Me.btnTeamV.Size = New System.Drawing.Size(188, 28)
        Me.btnTeamV.TabIndex = 22
        Me.btnTeamV.Text = "Team Viewer Host"
        Me.btnTeamV.UseVisualStyleBackColor = False
        '
        'btnGMsupport
        '
        Me.btnGMsupport.BackColor = System.Drawing.Color.Yellow
        Me.btnGMsupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGMsupport.Location = New System.Drawing.Point(62, 315)
        Me.btnGMsupport.Name = "btnGMsupport"
        Me.btnGMsupport.Size = New System.Drawing.Size(188, 28)
        Me.btnGMsupport.TabIndex = 21
        Me.btnGMsupport.Text = "GM Quick Support"
        Me.btnGMsupport.UseVisualStyleBackColor = False
        '
        'btnInstallSSMSEE
        '
        Me.btnInstallSSMSEE.BackColor = System.Drawing.Color.Yellow
        Me.btnInstallSSMSEE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallSSMSEE.Location = New System.Drawing.Point(62, 221)
        Me.btnInstallSSMSEE.Name = "btnInstallSSMSEE"
        Me.btnInstallSSMSEE.Size = New System.Drawing.Size(188, 28)
        Me.btnInstallSSMSEE.TabIndex = 20
        Me.btnInstallSSMSEE.Text = "SQL Server Man Studio"
        Me.btnInstallSSMSEE.UseVisualStyleBackColor = False
        '
        'btnInstallNative
        '
        Me.btnInstallNative.BackColor = System.Drawing.Color.Yellow
        Me.btnInstallNative.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallNative.Location = New System.Drawing.Point(62, 135)
        Me.btnInstallNative.Name = "btnInstallNative"
        Me.btnInstallNative.Size = New System.Drawing.Size(188, 28)
        Me.btnInstallNative.TabIndex = 19
        Me.btnInstallNative.Text = "SQL Native Client"
        Me.btnInstallNative.UseVisualStyleBackColor = False
        '
        'btnInstallZip
        '
        Me.btnInstallZip.BackColor = System.Drawing.Color.Yellow
        Me.btnInstallZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallZip.Location = New System.Drawing.Point(62, 83)
        Me.btnInstallZip.Name = "btnInstallZip"
        Me.btnInstallZip.Size = New System.Drawing.Size(188, 23)
        Me.btnInstallZip.TabIndex = 15
        Me.btnInstallZip.Text = "WinZip Ver 8.0"
        Me.btnInstallZip.UseVisualStyleBackColor = False
        '
        'btnInstallCrystal
        '
        Me.btnInstallCrystal.BackColor = System.Drawing.Color.Yellow
        Me.btnInstallCrystal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallCrystal.Location = New System.Drawing.Point(29, 33)
        Me.btnInstallCrystal.Name = "btnInstallCrystal"
        Me.btnInstallCrystal.Size = New System.Drawing.Size(245, 28)
        Me.btnInstallCrystal.TabIndex = 14
        Me.btnInstallCrystal.Text = "Crystal 8.5 SR1 Runtime components"
        Me.btnInstallCrystal.UseVisualStyleBackColor = False
        '
        'tbProgress
        '
        Me.tbProgress.Location = New System.Drawing.Point(29, 375)
        Me.tbProgress.Multiline = True
        Me.tbProgress.Name = "tbProgress"
        Me.tbProgress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbProgress.Size = New System.Drawing.Size(284, 204)
        Me.tbProgress.TabIndex = 9
        Me.tbProgress.Visible = False
        '
        'btnScreenCam
        '
        Me.btnScreenCam.BackColor = System.Drawing.Color.Yellow
        Me.btnScreenCam.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScreenCam.Location = New System.Drawing.Point(91, 599)
        Me.btnScreenCam.Name = "btnScreenCam"
        Me.btnScreenCam.Size = New System.Drawing.Size(126, 28)
        Me.btnScreenCam.TabIndex = 22
        Me.btnScreenCam.Text = "Video Training"
        Me.btnScreenCam.UseVisualStyleBackColor = False
        '
        'MainWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(851, 654)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnScreenCam)
        Me.Controls.Add(Me.tbProgress)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "MainWin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guest Manager Install"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GMenviBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents btnFullInstall As System.Windows.Forms.Button
    Friend WithEvents btnInstallSQL As System.Windows.Forms.Button
    Friend WithEvents btnUpdGM As System.Windows.Forms.Button
    Friend WithEvents btnInstallGM As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents btnInstallZip As System.Windows.Forms.Button
    Friend WithEvents btnInstallCrystal As System.Windows.Forms.Button
    Friend WithEvents btnInstallSSMSEE As System.Windows.Forms.Button
    Friend WithEvents btnInstallNative As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GMenviBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MacNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OPLangTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumFormatTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ShortDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InsMemTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OPsysTextBox As System.Windows.Forms.TextBox
    Friend WithEvents tbProgress As System.Windows.Forms.TextBox
    Friend WithEvents X64TextBox As System.Windows.Forms.TextBox
    Friend WithEvents btnGMsupport As System.Windows.Forms.Button
    Friend WithEvents btnScreenCam As System.Windows.Forms.Button
    Friend WithEvents btnTeamV As System.Windows.Forms.Button

End Class
