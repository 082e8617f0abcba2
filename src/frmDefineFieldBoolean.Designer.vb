Partial Class frmDefineFieldBoolean
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtField As System.Windows.Forms.TextBox
    Friend WithEvents ttInteger As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFieldType As System.Windows.Forms.TextBox
    Friend WithEvents grpControls As System.Windows.Forms.GroupBox
    Friend WithEvents radWeighted As System.Windows.Forms.RadioButton
    Friend WithEvents radDefault As System.Windows.Forms.RadioButton
    Friend WithEvents lblRatio As System.Windows.Forms.Label
    Friend WithEvents scrlRatio As System.Windows.Forms.HScrollBar
    Friend WithEvents lblFalse As System.Windows.Forms.Label
    Friend WithEvents lblTrue As System.Windows.Forms.Label
    Friend WithEvents radFromSQL As System.Windows.Forms.RadioButton
    Friend WithEvents btnSpecifySQL As System.Windows.Forms.Button
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtField = New System.Windows.Forms.TextBox
        Me.ttInteger = New System.Windows.Forms.ToolTip(Me.components)
        Me.radWeighted = New System.Windows.Forms.RadioButton
        Me.radDefault = New System.Windows.Forms.RadioButton
        Me.radFromSQL = New System.Windows.Forms.RadioButton
        Me.btnSpecifySQL = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFieldType = New System.Windows.Forms.TextBox
        Me.grpControls = New System.Windows.Forms.GroupBox
        Me.txtSQL = New System.Windows.Forms.TextBox
        Me.lblRatio = New System.Windows.Forms.Label
        Me.lblFalse = New System.Windows.Forms.Label
        Me.lblTrue = New System.Windows.Forms.Label
        Me.scrlRatio = New System.Windows.Forms.HScrollBar
        Me.grpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(172, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.ttInteger.SetToolTip(Me.btnCancel, "Exit screen and do not accept changes")
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(60, 184)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(104, 24)
        Me.btnOk.TabIndex = 15
        Me.btnOk.Text = "Ok"
        Me.ttInteger.SetToolTip(Me.btnOk, "Exit screen and accept changes")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Field"
        '
        'txtField
        '
        Me.txtField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.Location = New System.Drawing.Point(4, 24)
        Me.txtField.Name = "txtField"
        Me.txtField.ReadOnly = True
        Me.txtField.Size = New System.Drawing.Size(220, 20)
        Me.txtField.TabIndex = 11
        Me.txtField.Text = ""
        '
        'radWeighted
        '
        Me.radWeighted.Location = New System.Drawing.Point(16, 72)
        Me.radWeighted.Name = "radWeighted"
        Me.radWeighted.Size = New System.Drawing.Size(120, 16)
        Me.radWeighted.TabIndex = 1
        Me.radWeighted.Text = "Weighted Random"
        Me.ttInteger.SetToolTip(Me.radWeighted, "Specify random numbers and give certain ranges more or less weight.")
        '
        'radDefault
        '
        Me.radDefault.Location = New System.Drawing.Point(16, 24)
        Me.radDefault.Name = "radDefault"
        Me.radDefault.Size = New System.Drawing.Size(96, 16)
        Me.radDefault.TabIndex = 23
        Me.radDefault.Text = "Default"
        Me.ttInteger.SetToolTip(Me.radDefault, "Allow field to default")
        '
        'radFromSQL
        '
        Me.radFromSQL.Location = New System.Drawing.Point(16, 48)
        Me.radFromSQL.Name = "radFromSQL"
        Me.radFromSQL.Size = New System.Drawing.Size(96, 16)
        Me.radFromSQL.TabIndex = 28
        Me.radFromSQL.Text = "From SQL"
        Me.ttInteger.SetToolTip(Me.radFromSQL, "Allow field to default")
        '
        'btnSpecifySQL
        '
        Me.btnSpecifySQL.Location = New System.Drawing.Point(116, 44)
        Me.btnSpecifySQL.Name = "btnSpecifySQL"
        Me.btnSpecifySQL.Size = New System.Drawing.Size(88, 24)
        Me.btnSpecifySQL.TabIndex = 29
        Me.btnSpecifySQL.Text = "Specify SQL"
        Me.ttInteger.SetToolTip(Me.btnSpecifySQL, "Exit screen and accept changes")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(228, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Type"
        '
        'txtFieldType
        '
        Me.txtFieldType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldType.Location = New System.Drawing.Point(228, 24)
        Me.txtFieldType.Name = "txtFieldType"
        Me.txtFieldType.ReadOnly = True
        Me.txtFieldType.TabIndex = 13
        Me.txtFieldType.Text = ""
        '
        'grpControls
        '
        Me.grpControls.Controls.Add(Me.txtSQL)
        Me.grpControls.Controls.Add(Me.btnSpecifySQL)
        Me.grpControls.Controls.Add(Me.radFromSQL)
        Me.grpControls.Controls.Add(Me.lblRatio)
        Me.grpControls.Controls.Add(Me.lblFalse)
        Me.grpControls.Controls.Add(Me.lblTrue)
        Me.grpControls.Controls.Add(Me.scrlRatio)
        Me.grpControls.Controls.Add(Me.radDefault)
        Me.grpControls.Controls.Add(Me.radWeighted)
        Me.grpControls.Location = New System.Drawing.Point(4, 52)
        Me.grpControls.Name = "grpControls"
        Me.grpControls.Size = New System.Drawing.Size(324, 124)
        Me.grpControls.TabIndex = 14
        Me.grpControls.TabStop = False
        Me.grpControls.Text = "Define Rules for Integer Field"
        '
        'txtSQL
        '
        Me.txtSQL.Location = New System.Drawing.Point(208, 44)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.Size = New System.Drawing.Size(44, 20)
        Me.txtSQL.TabIndex = 35
        Me.txtSQL.Text = ""
        Me.txtSQL.Visible = False
        '
        'lblRatio
        '
        Me.lblRatio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRatio.Location = New System.Drawing.Point(216, 72)
        Me.lblRatio.Name = "lblRatio"
        Me.lblRatio.Size = New System.Drawing.Size(60, 16)
        Me.lblRatio.TabIndex = 27
        Me.lblRatio.Text = "100 / 0"
        Me.lblRatio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFalse
        '
        Me.lblFalse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFalse.Location = New System.Drawing.Point(280, 72)
        Me.lblFalse.Name = "lblFalse"
        Me.lblFalse.Size = New System.Drawing.Size(36, 16)
        Me.lblFalse.TabIndex = 26
        Me.lblFalse.Text = "True"
        '
        'lblTrue
        '
        Me.lblTrue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrue.Location = New System.Drawing.Point(180, 72)
        Me.lblTrue.Name = "lblTrue"
        Me.lblTrue.Size = New System.Drawing.Size(36, 16)
        Me.lblTrue.TabIndex = 25
        Me.lblTrue.Text = "False"
        '
        'scrlRatio
        '
        Me.scrlRatio.Location = New System.Drawing.Point(16, 96)
        Me.scrlRatio.Maximum = 109
        Me.scrlRatio.Name = "scrlRatio"
        Me.scrlRatio.Size = New System.Drawing.Size(296, 16)
        Me.scrlRatio.TabIndex = 24
        '
        'frmDefineFieldBoolean
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 213)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtField)
        Me.Controls.Add(Me.txtFieldType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpControls)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmDefineFieldBoolean"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Define Boolean Field"
        Me.grpControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
