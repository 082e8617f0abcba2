'This class handles all the keys for a table
Public Class JSKeys
    Inherits System.Collections.CollectionBase
    Friend m_objMyDB As JumpStart.JSDatabase
    Friend m_objMyTable As JumpStart.JSTable

    ''' <summary>
    ''' Typed indexer over the inner list; an index out of range throws from the list and is not
    ''' handled here.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As JSKey
        Get
            Return CType(List(index), JSKey)
        End Get
        Set(ByVal value As JSKey)
            List(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores references to the owning database and table; nothing in this class reads them.
    ''' </summary>
    Sub New(ByVal objDB As JumpStart.JSDatabase, ByVal objMyTable As JumpStart.JSTable)
        m_objMyDB = objDB
        m_objMyTable = objMyTable
    End Sub

    ''' <summary>
    ''' Returns the first key whose KeyName equals strName, or Nothing when none matches, because
    ''' the function then ends without a Return.
    ''' </summary>
    Public Function ItemByName(ByVal strName As String) As JumpStart.JSKey
        Dim objKey As JSKey
        Try
            For Each objKey In List
                If objKey.KeyName = strName Then Return objKey
            Next
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Errors go to TFError and the function then returns 0, the default Integer, so a result of 0
    ''' does not by itself mean the key was added.
    ''' </summary>
    Public Function Add(ByVal value As JSKey) As Integer
        Try
            Return (List.Add(value))
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    Public Function IndexOf(ByVal value As JSKey) As Integer
        Try
            Return (List.IndexOf(value))
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As JSKey)
        Try
            List.Insert(index, value)
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    Public Sub Remove(ByVal value As JSKey)
        Try
            List.Remove(value)
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JSKey does not override Equals, so Contains, IndexOf and Remove match by object reference,
    ''' not by KeyName.
    ''' </summary>
    Public Function Contains(ByVal value As JSKey) As Boolean
        Try
            Return (List.Contains(value))
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function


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

    ''' <summary>
    ''' Accepts only objects whose runtime type is exactly JumpStart.JSKey; anything else falls
    ''' through to the ArgumentException, including Nothing once its NullReferenceException has been
    ''' handled, and CollectionBase raises that exception from Add, Insert, Remove and the indexer
    ''' setter.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        Try
            If value.GetType() Is Type.GetType("JumpStart.JSKey") Then Exit Sub
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
        Throw New ArgumentException("Value must be a type of JSKey.", "value")
    End Sub

End Class
