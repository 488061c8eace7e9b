<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GMposDB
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim POSsocketLabel As System.Windows.Forms.Label
        Dim RevCentreLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GMposDB))
        Me.POSdbListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.POSdbListDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.CompName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnSave = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.POSsettingsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.POSallowManCheckBox = New System.Windows.Forms.CheckBox
        Me.POSallowNonGuestRoomsCheckBox = New System.Windows.Forms.CheckBox
        Me.POSsocketTextBox = New System.Windows.Forms.TextBox
        Me.TypeListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TypeListComboBox = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.RevDeptListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.RevDeptListDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewComboDept = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.TypeListDeptPlus = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnNewRev = New System.Windows.Forms.Button
        Me.tbRevCentre = New System.Windows.Forms.TextBox
        Me.btnDelRev = New System.Windows.Forms.Button
        Me.RevCentreListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.RevCentreListBox = New System.Windows.Forms.ListBox
        Me.btnCalEnd = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSockCheck = New System.Windows.Forms.Button
        Me.btnRun = New System.Windows.Forms.Button
        Me.AutorunCheckBox = New System.Windows.Forms.CheckBox
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblIP = New System.Windows.Forms.Label
        Me.lblVer = New System.Windows.Forms.Label
        POSsocketLabel = New System.Windows.Forms.Label
        RevCentreLabel = New System.Windows.Forms.Label
        CType(Me.POSdbListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POSdbListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POSsettingsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RevDeptListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RevDeptListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListDeptPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RevCentreListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'POSsocketLabel
        '
        POSsocketLabel.AutoSize = True
        POSsocketLabel.Location = New System.Drawing.Point(266, 91)
        POSsocketLabel.Name = "POSsocketLabel"
        POSsocketLabel.Size = New System.Drawing.Size(118, 13)
        POSsocketLabel.TabIndex = 5
        POSsocketLabel.Text = "TCP/IP Socket number"
        '
        'RevCentreLabel
        '
        RevCentreLabel.Location = New System.Drawing.Point(12, 173)
        RevCentreLabel.Name = "RevCentreLabel"
        RevCentreLabel.Size = New System.Drawing.Size(54, 27)
        RevCentreLabel.TabIndex = 13
        RevCentreLabel.Text = "Revenue Centre"
        '
        'POSdbListBindingSource
        '
        Me.POSdbListBindingSource.DataSource = GetType(BRADEFEN.POSdb)
        '
        'POSdbListDataGridView
        '
        Me.POSdbListDataGridView.AllowUserToAddRows = False
        Me.POSdbListDataGridView.AllowUserToDeleteRows = False
        Me.POSdbListDataGridView.AutoGenerateColumns = False
        Me.POSdbListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.POSdbListDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.CompName})
        Me.POSdbListDataGridView.DataSource = Me.POSdbListBindingSource
        Me.POSdbListDataGridView.Location = New System.Drawing.Point(12, 25)
        Me.POSdbListDataGridView.Name = "POSdbListDataGridView"
        Me.POSdbListDataGridView.Size = New System.Drawing.Size(248, 125)
        Me.POSdbListDataGridView.TabIndex = 1
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "isActive"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Active"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Width = 43
        '
        'CompName
        '
        Me.CompName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.CompName.DataPropertyName = "CompName"
        Me.CompName.HeaderText = "Hotel"
        Me.CompName.Name = "CompName"
        Me.CompName.ReadOnly = True
        Me.CompName.Width = 57
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Yellow
        Me.btnSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSave.Location = New System.Drawing.Point(461, 522)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save the POS interface settings")
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(175, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select active Hotel for this interface"
        '
        'POSsettingsBindingSource
        '
        Me.POSsettingsBindingSource.DataSource = GetType(BRADEFEN.POSsettings)
        '
        'POSallowManCheckBox
        '
        Me.POSallowManCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.POSallowManCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.POSsettingsBindingSource, "POSallowMan", True))
        Me.POSallowManCheckBox.Location = New System.Drawing.Point(269, 13)
        Me.POSallowManCheckBox.Name = "POSallowManCheckBox"
        Me.POSallowManCheckBox.Size = New System.Drawing.Size(213, 24)
        Me.POSallowManCheckBox.TabIndex = 2
        Me.POSallowManCheckBox.Text = "Allow Management Accounts"
        Me.POSallowManCheckBox.UseVisualStyleBackColor = True
        '
        'POSallowNonGuestRoomsCheckBox
        '
        Me.POSallowNonGuestRoomsCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.POSallowNonGuestRoomsCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.POSsettingsBindingSource, "POSallowNonGuestRooms", True))
        Me.POSallowNonGuestRoomsCheckBox.Location = New System.Drawing.Point(269, 32)
        Me.POSallowNonGuestRoomsCheckBox.Name = "POSallowNonGuestRoomsCheckBox"
        Me.POSallowNonGuestRoomsCheckBox.Size = New System.Drawing.Size(213, 24)
        Me.POSallowNonGuestRoomsCheckBox.TabIndex = 3
        Me.POSallowNonGuestRoomsCheckBox.Text = "Allow postings to non Guest Rooms"
        Me.POSallowNonGuestRoomsCheckBox.UseVisualStyleBackColor = True
        '
        'POSsocketTextBox
        '
        Me.POSsocketTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.POSsettingsBindingSource, "POSsocket", True))
        Me.POSsocketTextBox.Location = New System.Drawing.Point(391, 88)
        Me.POSsocketTextBox.Name = "POSsocketTextBox"
        Me.POSsocketTextBox.Size = New System.Drawing.Size(70, 20)
        Me.POSsocketTextBox.TabIndex = 6
        Me.POSsocketTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.POSsocketTextBox, "Socket number for interface to use")
        '
        'TypeListBindingSource
        '
        Me.TypeListBindingSource.DataSource = GetType(BRADEFEN.TypeList)
        '
        'TypeListComboBox
        '
        Me.TypeListComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.POSsettingsBindingSource, "TipDept", True))
        Me.TypeListComboBox.DataSource = Me.TypeListBindingSource
        Me.TypeListComboBox.DisplayMember = "TypeName"
        Me.TypeListComboBox.FormattingEnabled = True
        Me.TypeListComboBox.Location = New System.Drawing.Point(391, 139)
        Me.TypeListComboBox.Name = "TypeListComboBox"
        Me.TypeListComboBox.Size = New System.Drawing.Size(155, 21)
        Me.TypeListComboBox.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.TypeListComboBox, "Gratuity from the POS will be posted to this department")
        Me.TypeListComboBox.ValueMember = "TypeName"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(266, 142)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Department for Tips"
        '
        'RevDeptListBindingSource
        '
        Me.RevDeptListBindingSource.DataSource = GetType(BRADEFEN.RevDept)
        '
        'RevDeptListDataGridView
        '
        Me.RevDeptListDataGridView.AllowUserToAddRows = False
        Me.RevDeptListDataGridView.AllowUserToDeleteRows = False
        Me.RevDeptListDataGridView.AutoGenerateColumns = False
        Me.RevDeptListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RevDeptListDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewComboDept})
        Me.RevDeptListDataGridView.DataSource = Me.RevDeptListBindingSource
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RevDeptListDataGridView.DefaultCellStyle = DataGridViewCellStyle1
        Me.RevDeptListDataGridView.Location = New System.Drawing.Point(111, 209)
        Me.RevDeptListDataGridView.Name = "RevDeptListDataGridView"
        Me.RevDeptListDataGridView.Size = New System.Drawing.Size(425, 292)
        Me.RevDeptListDataGridView.TabIndex = 15
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "SalesSlot"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Sales"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.ToolTipText = "Sales Slot"
        Me.DataGridViewTextBoxColumn3.Width = 58
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "TimeSlot"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Time"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.ToolTipText = "Time Slot"
        Me.DataGridViewTextBoxColumn4.Width = 55
        '
        'DataGridViewComboDept
        '
        Me.DataGridViewComboDept.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewComboDept.DataPropertyName = "DeptName"
        Me.DataGridViewComboDept.DataSource = Me.TypeListDeptPlus
        Me.DataGridViewComboDept.DisplayMember = "TypeName"
        Me.DataGridViewComboDept.HeaderText = "Department"
        Me.DataGridViewComboDept.Name = "DataGridViewComboDept"
        Me.DataGridViewComboDept.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewComboDept.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewComboDept.ValueMember = "TypeName"
        Me.DataGridViewComboDept.Width = 87
        '
        'TypeListDeptPlus
        '
        Me.TypeListDeptPlus.DataSource = GetType(BRADEFEN.TypeList)
        '
        'btnNewRev
        '
        Me.btnNewRev.BackColor = System.Drawing.Color.Yellow
        Me.btnNewRev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNewRev.Location = New System.Drawing.Point(72, 173)
        Me.btnNewRev.Name = "btnNewRev"
        Me.btnNewRev.Size = New System.Drawing.Size(98, 23)
        Me.btnNewRev.TabIndex = 10
        Me.btnNewRev.Text = "Add Rev Centre"
        Me.ToolTip1.SetToolTip(Me.btnNewRev, "Add a new revenue centre")
        Me.btnNewRev.UseVisualStyleBackColor = False
        '
        'tbRevCentre
        '
        Me.tbRevCentre.Location = New System.Drawing.Point(180, 175)
        Me.tbRevCentre.Name = "tbRevCentre"
        Me.tbRevCentre.Size = New System.Drawing.Size(39, 20)
        Me.tbRevCentre.TabIndex = 11
        '
        'btnDelRev
        '
        Me.btnDelRev.BackColor = System.Drawing.Color.Yellow
        Me.btnDelRev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDelRev.Location = New System.Drawing.Point(235, 172)
        Me.btnDelRev.Name = "btnDelRev"
        Me.btnDelRev.Size = New System.Drawing.Size(120, 23)
        Me.btnDelRev.TabIndex = 12
        Me.btnDelRev.Text = "Remove Rev Centre"
        Me.ToolTip1.SetToolTip(Me.btnDelRev, "Remove a revenue centre")
        Me.btnDelRev.UseVisualStyleBackColor = False
        '
        'RevCentreListBindingSource
        '
        Me.RevCentreListBindingSource.DataSource = GetType(BRADEFEN.RevCentre)
        '
        'RevCentreListBox
        '
        Me.RevCentreListBox.DataSource = Me.RevCentreListBindingSource
        Me.RevCentreListBox.DisplayMember = "RevCentre"
        Me.RevCentreListBox.FormattingEnabled = True
        Me.RevCentreListBox.Location = New System.Drawing.Point(12, 211)
        Me.RevCentreListBox.Name = "RevCentreListBox"
        Me.RevCentreListBox.Size = New System.Drawing.Size(73, 290)
        Me.RevCentreListBox.TabIndex = 14
        Me.RevCentreListBox.ValueMember = "RevCentre"
        '
        'btnCalEnd
        '
        Me.btnCalEnd.BackColor = System.Drawing.Color.Yellow
        Me.btnCalEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCalEnd.Location = New System.Drawing.Point(457, 180)
        Me.btnCalEnd.Name = "btnCalEnd"
        Me.btnCalEnd.Size = New System.Drawing.Size(79, 23)
        Me.btnCalEnd.TabIndex = 16
        Me.btnCalEnd.Text = "Cal End Time"
        Me.ToolTip1.SetToolTip(Me.btnCalEnd, "Calculate end times based on the preceeding start times")
        Me.btnCalEnd.UseVisualStyleBackColor = False
        '
        'btnSockCheck
        '
        Me.btnSockCheck.BackColor = System.Drawing.Color.Yellow
        Me.btnSockCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSockCheck.Location = New System.Drawing.Point(488, 86)
        Me.btnSockCheck.Name = "btnSockCheck"
        Me.btnSockCheck.Size = New System.Drawing.Size(58, 23)
        Me.btnSockCheck.TabIndex = 7
        Me.btnSockCheck.Text = "Test Port"
        Me.ToolTip1.SetToolTip(Me.btnSockCheck, "Check if Socket is free")
        Me.btnSockCheck.UseVisualStyleBackColor = False
        '
        'btnRun
        '
        Me.btnRun.BackColor = System.Drawing.Color.Yellow
        Me.btnRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRun.Location = New System.Drawing.Point(111, 522)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(85, 23)
        Me.btnRun.TabIndex = 17
        Me.btnRun.Text = "Run Interface"
        Me.ToolTip1.SetToolTip(Me.btnRun, "Save the POS interface settings")
        Me.btnRun.UseVisualStyleBackColor = False
        '
        'AutorunCheckBox
        '
        Me.AutorunCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AutorunCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.POSsettingsBindingSource, "Autorun", True))
        Me.AutorunCheckBox.Location = New System.Drawing.Point(269, 56)
        Me.AutorunCheckBox.Name = "AutorunCheckBox"
        Me.AutorunCheckBox.Size = New System.Drawing.Size(213, 26)
        Me.AutorunCheckBox.TabIndex = 4
        Me.AutorunCheckBox.Text = "Autorun on Windows Start"
        Me.AutorunCheckBox.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        Me.ErrorProvider.DataSource = Me.POSsettingsBindingSource
        '
        'lblIP
        '
        Me.lblIP.AutoSize = True
        Me.lblIP.Location = New System.Drawing.Point(266, 113)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(222, 13)
        Me.lblIP.TabIndex = 51
        Me.lblIP.Text = "(This Computers IP Address is: 192.168.0.10 )"
        '
        'lblVer
        '
        Me.lblVer.AutoSize = True
        Me.lblVer.Location = New System.Drawing.Point(0, 543)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(41, 13)
        Me.lblVer.TabIndex = 52
        Me.lblVer.Text = "version"
        '
        'GMposDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ClientSize = New System.Drawing.Size(566, 565)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.lblIP)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.AutorunCheckBox)
        Me.Controls.Add(Me.btnSockCheck)
        Me.Controls.Add(Me.btnCalEnd)
        Me.Controls.Add(RevCentreLabel)
        Me.Controls.Add(Me.RevCentreListBox)
        Me.Controls.Add(Me.btnDelRev)
        Me.Controls.Add(Me.tbRevCentre)
        Me.Controls.Add(Me.btnNewRev)
        Me.Controls.Add(Me.RevDeptListDataGridView)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TypeListComboBox)
        Me.Controls.Add(POSsocketLabel)
        Me.Controls.Add(Me.POSsocketTextBox)
        Me.Controls.Add(Me.POSallowNonGuestRoomsCheckBox)
        Me.Controls.Add(Me.POSallowManCheckBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.POSdbListDataGridView)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GMposDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guest Manager POS interface Setup"
        CType(Me.POSdbListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POSdbListDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POSsettingsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RevDeptListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RevDeptListDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListDeptPlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RevCentreListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents POSdbListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents POSdbListDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents POSsettingsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents POSallowManCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents POSallowNonGuestRoomsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents POSsocketTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TypeListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TypeListComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RevDeptListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents RevDeptListDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents btnNewRev As System.Windows.Forms.Button
    Friend WithEvents tbRevCentre As System.Windows.Forms.TextBox
    Friend WithEvents btnDelRev As System.Windows.Forms.Button
    Friend WithEvents TypeListDeptPlus As System.Windows.Forms.BindingSource
    Friend WithEvents RevCentreListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents RevCentreListBox As System.Windows.Forms.ListBox
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboDept As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents btnCalEnd As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSockCheck As System.Windows.Forms.Button
    Friend WithEvents AutorunCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CompName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblVer As System.Windows.Forms.Label

End Class
