' Shows one JSDatabase model as a tree of tables with their fields and stored procedures with
' their parameters, and lets the user edit per-table and per-procedure generation settings, run
' generation, save the model and open the related dialogs. AssignDatabase stores the model and
' LoadScreen builds the tree. When a node is selected, its Tag string decides which side panel
' RefreshScreenFromDB shows, and the Do*Group methods fill that panel from the model. Edits flow
' back through CheckedChanged and TextChanged handlers, which look the item up again by the
' selected node's text, while m_bolAutoFill stops write-back during fills done by code.
Option Explicit On

Public Class frmDatabaseView

	''' <summary>
	''' Receives GenProgress events from the model while Generate runs; it is set only by
	''' AssignDatabase.
	''' </summary>
	Private WithEvents objJSDB As JSDatabase
	''' <summary>
	''' True while code fills the text boxes itself, so the TextChanged handlers skip writing those
	''' values back into the model; each method that raises it lowers it again after its fill.
	''' </summary>
	Private m_bolAutoFill As Boolean = False
	''' <summary>
	''' Path used by the parameterless Write and by the save prompt on closing; empty means the
	''' model has not yet been saved from this window.
	''' </summary>
	Private m_strCurrentFileName As String
	''' <summary>
	''' Only the frmMain constructor sets this; the selection, activation, disposal and tree-button
	''' handlers all call its EvaluateToolbarButtons.
	''' </summary>
	Private m_objMyMainWindow As frmMain

#Region " Properties "
	Public Property CurrentFileName() As String
		Get
			Return m_strCurrentFileName
		End Get
		Set(ByVal Value As String)
			m_strCurrentFileName = Value
		End Set
	End Property
#End Region

#Region " Constructors "
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	''' <summary>
	''' Chains to the designer constructor first so the controls exist before the main window
	''' reference is stored.
	''' </summary>
	Public Sub New(ByRef objMainWin As frmMain)
		Me.New()

		m_objMyMainWindow = objMainWin
	End Sub
#End Region

#Region " Methods "
	''' <summary>
	''' Entry point after construction: the tree and the window caption are built from the model
	''' here, so the form shows nothing useful until this has run once.
	''' </summary>
	Public Sub AssignDatabase(ByVal JSDB As JSDatabase)
		Try
			'We will use the passed JSDatabase object and fill the treeview
			objJSDB = JSDB

			LoadScreen()
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' These wrappers let the main window trigger the same actions as the form's buttons by calling
	''' the click handlers with a throwaway sender and empty arguments, neither of which the
	''' handlers read.
	''' </summary>
	Public Sub BeginGeneration()
		btnBeginGeneration_Click(New Object, New System.EventArgs)
	End Sub

	Public Sub SetTableGenOrder()
		btnSetTableGenOrder_Click(New Object, New System.EventArgs)
	End Sub

	Public Sub ViewGenReport()
		btnGenReport_Click(New Object, New System.EventArgs)
	End Sub

	Public Sub ViewContents()
		btnViewContents_Click(New Object, New System.EventArgs)
	End Sub

	Public Sub ViewConflictReport()
		btnGenConflictReport_Click(New Object, New System.EventArgs)
	End Sub

	''' <summary>
	''' Builds a single root named after the database, with 'Tables' and 'StoredProcs' children
	''' added in that order; btnTablesOnly_Click relies on that order through Nodes(0).Nodes(0) and
	''' Nodes(0).Nodes(1). Each node's Tag encodes its kind for RefreshScreenFromDB, and child tags
	''' carry the parent's name, e.g. a field under table Orders gets 'Field|Table=Orders'. Items
	''' marked Gen are drawn bold red and their children take the same colour. The root is appended
	''' to whatever nodes the tree already holds.
	''' </summary>
	Private Sub LoadScreen()
		Try
			Dim thenDBNode As New TreeNode(objJSDB.DBName)
			Dim thenTablesNode As New TreeNode("Tables")
			' Both group nodes share the 'Database' tag, so selecting either one shows the
			' database panel.
			thenTablesNode.Tag = "Database"
			Dim thenProcsNode As New TreeNode("StoredProcs")
			thenProcsNode.Tag = "Database"
			thenDBNode.Nodes.Add(thenTablesNode)
			thenDBNode.Nodes.Add(thenProcsNode)

			' load tables & fields
			Dim thenTable As JSTable
			Dim thenbTableNode As TreeNode
			Dim thenbFieldNode As TreeNode
			Dim thefFont As Font
			For Each thenTable In objJSDB.Tables
				thenbTableNode = New TreeNode(thenTable.TableName)
				If thenTable.Gen Then
					thefFont = New System.Drawing.Font(tvSchema.Font, FontStyle.Bold)
					thenbTableNode.NodeFont = thefFont
					thenbTableNode.ForeColor = Color.Red
				Else
					thenbTableNode.NodeFont = tvSchema.Font
					thenbTableNode.ForeColor = Color.Black
				End If
				thenbTableNode.Tag = "Table"

				Dim thelField As JSField
				For Each thelField In objJSDB.Tables.ItemByName(thenTable.TableName).Fields
					thenbFieldNode = New TreeNode(thelField.FieldName)
					' The table name after '=' is how RefreshScreenFromDB and btnDefineField_Click
					' find the field's table later, since fields are looked up by name only within
					' their table.
					thenbFieldNode.Tag = "Field|Table=" & thenTable.TableName
					thenbFieldNode.ForeColor = thenbTableNode.ForeColor
					thenbTableNode.Nodes.Add(thenbFieldNode)
				Next

				thenTablesNode.Nodes.Add(thenbTableNode)
			Next
			thenTablesNode.Expand()

			' load procs & parameters
			Dim thenProc As JSStoredProcedure
			Dim thenpProcNode As TreeNode
			Dim thenpParameterNode As TreeNode
			Dim thefbFont As Font
			For Each thenProc In objJSDB.Procedures
				thenpProcNode = New TreeNode(thenProc.ProcName)
				If thenProc.Gen Then
					thefbFont = New System.Drawing.Font(tvSchema.Font, FontStyle.Bold)
					thenpProcNode.NodeFont = thefbFont
					thenpProcNode.ForeColor = Color.Red
				Else
					thenpProcNode.NodeFont = tvSchema.Font
					thenpProcNode.ForeColor = Color.Black
				End If
				thenpProcNode.Tag = "Procedure"

				Dim thelParameter As JSParameter
				For Each thelParameter In objJSDB.Procedures.ItemByName(thenProc.ProcName).Parameters
					thenpParameterNode = New TreeNode(thelParameter.ParameterName)
					thenpParameterNode.Tag = "Parameter|Procedure=" & thenProc.ProcName
					thenpParameterNode.ForeColor = thenpProcNode.ForeColor
					thenpProcNode.Nodes.Add(thenpParameterNode)
				Next

				thenProcsNode.Nodes.Add(thenpProcNode)
			Next
			thenProcsNode.Expand()

			thenDBNode.Tag = "Database"
			thenDBNode.Expand()

			tvSchema.Nodes.Add(thenDBNode)

			' The caption is the model's BaseFileName; each Write refreshes it after saving.
			Me.Text = objJSDB.BaseFileName
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	''' <summary>
	''' Each selection redraws the side panel first and then lets the main window update its toolbar
	''' for the new node.
	''' </summary>
	Private Sub tvSchema_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSchema.AfterSelect
		Try
			Me.RefreshScreenFromDB()
			m_objMyMainWindow.EvaluateToolbarButtons()
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub RefreshScreenFromDB()
		Try
			' The part of the Tag before '|' picks the panel. For 'Parameter|Procedure=GetOrders'
			' the Split on '|' gives 'Procedure=GetOrders' and the Split on '=' gives 'GetOrders'
			' as the owning procedure. This relies on names containing neither '|' nor '='. A tag
			' that matches no case leaves the current panel as it is.
			Select Case Split(Me.tvSchema.SelectedNode.Tag.ToString, "|")(0)
				Case "Database"
					' Database-tagged group nodes pass the root's text, not their own, so the
					' panel always shows the database name.
					Me.DoDatabaseGroup(tvSchema.Nodes.Item(0).Text)
				Case "Table"
					Me.DoTableGroup(tvSchema.SelectedNode.Text)
				Case "Field"
					Me.DoFieldGroup(tvSchema.SelectedNode.Text, Split(Split(tvSchema.SelectedNode.Tag.ToString, "|")(1), "=")(1))
				Case "Procedure"
					Me.DoProcedureGroup(tvSchema.SelectedNode.Text)
				Case "Parameter"
					Me.DoParameterGroup(tvSchema.SelectedNode.Text, Split(Split(tvSchema.SelectedNode.Tag.ToString, "|")(1), "=")(1))
			End Select
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	''' <summary>
	''' Each Do*Group method makes its own panel the only visible one of the five and then fills it;
	''' the panels share one place on the form, which frmDatabaseView_Resize lays out.
	''' </summary>
	Private Sub DoDatabaseGroup(ByVal strDBName As String)
		Try
			grpDBSelected.Visible = True
			grpTableSelected.Visible = False
			grpFieldSelected.Visible = False
			grpProcedureSelected.Visible = False
			grpParameterSelected.Visible = False

			txtDatabaseName.Text = strDBName
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	Private Sub DoTableGroup(ByVal strTableName As String)
		Try
			grpDBSelected.Visible = False
			grpTableSelected.Visible = True
			grpFieldSelected.Visible = False
			grpProcedureSelected.Visible = False
			grpParameterSelected.Visible = False

			txtTableName.Text = strTableName
			Dim thelTable As JSTable = objJSDB.Tables.ItemByName(strTableName)
			' m_bolAutoFill is not raised in this method. Setting Checked can therefore run
			' chkGenRecords_CheckedChanged when the value differs from the last table shown. Each
			' text assignment below also runs its TextChanged handler, which stores the shown
			' value back into the same table.
			chkGenRecords.Checked = thelTable.Gen
			txtGenRecordsFrom.Text = thelTable.MinRecCount
			txtGenRecordsTo.Text = thelTable.MaxRecCount
			txtGenerationThreshold.Text = thelTable.WriteRecordsAt
			chkDelRecords.Checked = thelTable.DelRecordsFirst
			' Unlike the procedure panel, the counts stay shown when generation is off; only the
			' boxes are disabled.
			If chkGenRecords.Checked = True Then
				txtGenRecordsFrom.Enabled = True
				txtGenRecordsTo.Enabled = True
				txtGenerationThreshold.Enabled = True
			Else
				txtGenRecordsFrom.Enabled = False
				txtGenRecordsTo.Enabled = False
				txtGenerationThreshold.Enabled = False
			End If

			thelTable = Nothing
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	Private Sub DoFieldGroup(ByVal strFieldName As String, ByVal strTableName As String)
		Try
			m_bolAutoFill = True
			grpDBSelected.Visible = False
			grpTableSelected.Visible = False
			grpFieldSelected.Visible = True
			grpProcedureSelected.Visible = False
			grpParameterSelected.Visible = False

			txtFieldName.Text = strFieldName
			Dim thelField As JSField = objJSDB.Tables.ItemByName(strTableName).Fields.ItemByName(strFieldName)
			txtDatatype.Text = thelField.TypeName
			txtDefaultValue.Text = thelField.DefaultValue
			txtDescription.Text = thelField.Description
			txtOrdinal.Text = thelField.Ordinal.ToString
			txtNullable.Text = thelField.Nullable.ToString
			txtFKDependency.Text = thelField.ForeignKeyTable & "." & thelField.ForeignKeyField
			txtSize.Visible = True
			lblSize.Visible = True
			' The size box is chosen by the field's runtime class name. Float fields show
			' precision and scale joined by ' / ', so 18 and 2 give '18 / 2'. String fields show
			' the maximum length. Any other kind hides both size controls, which the lines above
			' make visible again on the next fill.
			Select Case TypeName(thelField)
				Case "JSField_Float"
					txtSize.Text = CType(thelField, JSField_Float).Precision & " / " & CType(thelField, JSField_Float).Scale
					lblSize.Text = "Scale / Prec"
				Case "JSField_String"
					txtSize.Text = CType(thelField, JSField_String).MaxLength.ToString
					lblSize.Text = "Max Length"
				Case Else
					txtSize.Visible = False
					lblSize.Visible = False
			End Select
			m_bolAutoFill = False
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	Private Sub DoProcedureGroup(ByVal strProcName As String)
		Try
			grpDBSelected.Visible = False
			grpTableSelected.Visible = False
			grpProcedureSelected.Visible = True
			grpFieldSelected.Visible = False
			grpParameterSelected.Visible = False

			txtProcedureName.Text = strProcName
			Dim thelProc As JSStoredProcedure = objJSDB.Procedures.ItemByName(strProcName)
			' Setting Checked can run chkGenCalls_CheckedChanged, which writes Gen back to this
			' same procedure and recolours its node.
			chkGenCalls.Checked = thelProc.Gen
			' Unlike the table panel, the call counts are blanked while the procedure is not set
			' to generate. The flag keeps their TextChanged handlers from writing the blanks back.
			m_bolAutoFill = True
			If chkGenCalls.Checked Then
				txtGenCallsFrom.Text = thelProc.MinRunCount
				txtGenCallsTo.Text = thelProc.MaxRunCount
				txtGenCallsFrom.Enabled = True
				txtGenCallsTo.Enabled = True
			Else
				txtGenCallsFrom.Text = ""
				txtGenCallsTo.Text = ""
				txtGenCallsFrom.Enabled = False
				txtGenCallsTo.Enabled = False
			End If
			m_bolAutoFill = False

			thelProc = Nothing
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	Private Sub DoParameterGroup(ByVal strParameterName As String, ByVal strProcedureName As String)
		Try
			m_bolAutoFill = True
			grpDBSelected.Visible = False
			grpTableSelected.Visible = False
			grpFieldSelected.Visible = False
			grpProcedureSelected.Visible = False
			grpParameterSelected.Visible = True

			txtParameterName.Text = strParameterName
			Dim thelParameter As JSParameter = objJSDB.Procedures.ItemByName(strProcedureName).Parameters.ItemByName(strParameterName)
			txtParameterDataType.Text = thelParameter.TypeName
			txtParamOrdinal.Text = thelParameter.Ordinal.ToString
			txtParameterSize.Visible = True
			lblParameterSize.Visible = True
			' The same size rules as DoFieldGroup, keyed on the parameter's runtime class name.
			Select Case TypeName(thelParameter)
				Case "JSParameter_Float"
					txtParameterSize.Text = CType(thelParameter, JSParameter_Float).Precision & " / " & CType(thelParameter, JSParameter_Float).Scale
					lblParameterSize.Text = "Scale / Prec"
				Case "JSParameter_String"
					txtParameterSize.Text = CType(thelParameter, JSParameter_String).MaxLength.ToString
					lblParameterSize.Text = "Max Length"
				Case Else
					txtParameterSize.Visible = False
					lblParameterSize.Visible = False
			End Select
			m_bolAutoFill = False
		Catch e As Exception
			Dim te As New TFError(False)
			te.HandleError(e)
		End Try
	End Sub

	''' <summary>
	''' Opens the editor dialog that matches the selected field's runtime class, passing it the
	''' field and the whole model. The button acts only when a field node is selected. The table
	''' name is appended to the dialog caption, and the dialog is modal, so this view waits until it
	''' closes.
	''' </summary>
	Private Sub btnDefineField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefineField.Click
		Try
			Dim thefDefFrm As Form
			If Split(tvSchema.SelectedNode.Tag.ToString, "|")(0) = "Field" Then
				Dim strFieldName As String = tvSchema.SelectedNode.Text
				Dim strTableName As String = Split(Split(tvSchema.SelectedNode.Tag.ToString, "|")(1), "=")(1)
				Dim thefField As JSField = objJSDB.Tables.ItemByName(strTableName).Fields.ItemByName(strFieldName)

				Select Case TypeName(thefField)
					Case "JSField_Boolean"
						thefDefFrm = New frmDefineFieldBoolean(CType(thefField, JSField_Boolean), objJSDB)
					Case "JSField_Date"
						thefDefFrm = New frmDefineFieldDate(CType(thefField, JSField_Date), objJSDB)
					Case "JSField_Float"
						thefDefFrm = New frmDefineFieldFloat(CType(thefField, JSField_Float), objJSDB)
					Case "JSField_Integer"
						thefDefFrm = New frmDefineFieldInteger(CType(thefField, JSField_Integer), objJSDB)
					Case "JSField_String"
						thefDefFrm = New frmDefineFieldString(CType(thefField, JSField_String), objJSDB)
					Case "JSField_Unsupported"
						thefDefFrm = New frmDefineFieldUnsupported(CType(thefField, JSField_Unsupported), objJSDB)
				End Select
				thefDefFrm.Text &= " - " & strTableName

				thefDefFrm.ShowDialog()
			End If
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Parameters reuse the frmDefineField* dialogs, each built with the matching JSParameter
	''' subclass, and the procedure name is added to the caption.
	''' </summary>
	Private Sub btnDefineParameter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefineParameter.Click
		Try
			Dim thefDefFrm As Form
			If Split(tvSchema.SelectedNode.Tag.ToString, "|")(0) = "Parameter" Then
				Dim strParameterName As String = tvSchema.SelectedNode.Text
				Dim strProcedureName As String = Split(Split(tvSchema.SelectedNode.Tag.ToString, "|")(1), "=")(1)
				Dim thefParameter As JSParameter = objJSDB.Procedures.ItemByName(strProcedureName).Parameters.ItemByName(strParameterName)

				Select Case TypeName(thefParameter)
					Case "JSParameter_Boolean"
						thefDefFrm = New frmDefineFieldBoolean(CType(thefParameter, JSParameter_Boolean), objJSDB)
					Case "JSParameter_Date"
						thefDefFrm = New frmDefineFieldDate(CType(thefParameter, JSParameter_Date), objJSDB)
					Case "JSParameter_Float"
						thefDefFrm = New frmDefineFieldFloat(CType(thefParameter, JSParameter_Float), objJSDB)
					Case "JSParameter_Integer"
						thefDefFrm = New frmDefineFieldInteger(CType(thefParameter, JSParameter_Integer), objJSDB)
					Case "JSParameter_String"
						thefDefFrm = New frmDefineFieldString(CType(thefParameter, JSParameter_String), objJSDB)
					Case "JSParameter_Unsupported"
						thefDefFrm = New frmDefineFieldUnsupported(CType(thefParameter, JSParameter_Unsupported), objJSDB)
				End Select
				thefDefFrm.Text &= " - " & strProcedureName

				thefDefFrm.ShowDialog()
			End If
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' The table is found by the selected node's text, which works while this box sits only on the
	''' table panel. Turning generation on refills the count boxes from the model with m_bolAutoFill
	''' raised, so the refill is not written back, and then enables them. Turning it off only
	''' disables them and leaves their numbers shown. The node and its field nodes are recoloured
	''' the same way LoadScreen draws them.
	''' </summary>
	Private Sub chkGenRecords_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGenRecords.CheckedChanged
		Try
			Dim thelTable As JSTable = objJSDB.Tables.ItemByName(tvSchema.SelectedNode.Text)
			' Gen is written before anything else, so the model already holds the new flag even if
			' a later step fails.
			thelTable.Gen = chkGenRecords.Checked
			If chkGenRecords.Checked Then
				m_bolAutoFill = True
				txtGenRecordsFrom.Text = thelTable.MinRecCount
				txtGenRecordsTo.Text = thelTable.MaxRecCount
				txtGenerationThreshold.Text = thelTable.WriteRecordsAt
				m_bolAutoFill = False
				txtGenRecordsFrom.Enabled = True
				txtGenRecordsTo.Enabled = True
				txtGenerationThreshold.Enabled = True
				chkDelRecords.Enabled = True

				Dim thefont As New System.Drawing.Font(tvSchema.Font, FontStyle.Bold)
				tvSchema.SelectedNode.NodeFont = thefont
				tvSchema.SelectedNode.ForeColor = Color.Red
				Dim theNode As TreeNode
				For Each theNode In tvSchema.SelectedNode.Nodes
					theNode.ForeColor = Color.Red
				Next
			Else
				txtGenRecordsFrom.Enabled = False
				txtGenRecordsTo.Enabled = False
				txtGenerationThreshold.Enabled = False
				chkDelRecords.Enabled = False

				tvSchema.SelectedNode.NodeFont = tvSchema.Font
				tvSchema.SelectedNode.ForeColor = Color.Black
				Dim theNode As TreeNode
				For Each theNode In tvSchema.SelectedNode.Nodes
					theNode.ForeColor = Color.Black
				Next
			End If

			thelTable = Nothing
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Same pattern as chkGenRecords_CheckedChanged, applied to the procedure named by the selected
	''' node. Turning generation off leaves the numbers in the boxes until DoProcedureGroup next
	''' blanks them.
	''' </summary>
	Private Sub chkGenCalls_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGenCalls.CheckedChanged
		Try
			Dim thelSP As JSStoredProcedure = objJSDB.Procedures.ItemByName(tvSchema.SelectedNode.Text)
			thelSP.Gen = chkGenCalls.Checked
			If chkGenCalls.Checked Then
				m_bolAutoFill = True
				txtGenCallsFrom.Text = thelSP.MinRunCount
				txtGenCallsTo.Text = thelSP.MaxRunCount
				m_bolAutoFill = False
				txtGenCallsFrom.Enabled = True
				txtGenCallsTo.Enabled = True

				Dim thefont As New System.Drawing.Font(tvSchema.Font, FontStyle.Bold)
				tvSchema.SelectedNode.NodeFont = thefont
				tvSchema.SelectedNode.ForeColor = Color.Red
				Dim theNode As TreeNode
				For Each theNode In tvSchema.SelectedNode.Nodes
					theNode.ForeColor = Color.Red
				Next
			Else
				txtGenCallsFrom.Enabled = False
				txtGenCallsTo.Enabled = False

				tvSchema.SelectedNode.NodeFont = tvSchema.Font
				tvSchema.SelectedNode.ForeColor = Color.Black
				Dim theNode As TreeNode
				For Each theNode In tvSchema.SelectedNode.Nodes
					theNode.ForeColor = Color.Black
				Next
			End If

			thelSP = Nothing
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Every keystroke stores the box's full text into the table named by the selected node, and
	''' fills done by code are skipped through m_bolAutoFill. Exceptions from the assignment are
	''' reported through TFError.
	''' </summary>
	Private Sub txtGenRecordsFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenRecordsFrom.TextChanged
		Try
			If m_bolAutoFill Then Exit Sub
			Dim thelTable As JSTable = objJSDB.Tables.ItemByName(tvSchema.SelectedNode.Text)
			thelTable.MinRecCount = txtGenRecordsFrom.Text
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub txtGenRecordsTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenRecordsTo.TextChanged
		Try
			If m_bolAutoFill Then Exit Sub
			Dim thelTable As JSTable = objJSDB.Tables.ItemByName(tvSchema.SelectedNode.Text)
			thelTable.MaxRecCount = txtGenRecordsTo.Text
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Accepts only the digits and Backspace. Any other character, such as '-', '.' or a letter, is
	''' marked handled and never reaches the box, so typing '1a2' leaves '12'.
	''' </summary>
	Private Sub txtGenRecordsFrom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGenRecordsFrom.KeyPress
		Try
			Select Case e.KeyChar.ToString
				Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ChrW(Keys.Back)
					e.Handled = False
				Case Else
					e.Handled = True
			End Select
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub txtGenRecordsTo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGenRecordsTo.KeyPress
		Try
			Select Case e.KeyChar.ToString
				Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ChrW(Keys.Back)
					e.Handled = False
				Case Else
					e.Handled = True
			End Select
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Procedure counterpart of txtGenRecordsFrom_TextChanged, writing MinRunCount of the procedure
	''' named by the selected node.
	''' </summary>
	Private Sub txtGenCallsFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenCallsFrom.TextChanged
		Try
			If m_bolAutoFill Then Exit Sub
			Dim thelProc As JSStoredProcedure = objJSDB.Procedures.ItemByName(tvSchema.SelectedNode.Text)
			thelProc.MinRunCount = txtGenCallsFrom.Text
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub txtGenCallsTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenCallsTo.TextChanged
		Try
			If m_bolAutoFill Then Exit Sub
			Dim thelProc As JSStoredProcedure = objJSDB.Procedures.ItemByName(tvSchema.SelectedNode.Text)
			thelProc.MaxRunCount = txtGenCallsTo.Text
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub txtGenCallsFrom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGenCallsFrom.KeyPress
		Try
			Select Case e.KeyChar.ToString
				Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ChrW(Keys.Back)
					e.Handled = False
				Case Else
					e.Handled = True
			End Select
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub txtGenCallsTo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGenCallsTo.KeyPress
		Try
			Select Case e.KeyChar.ToString
				Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ChrW(Keys.Back)
					e.Handled = False
				Case Else
					e.Handled = True
			End Select
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub txtGenerationThreshold_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGenerationThreshold.KeyPress
		Try
			Select Case e.KeyChar.ToString
				Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ChrW(Keys.Back)
					e.Handled = False
				Case Else
					e.Handled = True
			End Select
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Stores the box's text as WriteRecordsAt; like the other count boxes, it is skipped during
	''' fills done by code.
	''' </summary>
	Private Sub txtGenerationThreshold_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenerationThreshold.TextChanged
		Try
			If m_bolAutoFill Then Exit Sub
			Dim thelTable As JSTable = objJSDB.Tables.ItemByName(tvSchema.SelectedNode.Text)
			thelTable.WriteRecordsAt = txtGenerationThreshold.Text
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Saves only to the remembered path. With no path yet it does nothing, so a first save goes
	''' through the overload that takes a file name.
	''' </summary>
	Public Sub Write()
		Try
			If m_strCurrentFileName <> "" Then
				objJSDB.WriteProfile(m_strCurrentFileName)
				JSSettings.AppendMRU(m_strCurrentFileName)
				Me.Text = objJSDB.BaseFileName
			End If
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' The path is stored before writing, so later calls to the parameterless Write and the closing
	''' prompt reuse it. After saving, the name is passed to JSSettings.AppendMRU and the caption is
	''' refreshed.
	''' </summary>
	Public Sub Write(ByVal strFileName As String)
		Try
			m_strCurrentFileName = strFileName
			objJSDB.WriteProfile(strFileName)
			JSSettings.AppendMRU(strFileName)
			Me.Text = objJSDB.BaseFileName
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Runs generation on the calling thread. The tree is disabled and the status group shown,
	''' Generate is timed, and the cancel button is relabelled 'Ok' so that
	''' btnCancelGeneration_Click later restores the idle layout. The completion message appears
	''' only when AbortGen is still False after Generate returns; otherwise the status text set by
	''' the abort stays. If an exception occurs, the idle layout is restored here directly.
	''' </summary>
	Private Sub btnBeginGeneration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBeginGeneration.Click
		Try
			Dim dbegin As Date = New Date
			Dim dend As Date = New Date

			btnBeginGeneration.Enabled = False
			btnCancelGeneration.Enabled = True
			tvSchema.Enabled = False
			grpStatus.Visible = True

			dbegin = System.DateTime.Now
			objJSDB.Generate()
			dend = System.DateTime.Now

			btnCancelGeneration.Text = "Ok"

			' Elapsed time in whole milliseconds, e.g. a 2.5 second run gives 2500, which
			' TFConversions.MSToTime formats for the label.
			Dim lngTime As Long = CLng(dend.Subtract(dbegin).TotalMilliseconds)
			If objJSDB.AbortGen = False Then
				lblStatus.Text = "Process Complete.  Total Time: " & TFConversions.MSToTime(lngTime)
			End If
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
			btnBeginGeneration.Enabled = True
			btnCancelGeneration.Enabled = False
			btnCancelGeneration.Text = "Cancel Generation"
			tvSchema.Enabled = True
			grpStatus.Visible = False
		End Try
	End Sub

	''' <summary>
	''' Copies each progress report from the model into the four status labels as given.
	''' </summary>
	Private Sub objJSDB_GenProgress(ByVal sender As Object, ByVal e As JSProgressEventArgs) Handles objJSDB.GenProgress
		Try
			lblStatus.Text = e.Message
			lblTable.Text = e.Entity
			lblRecOn.Text = e.RecOn
			lblRecOf.Text = e.RecOf
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub btnSetTableGenOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetTableGenOrder.Click
		Try
			Dim thefSTGO_Frm As New frmSetTableGenOrder(objJSDB)
			thefSTGO_Frm.ShowDialog()
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub btnSetProcGenOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetProcGenOrder.Click
		Try
			Dim thefSPGO_Frm As New frmSetProcGenOrder(objJSDB)
			thefSPGO_Frm.ShowDialog()
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	Private Sub btnGenReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenReport.Click
		Dim thefGenSnap As New frmGenSnapshot(objJSDB)
		thefGenSnap.ShowDialog()
	End Sub

	Private Sub frmDatabaseView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub

	''' <summary>
	''' Writes DelRecordsFirst for the table named by the selected node. There is no m_bolAutoFill
	''' check here, so DoTableGroup setting Checked also passes through this handler whenever the
	''' value changes.
	''' </summary>
	Private Sub chkDelRecords_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDelRecords.CheckedChanged
		Try
			objJSDB.Tables.ItemByName(tvSchema.SelectedNode.Text).DelRecordsFirst = chkDelRecords.Checked
		Catch ex As Exception
			Dim te As New TFError(False)
			te.HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' A model with no changes closes without a prompt. Otherwise Yes saves to the remembered path,
	''' or asks for one through dlgSave and keeps the form open if no name comes back. No closes
	''' without saving, and Cancel or any other answer keeps the form open.
	''' </summary>
	Private Sub frmDatabaseView_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If Not objJSDB.DataChanged Then
			e.Cancel = False
			Exit Sub
		End If

		Dim jsmb As New JSMessageBox
		Select Case jsmb.ShowDialog("You have changed the model without saving.  Save before exiting?", _
		  objJSDB.DBName & " - Data Not Saved", JSMessageBox.JSMBButtonCombos.YesNoCancel, JSMessageBox.JSMBIcons.Question)
			Case JSMessageBox.JSMBReturns.jsmbYes
				If m_strCurrentFileName <> "" Then
					Me.Write(m_strCurrentFileName)
					e.Cancel = False
				Else
					dlgSave.ShowDialog()
					If dlgSave.FileName <> "" Then
						Me.Write(dlgSave.FileName)
						e.Cancel = False
					Else
						e.Cancel = True
					End If
				End If

			Case JSMessageBox.JSMBReturns.jsmbNo
				e.Cancel = False
			Case JSMessageBox.JSMBReturns.jsmbCancel
				e.Cancel = True
			Case Else
				e.Cancel = True
		End Select
	End Sub

	Private Sub btnGenConflictReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenConflictReport.Click
		Dim thefGCF_Frm As New frmConflictReport(objJSDB)
		thefGCF_Frm.ShowDialog()
	End Sub

	''' <summary>
	''' Asks how many records to show, then opens the record display for the selected node's text
	''' with that count; nothing opens unless the request dialog reports OK.
	''' </summary>
	Private Sub btnViewContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewContents.Click
		Dim thefRRC As New frmRequestRecordCount
		thefRRC.ShowDialog()
		If thefRRC.OK Then
			Dim thefDR As New frmDisplayRecords(objJSDB, tvSchema.SelectedNode.Text, thefRRC.TopRecs)
			thefDR.ShowDialog()
		End If
	End Sub

	''' <summary>
	''' The button's caption carries the state. 'Ok' means generation has finished, and a click
	''' returns the form to its idle layout. Any other caption sets AbortGen on the model and clears
	''' the progress labels.
	''' </summary>
	Private Sub btnCancelGeneration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelGeneration.Click
		If btnCancelGeneration.Text = "Ok" Then
			btnBeginGeneration.Enabled = True
			btnCancelGeneration.Enabled = False
			btnCancelGeneration.Text = "Cancel Generation"
			tvSchema.Enabled = True
			grpStatus.Visible = False
		Else
			objJSDB.AbortGen = True
			lblStatus.Text = "Aborted by User"
			lblTable.Text = ""
			lblRecOn.Text = ""
			lblRecOf.Text = ""
		End If
	End Sub

	''' <summary>
	''' Keeps the form at least 550 by 356 pixels. Setting Width or Height resizes the form again,
	''' which raises this handler once more with the corrected size, so this pass stops early. The
	''' five panels are pinned 10 pixels from the right edge, at the full client height less 20. The
	''' status group is centred: an 800 by 600 client area and a 300 by 100 group give Left 250 and
	''' Top 250. The tree takes the remaining width less 20.
	''' </summary>
	Private Sub frmDatabaseView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		If Me.Width < 550 Then
			Me.Width = 550
			Exit Sub
		End If
		If Me.Height < 356 Then
			Me.Height = 356
			Exit Sub
		End If

		With grpFieldSelected
			.Left = Me.ClientSize.Width - .Width - 10
			.Height = Me.ClientSize.Height - 20
		End With
		With grpTableSelected
			.Left = Me.ClientSize.Width - .Width - 10
			.Height = Me.ClientSize.Height - 20
		End With
		With grpDBSelected
			.Left = Me.ClientSize.Width - .Width - 10
			.Height = Me.ClientSize.Height - 20
		End With
		With grpProcedureSelected
			.Left = Me.ClientSize.Width - .Width - 10
			.Height = Me.ClientSize.Height - 20
		End With
		With grpParameterSelected
			.Left = Me.ClientSize.Width - .Width - 10
			.Height = Me.ClientSize.Height - 20
		End With
		With grpStatus
			.Left = CInt((Me.ClientSize.Width / 2) - (.Width / 2))
			.Top = CInt((Me.ClientSize.Height / 2) - (.Height / 2))
		End With
		With tvSchema
			.Height = Me.ClientSize.Height - 35
			.Width = Me.ClientSize.Width - grpFieldSelected.Width - 20
		End With
	End Sub

	''' <summary>
	''' Collapses every node, then reopens the root so its two groups stay listed. EnsureVisible
	''' then reopens the path to the selected node before the toolbar is refreshed.
	''' </summary>
	Private Sub btnCollapseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollapseAll.Click
		Call DoBranches(False, tvSchema.Nodes)
		tvSchema.Nodes(0).Expand()
		tvSchema.SelectedNode.EnsureVisible()
		m_objMyMainWindow.EvaluateToolbarButtons()
	End Sub

	''' <summary>
	''' Opens both group nodes and closes every table and procedure under them, so item names show
	''' without their fields or parameters. It reaches the groups by index, matching the order in
	''' which LoadScreen adds them.
	''' </summary>
	Private Sub btnTablesOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTablesOnly.Click
		tvSchema.Nodes(0).Nodes(0).Expand()
		tvSchema.Nodes(0).Nodes(1).Expand()
		Dim thenNode As TreeNode
		For Each thenNode In tvSchema.Nodes(0).Nodes(0).Nodes
			thenNode.Collapse()
		Next
		For Each thenNode In tvSchema.Nodes(0).Nodes(1).Nodes
			thenNode.Collapse()
		Next
		tvSchema.SelectedNode.EnsureVisible()
		m_objMyMainWindow.EvaluateToolbarButtons()
	End Sub

	Private Sub btnExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExpandAll.Click
		Call Me.DoBranches(True, tvSchema.Nodes)
		tvSchema.SelectedNode.EnsureVisible()
		m_objMyMainWindow.EvaluateToolbarButtons()
	End Sub

	''' <summary>
	''' Walks the tree depth first, handling each node's children before the node itself, so a
	''' collapse leaves the whole subtree closed.
	''' </summary>
	Private Sub DoBranches(ByVal bolExpand As Boolean, ByVal theNodes As TreeNodeCollection)
		Dim thenNode As TreeNode
		For Each thenNode In theNodes
			If thenNode.Nodes.Count > 0 Then
				DoBranches(bolExpand, thenNode.Nodes)
			End If

			If bolExpand = True Then
				thenNode.Expand()
			Else
				thenNode.Collapse()
			End If
		Next
	End Sub

	''' <summary>
	''' Activation and disposal both refresh the main toolbar, so its state follows this view
	''' becoming current or going away.
	''' </summary>
	Private Sub frmDatabaseView_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		m_objMyMainWindow.EvaluateToolbarButtons()
	End Sub

	Private Sub frmDatabaseView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
		m_objMyMainWindow.EvaluateToolbarButtons()
	End Sub

	Private Sub btnDiscrepancyReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDiscrepancyReport.Click
		Dim thefDiscRep As New frmDiscrepancyReport(objJSDB)
		thefDiscRep.ShowDialog()
	End Sub


#End Region

End Class
