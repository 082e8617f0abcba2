Partial Class frmCreateSupportWiz
    Inherits JSMasterWindow

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents grpStep1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpStep2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpStep3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optSQLAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents optWindowsAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboSupportDBName As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCreateStructure As System.Windows.Forms.Button
    Friend WithEvents lstCreateStructureSteps As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstPopulationSteps As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnPopulateDatabase As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblStep2Status As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpStep1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optSQLAuthentication = New System.Windows.Forms.RadioButton()
        Me.optWindowsAuthentication = New System.Windows.Forms.RadioButton()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboSupportDBName = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpStep2 = New System.Windows.Forms.GroupBox()
        Me.lstCreateStructureSteps = New System.Windows.Forms.CheckedListBox()
        Me.btnCreateStructure = New System.Windows.Forms.Button()
        Me.lblStep2Status = New System.Windows.Forms.Label()
        Me.grpStep3 = New System.Windows.Forms.GroupBox()
        Me.lstPopulationSteps = New System.Windows.Forms.CheckedListBox()
        Me.btnPopulateDatabase = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpStep1.SuspendLayout()
        Me.grpStep2.SuspendLayout()
        Me.grpStep3.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStep1
        '
        Me.grpStep1.Controls.Add(Me.Label2)
        Me.grpStep1.Controls.Add(Me.optSQLAuthentication)
        Me.grpStep1.Controls.Add(Me.optWindowsAuthentication)
        Me.grpStep1.Controls.Add(Me.txtPassword)
        Me.grpStep1.Controls.Add(Me.txtUserID)
        Me.grpStep1.Controls.Add(Me.txtServerName)
        Me.grpStep1.Controls.Add(Me.Label6)
        Me.grpStep1.Controls.Add(Me.Label7)
        Me.grpStep1.Controls.Add(Me.Label8)
        Me.grpStep1.Controls.Add(Me.Label9)
        Me.grpStep1.Controls.Add(Me.cboSupportDBName)
        Me.grpStep1.Controls.Add(Me.Label1)
        Me.grpStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStep1.Location = New System.Drawing.Point(8, 4)
        Me.grpStep1.Name = "grpStep1"
        Me.grpStep1.Size = New System.Drawing.Size(272, 248)
        Me.grpStep1.TabIndex = 0
        Me.grpStep1.TabStop = False
        Me.grpStep1.Text = "Step 1 - Choose Server and Database"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(236, 12)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Please enter location for support Database."
        '
        'optSQLAuthentication
        '
        Me.optSQLAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSQLAuthentication.Location = New System.Drawing.Point(104, 160)
        Me.optSQLAuthentication.Name = "optSQLAuthentication"
        Me.optSQLAuthentication.Size = New System.Drawing.Size(156, 16)
        Me.optSQLAuthentication.TabIndex = 23
        Me.optSQLAuthentication.Text = "SQL Server Authentication"
        '
        'optWindowsAuthentication
        '
        Me.optWindowsAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWindowsAuthentication.Location = New System.Drawing.Point(104, 140)
        Me.optWindowsAuthentication.Name = "optWindowsAuthentication"
        Me.optWindowsAuthentication.Size = New System.Drawing.Size(156, 16)
        Me.optWindowsAuthentication.TabIndex = 20
        Me.optWindowsAuthentication.Text = "Windows Authentication"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(104, 200)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtPassword.TabIndex = 26
        Me.txtPassword.Text = ""
        '
        'txtUserID
        '
        Me.txtUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserID.Location = New System.Drawing.Point(104, 180)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(160, 20)
        Me.txtUserID.TabIndex = 24
        Me.txtUserID.Text = "sa"
        '
        'txtServerName
        '
        Me.txtServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName.Location = New System.Drawing.Point(104, 116)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(160, 20)
        Me.txtServerName.TabIndex = 18
        Me.txtServerName.Text = "localhost"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 220)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 16)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Database"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 200)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Password"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 180)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "User ID"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 16)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Server Name"
        '
        'cboSupportDBName
        '
        Me.cboSupportDBName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSupportDBName.Location = New System.Drawing.Point(104, 220)
        Me.cboSupportDBName.Name = "cboSupportDBName"
        Me.cboSupportDBName.Size = New System.Drawing.Size(160, 21)
        Me.cboSupportDBName.TabIndex = 27
        Me.cboSupportDBName.Text = "JumpStartSupport"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "In order to use JumpStart properly, the support database needs to be initialized." & _
            "  Please follow the steps in this wizard to create the support DB."
        '
        'grpStep2
        '
        Me.grpStep2.Controls.Add(Me.lstCreateStructureSteps)
        Me.grpStep2.Controls.Add(Me.btnCreateStructure)
        Me.grpStep2.Controls.Add(Me.lblStep2Status)
        Me.grpStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStep2.Location = New System.Drawing.Point(8, 4)
        Me.grpStep2.Name = "grpStep2"
        Me.grpStep2.Size = New System.Drawing.Size(272, 248)
        Me.grpStep2.TabIndex = 1
        Me.grpStep2.TabStop = False
        Me.grpStep2.Text = "Step 2 - Clear\Create DB Structure"
        '
        'lstCreateStructureSteps
        '
        Me.lstCreateStructureSteps.Enabled = False
        Me.lstCreateStructureSteps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCreateStructureSteps.Items.AddRange(New Object() {"Create Table Structure", "Create Stored Procedures"})
        Me.lstCreateStructureSteps.Location = New System.Drawing.Point(8, 100)
        Me.lstCreateStructureSteps.Name = "lstCreateStructureSteps"
        Me.lstCreateStructureSteps.Size = New System.Drawing.Size(256, 139)
        Me.lstCreateStructureSteps.TabIndex = 7
        Me.lstCreateStructureSteps.ThreeDCheckBoxes = True
        '
        'btnCreateStructure
        '
        Me.btnCreateStructure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateStructure.Location = New System.Drawing.Point(68, 68)
        Me.btnCreateStructure.Name = "btnCreateStructure"
        Me.btnCreateStructure.Size = New System.Drawing.Size(144, 28)
        Me.btnCreateStructure.TabIndex = 6
        Me.btnCreateStructure.Text = "Create Structure"
        '
        'lblStep2Status
        '
        Me.lblStep2Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2Status.Location = New System.Drawing.Point(12, 24)
        Me.lblStep2Status.Name = "lblStep2Status"
        Me.lblStep2Status.Size = New System.Drawing.Size(252, 36)
        Me.lblStep2Status.TabIndex = 0
        Me.lblStep2Status.Text = "Place status here.  Will say somthing like ""Database does not exist.  Create?"""
        '
        'grpStep3
        '
        Me.grpStep3.Controls.Add(Me.lstPopulationSteps)
        Me.grpStep3.Controls.Add(Me.btnPopulateDatabase)
        Me.grpStep3.Controls.Add(Me.Label4)
        Me.grpStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStep3.Location = New System.Drawing.Point(8, 4)
        Me.grpStep3.Name = "grpStep3"
        Me.grpStep3.Size = New System.Drawing.Size(272, 248)
        Me.grpStep3.TabIndex = 2
        Me.grpStep3.TabStop = False
        Me.grpStep3.Text = "Step 3 - Populate Support Data"
        '
        'lstPopulationSteps
        '
        Me.lstPopulationSteps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPopulationSteps.Items.AddRange(New Object() {"Load First Names", "Load Last Names (Part 1)", "Load Last Names (Part 2)", "Load Street Names", "Load Road Types", "Load Cities", "Load States", "Load Zip Codes", "Load University Names", "Load Domains"})
        Me.lstPopulationSteps.Location = New System.Drawing.Point(8, 100)
        Me.lstPopulationSteps.Name = "lstPopulationSteps"
        Me.lstPopulationSteps.Size = New System.Drawing.Size(256, 139)
        Me.lstPopulationSteps.TabIndex = 10
        '
        'btnPopulateDatabase
        '
        Me.btnPopulateDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPopulateDatabase.Location = New System.Drawing.Point(68, 68)
        Me.btnPopulateDatabase.Name = "btnPopulateDatabase"
        Me.btnPopulateDatabase.Size = New System.Drawing.Size(144, 28)
        Me.btnPopulateDatabase.TabIndex = 9
        Me.btnPopulateDatabase.Text = "Populate Database"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(252, 36)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Database structure created, ready for data population."
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(8, 256)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(92, 28)
        Me.btnPrevious.TabIndex = 3
        Me.btnPrevious.Text = "<-- Previous"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(192, 256)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(92, 28)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "Next -->"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(100, 256)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(92, 28)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'frmCreateSupportWiz
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 289)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.grpStep1)
        Me.Controls.Add(Me.grpStep2)
        Me.Controls.Add(Me.grpStep3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateSupportWiz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Support Database Wizard"
        Me.grpStep1.ResumeLayout(False)
        Me.grpStep2.ResumeLayout(False)
        Me.grpStep3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
