Partial Public Class frmDatabaseView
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents grpTableSelected As System.Windows.Forms.GroupBox
	Friend WithEvents grpDBSelected As System.Windows.Forms.GroupBox
	Friend WithEvents btnBeginGeneration As System.Windows.Forms.Button
	Friend WithEvents btnCancelGeneration As System.Windows.Forms.Button
	Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtTableName As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtGenRecordsFrom As System.Windows.Forms.TextBox
	Friend WithEvents txtGenRecordsTo As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents lblSize As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
	Friend WithEvents txtOrdinal As System.Windows.Forms.TextBox
	Friend WithEvents txtDatatype As System.Windows.Forms.TextBox
	Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
	Friend WithEvents txtSize As System.Windows.Forms.TextBox
	Friend WithEvents btnDefineField As System.Windows.Forms.Button
	Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents tvSchema As System.Windows.Forms.TreeView
	Friend WithEvents grpFieldSelected As System.Windows.Forms.GroupBox
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents chkGenRecords As System.Windows.Forms.CheckBox
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents txtGenerationThreshold As System.Windows.Forms.TextBox
	Friend WithEvents btnGenReport As System.Windows.Forms.Button
	Friend WithEvents ilistTree As System.Windows.Forms.ImageList
	Friend WithEvents txtNullable As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents chkDelRecords As System.Windows.Forms.CheckBox
	Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
	Friend WithEvents txtFKDependency As System.Windows.Forms.TextBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents btnGenConflictReport As System.Windows.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents btnViewContents As System.Windows.Forms.Button
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents lblTable As System.Windows.Forms.Label
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents lblRecOn As System.Windows.Forms.Label
	Friend WithEvents lblRecOf As System.Windows.Forms.Label
	Friend WithEvents btnCollapseAll As System.Windows.Forms.Button
	Friend WithEvents btnTablesOnly As System.Windows.Forms.Button
	Friend WithEvents btnExpandAll As System.Windows.Forms.Button
	Friend WithEvents grpProcedureSelected As System.Windows.Forms.GroupBox
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents txtGenCallsFrom As System.Windows.Forms.TextBox
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents chkGenCalls As System.Windows.Forms.CheckBox
	Friend WithEvents txtProcedureName As System.Windows.Forms.TextBox
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents txtGenCallsTo As System.Windows.Forms.TextBox
	Friend WithEvents grpParameterSelected As System.Windows.Forms.GroupBox
	Friend WithEvents txtParameterSize As System.Windows.Forms.TextBox
	Friend WithEvents txtParameterDataType As System.Windows.Forms.TextBox
	Friend WithEvents txtParamOrdinal As System.Windows.Forms.TextBox
	Friend WithEvents txtParameterName As System.Windows.Forms.TextBox
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents lblParameterSize As System.Windows.Forms.Label
	Friend WithEvents btnDefineParameter As System.Windows.Forms.Button
	Friend WithEvents btnSetTableGenOrder As System.Windows.Forms.Button
	Friend WithEvents btnSetProcGenOrder As System.Windows.Forms.Button
	Friend WithEvents btnDiscrepancyReport As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDatabaseView))
		Me.Label1 = New System.Windows.Forms.Label()
        Me.tvSchema = New System.Windows.Forms.TreeView()
        Me.grpFieldSelected = New System.Windows.Forms.GroupBox()
        Me.txtFKDependency = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtNullable = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnDefineField = New System.Windows.Forms.Button()
        Me.txtDefaultValue = New System.Windows.Forms.TextBox()
        Me.txtSize = New System.Windows.Forms.TextBox()
        Me.txtDatatype = New System.Windows.Forms.TextBox()
        Me.txtOrdinal = New System.Windows.Forms.TextBox()
        Me.txtFieldName = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.grpTableSelected = New System.Windows.Forms.GroupBox()
        Me.btnViewContents = New System.Windows.Forms.Button()
        Me.chkDelRecords = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtGenerationThreshold = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtGenRecordsTo = New System.Windows.Forms.TextBox()
        Me.txtGenRecordsFrom = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkGenRecords = New System.Windows.Forms.CheckBox()
        Me.txtTableName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpDBSelected = New System.Windows.Forms.GroupBox()
        Me.btnDiscrepancyReport = New System.Windows.Forms.Button()
        Me.btnSetProcGenOrder = New System.Windows.Forms.Button()
        Me.btnGenConflictReport = New System.Windows.Forms.Button()
        Me.btnGenReport = New System.Windows.Forms.Button()
        Me.btnSetTableGenOrder = New System.Windows.Forms.Button()
        Me.txtDatabaseName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnBeginGeneration = New System.Windows.Forms.Button()
        Me.btnCancelGeneration = New System.Windows.Forms.Button()
        Me.grpStatus = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblRecOf = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblRecOn = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblTable = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ilistTree = New System.Windows.Forms.ImageList(Me.components)
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCollapseAll = New System.Windows.Forms.Button()
        Me.btnTablesOnly = New System.Windows.Forms.Button()
        Me.btnExpandAll = New System.Windows.Forms.Button()
        Me.grpProcedureSelected = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtGenCallsTo = New System.Windows.Forms.TextBox()
        Me.txtGenCallsFrom = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkGenCalls = New System.Windows.Forms.CheckBox()
        Me.txtProcedureName = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpParameterSelected = New System.Windows.Forms.GroupBox()
        Me.btnDefineParameter = New System.Windows.Forms.Button()
        Me.txtParameterSize = New System.Windows.Forms.TextBox()
        Me.txtParameterDataType = New System.Windows.Forms.TextBox()
        Me.txtParamOrdinal = New System.Windows.Forms.TextBox()
        Me.txtParameterName = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblParameterSize = New System.Windows.Forms.Label()
        Me.grpFieldSelected.SuspendLayout()
        Me.grpTableSelected.SuspendLayout()
        Me.grpDBSelected.SuspendLayout()
        Me.grpStatus.SuspendLayout()
        Me.grpProcedureSelected.SuspendLayout()
        Me.grpParameterSelected.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Table Structure"
        '
        'tvSchema
        '
        Me.tvSchema.BackColor = System.Drawing.Color.White
        Me.tvSchema.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvSchema.HideSelection = False
        Me.tvSchema.ImageIndex = -1
        Me.tvSchema.Location = New System.Drawing.Point(4, 28)
        Me.tvSchema.Name = "tvSchema"
        Me.tvSchema.SelectedImageIndex = -1
        Me.tvSchema.Size = New System.Drawing.Size(232, 272)
        Me.tvSchema.TabIndex = 1
        '
        'grpFieldSelected
        '
        Me.grpFieldSelected.BackColor = System.Drawing.Color.White
        Me.grpFieldSelected.Controls.Add(Me.txtFKDependency)
        Me.grpFieldSelected.Controls.Add(Me.Label14)
        Me.grpFieldSelected.Controls.Add(Me.txtNullable)
        Me.grpFieldSelected.Controls.Add(Me.Label13)
        Me.grpFieldSelected.Controls.Add(Me.btnDefineField)
        Me.grpFieldSelected.Controls.Add(Me.txtDefaultValue)
        Me.grpFieldSelected.Controls.Add(Me.txtSize)
        Me.grpFieldSelected.Controls.Add(Me.txtDatatype)
        Me.grpFieldSelected.Controls.Add(Me.txtOrdinal)
        Me.grpFieldSelected.Controls.Add(Me.txtFieldName)
        Me.grpFieldSelected.Controls.Add(Me.txtDescription)
        Me.grpFieldSelected.Controls.Add(Me.Label11)
        Me.grpFieldSelected.Controls.Add(Me.Label10)
        Me.grpFieldSelected.Controls.Add(Me.Label9)
        Me.grpFieldSelected.Controls.Add(Me.Label7)
        Me.grpFieldSelected.Controls.Add(Me.Label6)
        Me.grpFieldSelected.Controls.Add(Me.lblSize)
        Me.grpFieldSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFieldSelected.Location = New System.Drawing.Point(240, 12)
        Me.grpFieldSelected.Name = "grpFieldSelected"
        Me.grpFieldSelected.Size = New System.Drawing.Size(356, 288)
        Me.grpFieldSelected.TabIndex = 2
        Me.grpFieldSelected.TabStop = False
        Me.grpFieldSelected.Text = "Field Selected"
        '
        'txtFKDependency
        '
        Me.txtFKDependency.BackColor = System.Drawing.SystemColors.Window
        Me.txtFKDependency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFKDependency.Location = New System.Drawing.Point(104, 192)
        Me.txtFKDependency.Name = "txtFKDependency"
        Me.txtFKDependency.ReadOnly = True
        Me.txtFKDependency.Size = New System.Drawing.Size(240, 20)
        Me.txtFKDependency.TabIndex = 17
        Me.txtFKDependency.Text = ""
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 192)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(85, 16)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "FK Dependency"
        '
        'txtNullable
        '
        Me.txtNullable.BackColor = System.Drawing.SystemColors.Window
        Me.txtNullable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNullable.Location = New System.Drawing.Point(312, 56)
        Me.txtNullable.Name = "txtNullable"
        Me.txtNullable.ReadOnly = True
        Me.txtNullable.Size = New System.Drawing.Size(36, 20)
        Me.txtNullable.TabIndex = 15
        Me.txtNullable.Text = ""
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(260, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 16)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Nullable"
        '
        'btnDefineField
        '
        Me.btnDefineField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefineField.Location = New System.Drawing.Point(104, 220)
        Me.btnDefineField.Name = "btnDefineField"
        Me.btnDefineField.Size = New System.Drawing.Size(152, 32)
        Me.btnDefineField.TabIndex = 13
        Me.btnDefineField.Text = "Define Field Properties"
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtDefaultValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultValue.Location = New System.Drawing.Point(104, 128)
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.ReadOnly = True
        Me.txtDefaultValue.Size = New System.Drawing.Size(240, 20)
        Me.txtDefaultValue.TabIndex = 11
        Me.txtDefaultValue.Text = ""
        '
        'txtSize
        '
        Me.txtSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSize.Location = New System.Drawing.Point(104, 104)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.ReadOnly = True
        Me.txtSize.Size = New System.Drawing.Size(116, 20)
        Me.txtSize.TabIndex = 10
        Me.txtSize.Text = ""
        '
        'txtDatatype
        '
        Me.txtDatatype.BackColor = System.Drawing.SystemColors.Window
        Me.txtDatatype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatatype.Location = New System.Drawing.Point(104, 80)
        Me.txtDatatype.Name = "txtDatatype"
        Me.txtDatatype.ReadOnly = True
        Me.txtDatatype.Size = New System.Drawing.Size(116, 20)
        Me.txtDatatype.TabIndex = 9
        Me.txtDatatype.Text = ""
        '
        'txtOrdinal
        '
        Me.txtOrdinal.BackColor = System.Drawing.SystemColors.Window
        Me.txtOrdinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrdinal.Location = New System.Drawing.Point(104, 56)
        Me.txtOrdinal.Name = "txtOrdinal"
        Me.txtOrdinal.ReadOnly = True
        Me.txtOrdinal.Size = New System.Drawing.Size(36, 20)
        Me.txtOrdinal.TabIndex = 8
        Me.txtOrdinal.Text = ""
        '
        'txtFieldName
        '
        Me.txtFieldName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldName.Location = New System.Drawing.Point(104, 32)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.ReadOnly = True
        Me.txtFieldName.Size = New System.Drawing.Size(244, 20)
        Me.txtFieldName.TabIndex = 7
        Me.txtFieldName.Text = ""
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(104, 152)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(244, 36)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.Text = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Description"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Ordinal Position"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Data Type"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Default Value"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Field Name"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(12, 104)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(82, 16)
        Me.lblSize.TabIndex = 2
        Me.lblSize.Text = "Precision/Scale"
        '
        'grpTableSelected
        '
        Me.grpTableSelected.Controls.Add(Me.btnViewContents)
        Me.grpTableSelected.Controls.Add(Me.chkDelRecords)
        Me.grpTableSelected.Controls.Add(Me.Label12)
        Me.grpTableSelected.Controls.Add(Me.txtGenerationThreshold)
        Me.grpTableSelected.Controls.Add(Me.Label5)
        Me.grpTableSelected.Controls.Add(Me.Label4)
        Me.grpTableSelected.Controls.Add(Me.txtGenRecordsTo)
        Me.grpTableSelected.Controls.Add(Me.txtGenRecordsFrom)
        Me.grpTableSelected.Controls.Add(Me.Label3)
        Me.grpTableSelected.Controls.Add(Me.chkGenRecords)
        Me.grpTableSelected.Controls.Add(Me.txtTableName)
        Me.grpTableSelected.Controls.Add(Me.Label2)
        Me.grpTableSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTableSelected.Location = New System.Drawing.Point(240, 12)
        Me.grpTableSelected.Name = "grpTableSelected"
        Me.grpTableSelected.Size = New System.Drawing.Size(356, 288)
        Me.grpTableSelected.TabIndex = 3
        Me.grpTableSelected.TabStop = False
        Me.grpTableSelected.Text = "Table Selected"
        '
        'btnViewContents
        '
        Me.btnViewContents.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewContents.Location = New System.Drawing.Point(8, 220)
        Me.btnViewContents.Name = "btnViewContents"
        Me.btnViewContents.Size = New System.Drawing.Size(140, 28)
        Me.btnViewContents.TabIndex = 11
        Me.btnViewContents.Text = "View Current Contents"
        '
        'chkDelRecords
        '
        Me.chkDelRecords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDelRecords.Location = New System.Drawing.Point(16, 104)
        Me.chkDelRecords.Name = "chkDelRecords"
        Me.chkDelRecords.Size = New System.Drawing.Size(280, 20)
        Me.chkDelRecords.TabIndex = 10
        Me.chkDelRecords.Text = "Delete Records before beginning generation."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(48, 188)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(114, 16)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Generation Threshold"
        '
        'txtGenerationThreshold
        '
        Me.txtGenerationThreshold.Location = New System.Drawing.Point(168, 188)
        Me.txtGenerationThreshold.Name = "txtGenerationThreshold"
        Me.txtGenerationThreshold.Size = New System.Drawing.Size(76, 20)
        Me.txtGenerationThreshold.TabIndex = 8
        Me.txtGenerationThreshold.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(140, 156)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "To"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "From"
        '
        'txtGenRecordsTo
        '
        Me.txtGenRecordsTo.Location = New System.Drawing.Point(168, 156)
        Me.txtGenRecordsTo.Name = "txtGenRecordsTo"
        Me.txtGenRecordsTo.Size = New System.Drawing.Size(76, 20)
        Me.txtGenRecordsTo.TabIndex = 5
        Me.txtGenRecordsTo.Text = ""
        '
        'txtGenRecordsFrom
        '
        Me.txtGenRecordsFrom.Location = New System.Drawing.Point(56, 156)
        Me.txtGenRecordsFrom.Name = "txtGenRecordsFrom"
        Me.txtGenRecordsFrom.Size = New System.Drawing.Size(76, 20)
        Me.txtGenRecordsFrom.TabIndex = 4
        Me.txtGenRecordsFrom.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(207, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Desired Number of Records to Generate"
        '
        'chkGenRecords
        '
        Me.chkGenRecords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenRecords.Location = New System.Drawing.Point(16, 80)
        Me.chkGenRecords.Name = "chkGenRecords"
        Me.chkGenRecords.Size = New System.Drawing.Size(280, 20)
        Me.chkGenRecords.TabIndex = 2
        Me.chkGenRecords.Text = "Generate Records for this table"
        '
        'txtTableName
        '
        Me.txtTableName.Location = New System.Drawing.Point(12, 52)
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.ReadOnly = True
        Me.txtTableName.Size = New System.Drawing.Size(332, 20)
        Me.txtTableName.TabIndex = 1
        Me.txtTableName.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Table Name"
        '
        'grpDBSelected
        '
        Me.grpDBSelected.Controls.Add(Me.btnDiscrepancyReport)
        Me.grpDBSelected.Controls.Add(Me.btnSetProcGenOrder)
        Me.grpDBSelected.Controls.Add(Me.btnGenConflictReport)
        Me.grpDBSelected.Controls.Add(Me.btnGenReport)
        Me.grpDBSelected.Controls.Add(Me.btnSetTableGenOrder)
        Me.grpDBSelected.Controls.Add(Me.txtDatabaseName)
        Me.grpDBSelected.Controls.Add(Me.Label8)
        Me.grpDBSelected.Controls.Add(Me.btnBeginGeneration)
        Me.grpDBSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDBSelected.Location = New System.Drawing.Point(240, 12)
        Me.grpDBSelected.Name = "grpDBSelected"
        Me.grpDBSelected.Size = New System.Drawing.Size(356, 288)
        Me.grpDBSelected.TabIndex = 4
        Me.grpDBSelected.TabStop = False
        Me.grpDBSelected.Text = "Database Selected"
        '
        'btnDiscrepancyReport
        '
        Me.btnDiscrepancyReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDiscrepancyReport.Location = New System.Drawing.Point(172, 76)
        Me.btnDiscrepancyReport.Name = "btnDiscrepancyReport"
        Me.btnDiscrepancyReport.Size = New System.Drawing.Size(152, 28)
        Me.btnDiscrepancyReport.TabIndex = 8
        Me.btnDiscrepancyReport.Text = "Discrepancy Report"
        Me.ToolTip1.SetToolTip(Me.btnDiscrepancyReport, "Allows you to specify the exact order in which the tables are processed.")
        '
        'btnSetProcGenOrder
        '
        Me.btnSetProcGenOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetProcGenOrder.Location = New System.Drawing.Point(8, 112)
        Me.btnSetProcGenOrder.Name = "btnSetProcGenOrder"
        Me.btnSetProcGenOrder.Size = New System.Drawing.Size(152, 28)
        Me.btnSetProcGenOrder.TabIndex = 7
        Me.btnSetProcGenOrder.Text = "Set Procedure Gen Order"
        Me.ToolTip1.SetToolTip(Me.btnSetProcGenOrder, "Allows you to specify the exact order in which the tables are processed.")
        '
        'btnGenConflictReport
        '
        Me.btnGenConflictReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenConflictReport.Location = New System.Drawing.Point(8, 192)
        Me.btnGenConflictReport.Name = "btnGenConflictReport"
        Me.btnGenConflictReport.Size = New System.Drawing.Size(152, 28)
        Me.btnGenConflictReport.TabIndex = 6
        Me.btnGenConflictReport.Text = "Generation Conflict Check"
        Me.ToolTip1.SetToolTip(Me.btnGenConflictReport, "Generates a conflict report.")
        '
        'btnGenReport
        '
        Me.btnGenReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenReport.Location = New System.Drawing.Point(8, 152)
        Me.btnGenReport.Name = "btnGenReport"
        Me.btnGenReport.Size = New System.Drawing.Size(152, 28)
        Me.btnGenReport.TabIndex = 5
        Me.btnGenReport.Text = "View Gen Report"
        Me.ToolTip1.SetToolTip(Me.btnGenReport, "Displays a summary of the generation details for the entire database.")
        '
        'btnSetTableGenOrder
        '
        Me.btnSetTableGenOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetTableGenOrder.Location = New System.Drawing.Point(8, 76)
        Me.btnSetTableGenOrder.Name = "btnSetTableGenOrder"
        Me.btnSetTableGenOrder.Size = New System.Drawing.Size(152, 28)
        Me.btnSetTableGenOrder.TabIndex = 4
        Me.btnSetTableGenOrder.Text = "Set Table Gen Order"
        Me.ToolTip1.SetToolTip(Me.btnSetTableGenOrder, "Allows you to specify the exact order in which the tables are processed.")
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Location = New System.Drawing.Point(8, 48)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.ReadOnly = True
        Me.txtDatabaseName.Size = New System.Drawing.Size(332, 20)
        Me.txtDatabaseName.TabIndex = 3
        Me.txtDatabaseName.Text = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 16)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Database Name"
        '
        'btnBeginGeneration
        '
        Me.btnBeginGeneration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBeginGeneration.Location = New System.Drawing.Point(8, 248)
        Me.btnBeginGeneration.Name = "btnBeginGeneration"
        Me.btnBeginGeneration.Size = New System.Drawing.Size(152, 28)
        Me.btnBeginGeneration.TabIndex = 5
        Me.btnBeginGeneration.Text = "Begin Generation"
        Me.ToolTip1.SetToolTip(Me.btnBeginGeneration, "Press here to begin the generation process.")
        '
        'btnCancelGeneration
        '
        Me.btnCancelGeneration.Enabled = False
        Me.btnCancelGeneration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelGeneration.Location = New System.Drawing.Point(56, 156)
        Me.btnCancelGeneration.Name = "btnCancelGeneration"
        Me.btnCancelGeneration.Size = New System.Drawing.Size(140, 28)
        Me.btnCancelGeneration.TabIndex = 6
        Me.btnCancelGeneration.Text = "Cancel Generation"
        '
        'grpStatus
        '
        Me.grpStatus.Controls.Add(Me.Label20)
        Me.grpStatus.Controls.Add(Me.lblRecOf)
        Me.grpStatus.Controls.Add(Me.Label19)
        Me.grpStatus.Controls.Add(Me.lblRecOn)
        Me.grpStatus.Controls.Add(Me.Label17)
        Me.grpStatus.Controls.Add(Me.lblTable)
        Me.grpStatus.Controls.Add(Me.Label15)
        Me.grpStatus.Controls.Add(Me.lblStatus)
        Me.grpStatus.Controls.Add(Me.btnCancelGeneration)
        Me.grpStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStatus.Location = New System.Drawing.Point(4, 308)
        Me.grpStatus.Name = "grpStatus"
        Me.grpStatus.Size = New System.Drawing.Size(252, 192)
        Me.grpStatus.TabIndex = 7
        Me.grpStatus.TabStop = False
        Me.grpStatus.Text = "Status"
        Me.grpStatus.Visible = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(8, 68)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 36)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Current Operation "
        '
        'lblRecOf
        '
        Me.lblRecOf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRecOf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecOf.Location = New System.Drawing.Point(168, 44)
        Me.lblRecOf.Name = "lblRecOf"
        Me.lblRecOf.Size = New System.Drawing.Size(76, 20)
        Me.lblRecOf.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(144, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 20)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Of"
        '
        'lblRecOn
        '
        Me.lblRecOn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRecOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecOn.Location = New System.Drawing.Point(68, 44)
        Me.lblRecOn.Name = "lblRecOn"
        Me.lblRecOn.Size = New System.Drawing.Size(76, 20)
        Me.lblRecOn.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 16)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Record "
        '
        'lblTable
        '
        Me.lblTable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTable.Location = New System.Drawing.Point(68, 20)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(176, 20)
        Me.lblTable.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 16)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Table"
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(68, 68)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(176, 80)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "Idle"
        '
        'ilistTree
        '
        Me.ilistTree.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilistTree.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCollapseAll
        '
		Me.btnCollapseAll.Image = CType(resources.GetObject("btnCollapseAll.Image"), System.Drawing.Image)
		Me.btnCollapseAll.Location = New System.Drawing.Point(100, 4)
		Me.btnCollapseAll.Name = "btnCollapseAll"
		Me.btnCollapseAll.Size = New System.Drawing.Size(20, 20)
		Me.btnCollapseAll.TabIndex = 8
		Me.btnCollapseAll.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.ToolTip1.SetToolTip(Me.btnCollapseAll, "Collapse the entire Database tree.d")
        '
        'btnTablesOnly
        '
		Me.btnTablesOnly.Image = CType(resources.GetObject("btnTablesOnly.Image"), System.Drawing.Image)
		Me.btnTablesOnly.Location = New System.Drawing.Point(124, 4)
		Me.btnTablesOnly.Name = "btnTablesOnly"
		Me.btnTablesOnly.Size = New System.Drawing.Size(20, 20)
		Me.btnTablesOnly.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.btnTablesOnly, "Show Tables Only")
        '
        'btnExpandAll
        '
		Me.btnExpandAll.Image = CType(resources.GetObject("btnExpandAll.Image"), System.Drawing.Image)
		Me.btnExpandAll.Location = New System.Drawing.Point(148, 4)
		Me.btnExpandAll.Name = "btnExpandAll"
		Me.btnExpandAll.Size = New System.Drawing.Size(20, 20)
		Me.btnExpandAll.TabIndex = 10
		Me.ToolTip1.SetToolTip(Me.btnExpandAll, "Expand tables and show fields.")
        '
        'grpProcedureSelected
        '
        Me.grpProcedureSelected.Controls.Add(Me.Label18)
        Me.grpProcedureSelected.Controls.Add(Me.Label21)
        Me.grpProcedureSelected.Controls.Add(Me.txtGenCallsTo)
        Me.grpProcedureSelected.Controls.Add(Me.txtGenCallsFrom)
        Me.grpProcedureSelected.Controls.Add(Me.Label22)
        Me.grpProcedureSelected.Controls.Add(Me.chkGenCalls)
        Me.grpProcedureSelected.Controls.Add(Me.txtProcedureName)
        Me.grpProcedureSelected.Controls.Add(Me.Label23)
        Me.grpProcedureSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpProcedureSelected.Location = New System.Drawing.Point(240, 12)
        Me.grpProcedureSelected.Name = "grpProcedureSelected"
        Me.grpProcedureSelected.Size = New System.Drawing.Size(356, 288)
        Me.grpProcedureSelected.TabIndex = 11
        Me.grpProcedureSelected.TabStop = False
        Me.grpProcedureSelected.Text = "Procedure Selected"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(140, 156)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(17, 16)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "To"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 156)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(31, 16)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "From"
        '
        'txtGenCallsTo
        '
        Me.txtGenCallsTo.Location = New System.Drawing.Point(168, 156)
        Me.txtGenCallsTo.Name = "txtGenCallsTo"
        Me.txtGenCallsTo.Size = New System.Drawing.Size(76, 20)
        Me.txtGenCallsTo.TabIndex = 5
        Me.txtGenCallsTo.Text = ""
        '
        'txtGenCallsFrom
        '
        Me.txtGenCallsFrom.Location = New System.Drawing.Point(56, 156)
        Me.txtGenCallsFrom.Name = "txtGenCallsFrom"
        Me.txtGenCallsFrom.Size = New System.Drawing.Size(76, 20)
        Me.txtGenCallsFrom.TabIndex = 4
        Me.txtGenCallsFrom.Text = ""
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(16, 128)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(190, 16)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Desired Number of Calls to Generate"
        '
        'chkGenCalls
        '
        Me.chkGenCalls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenCalls.Location = New System.Drawing.Point(16, 80)
        Me.chkGenCalls.Name = "chkGenCalls"
        Me.chkGenCalls.Size = New System.Drawing.Size(280, 20)
        Me.chkGenCalls.TabIndex = 2
        Me.chkGenCalls.Text = "Generate Calls for this Procedure"
        '
        'txtProcedureName
        '
        Me.txtProcedureName.Location = New System.Drawing.Point(12, 52)
        Me.txtProcedureName.Name = "txtProcedureName"
        Me.txtProcedureName.ReadOnly = True
        Me.txtProcedureName.Size = New System.Drawing.Size(332, 20)
        Me.txtProcedureName.TabIndex = 1
        Me.txtProcedureName.Text = ""
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(12, 28)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(90, 16)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Procedure Name"
        '
        'grpParameterSelected
        '
        Me.grpParameterSelected.BackColor = System.Drawing.Color.White
        Me.grpParameterSelected.Controls.Add(Me.btnDefineParameter)
        Me.grpParameterSelected.Controls.Add(Me.txtParameterSize)
        Me.grpParameterSelected.Controls.Add(Me.txtParameterDataType)
        Me.grpParameterSelected.Controls.Add(Me.txtParamOrdinal)
        Me.grpParameterSelected.Controls.Add(Me.txtParameterName)
        Me.grpParameterSelected.Controls.Add(Me.Label26)
        Me.grpParameterSelected.Controls.Add(Me.Label27)
        Me.grpParameterSelected.Controls.Add(Me.Label29)
        Me.grpParameterSelected.Controls.Add(Me.lblParameterSize)
        Me.grpParameterSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpParameterSelected.Location = New System.Drawing.Point(240, 12)
        Me.grpParameterSelected.Name = "grpParameterSelected"
        Me.grpParameterSelected.Size = New System.Drawing.Size(356, 288)
        Me.grpParameterSelected.TabIndex = 12
        Me.grpParameterSelected.TabStop = False
        Me.grpParameterSelected.Text = "Parameter Selected"
        '
        'btnDefineParameter
        '
        Me.btnDefineParameter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefineParameter.Location = New System.Drawing.Point(104, 220)
        Me.btnDefineParameter.Name = "btnDefineParameter"
        Me.btnDefineParameter.Size = New System.Drawing.Size(152, 32)
        Me.btnDefineParameter.TabIndex = 13
        Me.btnDefineParameter.Text = "Define Parameter Properties"
        '
        'txtParameterSize
        '
        Me.txtParameterSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParameterSize.Location = New System.Drawing.Point(104, 104)
        Me.txtParameterSize.Name = "txtParameterSize"
        Me.txtParameterSize.ReadOnly = True
        Me.txtParameterSize.Size = New System.Drawing.Size(116, 20)
        Me.txtParameterSize.TabIndex = 10
        Me.txtParameterSize.Text = ""
        '
        'txtParameterDataType
        '
        Me.txtParameterDataType.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParameterDataType.Location = New System.Drawing.Point(104, 80)
        Me.txtParameterDataType.Name = "txtParameterDataType"
        Me.txtParameterDataType.ReadOnly = True
        Me.txtParameterDataType.Size = New System.Drawing.Size(116, 20)
        Me.txtParameterDataType.TabIndex = 9
        Me.txtParameterDataType.Text = ""
        '
        'txtParamOrdinal
        '
        Me.txtParamOrdinal.BackColor = System.Drawing.SystemColors.Window
        Me.txtParamOrdinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParamOrdinal.Location = New System.Drawing.Point(104, 56)
        Me.txtParamOrdinal.Name = "txtParamOrdinal"
        Me.txtParamOrdinal.ReadOnly = True
        Me.txtParamOrdinal.Size = New System.Drawing.Size(36, 20)
        Me.txtParamOrdinal.TabIndex = 8
        Me.txtParamOrdinal.Text = ""
        '
        'txtParameterName
        '
        Me.txtParameterName.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParameterName.Location = New System.Drawing.Point(104, 32)
        Me.txtParameterName.Name = "txtParameterName"
        Me.txtParameterName.ReadOnly = True
        Me.txtParameterName.Size = New System.Drawing.Size(244, 20)
        Me.txtParameterName.TabIndex = 7
        Me.txtParameterName.Text = ""
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(12, 56)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(84, 16)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Ordinal Position"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 80)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 16)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Data Type"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(12, 32)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 16)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Parameter Name"
        '
        'lblParameterSize
        '
        Me.lblParameterSize.AutoSize = True
        Me.lblParameterSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParameterSize.Location = New System.Drawing.Point(12, 104)
        Me.lblParameterSize.Name = "lblParameterSize"
        Me.lblParameterSize.Size = New System.Drawing.Size(82, 16)
        Me.lblParameterSize.TabIndex = 2
        Me.lblParameterSize.Text = "Precision/Scale"
        '
        'frmDatabaseView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(604, 301)
        Me.Controls.Add(Me.btnExpandAll)
        Me.Controls.Add(Me.btnTablesOnly)
        Me.Controls.Add(Me.btnCollapseAll)
        Me.Controls.Add(Me.grpStatus)
        Me.Controls.Add(Me.tvSchema)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpTableSelected)
        Me.Controls.Add(Me.grpParameterSelected)
        Me.Controls.Add(Me.grpFieldSelected)
        Me.Controls.Add(Me.grpDBSelected)
        Me.Controls.Add(Me.grpProcedureSelected)
        Me.Name = "frmDatabaseView"
        Me.Text = "Database View"
        Me.grpFieldSelected.ResumeLayout(False)
        Me.grpTableSelected.ResumeLayout(False)
        Me.grpDBSelected.ResumeLayout(False)
        Me.grpStatus.ResumeLayout(False)
        Me.grpProcedureSelected.ResumeLayout(False)
        Me.grpParameterSelected.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub

End Class
