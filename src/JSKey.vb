''' <summary>
''' Describes one table key by its name, the ordered names of its fields and a binary tree of values
''' inserted for it. AddFieldName appends to a tab-separated list and counts the names, so adding A
''' and then B gives A, a tab, then B, with FieldCount 2. GetFieldNameList splits that text back
''' into an array, and Clear empties only the value tree.
''' </summary>
Public Class JSKey
    Private m_intFieldCount As Integer = 0
    Private m_strFieldList As String

    Private m_strKeyName As String
    Private m_objValueTree As New TFBinaryTree

    Public Property FieldCount() As Integer
        Get
            Return m_intFieldCount
        End Get
        Set(ByVal Value As Integer)
            m_intFieldCount = Value
        End Set
    End Property
    Public Property FieldList() As String
        Get
            Return m_strFieldList
        End Get
        Set(ByVal Value As String)
            m_strFieldList = Value
        End Set
    End Property
    Public ReadOnly Property KeyName() As String
        Get
            Return m_strKeyName
        End Get
    End Property
    Public Function InsertValue(ByVal strValueToAdd As String) As Boolean
        Return m_objValueTree.AddNode(strValueToAdd)
    End Function
    Public Sub New(ByVal strKeyName As String)
        m_strKeyName = strKeyName
    End Sub

    Public Sub AddFieldName(ByVal strFieldName As String)
        ' FieldCount decides whether to overwrite or append, so code that sets FieldList or
        ' FieldCount directly must keep the two in step.
        If m_intFieldCount = 0 Then
            m_strFieldList = strFieldName
        Else
            m_strFieldList &= vbTab & strFieldName
        End If
        m_intFieldCount += 1
    End Sub
    Public Function GetFieldNameList() As String()
        Return Split(m_strFieldList, vbTab)
    End Function
    Public Sub Clear()
        m_objValueTree.Clear()
    End Sub
End Class
