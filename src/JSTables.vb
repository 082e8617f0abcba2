Option Strict Off

''' <summary>
''' Typed list of JSTable. Each added table's GenProgress is re-raised as this collection's
''' GenProgress, so listeners subscribe once here.
''' </summary>
Public Class JSTables
	Inherits CollectionBase

	Default Property Item(ByVal index As Integer) As JSTable
		Get
			' The appropriate item is retrieved from the List object and
			' explicitly cast to the Item Type, then returned to the 
			' caller.
			Return CType(List.Item(index), JSTable)
		End Get
		Set(ByVal Value As JSTable)
			' The appropriate item is set in the List object.
			AddHandler Value.GenProgress, AddressOf HandleGenProgress
			List.Item(index) = Value
		End Set
	End Property

	Public Event GenProgress(ByVal sender As Object, ByVal e As JSProgressEventArgs)
	Dim m_objMyDB As JSDatabase

	Sub New(ByVal objDB As JSDatabase)
		MyBase.New()
		m_objMyDB = objDB
	End Sub

	Public Sub HandleGenProgress(ByVal sender As Object, ByVal e As JSProgressEventArgs)
		RaiseEvent GenProgress(sender, e)
	End Sub

	Public Function Add(ByVal value As JSTable) As Integer

		Try
			AddHandler value.GenProgress, AddressOf HandleGenProgress
			Return List.Add(value)
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Function

	Public Function IndexOf(ByVal value As JSTable) As Integer
		' The Array Lists native IndexOf method is called and returned to the
		' caller.
		Return List.IndexOf(value)
	End Function

	''' <summary>
	''' Returns the first table whose TableName equals strName, or Nothing when none matches. Read
	''' depends on the Nothing result.
	''' </summary>
	Function ItemByName(ByVal strName As String) As JSTable

		' This makes it easy for cliient programs (web or otherwise) to find
		' something by the 'unique' (this should be unique) Name  property.

		Dim objJSTab As JSTable

		Try

			For Each objJSTab In MyBase.List
				If objJSTab.TableName = strName Then Return objJSTab
			Next

		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try


	End Function

	Public Sub Insert(ByVal index As Integer, ByVal value As JSTable)
		' The Insert message is relayed explicitly to the List member
		' object.
		Try
			AddHandler value.GenProgress, AddressOf HandleGenProgress
			List.Insert(index, value)
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try
	End Sub

	Public Sub Remove(ByVal value As JSTable)
		' The Remove message is passed to the underlying ArrayList object.
		Try
			RemoveHandler value.GenProgress, AddressOf HandleGenProgress
			List.Remove(value)
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try
	End Sub

	Public Function Contains(ByVal value As JSTable) As Boolean
		' If value is not of type JSTable, this will return false.
		Try
			Return List.Contains(value)
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Function

	''' <summary>
	''' Tables are written in list order. Read matches lines by TableName, so the order in the file
	''' need not match the collection.
	''' </summary>
	Public Sub Write(ByVal objWrite As System.IO.StreamWriter)

		Dim objJSTab As JSTable

		Try
			For Each objJSTab In Me
				objJSTab.Write(objWrite)
			Next
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Sub

	''' <summary>
	''' Expects intTableCount table lines, each followed by its FieldCount field lines. Tables in
	''' the collection that are absent from the file keep their current settings.
	''' </summary>
	Public Sub Read(ByVal objRead As System.IO.StreamReader, ByVal intTableCount As Integer)

		Dim objJSTab As JSTable
		Dim strLine As String
		Dim j As Integer
		Dim i As Integer
		Dim strLocalLine As String

		Try
			For i = 1 To intTableCount
				strLine = objRead.ReadLine

				objJSTab = ItemByName(JSSettings.ReadSettingFromSettingString(strLine, "TableName", ""))

				If Not objJSTab Is Nothing Then
					objJSTab.Gen = TFConversions.JS_CBool(JSSettings.ReadSettingFromSettingString(strLine, "Generate", ""))
					objJSTab.DelRecordsFirst = TFConversions.JS_CBool(JSSettings.ReadSettingFromSettingString(strLine, "DeleteFirst", ""))
					objJSTab.MinRecCount = JSSettings.ReadSettingFromSettingString(strLine, "MinRecCount", "")
					objJSTab.MaxRecCount = JSSettings.ReadSettingFromSettingString(strLine, "MaxRecCount", "")
					objJSTab.WriteRecordsAt = JSSettings.ReadSettingFromSettingString(strLine, "WriteRecordsAt", "")
					objJSTab.LoadStatus = enumLoadStatus.lsRead
					objJSTab.Fields.Read(objRead, TFConversions.JS_CInt(JSSettings.ReadSettingFromSettingString(strLine, "FieldCount", "")))
				Else
					' The field lines of an unknown table are still consumed, so the next ReadLine
					' lands on the next table line.
					For j = 1 To TFConversions.JS_CInt(JSSettings.ReadSettingFromSettingString(strLine, "FieldCount", ""))
						strLocalLine = objRead.ReadLine
					Next

					'Hack for Discrepancy Report
					m_objMyDB.AddDiscrepancyLine("Table <b>" & JSSettings.ReadSettingFromSettingString(strLine, "TableName", "") & "</b> was in the profile but does not exist in the database anymore.")

				End If
			Next
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Sub

	Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
	End Sub

	Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
	End Sub

	Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
	End Sub

	Protected Overrides Sub OnValidate(ByVal value As Object)
		Try
			' Compares the exact runtime type, so a subclass of JSTable does not pass this check.
			If value.GetType() IsNot Type.GetType("JumpStart.JSTable") Then
				Throw New ArgumentException("Value must be typed 'JSTable'.", "value")
			End If
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Sub

End Class
