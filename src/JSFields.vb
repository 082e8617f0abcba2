' Holds the columns of one table as JSField objects and saves or restores them against a profile
' file. Write emits one line per field by delegating to each field's own Write. Read consumes a
' given number of lines and matches each one to a field by FieldName through ItemByName. A profile
' line naming a field that is not in the collection is reported to the owning database as
' discrepancy text that carries the owning table's name. OnValidate limits the contents to an
' explicit list of field classes.
Imports System.IO
'All fields for a table are held in a JSFields class, which is a collection of the JSField classes
Public Class JSFields
    Inherits System.Collections.CollectionBase
    Friend m_objMyDB As JumpStart.JSDatabase
    Friend m_objMyTable As JumpStart.JSTable

    ''' <summary>
    ''' Typed indexer with a cast; an index outside 0 to Count-1 makes the inner list throw, and
    ''' nothing here handles it.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As JSField
        Get
            Return CType(List(index), JSField)
        End Get
        Set(ByVal value As JSField)
            List(index) = value
        End Set
    End Property

    Sub New(ByVal objDB As JumpStart.JSDatabase, ByVal objMyTable As JumpStart.JSTable)
        m_objMyDB = objDB
        m_objMyTable = objMyTable
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first field whose FieldName equals strName; when none matches,
    ''' the function ends without a Return and yields Nothing, which Read uses to detect missing
    ''' fields.
    ''' </summary>
    Public Function ItemByName(ByVal strName As String) As JumpStart.JSField
        Dim objField As JSField
        Try
            For Each objField In List
                If objField.FieldName = strName Then Return objField
            Next
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the new index; if an exception is handed to TFError, the function ends without a
    ''' Return and yields 0, so 0 alone does not prove success.
    ''' </summary>
    Public Function Add(ByVal value As JSField) As Integer
        Try
            Return (List.Add(value))
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    Public Function IndexOf(ByVal value As JSField) As Integer
        Try
            Return (List.IndexOf(value))
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As JSField)
        Try
            List.Insert(index, value)
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    Public Sub Remove(ByVal value As JSField)
        Try
            List.Remove(value)
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    Public Function Contains(ByVal value As JSField) As Boolean
        Try
            Return (List.Contains(value))
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function


    Public Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Dim objField As JSField
        Try 'Write all fields to a file
            For Each objField In Me
                objField.Write(objWrite)
            Next
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads exactly intFieldCount lines, so the reader must already sit on the first field record
    ''' and the count must match the number of field lines that follow.
    ''' </summary>
    Public Sub Read(ByVal objRead As System.IO.StreamReader, ByVal intFieldCount As Integer)
        Dim objError As TFError
        Dim objField As JSField
        Dim strInput As String
        Dim j As Integer

        Try 'Read all fields from a file
            For j = 1 To intFieldCount
                strInput = objRead.ReadLine
                ' A matching line is parsed by that field's own Read; fields that no profile line
                ' names are left untouched.
                objField = ItemByName(ReadSettingFromSettingString(strInput, "FieldName", ""))
                If Not objField Is Nothing Then
                    objField.Read(strInput)
                Else 'pick out discrepancy lines here (database fields that no longer exist)
                    ' The message wraps the field and table names in HTML bold tags.
                    m_objMyDB.AddDiscrepancyLine("Field <b>" & ReadSettingFromSettingString(strInput, "FieldName", "") & "</b> of Table <b>" & m_objMyTable.TableName & "</b> was in the profile but does not exist in the database anymore.")
                End If
            Next
        Catch ex As Exception
            objError = New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnInsert( _
        ByVal index As Integer, _
        ByVal value As Object)
    End Sub

    Protected Overrides Sub OnRemove( _
        ByVal index As Integer, _
        ByVal value As Object)
    End Sub

    Protected Overrides Sub OnSet( _
        ByVal index As Integer, _
        ByVal oldValue As Object, _
        ByVal newValue As Object)
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
        Try
            ' Matching is by exact runtime type, so a subclass not listed here is rejected; a
            ' Nothing value throws inside the Try, is handled, and then also reaches the
            ' ArgumentException.
            If value.GetType() Is Type.GetType("JumpStart.JSField") Then Exit Sub
            If value.GetType() Is Type.GetType("JumpStart.JSField_Boolean") Then Exit Sub
            If value.GetType() Is Type.GetType("JumpStart.JSField_Date") Then Exit Sub
            If value.GetType() Is Type.GetType("JumpStart.JSField_Float") Then Exit Sub
            If value.GetType() Is Type.GetType("JumpStart.JSField_Integer") Then Exit Sub
            If value.GetType() Is Type.GetType("JumpStart.JSField_String") Then Exit Sub
            If value.GetType() Is Type.GetType("JumpStart.JSField_Unsupported") Then Exit Sub
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
        ' Reached only when no listed type matched; CollectionBase calls OnValidate before Add,
        ' Insert, Remove and the indexer setter, so this exception stops those operations.
        Throw New ArgumentException("Value must be a type of JSField.", "value")
    End Sub
End Class
