''' <summary>
''' Stand-in for the outside licence library that JumpStart checks its registration with. That
''' library can't be had, so this one knows no valid registration: every check is refused and
''' the program stays in its evaluation mode.
''' </summary>
Public Class TFProductRegistration

    Private m_strProductCode As String
    Private m_strVersion As String

    Public Sub New(ByVal productCode As String, ByVal version As String)
        m_strProductCode = productCode
        m_strVersion = version
    End Sub

    ''' <summary>Always False: no company and individual are registered.</summary>
    Public Function CheckRegistration(ByVal company As String, ByVal individual As String) As Boolean
        Return False
    End Function

End Class
