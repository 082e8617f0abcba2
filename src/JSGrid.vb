Imports System.Data
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class JSGrid
	Inherits DataGrid

	Private components As System.ComponentModel.IContainer
	Private m_bolAutoSize As Boolean
	Private m_objDataTable As DataTable
	'
	' Class constructor
	'

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		m_objDataTable = New DataTable("BaseData")

		' Hides the blank add-new line at the bottom of the grid, so rows can be added only
		' through AddRow.
		m_objDataTable.DefaultView.AllowNew = False

		RowHeadersVisible = False
		RowHeaderWidth = 0

		' Turn off sorting by default
		AllowSorting = False
		' The grid is bound to the internal table from the start; columns and rows added later
		' appear without rebinding.
		DataSource = m_objDataTable

	End Sub

	'
	' Required standard method to clean up resources.
	'

	Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)

		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If

		MyBase.Dispose(disposing)

	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		'
		' JSGrid
		'
	End Sub

	'
	' Get/Set the AutoSize property
	'

	Public Property AutoSize() As Boolean
		Get
			Return m_bolAutoSize
		End Get
		Set(ByVal Value As Boolean)
			' When true, AddColumn, AddRow and both DeleteRow overloads refit the columns;
			' writing a cell through CellValue does not.
			m_bolAutoSize = Value
		End Set
	End Property


	'
	' Get/Set the DataTable
	'

	Public Property DataTable() As DataTable
		Get
			Return m_objDataTable
		End Get
		Set(ByVal Value As DataTable)
			m_objDataTable = Value
			' The replacement table is bound as given; AllowNew is not turned off on it and no
			' refit runs.
			DataSource = Value
		End Set
	End Property


	'
	' Add a new column to the data grid control
	'

	Public Sub AddColumn(ByVal objType As System.Type, ByVal strName As String, ByVal strCaption As String)
		Dim objColumn As DataColumn		 ' DataColumn

		'----------------------------------------------------------------
		' Initialize a new column
		'
		objColumn = New DataColumn
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Set the column data type
		'
		objColumn.DataType = objType
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Set the column name (for internal lookup purposes)
		'
		objColumn.ColumnName = strName
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Set the column caption (for display purposes)
		'
		objColumn.Caption = strCaption
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Add the new column to the Columns collection
		'
		m_objDataTable.Columns.Add(objColumn)
		'----------------------------------------------------------------

		' Check the setting for auto sizing each of the columns to fit the data
		If m_bolAutoSize = True Then
			AutoFitDataGrid()
		End If

	End Sub


	'
	' Add a new row of data to the data grid control
	'

	Public Sub AddRow(ByVal strRowItems As String)
		' The first character of strRowItems is the delimiter and must also start the string.
		' ",Smith,42" splits into "", "Smith", "42", so column 0 gets "Smith" and column 1
		' gets "42". An empty string throws at Substring. More values than columns throws.
		' Columns with no value keep their default.
		Dim objRow As DataRow			' DataRow
		Dim strSplit As String			' String - for the split character
		Dim strValues() As String		' String Array - each item of data in the string
		Dim intIndex As Integer			' Integer - for the For next counter

		'----------------------------------------------------------------
		' Get the character to split the values from strRowItems.  The split
		' character is the first character in the string.
		'
		strSplit = strRowItems.Substring(0, 1)
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Split the values from strRowItems into an array of values based
		' on strSplit
		'
		strValues = Split(strRowItems, strSplit)
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Add a new row to the Data Table	
		'
		objRow = m_objDataTable.NewRow()
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Add the values passed to this procedure to the row.
		'
		For intIndex = 1 To UBound(strValues)
			' Index 0 of the split is always the empty text before the leading delimiter, so
			' value i goes to column i - 1.
			objRow(intIndex - 1) = strValues(intIndex)
		Next
		'----------------------------------------------------------------

		'----------------------------------------------------------------
		' Insert the new row into the Data Table, unbound: Mono's DataGrid, bound to a table that
		' hides its add-new line, fails on the first row added and then ignores every later
		' change of the current row.
		'
		DataSource = Nothing
		m_objDataTable.Rows.Add(objRow)
		DataSource = m_objDataTable
		'----------------------------------------------------------------

		' Check the setting for auto sizing each of the columns to fit the data
		If m_bolAutoSize = True Then
			AutoFitDataGrid()
		End If

	End Sub

	Public Sub DeleteRow()

		'--------------------------------------------------------------------
		' If no current row is selected, then just exit this procedure.
		'
		If CurrentRowIndex < 0 Then
			' CurrentRowIndex is -1 when no row is current.
			Exit Sub
		End If
		'--------------------------------------------------------------------

		DeleteRow(CurrentRowIndex)

	End Sub

	Public Sub DeleteRow(ByVal intRow As Integer)

		'--------------------------------------------------------------------
		' If the requested row is greater than the highest row in the
		' collection, then exit this procedure
		'
		If intRow > m_objDataTable.Rows.Count - 1 Then
			' Only the upper bound is checked here; the parameterless overload filters out -1
			' before calling.
			Exit Sub
		End If
		'--------------------------------------------------------------------

		'--------------------------------------------------------------------
		' Attempt to remove the row
		'
		m_objDataTable.Rows.Remove(m_objDataTable.Rows.Item(intRow))
		'--------------------------------------------------------------------

		If m_bolAutoSize = True Then
			AutoFitDataGrid()
		End If

	End Sub

	Public Function CellValue(ByVal intRow As Integer, ByVal intCol As Integer) As String

		' A DBNull cell returns an empty string. An out-of-range row or column throws.
		Return m_objDataTable.Rows(intRow)(intCol).ToString

	End Function

	Public Sub CellValue(ByVal intRow As Integer, ByVal intCol As Integer, ByVal strNew As String)

		' The string is stored into the typed column, so it must convert to that column's
		' type.
		m_objDataTable.Rows(intRow)(intCol) = strNew

	End Sub

	Public Function ColCount() As Integer

		Return m_objDataTable.Columns.Count

	End Function

	Public Function RowCount() As Integer

		Return m_objDataTable.Rows.Count

	End Function


	' ----------------------------------------------------------------------
	' Auto-size the columns to fit their data
	'
	Public Sub AutoFitDataGrid()

		' Added to both the cell and header text widths.
		Dim intPadding As Integer = 4				' Column padding
		Dim intUsedWidth As Integer					' Sum of all fitted column widths
		Dim intColWidth As Integer					' Required width for cell data
		Dim intHDRColWidth As Integer				' Required width for header data
		Dim objTableStyle As DataGridTableStyle		' Table style object
		Dim objColumnStyle As DataGridColumnStyle	' Column style object
		Dim objGraphics As Graphics					' Graphics object to interrogate fonts
		Dim objRow As DataRow						' Current row in the data set
		Dim strCellData As String = ""				' Contents of the widest cell
		Dim strColText As String					' Title of the current column
		Dim objSize As System.Drawing.SizeF			' Temp used to calculate heights 
		Dim objSizeToSize As System.Drawing.Size	' Temp used to calculate heights
		Dim oCurrentTextBox As DataGridTextBoxColumn
		Dim objDataTable As DataTable

		objTableStyle = New DataGridTableStyle
		oCurrentTextBox = New DataGridTextBoxColumn

		' Set the datasource to the data table
		objDataTable = m_objDataTable
		Me.DataSource = objDataTable


		Me.Refresh()

		' Remove old table styles
		Me.TableStyles.Clear()

		' The style applies only while its MappingName matches the bound table's name
		' ("BaseData" for the internal table). The lookups by name below depend on this.
		Dim dtTableName As String = objDataTable.TableName

		' Set the mapping name of the data table
		objTableStyle.MappingName = dtTableName


		Dim strCurrentCell As String				' Contents of the current cell
		Dim intScrollBarWidth As Integer			' Width of the vertical scroll bar

		' Iterate through the data tables columns and add a matching grid column for each one
		For Each oColumn As DataColumn In objDataTable.Columns

			oCurrentTextBox = New DataGridTextBoxColumn
			oCurrentTextBox.MappingName = oColumn.ColumnName
			' Header text is the caption set in AddColumn, which is the column name when unset.
			oCurrentTextBox.HeaderText = oColumn.Caption
			objTableStyle.GridColumnStyles.Add(oCurrentTextBox)

		Next

		' Hide row headers
		objTableStyle.RowHeadersVisible = False

		' Add the data grids tablestyle to the grid once it holds its columns: Mono's DataGrid
		' lays out the columns of a style when it is added.
		Me.TableStyles.Add(objTableStyle)

		Try

			' With no parent this throws, and the outer Catch leaves the new column styles at
			' their default widths.
			objGraphics = Parent.CreateGraphics

			' Iterate through each column 
			For Each objColumnStyle In Me.TableStyles(0).GridColumnStyles

				'----------------------------------------------------------------
				' Iterate through each cell in the column, checking for the largest
				' bit of data
				'
				' Rows
				For Each objRow In m_objDataTable.Rows
					Try

						' Get the current row for this column and record 
						' the width for this data
						strCurrentCell = Trim(objRow(objColumnStyle.MappingName()).ToString)

						' Only record it if  this cell is bigger than previous 
						If strCellData.Length() < strCurrentCell.Length() Then
							strCellData = strCurrentCell
						End If

					Catch
						strCellData = ""
					End Try
				Next
				'
				' Added try/cath in case the above function fails because there is no current row selected
				' hence the exception is trapped here and all is well (eh!)
				'----------------------------------------------------------------


				'----------------------------------------------------------------
				' The next two lines calculate how big the biggest bit of data
				' is in the column.
				'
				objSize = objGraphics.MeasureString(strCellData, Me.Font)
				objSizeToSize = objSize.ToSize

				' ToSize truncates. A measured width of 57.6 becomes 57, and 57 + 4 padding
				' gives 61.
				intColWidth = objSizeToSize.Width + intPadding
				'----------------------------------------------------------------

				'----------------------------------------------------------------
				' The next two lines perform the same feat but on the column header
				'
				objSize = objGraphics.MeasureString(objColumnStyle.HeaderText, Me.HeaderFont)
				objSizeToSize = objSize.ToSize

				intHDRColWidth = objSizeToSize.Width + intPadding
				'----------------------------------------------------------------

				'----------------------------------------------------------------
				' Set the column width to the width of either the column header or the
				' widest cell of data in that column, whatever is larger
				'
				If intHDRColWidth > intColWidth Then
					objColumnStyle.Width = intHDRColWidth
				Else
					objColumnStyle.Width = intColWidth
				End If
				'----------------------------------------------------------------

				' Reset the string for next time
				strCellData = ""

				' Increase the used width
				intUsedWidth = intUsedWidth + objColumnStyle.Width

			Next
			'
			' End of Column For Each
			'----------------------------------------------------------------

			'----------------------------------------------------------------
			' If the available width is less than the grid width, then increase 
			' each column to take up the extra space
			'
			If Me.VisibleRowCount() <= Me.RowCount() Then
				' RowCount here is this class's table row count. The scroll bar's width is
				' reserved when the rows fill or exceed the visible area.
				intScrollBarWidth = Me.VertScrollBar.Width
			Else
				intScrollBarWidth = 0
			End If

			If intUsedWidth < Me.Width - intScrollBarWidth Then

				' Divides the spare width evenly and subtracts 1 per column. For a width of
				' 500, no scroll bar, 300 used and 4 columns: 200 / 4 = 50, minus 1 gives 49
				' each, for 496 in total. With no columns this divides by zero, CInt overflows
				' and the outer Catch ends the fit.
				Dim intExtra As Integer = CInt(((Me.Width - intScrollBarWidth) - intUsedWidth) / Me.ColCount()) - 1

				For Each objColumnStyle In Me.TableStyles(0).GridColumnStyles
					objColumnStyle.Width += intExtra
				Next

			End If
			'----------------------------------------------------------------

		Catch
		Finally

			' Released even when measuring fails.
			If Not objGraphics Is Nothing Then
				objGraphics.Dispose()
			End If

		End Try

	End Sub

End Class
