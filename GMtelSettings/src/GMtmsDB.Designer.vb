<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GMtmsDB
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
        Dim GMPortLabel As System.Windows.Forms.Label
        Dim DefTypeLabel As System.Windows.Forms.Label
        Dim DefConnLabel As System.Windows.Forms.Label
        Dim TMSportLabel As System.Windows.Forms.Label
        Dim IPaddressLabel As System.Windows.Forms.Label
        Dim CostDivisorLabel As System.Windows.Forms.Label
        Dim SerBAUDLabel As System.Windows.Forms.Label
        Dim SerCOMLabel As System.Windows.Forms.Label
        Dim SerDataLabel As System.Windows.Forms.Label
        Dim SerStopLabel As System.Windows.Forms.Label
        Dim SerParityLabel As System.Windows.Forms.Label
        Dim SerHandLabel As System.Windows.Forms.Label
        Dim DefCommonDirLabel As System.Windows.Forms.Label
        Dim BadCallAccLabel As System.Windows.Forms.Label
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GMtmsDB))
        Me.TMSdbListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TMSdbListDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.CompName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.MidasBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.AutorunCheckBox = New System.Windows.Forms.CheckBox
        Me.RoomPerMarkupTextBox = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.AccPerMarkupTextBox = New System.Windows.Forms.TextBox
        Me.RoomMinChargeTextBox = New System.Windows.Forms.TextBox
        Me.AccMinChargeTextBox = New System.Windows.Forms.TextBox
        Me.RoomVATRateTextBox = New System.Windows.Forms.TextBox
        Me.AccVATRateTextBox = New System.Windows.Forms.TextBox
        Me.MinTimeTextBox = New System.Windows.Forms.TextBox
        Me.GMPortTextBox = New System.Windows.Forms.TextBox
        Me.TypeListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnSave = New System.Windows.Forms.Button
        Me.DefTypeComboBox = New System.Windows.Forms.ComboBox
        Me.TControl = New System.Windows.Forms.TabControl
        Me.TCPIP = New System.Windows.Forms.TabPage
        Me.CostDivisorTextBox = New System.Windows.Forms.TextBox
        Me.IPaddressTextBox = New System.Windows.Forms.TextBox
        Me.TMSportTextBox = New System.Windows.Forms.TextBox
        Me.Serial = New System.Windows.Forms.TabPage
        Me.SerCOMComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource8 = New System.Windows.Forms.BindingSource(Me.components)
        Me.SerHandComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource6 = New System.Windows.Forms.BindingSource(Me.components)
        Me.SerParityComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource5 = New System.Windows.Forms.BindingSource(Me.components)
        Me.SerStopComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource4 = New System.Windows.Forms.BindingSource(Me.components)
        Me.SerDataComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource3 = New System.Windows.Forms.BindingSource(Me.components)
        Me.SerBAUDComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource2 = New System.Windows.Forms.BindingSource(Me.components)
        Me.File = New System.Windows.Forms.TabPage
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.DefCommonDirTextBox = New System.Windows.Forms.TextBox
        Me.DefConnComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.BadCallAccComboBox = New System.Windows.Forms.ComboBox
        Me.TypeListBindingSource7 = New System.Windows.Forms.BindingSource(Me.components)
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblIP = New System.Windows.Forms.Label
        Me.btnSockCheck = New System.Windows.Forms.Button
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.btnRun = New System.Windows.Forms.Button
        Me.cbTMSinterfaceID = New System.Windows.Forms.ComboBox
        Me.lblVer = New System.Windows.Forms.Label
        Me.TypeListBindingSource9 = New System.Windows.Forms.BindingSource(Me.components)
        Me.TypeListComboBox = New System.Windows.Forms.ComboBox
        GMPortLabel = New System.Windows.Forms.Label
        DefTypeLabel = New System.Windows.Forms.Label
        DefConnLabel = New System.Windows.Forms.Label
        TMSportLabel = New System.Windows.Forms.Label
        IPaddressLabel = New System.Windows.Forms.Label
        CostDivisorLabel = New System.Windows.Forms.Label
        SerBAUDLabel = New System.Windows.Forms.Label
        SerCOMLabel = New System.Windows.Forms.Label
        SerDataLabel = New System.Windows.Forms.Label
        SerStopLabel = New System.Windows.Forms.Label
        SerParityLabel = New System.Windows.Forms.Label
        SerHandLabel = New System.Windows.Forms.Label
        DefCommonDirLabel = New System.Windows.Forms.Label
        BadCallAccLabel = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        CType(Me.TMSdbListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TMSdbListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MidasBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TControl.SuspendLayout()
        Me.TCPIP.SuspendLayout()
        Me.Serial.SuspendLayout()
        CType(Me.TypeListBindingSource8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.File.SuspendLayout()
        CType(Me.TypeListBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeListBindingSource9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GMPortLabel
        '
        GMPortLabel.AutoSize = True
        GMPortLabel.Location = New System.Drawing.Point(17, 218)
        GMPortLabel.Name = "GMPortLabel"
        GMPortLabel.Size = New System.Drawing.Size(139, 13)
        GMPortLabel.TabIndex = 19
        GMPortLabel.Text = "Guest Manager Socket Port"
        '
        'DefTypeLabel
        '
        DefTypeLabel.AutoSize = True
        DefTypeLabel.Location = New System.Drawing.Point(290, 262)
        DefTypeLabel.Name = "DefTypeLabel"
        DefTypeLabel.Size = New System.Drawing.Size(53, 13)
        DefTypeLabel.TabIndex = 21
        DefTypeLabel.Text = "TMS type"
        '
        'DefConnLabel
        '
        DefConnLabel.AutoSize = True
        DefConnLabel.Location = New System.Drawing.Point(295, 295)
        DefConnLabel.Name = "DefConnLabel"
        DefConnLabel.Size = New System.Drawing.Size(88, 13)
        DefConnLabel.TabIndex = 23
        DefConnLabel.Text = "Connection Type"
        '
        'TMSportLabel
        '
        TMSportLabel.AutoSize = True
        TMSportLabel.Location = New System.Drawing.Point(20, 67)
        TMSportLabel.Name = "TMSportLabel"
        TMSportLabel.Size = New System.Drawing.Size(126, 13)
        TMSportLabel.TabIndex = 2
        TMSportLabel.Text = "TMS Socket port number"
        '
        'IPaddressLabel
        '
        IPaddressLabel.AutoSize = True
        IPaddressLabel.Location = New System.Drawing.Point(19, 28)
        IPaddressLabel.Name = "IPaddressLabel"
        IPaddressLabel.Size = New System.Drawing.Size(95, 13)
        IPaddressLabel.TabIndex = 0
        IPaddressLabel.Text = "IP address of TMS"
        '
        'CostDivisorLabel
        '
        CostDivisorLabel.AutoSize = True
        CostDivisorLabel.Location = New System.Drawing.Point(19, 131)
        CostDivisorLabel.Name = "CostDivisorLabel"
        CostDivisorLabel.Size = New System.Drawing.Size(63, 13)
        CostDivisorLabel.TabIndex = 4
        CostDivisorLabel.Text = "Cost Divisor"
        '
        'SerBAUDLabel
        '
        SerBAUDLabel.AutoSize = True
        SerBAUDLabel.Location = New System.Drawing.Point(19, 48)
        SerBAUDLabel.Name = "SerBAUDLabel"
        SerBAUDLabel.Size = New System.Drawing.Size(58, 13)
        SerBAUDLabel.TabIndex = 2
        SerBAUDLabel.Text = "BAUD rate"
        '
        'SerCOMLabel
        '
        SerCOMLabel.AutoSize = True
        SerCOMLabel.Location = New System.Drawing.Point(25, 22)
        SerCOMLabel.Name = "SerCOMLabel"
        SerCOMLabel.Size = New System.Drawing.Size(52, 13)
        SerCOMLabel.TabIndex = 0
        SerCOMLabel.Text = "COM port"
        '
        'SerDataLabel
        '
        SerDataLabel.AutoSize = True
        SerDataLabel.Location = New System.Drawing.Point(26, 75)
        SerDataLabel.Name = "SerDataLabel"
        SerDataLabel.Size = New System.Drawing.Size(49, 13)
        SerDataLabel.TabIndex = 4
        SerDataLabel.Text = "Data bits"
        '
        'SerStopLabel
        '
        SerStopLabel.AutoSize = True
        SerStopLabel.Location = New System.Drawing.Point(27, 102)
        SerStopLabel.Name = "SerStopLabel"
        SerStopLabel.Size = New System.Drawing.Size(48, 13)
        SerStopLabel.TabIndex = 6
        SerStopLabel.Text = "Stop bits"
        '
        'SerParityLabel
        '
        SerParityLabel.AutoSize = True
        SerParityLabel.Location = New System.Drawing.Point(23, 129)
        SerParityLabel.Name = "SerParityLabel"
        SerParityLabel.Size = New System.Drawing.Size(33, 13)
        SerParityLabel.TabIndex = 8
        SerParityLabel.Text = "Parity"
        '
        'SerHandLabel
        '
        SerHandLabel.AutoSize = True
        SerHandLabel.Location = New System.Drawing.Point(15, 156)
        SerHandLabel.Name = "SerHandLabel"
        SerHandLabel.Size = New System.Drawing.Size(62, 13)
        SerHandLabel.TabIndex = 10
        SerHandLabel.Text = "Handshake"
        '
        'DefCommonDirLabel
        '
        DefCommonDirLabel.AutoSize = True
        DefCommonDirLabel.Location = New System.Drawing.Point(18, 27)
        DefCommonDirLabel.Name = "DefCommonDirLabel"
        DefCommonDirLabel.Size = New System.Drawing.Size(93, 13)
        DefCommonDirLabel.TabIndex = 0
        DefCommonDirLabel.Text = "Common TMS File"
        '
        'BadCallAccLabel
        '
        BadCallAccLabel.AutoSize = True
        BadCallAccLabel.Location = New System.Drawing.Point(13, 162)
        BadCallAccLabel.Name = "BadCallAccLabel"
        BadCallAccLabel.Size = New System.Drawing.Size(131, 13)
        BadCallAccLabel.TabIndex = 16
        BadCallAccLabel.Text = "Man Account for bad calls"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(295, 342)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(91, 13)
        Label2.TabIndex = 54
        Label2.Text = "TMS interface  ID"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(172, 162)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(122, 13)
        Label3.TabIndex = 56
        Label3.Text = "Department for bad calls"
        '
        'TMSdbListBindingSource
        '
        Me.TMSdbListBindingSource.DataSource = GetType(BRADEFEN.TMSdb)
        '
        'TMSdbListDataGridView
        '
        Me.TMSdbListDataGridView.AllowUserToAddRows = False
        Me.TMSdbListDataGridView.AllowUserToDeleteRows = False
        Me.TMSdbListDataGridView.AutoGenerateColumns = False
        Me.TMSdbListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TMSdbListDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.CompName})
        Me.TMSdbListDataGridView.DataSource = Me.TMSdbListBindingSource
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TMSdbListDataGridView.DefaultCellStyle = DataGridViewCellStyle3
        Me.TMSdbListDataGridView.Location = New System.Drawing.Point(12, 24)
        Me.TMSdbListDataGridView.Name = "TMSdbListDataGridView"
        Me.TMSdbListDataGridView.Size = New System.Drawing.Size(241, 125)
        Me.TMSdbListDataGridView.TabIndex = 1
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select active Database for this interface"
        '
        'MidasBindingSource
        '
        Me.MidasBindingSource.DataSource = GetType(BRADEFEN.Midas)
        '
        'AutorunCheckBox
        '
        Me.AutorunCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AutorunCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("CheckState", Me.MidasBindingSource, "Autorun", True))
        Me.AutorunCheckBox.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AutorunCheckBox.Location = New System.Drawing.Point(291, 179)
        Me.AutorunCheckBox.Name = "AutorunCheckBox"
        Me.AutorunCheckBox.Size = New System.Drawing.Size(176, 24)
        Me.AutorunCheckBox.TabIndex = 18
        Me.AutorunCheckBox.Text = "Autorun on Windows Start"
        Me.AutorunCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutorunCheckBox.UseVisualStyleBackColor = True
        '
        'RoomPerMarkupTextBox
        '
        Me.RoomPerMarkupTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "RoomPerMarkup", True))
        Me.RoomPerMarkupTextBox.Location = New System.Drawing.Point(361, 95)
        Me.RoomPerMarkupTextBox.Name = "RoomPerMarkupTextBox"
        Me.RoomPerMarkupTextBox.Size = New System.Drawing.Size(41, 20)
        Me.RoomPerMarkupTextBox.TabIndex = 11
        Me.RoomPerMarkupTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Label13.AutoSize = True
        Label13.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label13.Location = New System.Drawing.Point(346, 144)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(53, 13)
        Label13.TabIndex = 15
        Label13.Text = "(seconds)"
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label12.Location = New System.Drawing.Point(265, 131)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(142, 13)
        Label12.TabIndex = 13
        Label12.Text = "Minumum call time to register"
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label8.Location = New System.Drawing.Point(421, 25)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(47, 13)
        Label8.TabIndex = 3
        Label8.Text = "Account"
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label7.Location = New System.Drawing.Point(369, 25)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(38, 13)
        Label7.TabIndex = 2
        Label7.Text = "Room "
        '
        'Label6
        '
        Label6.AutoSize = True
        Label6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label6.Location = New System.Drawing.Point(275, 98)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(72, 13)
        Label6.TabIndex = 10
        Label6.Text = "% Tel Markup"
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label5.Location = New System.Drawing.Point(262, 72)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(85, 13)
        Label5.TabIndex = 7
        Label5.Text = "Minimum Charge"
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label4.Location = New System.Drawing.Point(293, 46)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(54, 13)
        Label4.TabIndex = 4
        Label4.Text = "VAT Rate"
        '
        'AccPerMarkupTextBox
        '
        Me.AccPerMarkupTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "AccPerMarkup", True))
        Me.AccPerMarkupTextBox.Location = New System.Drawing.Point(424, 95)
        Me.AccPerMarkupTextBox.Name = "AccPerMarkupTextBox"
        Me.AccPerMarkupTextBox.Size = New System.Drawing.Size(43, 20)
        Me.AccPerMarkupTextBox.TabIndex = 12
        Me.AccPerMarkupTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RoomMinChargeTextBox
        '
        Me.RoomMinChargeTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "RoomMinCharge", True))
        Me.RoomMinChargeTextBox.Location = New System.Drawing.Point(361, 69)
        Me.RoomMinChargeTextBox.Name = "RoomMinChargeTextBox"
        Me.RoomMinChargeTextBox.Size = New System.Drawing.Size(41, 20)
        Me.RoomMinChargeTextBox.TabIndex = 8
        Me.RoomMinChargeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AccMinChargeTextBox
        '
        Me.AccMinChargeTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "AccMinCharge", True))
        Me.AccMinChargeTextBox.Location = New System.Drawing.Point(424, 69)
        Me.AccMinChargeTextBox.Name = "AccMinChargeTextBox"
        Me.AccMinChargeTextBox.Size = New System.Drawing.Size(43, 20)
        Me.AccMinChargeTextBox.TabIndex = 9
        Me.AccMinChargeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RoomVATRateTextBox
        '
        Me.RoomVATRateTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "RoomVATRate", True))
        Me.RoomVATRateTextBox.Location = New System.Drawing.Point(361, 43)
        Me.RoomVATRateTextBox.Name = "RoomVATRateTextBox"
        Me.RoomVATRateTextBox.Size = New System.Drawing.Size(41, 20)
        Me.RoomVATRateTextBox.TabIndex = 5
        Me.RoomVATRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AccVATRateTextBox
        '
        Me.AccVATRateTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "AccVATRate", True))
        Me.AccVATRateTextBox.Location = New System.Drawing.Point(424, 43)
        Me.AccVATRateTextBox.Name = "AccVATRateTextBox"
        Me.AccVATRateTextBox.Size = New System.Drawing.Size(43, 20)
        Me.AccVATRateTextBox.TabIndex = 6
        Me.AccVATRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MinTimeTextBox
        '
        Me.MinTimeTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "MinTime", True))
        Me.MinTimeTextBox.Location = New System.Drawing.Point(424, 131)
        Me.MinTimeTextBox.Name = "MinTimeTextBox"
        Me.MinTimeTextBox.Size = New System.Drawing.Size(44, 20)
        Me.MinTimeTextBox.TabIndex = 14
        Me.MinTimeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GMPortTextBox
        '
        Me.GMPortTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "GMPort", True))
        Me.GMPortTextBox.Location = New System.Drawing.Point(175, 215)
        Me.GMPortTextBox.Name = "GMPortTextBox"
        Me.GMPortTextBox.Size = New System.Drawing.Size(49, 20)
        Me.GMPortTextBox.TabIndex = 20
        Me.GMPortTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TypeListBindingSource
        '
        Me.TypeListBindingSource.DataSource = GetType(BRADEFEN.TypeList)
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Yellow
        Me.btnSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSave.Location = New System.Drawing.Point(394, 469)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 49
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'DefTypeComboBox
        '
        Me.DefTypeComboBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "defType", True))
        Me.DefTypeComboBox.DataSource = Me.TypeListBindingSource
        Me.DefTypeComboBox.DisplayMember = "TypeName"
        Me.DefTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefTypeComboBox.FormattingEnabled = True
        Me.DefTypeComboBox.Location = New System.Drawing.Point(361, 254)
        Me.DefTypeComboBox.Name = "DefTypeComboBox"
        Me.DefTypeComboBox.Size = New System.Drawing.Size(109, 21)
        Me.DefTypeComboBox.TabIndex = 22
        Me.DefTypeComboBox.ValueMember = "TypeValue"
        '
        'TControl
        '
        Me.TControl.Controls.Add(Me.TCPIP)
        Me.TControl.Controls.Add(Me.Serial)
        Me.TControl.Controls.Add(Me.File)
        Me.TControl.Location = New System.Drawing.Point(17, 262)
        Me.TControl.Name = "TControl"
        Me.TControl.SelectedIndex = 0
        Me.TControl.Size = New System.Drawing.Size(237, 219)
        Me.TControl.TabIndex = 25
        '
        'TCPIP
        '
        Me.TCPIP.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TCPIP.Controls.Add(CostDivisorLabel)
        Me.TCPIP.Controls.Add(Me.CostDivisorTextBox)
        Me.TCPIP.Controls.Add(IPaddressLabel)
        Me.TCPIP.Controls.Add(Me.IPaddressTextBox)
        Me.TCPIP.Controls.Add(TMSportLabel)
        Me.TCPIP.Controls.Add(Me.TMSportTextBox)
        Me.TCPIP.Location = New System.Drawing.Point(4, 22)
        Me.TCPIP.Name = "TCPIP"
        Me.TCPIP.Padding = New System.Windows.Forms.Padding(3)
        Me.TCPIP.Size = New System.Drawing.Size(229, 193)
        Me.TCPIP.TabIndex = 0
        Me.TCPIP.Text = "TCP/IP"
        '
        'CostDivisorTextBox
        '
        Me.CostDivisorTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "CostDivisor", True))
        Me.CostDivisorTextBox.Location = New System.Drawing.Point(20, 147)
        Me.CostDivisorTextBox.Name = "CostDivisorTextBox"
        Me.CostDivisorTextBox.Size = New System.Drawing.Size(100, 20)
        Me.CostDivisorTextBox.TabIndex = 5
        Me.CostDivisorTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IPaddressTextBox
        '
        Me.IPaddressTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "IPaddress", True))
        Me.IPaddressTextBox.Location = New System.Drawing.Point(23, 44)
        Me.IPaddressTextBox.Name = "IPaddressTextBox"
        Me.IPaddressTextBox.Size = New System.Drawing.Size(100, 20)
        Me.IPaddressTextBox.TabIndex = 1
        '
        'TMSportTextBox
        '
        Me.TMSportTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "TMSport", True))
        Me.TMSportTextBox.Location = New System.Drawing.Point(22, 83)
        Me.TMSportTextBox.Name = "TMSportTextBox"
        Me.TMSportTextBox.Size = New System.Drawing.Size(100, 20)
        Me.TMSportTextBox.TabIndex = 3
        Me.TMSportTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Serial
        '
        Me.Serial.AutoScroll = True
        Me.Serial.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Serial.Controls.Add(Me.SerCOMComboBox)
        Me.Serial.Controls.Add(SerHandLabel)
        Me.Serial.Controls.Add(Me.SerHandComboBox)
        Me.Serial.Controls.Add(SerParityLabel)
        Me.Serial.Controls.Add(Me.SerParityComboBox)
        Me.Serial.Controls.Add(SerStopLabel)
        Me.Serial.Controls.Add(Me.SerStopComboBox)
        Me.Serial.Controls.Add(SerDataLabel)
        Me.Serial.Controls.Add(Me.SerDataComboBox)
        Me.Serial.Controls.Add(SerCOMLabel)
        Me.Serial.Controls.Add(SerBAUDLabel)
        Me.Serial.Controls.Add(Me.SerBAUDComboBox)
        Me.Serial.Location = New System.Drawing.Point(4, 22)
        Me.Serial.Name = "Serial"
        Me.Serial.Padding = New System.Windows.Forms.Padding(3)
        Me.Serial.Size = New System.Drawing.Size(229, 193)
        Me.Serial.TabIndex = 1
        Me.Serial.Text = "Serial"
        '
        'SerCOMComboBox
        '
        Me.SerCOMComboBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "serCOM", True))
        Me.SerCOMComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "serCOM", True))
        Me.SerCOMComboBox.DataSource = Me.TypeListBindingSource8
        Me.SerCOMComboBox.DisplayMember = "TypeName"
        Me.SerCOMComboBox.FormattingEnabled = True
        Me.SerCOMComboBox.Location = New System.Drawing.Point(82, 19)
        Me.SerCOMComboBox.Name = "SerCOMComboBox"
        Me.SerCOMComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SerCOMComboBox.TabIndex = 1
        Me.SerCOMComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource8
        '
        Me.TypeListBindingSource8.DataSource = GetType(BRADEFEN.TypeList)
        '
        'SerHandComboBox
        '
        Me.SerHandComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "serHand", True))
        Me.SerHandComboBox.DataSource = Me.TypeListBindingSource6
        Me.SerHandComboBox.DisplayMember = "TypeName"
        Me.SerHandComboBox.FormattingEnabled = True
        Me.SerHandComboBox.Location = New System.Drawing.Point(82, 153)
        Me.SerHandComboBox.Name = "SerHandComboBox"
        Me.SerHandComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SerHandComboBox.TabIndex = 11
        Me.SerHandComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource6
        '
        Me.TypeListBindingSource6.DataSource = GetType(BRADEFEN.TypeList)
        '
        'SerParityComboBox
        '
        Me.SerParityComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "serParity", True))
        Me.SerParityComboBox.DataSource = Me.TypeListBindingSource5
        Me.SerParityComboBox.DisplayMember = "TypeName"
        Me.SerParityComboBox.FormattingEnabled = True
        Me.SerParityComboBox.Location = New System.Drawing.Point(82, 126)
        Me.SerParityComboBox.Name = "SerParityComboBox"
        Me.SerParityComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SerParityComboBox.TabIndex = 9
        Me.SerParityComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource5
        '
        Me.TypeListBindingSource5.DataSource = GetType(BRADEFEN.TypeList)
        '
        'SerStopComboBox
        '
        Me.SerStopComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "serStop", True))
        Me.SerStopComboBox.DataSource = Me.TypeListBindingSource4
        Me.SerStopComboBox.DisplayMember = "TypeName"
        Me.SerStopComboBox.FormattingEnabled = True
        Me.SerStopComboBox.Location = New System.Drawing.Point(82, 99)
        Me.SerStopComboBox.Name = "SerStopComboBox"
        Me.SerStopComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SerStopComboBox.TabIndex = 7
        Me.SerStopComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource4
        '
        Me.TypeListBindingSource4.DataSource = GetType(BRADEFEN.TypeList)
        '
        'SerDataComboBox
        '
        Me.SerDataComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "serData", True))
        Me.SerDataComboBox.DataSource = Me.TypeListBindingSource3
        Me.SerDataComboBox.DisplayMember = "TypeName"
        Me.SerDataComboBox.FormattingEnabled = True
        Me.SerDataComboBox.Location = New System.Drawing.Point(82, 72)
        Me.SerDataComboBox.Name = "SerDataComboBox"
        Me.SerDataComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SerDataComboBox.TabIndex = 5
        Me.SerDataComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource3
        '
        Me.TypeListBindingSource3.DataSource = GetType(BRADEFEN.TypeList)
        '
        'SerBAUDComboBox
        '
        Me.SerBAUDComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "serBAUD", True))
        Me.SerBAUDComboBox.DataSource = Me.TypeListBindingSource2
        Me.SerBAUDComboBox.DisplayMember = "TypeName"
        Me.SerBAUDComboBox.FormattingEnabled = True
        Me.SerBAUDComboBox.Location = New System.Drawing.Point(82, 45)
        Me.SerBAUDComboBox.Name = "SerBAUDComboBox"
        Me.SerBAUDComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SerBAUDComboBox.TabIndex = 3
        Me.SerBAUDComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource2
        '
        Me.TypeListBindingSource2.DataSource = GetType(BRADEFEN.TypeList)
        '
        'File
        '
        Me.File.BackColor = System.Drawing.Color.CornflowerBlue
        Me.File.Controls.Add(Me.btnBrowse)
        Me.File.Controls.Add(DefCommonDirLabel)
        Me.File.Controls.Add(Me.DefCommonDirTextBox)
        Me.File.Location = New System.Drawing.Point(4, 22)
        Me.File.Name = "File"
        Me.File.Size = New System.Drawing.Size(229, 193)
        Me.File.TabIndex = 2
        Me.File.Text = "File"
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.Yellow
        Me.btnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse.Location = New System.Drawing.Point(136, 108)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 55
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'DefCommonDirTextBox
        '
        Me.DefCommonDirTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "defCommonDir", True))
        Me.DefCommonDirTextBox.Location = New System.Drawing.Point(16, 43)
        Me.DefCommonDirTextBox.Multiline = True
        Me.DefCommonDirTextBox.Name = "DefCommonDirTextBox"
        Me.DefCommonDirTextBox.Size = New System.Drawing.Size(195, 49)
        Me.DefCommonDirTextBox.TabIndex = 1
        '
        'DefConnComboBox
        '
        Me.DefConnComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "defConn", True))
        Me.DefConnComboBox.DataSource = Me.TypeListBindingSource1
        Me.DefConnComboBox.DisplayMember = "TypeName"
        Me.DefConnComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefConnComboBox.FormattingEnabled = True
        Me.DefConnComboBox.Location = New System.Drawing.Point(402, 292)
        Me.DefConnComboBox.Name = "DefConnComboBox"
        Me.DefConnComboBox.Size = New System.Drawing.Size(68, 21)
        Me.DefConnComboBox.TabIndex = 24
        Me.DefConnComboBox.ValueMember = "TypeName"
        '
        'TypeListBindingSource1
        '
        Me.TypeListBindingSource1.DataSource = GetType(BRADEFEN.TypeList)
        '
        'BadCallAccComboBox
        '
        Me.BadCallAccComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "BadCallAcc", True))
        Me.BadCallAccComboBox.DataSource = Me.TypeListBindingSource7
        Me.BadCallAccComboBox.DisplayMember = "TypeName"
        Me.BadCallAccComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BadCallAccComboBox.FormattingEnabled = True
        Me.BadCallAccComboBox.Location = New System.Drawing.Point(16, 178)
        Me.BadCallAccComboBox.Name = "BadCallAccComboBox"
        Me.BadCallAccComboBox.Size = New System.Drawing.Size(150, 21)
        Me.BadCallAccComboBox.TabIndex = 17
        Me.BadCallAccComboBox.ValueMember = "TypeValue"
        '
        'TypeListBindingSource7
        '
        Me.TypeListBindingSource7.DataSource = GetType(BRADEFEN.TypeList)
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        Me.ofd.InitialDirectory = "c:\"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataSource = Me.MidasBindingSource
        '
        'lblIP
        '
        Me.lblIP.AutoSize = True
        Me.lblIP.Location = New System.Drawing.Point(14, 238)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(222, 13)
        Me.lblIP.TabIndex = 50
        Me.lblIP.Text = "(This Computers IP Address is: 192.168.0.10 )"
        '
        'btnSockCheck
        '
        Me.btnSockCheck.BackColor = System.Drawing.Color.Yellow
        Me.btnSockCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSockCheck.Location = New System.Drawing.Point(245, 215)
        Me.btnSockCheck.Name = "btnSockCheck"
        Me.btnSockCheck.Size = New System.Drawing.Size(58, 23)
        Me.btnSockCheck.TabIndex = 51
        Me.btnSockCheck.Text = "Test Port"
        Me.btnSockCheck.UseVisualStyleBackColor = False
        '
        'btnRun
        '
        Me.btnRun.BackColor = System.Drawing.Color.Yellow
        Me.btnRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRun.Location = New System.Drawing.Point(267, 469)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(85, 23)
        Me.btnRun.TabIndex = 52
        Me.btnRun.Text = "Run Interface"
        Me.btnRun.UseVisualStyleBackColor = False
        '
        'cbTMSinterfaceID
        '
        Me.cbTMSinterfaceID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.MidasBindingSource, "TMSID", True))
        Me.cbTMSinterfaceID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTMSinterfaceID.FormattingEnabled = True
        Me.cbTMSinterfaceID.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cbTMSinterfaceID.Location = New System.Drawing.Point(402, 339)
        Me.cbTMSinterfaceID.Name = "cbTMSinterfaceID"
        Me.cbTMSinterfaceID.Size = New System.Drawing.Size(67, 21)
        Me.cbTMSinterfaceID.TabIndex = 53
        '
        'lblVer
        '
        Me.lblVer.AutoSize = True
        Me.lblVer.Location = New System.Drawing.Point(9, 495)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(41, 13)
        Me.lblVer.TabIndex = 55
        Me.lblVer.Text = "version"
        '
        'TypeListBindingSource9
        '
        Me.TypeListBindingSource9.DataSource = GetType(BRADEFEN.TypeList)
        '
        'TypeListComboBox
        '
        Me.TypeListComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.MidasBindingSource, "BadDeptName", True))
        Me.TypeListComboBox.DataSource = Me.TypeListBindingSource9
        Me.TypeListComboBox.DisplayMember = "TypeName"
        Me.TypeListComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeListComboBox.FormattingEnabled = True
        Me.TypeListComboBox.Location = New System.Drawing.Point(175, 178)
        Me.TypeListComboBox.Name = "TypeListComboBox"
        Me.TypeListComboBox.Size = New System.Drawing.Size(114, 21)
        Me.TypeListComboBox.TabIndex = 55
        Me.TypeListComboBox.ValueMember = "TypeName"
        '
        'GMtmsDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.CornflowerBlue
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(572, 528)
        Me.Controls.Add(Label3)
        Me.Controls.Add(Me.TypeListComboBox)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Label2)
        Me.Controls.Add(Me.cbTMSinterfaceID)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.btnSockCheck)
        Me.Controls.Add(Me.lblIP)
        Me.Controls.Add(BadCallAccLabel)
        Me.Controls.Add(Me.BadCallAccComboBox)
        Me.Controls.Add(DefConnLabel)
        Me.Controls.Add(Me.DefConnComboBox)
        Me.Controls.Add(Me.TControl)
        Me.Controls.Add(DefTypeLabel)
        Me.Controls.Add(Me.DefTypeComboBox)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(GMPortLabel)
        Me.Controls.Add(Me.GMPortTextBox)
        Me.Controls.Add(Me.MinTimeTextBox)
        Me.Controls.Add(Me.AccVATRateTextBox)
        Me.Controls.Add(Me.RoomVATRateTextBox)
        Me.Controls.Add(Me.AccMinChargeTextBox)
        Me.Controls.Add(Me.RoomMinChargeTextBox)
        Me.Controls.Add(Me.AccPerMarkupTextBox)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.RoomPerMarkupTextBox)
        Me.Controls.Add(Me.AutorunCheckBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TMSdbListDataGridView)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GMtmsDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guest Manager Tel Management System interface setup"
        CType(Me.TMSdbListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TMSdbListDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MidasBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TControl.ResumeLayout(False)
        Me.TCPIP.ResumeLayout(False)
        Me.TCPIP.PerformLayout()
        Me.Serial.ResumeLayout(False)
        Me.Serial.PerformLayout()
        CType(Me.TypeListBindingSource8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.File.ResumeLayout(False)
        Me.File.PerformLayout()
        CType(Me.TypeListBindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeListBindingSource9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TMSdbListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TMSdbListDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MidasBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents AutorunCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RoomPerMarkupTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AccPerMarkupTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RoomMinChargeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AccMinChargeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RoomVATRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AccVATRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MinTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GMPortTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TypeListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents DefTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TControl As System.Windows.Forms.TabControl
    Friend WithEvents TCPIP As System.Windows.Forms.TabPage
    Friend WithEvents Serial As System.Windows.Forms.TabPage
    Friend WithEvents DefConnComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TypeListBindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents File As System.Windows.Forms.TabPage
    Friend WithEvents IPaddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TMSportTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CostDivisorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SerHandComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SerParityComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SerStopComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SerDataComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SerBAUDComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DefCommonDirTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BadCallAccComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TypeListBindingSource6 As System.Windows.Forms.BindingSource
    Friend WithEvents TypeListBindingSource5 As System.Windows.Forms.BindingSource
    Friend WithEvents TypeListBindingSource4 As System.Windows.Forms.BindingSource
    Friend WithEvents TypeListBindingSource3 As System.Windows.Forms.BindingSource
    Friend WithEvents TypeListBindingSource2 As System.Windows.Forms.BindingSource
    Friend WithEvents TypeListBindingSource7 As System.Windows.Forms.BindingSource
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents btnSockCheck As System.Windows.Forms.Button
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CompName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SerCOMComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TypeListBindingSource8 As System.Windows.Forms.BindingSource
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents cbTMSinterfaceID As System.Windows.Forms.ComboBox
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents TypeListComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TypeListBindingSource9 As System.Windows.Forms.BindingSource

End Class
