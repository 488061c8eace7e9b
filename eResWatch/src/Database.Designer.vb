<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Database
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
        Me.lblTest = New System.Windows.Forms.Label
        Me.SaveButton = New System.Windows.Forms.Button
        Me.TestButton = New System.Windows.Forms.Button
        Me.ISCheckBox = New System.Windows.Forms.CheckBox
        Me.PoolingCheckBox = New System.Windows.Forms.CheckBox
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.UserIDTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.DBNameTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ServerNameTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.errProv = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.errProv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTest
        '
        Me.lblTest.BackColor = System.Drawing.Color.Red
        Me.lblTest.Location = New System.Drawing.Point(3, 181)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(100, 23)
        Me.lblTest.TabIndex = 25
        Me.lblTest.Text = "Failed"
        Me.lblTest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTest.Visible = False
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(211, 146)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(113, 23)
        Me.SaveButton.TabIndex = 24
        Me.SaveButton.Text = "Save Connection"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'TestButton
        '
        Me.TestButton.Location = New System.Drawing.Point(15, 146)
        Me.TestButton.Name = "TestButton"
        Me.TestButton.Size = New System.Drawing.Size(75, 23)
        Me.TestButton.TabIndex = 23
        Me.TestButton.Text = "Test Connection"
        Me.TestButton.UseVisualStyleBackColor = True
        '
        'ISCheckBox
        '
        Me.ISCheckBox.AutoSize = True
        Me.ISCheckBox.Location = New System.Drawing.Point(273, 50)
        Me.ISCheckBox.Name = "ISCheckBox"
        Me.ISCheckBox.Size = New System.Drawing.Size(115, 17)
        Me.ISCheckBox.TabIndex = 22
        Me.ISCheckBox.Text = "Integrated Security"
        Me.ISCheckBox.UseVisualStyleBackColor = True
        '
        'PoolingCheckBox
        '
        Me.PoolingCheckBox.AutoSize = True
        Me.PoolingCheckBox.Location = New System.Drawing.Point(273, 24)
        Me.PoolingCheckBox.Name = "PoolingCheckBox"
        Me.PoolingCheckBox.Size = New System.Drawing.Size(61, 17)
        Me.PoolingCheckBox.TabIndex = 21
        Me.PoolingCheckBox.Text = "Pooling"
        Me.PoolingCheckBox.UseVisualStyleBackColor = True
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(105, 100)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(140, 20)
        Me.PasswordTextBox.TabIndex = 20
        Me.PasswordTextBox.UseSystemPasswordChar = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Password"
        '
        'UserIDTextBox
        '
        Me.UserIDTextBox.Location = New System.Drawing.Point(105, 74)
        Me.UserIDTextBox.Name = "UserIDTextBox"
        Me.UserIDTextBox.Size = New System.Drawing.Size(140, 20)
        Me.UserIDTextBox.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "User ID"
        '
        'DBNameTextBox
        '
        Me.DBNameTextBox.HideSelection = False
        Me.DBNameTextBox.Location = New System.Drawing.Point(105, 48)
        Me.DBNameTextBox.Name = "DBNameTextBox"
        Me.DBNameTextBox.Size = New System.Drawing.Size(140, 20)
        Me.DBNameTextBox.TabIndex = 16
        Me.DBNameTextBox.Text = "TheRecon"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Database Name"
        '
        'ServerNameTextBox
        '
        Me.ServerNameTextBox.Location = New System.Drawing.Point(105, 22)
        Me.ServerNameTextBox.Name = "ServerNameTextBox"
        Me.ServerNameTextBox.Size = New System.Drawing.Size(140, 20)
        Me.ServerNameTextBox.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Server Name"
        '
        'errProv
        '
        Me.errProv.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProv.ContainerControl = Me
        '
        'Database
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 217)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.TestButton)
        Me.Controls.Add(Me.ISCheckBox)
        Me.Controls.Add(Me.PoolingCheckBox)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.UserIDTextBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DBNameTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ServerNameTextBox)
        Me.Controls.Add(Me.Label4)
        Me.Name = "Database"
        Me.Text = "Database"
        CType(Me.errProv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTest As System.Windows.Forms.Label
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents TestButton As System.Windows.Forms.Button
    Friend WithEvents ISCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PoolingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UserIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DBNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ServerNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents errProv As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
