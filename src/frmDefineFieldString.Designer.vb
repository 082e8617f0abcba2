Partial Class frmDefineFieldString
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtField As System.Windows.Forms.TextBox
    Friend WithEvents ttInteger As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFieldType As System.Windows.Forms.TextBox
    Friend WithEvents grpControls As System.Windows.Forms.GroupBox
    Friend WithEvents radDefault As System.Windows.Forms.RadioButton
    Friend WithEvents radFromSQL As System.Windows.Forms.RadioButton
    Friend WithEvents btnSpecifySQL As System.Windows.Forms.Button
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    Friend WithEvents radFieldSelect As System.Windows.Forms.RadioButton
    Friend WithEvents cboFieldSelect As System.Windows.Forms.ComboBox
    Friend WithEvents radRandom As System.Windows.Forms.RadioButton
    Friend WithEvents txtRandomMin As System.Windows.Forms.TextBox
    Friend WithEvents lblRandomTo As System.Windows.Forms.Label
    Friend WithEvents txtRandomMax As System.Windows.Forms.TextBox
    Friend WithEvents radWeighted As System.Windows.Forms.RadioButton
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtString As System.Windows.Forms.TextBox
    Friend WithEvents btnAddWeight As System.Windows.Forms.Button
    Friend WithEvents btnDeleteWeight As System.Windows.Forms.Button
    Friend WithEvents grdWeights As JumpStart.JSGrid
    Friend WithEvents radFormatted As System.Windows.Forms.RadioButton
    Friend WithEvents rtbFormat As JumpStart.JSFormatStringRTB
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFieldType = New System.Windows.Forms.TextBox
        Me.grpControls = New System.Windows.Forms.GroupBox
        Me.radDefault = New System.Windows.Forms.RadioButton
        Me.radFromSQL = New System.Windows.Forms.RadioButton
        Me.btnSpecifySQL = New System.Windows.Forms.Button
        Me.txtSQL = New System.Windows.Forms.TextBox
        Me.radFieldSelect = New System.Windows.Forms.RadioButton
        Me.cboFieldSelect = New System.Windows.Forms.ComboBox
        Me.radRandom = New System.Windows.Forms.RadioButton
        Me.txtRandomMin = New System.Windows.Forms.TextBox
        Me.lblRandomTo = New System.Windows.Forms.Label
        Me.txtRandomMax = New System.Windows.Forms.TextBox
        Me.radWeighted = New System.Windows.Forms.RadioButton
        Me.txtWeight = New System.Windows.Forms.TextBox
        Me.txtString = New System.Windows.Forms.TextBox
        Me.btnAddWeight = New System.Windows.Forms.Button
        Me.btnDeleteWeight = New System.Windows.Forms.Button
        Me.grdWeights = New JumpStart.JSGrid
        Me.radFormatted = New System.Windows.Forms.RadioButton
        Me.rtbFormat = New JumpStart.JSFormatStringRTB
        Me.grpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(172, 420)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.ttInteger.SetToolTip(Me.btnCancel, "Exit screen and do not accept changes")
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(60, 420)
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
        '
        'radDefault
        '
        Me.radDefault.Location = New System.Drawing.Point(16, 24)
        Me.radDefault.Name = "radDefault"
        Me.radDefault.Size = New System.Drawing.Size(96, 16)
        Me.radDefault.TabIndex = 0
        Me.radDefault.Text = "Default"
        Me.ttInteger.SetToolTip(Me.radDefault, "Allow field to default")
        '
        'radFromSQL
        '
        Me.radFromSQL.Location = New System.Drawing.Point(16, 48)
        Me.radFromSQL.Name = "radFromSQL"
        Me.radFromSQL.Size = New System.Drawing.Size(96, 16)
        Me.radFromSQL.TabIndex = 1
        Me.radFromSQL.Text = "From SQL"
        Me.ttInteger.SetToolTip(Me.radFromSQL, "Take the value from the first column of a query")
        '
        'btnSpecifySQL
        '
        Me.btnSpecifySQL.Location = New System.Drawing.Point(116, 44)
        Me.btnSpecifySQL.Name = "btnSpecifySQL"
        Me.btnSpecifySQL.Size = New System.Drawing.Size(88, 24)
        Me.btnSpecifySQL.TabIndex = 2
        Me.btnSpecifySQL.Text = "Specify SQL"
        Me.ttInteger.SetToolTip(Me.btnSpecifySQL, "Edit the query")
        '
        'txtSQL
        '
        Me.txtSQL.Location = New System.Drawing.Point(208, 44)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.Size = New System.Drawing.Size(44, 20)
        Me.txtSQL.TabIndex = 35
        Me.txtSQL.Visible = False
        '
        'radFieldSelect
        '
        Me.radFieldSelect.Location = New System.Drawing.Point(16, 72)
        Me.radFieldSelect.Name = "radFieldSelect"
        Me.radFieldSelect.Size = New System.Drawing.Size(96, 16)
        Me.radFieldSelect.TabIndex = 3
        Me.radFieldSelect.Text = "Field Select"
        Me.ttInteger.SetToolTip(Me.radFieldSelect, "Pick values at random from another field")
        '
        'cboFieldSelect
        '
        Me.cboFieldSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldSelect.Location = New System.Drawing.Point(116, 68)
        Me.cboFieldSelect.Name = "cboFieldSelect"
        Me.cboFieldSelect.Size = New System.Drawing.Size(196, 21)
        Me.cboFieldSelect.TabIndex = 4
        '
        'radRandom
        '
        Me.radRandom.Location = New System.Drawing.Point(16, 96)
        Me.radRandom.Name = "radRandom"
        Me.radRandom.Size = New System.Drawing.Size(96, 16)
        Me.radRandom.TabIndex = 5
        Me.radRandom.Text = "Pure Random"
        Me.ttInteger.SetToolTip(Me.radRandom, "Random letters, between a minimum and a maximum length")
        '
        'txtRandomMin
        '
        Me.txtRandomMin.Location = New System.Drawing.Point(116, 92)
        Me.txtRandomMin.Name = "txtRandomMin"
        Me.txtRandomMin.Size = New System.Drawing.Size(80, 20)
        Me.txtRandomMin.TabIndex = 6
        '
        'lblRandomTo
        '
        Me.lblRandomTo.Location = New System.Drawing.Point(204, 96)
        Me.lblRandomTo.Name = "lblRandomTo"
        Me.lblRandomTo.Size = New System.Drawing.Size(20, 16)
        Me.lblRandomTo.Text = "to"
        '
        'txtRandomMax
        '
        Me.txtRandomMax.Location = New System.Drawing.Point(232, 92)
        Me.txtRandomMax.Name = "txtRandomMax"
        Me.txtRandomMax.Size = New System.Drawing.Size(80, 20)
        Me.txtRandomMax.TabIndex = 7
        '
        'radWeighted
        '
        Me.radWeighted.Location = New System.Drawing.Point(16, 120)
        Me.radWeighted.Name = "radWeighted"
        Me.radWeighted.Size = New System.Drawing.Size(120, 16)
        Me.radWeighted.TabIndex = 8
        Me.radWeighted.Text = "Weighted List"
        Me.ttInteger.SetToolTip(Me.radWeighted, "Pick strings from a list, giving some more weight than others. Entries may hold % codes.")
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(16, 142)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(44, 20)
        Me.txtWeight.TabIndex = 9
        Me.ttInteger.SetToolTip(Me.txtWeight, "Weight of the new string")
        '
        'txtString
        '
        Me.txtString.Location = New System.Drawing.Point(64, 142)
        Me.txtString.Name = "txtString"
        Me.txtString.Size = New System.Drawing.Size(144, 20)
        Me.txtString.TabIndex = 10
        Me.ttInteger.SetToolTip(Me.txtString, "The new string")
        '
        'btnAddWeight
        '
        Me.btnAddWeight.Location = New System.Drawing.Point(212, 142)
        Me.btnAddWeight.Name = "btnAddWeight"
        Me.btnAddWeight.Size = New System.Drawing.Size(48, 24)
        Me.btnAddWeight.TabIndex = 11
        Me.btnAddWeight.Text = "Add"
        Me.ttInteger.SetToolTip(Me.btnAddWeight, "Add the string to the list")
        '
        'btnDeleteWeight
        '
        Me.btnDeleteWeight.Location = New System.Drawing.Point(264, 142)
        Me.btnDeleteWeight.Name = "btnDeleteWeight"
        Me.btnDeleteWeight.Size = New System.Drawing.Size(48, 24)
        Me.btnDeleteWeight.TabIndex = 12
        Me.btnDeleteWeight.Text = "Delete"
        Me.ttInteger.SetToolTip(Me.btnDeleteWeight, "Remove the selected string")
        '
        'grdWeights
        '
        Me.grdWeights.AutoSize = True
        Me.grdWeights.Location = New System.Drawing.Point(16, 168)
        Me.grdWeights.Name = "grdWeights"
        Me.grdWeights.Size = New System.Drawing.Size(296, 100)
        Me.grdWeights.TabIndex = 13
        '
        'radFormatted
        '
        Me.radFormatted.Location = New System.Drawing.Point(16, 276)
        Me.radFormatted.Name = "radFormatted"
        Me.radFormatted.Size = New System.Drawing.Size(120, 16)
        Me.radFormatted.TabIndex = 14
        Me.radFormatted.Text = "Formatted String"
        Me.ttInteger.SetToolTip(Me.radFormatted, "Build the string from text and % codes. Right-click the box for the codes.")
        '
        'rtbFormat
        '
        Me.rtbFormat.Location = New System.Drawing.Point(16, 296)
        Me.rtbFormat.Name = "rtbFormat"
        Me.rtbFormat.Size = New System.Drawing.Size(296, 56)
        Me.rtbFormat.TabIndex = 15
        '
        'grpControls
        '
        Me.grpControls.Controls.Add(Me.txtSQL)
        Me.grpControls.Controls.Add(Me.btnSpecifySQL)
        Me.grpControls.Controls.Add(Me.radFromSQL)
        Me.grpControls.Controls.Add(Me.radDefault)
        Me.grpControls.Controls.Add(Me.radFieldSelect)
        Me.grpControls.Controls.Add(Me.cboFieldSelect)
        Me.grpControls.Controls.Add(Me.radRandom)
        Me.grpControls.Controls.Add(Me.txtRandomMin)
        Me.grpControls.Controls.Add(Me.lblRandomTo)
        Me.grpControls.Controls.Add(Me.txtRandomMax)
        Me.grpControls.Controls.Add(Me.radWeighted)
        Me.grpControls.Controls.Add(Me.txtWeight)
        Me.grpControls.Controls.Add(Me.txtString)
        Me.grpControls.Controls.Add(Me.btnAddWeight)
        Me.grpControls.Controls.Add(Me.btnDeleteWeight)
        Me.grpControls.Controls.Add(Me.grdWeights)
        Me.grpControls.Controls.Add(Me.radFormatted)
        Me.grpControls.Controls.Add(Me.rtbFormat)
        Me.grpControls.Location = New System.Drawing.Point(4, 52)
        Me.grpControls.Name = "grpControls"
        Me.grpControls.Size = New System.Drawing.Size(324, 360)
        Me.grpControls.TabIndex = 14
        Me.grpControls.TabStop = False
        Me.grpControls.Text = "Define Rules for String Field"
        '
        'frmDefineFieldString
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 449)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtField)
        Me.Controls.Add(Me.txtFieldType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpControls)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmDefineFieldString"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Define String Field"
        Me.grpControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
