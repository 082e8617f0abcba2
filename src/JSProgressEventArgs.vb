''' <summary>
''' Carries four strings, Message, Entity, RecOn and RecOf, each a plain get and set over its own
''' private field with no checks or conversion, so a property reads Nothing until a caller assigns
''' it and the class itself gives the values no fixed format.
''' </summary>
Public Class JSProgressEventArgs
    Inherits System.EventArgs

    Private m_Message As String

    Private m_Entity As String

    Private m_RecOn As String

    Private m_RecOf As String

    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property

    Public Property Entity() As String
        Get
            Return m_Entity
        End Get
        Set(ByVal value As String)
            m_Entity = value
        End Set
    End Property

    Public Property RecOn() As String
        Get
            Return m_RecOn
        End Get
        Set(ByVal value As String)
            m_RecOn = value
        End Set
    End Property

    Public Property RecOf() As String
        Get
            Return m_RecOf
        End Get
        Set(ByVal value As String)
            m_RecOf = value
        End Set
    End Property
End Class
