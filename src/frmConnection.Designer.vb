Option Strict On
Option Explicit On
Partial Class frmConnection
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents grpSQLServerLoginInfo As System.Windows.Forms.GroupBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents optWindowsAuthentication As System.Windows.Forms.RadioButton
	Friend WithEvents optSQLAuthentication As System.Windows.Forms.RadioButton
	Friend WithEvents btnOpen As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents txtUserID As System.Windows.Forms.TextBox
	Friend WithEvents txtServerName As System.Windows.Forms.TextBox
	Friend WithEvents cboDatabase As System.Windows.Forms.ComboBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpSQLServerLoginInfo = New System.Windows.Forms.GroupBox
        Me.cboDatabase = New System.Windows.Forms.ComboBox
        Me.optSQLAuthentication = New System.Windows.Forms.RadioButton
        Me.optWindowsAuthentication = New System.Windows.Forms.RadioButton
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpSQLServerLoginInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSQLServerLoginInfo
        '
        Me.grpSQLServerLoginInfo.Controls.Add(Me.cboDatabase)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.optSQLAuthentication)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.optWindowsAuthentication)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.txtPassword)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.txtUserID)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.txtServerName)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.Label3)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.Label4)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.Label2)
        Me.grpSQLServerLoginInfo.Controls.Add(Me.Label1)
        Me.grpSQLServerLoginInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSQLServerLoginInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpSQLServerLoginInfo.Location = New System.Drawing.Point(8, 8)
        Me.grpSQLServerLoginInfo.Name = "grpSQLServerLoginInfo"
        Me.grpSQLServerLoginInfo.Size = New System.Drawing.Size(264, 152)
        Me.grpSQLServerLoginInfo.TabIndex = 0
        Me.grpSQLServerLoginInfo.TabStop = False
        Me.grpSQLServerLoginInfo.Text = "SQL Server Login Information"
        '
        'cboDatabase
        '
        Me.cboDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDatabase.Location = New System.Drawing.Point(96, 120)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(160, 21)
        Me.cboDatabase.TabIndex = 5
        '
        'optSQLAuthentication
        '
        Me.optSQLAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSQLAuthentication.Location = New System.Drawing.Point(96, 60)
        Me.optSQLAuthentication.Name = "optSQLAuthentication"
        Me.optSQLAuthentication.Size = New System.Drawing.Size(156, 16)
        Me.optSQLAuthentication.TabIndex = 2
        Me.optSQLAuthentication.Text = "SQL Server Authentication"
        '
        'optWindowsAuthentication
        '
        Me.optWindowsAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWindowsAuthentication.Location = New System.Drawing.Point(96, 40)
        Me.optWindowsAuthentication.Name = "optWindowsAuthentication"
        Me.optWindowsAuthentication.Size = New System.Drawing.Size(156, 16)
        Me.optWindowsAuthentication.TabIndex = 1
        Me.optWindowsAuthentication.Text = "Windows Authentication"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(96, 100)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtPassword.TabIndex = 4
        Me.txtPassword.Text = ""
        '
        'txtUserID
        '
        Me.txtUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserID.Location = New System.Drawing.Point(96, 80)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(160, 20)
        Me.txtUserID.TabIndex = 3
        Me.txtUserID.Text = "sa"
        '
        'txtServerName
        '
        Me.txtServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName.Location = New System.Drawing.Point(96, 16)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(160, 20)
        Me.txtServerName.TabIndex = 0
        Me.txtServerName.Text = "localhost"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Database"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Password"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "User ID"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name"
        '
        'btnOpen
        '
        Me.btnOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpen.Location = New System.Drawing.Point(28, 168)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(96, 32)
        Me.btnOpen.TabIndex = 6
        Me.btnOpen.Text = "Open"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(156, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 32)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'frmConnection
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(280, 209)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.grpSQLServerLoginInfo)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "frmConnection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connection Information"
        Me.grpSQLServerLoginInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
