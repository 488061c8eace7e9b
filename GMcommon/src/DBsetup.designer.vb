<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBsetup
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
        Me.cbDatabases = New System.Windows.Forms.ComboBox()
        Me.btnDBadd = New System.Windows.Forms.Button()
        Me.btnSaveDB = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Flag = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DefaultDB = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbDBpassword = New System.Windows.Forms.TextBox()
        Me.tbDBUserName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbSQLserver = New System.Windows.Forms.TextBox()
        Me.SecurityListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecurityListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbDatabases
        '
        Me.cbDatabases.FormattingEnabled = True
        Me.cbDatabases.Location = New System.Drawing.Point(120, 385)
        Me.cbDatabases.Name = "cbDatabases"
        Me.cbDatabases.Size = New System.Drawing.Size(137, 21)
        Me.cbDatabases.TabIndex = 30
        Me.cbDatabases.Visible = False
        '
        'btnDBadd
        '
        Me.btnDBadd.Location = New System.Drawing.Point(22, 383)
        Me.btnDBadd.Name = "btnDBadd"
        Me.btnDBadd.Size = New System.Drawing.Size(75, 23)
        Me.btnDBadd.TabIndex = 29
        Me.btnDBadd.Text = "Add DB"
        Me.btnDBadd.UseVisualStyleBackColor = True
        Me.btnDBadd.Visible = False
        '
        'btnSaveDB
        '
        Me.btnSaveDB.Location = New System.Drawing.Point(505, 383)
        Me.btnSaveDB.Name = "btnSaveDB"
        Me.btnSaveDB.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveDB.TabIndex = 28
        Me.btnSaveDB.Text = "Save"
        Me.btnSaveDB.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.Location = New System.Drawing.Point(183, 113)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblStatus.TabIndex = 27
        Me.lblStatus.Text = "NOT Connected"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(140, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Status"
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(309, 114)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 25
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(54, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Available Databases"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Flag, Me.DefaultDB})
        Me.DataGridView1.DataSource = Me.SecurityListBindingSource
        Me.DataGridView1.Location = New System.Drawing.Point(12, 168)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(581, 200)
        Me.DataGridView1.TabIndex = 23
        '
        'Flag
        '
        Me.Flag.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Flag.DataPropertyName = "Flag"
        Me.Flag.HeaderText = "Use This DB"
        Me.Flag.Name = "Flag"
        Me.Flag.Width = 73
        '
        'DefaultDB
        '
        Me.DefaultDB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DefaultDB.DataPropertyName = "DefaultDB"
        Me.DefaultDB.HeaderText = "DefaultDB"
        Me.DefaultDB.Name = "DefaultDB"
        Me.DefaultDB.Width = 62
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(124, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Password"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(117, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "User Name"
        '
        'tbDBpassword
        '
        Me.tbDBpassword.Location = New System.Drawing.Point(183, 81)
        Me.tbDBpassword.Name = "tbDBpassword"
        Me.tbDBpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbDBpassword.Size = New System.Drawing.Size(100, 20)
        Me.tbDBpassword.TabIndex = 20
        '
        'tbDBUserName
        '
        Me.tbDBUserName.Location = New System.Drawing.Point(183, 55)
        Me.tbDBUserName.Name = "tbDBUserName"
        Me.tbDBUserName.Size = New System.Drawing.Size(100, 20)
        Me.tbDBUserName.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(158, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Guest Manager Server Instance"
        '
        'tbSQLserver
        '
        Me.tbSQLserver.Location = New System.Drawing.Point(183, 26)
        Me.tbSQLserver.Name = "tbSQLserver"
        Me.tbSQLserver.Size = New System.Drawing.Size(201, 20)
        Me.tbSQLserver.TabIndex = 17
        '
        'SecurityListBindingSource
        '
        Me.SecurityListBindingSource.DataSource = GetType(BRADEFEN.security)
        '
        'DBsetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 429)
        Me.Controls.Add(Me.cbDatabases)
        Me.Controls.Add(Me.btnDBadd)
        Me.Controls.Add(Me.btnSaveDB)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbDBpassword)
        Me.Controls.Add(Me.tbDBUserName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbSQLserver)
        Me.Name = "DBsetup"
        Me.Text = "GMII Database Setup"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecurityListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbDatabases As System.Windows.Forms.ComboBox
    Friend WithEvents btnDBadd As System.Windows.Forms.Button
    Friend WithEvents btnSaveDB As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Flag As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DefaultDB As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbDBpassword As System.Windows.Forms.TextBox
    Friend WithEvents tbDBUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbSQLserver As System.Windows.Forms.TextBox
    Friend WithEvents SecurityListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
