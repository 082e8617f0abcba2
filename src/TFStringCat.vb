''' <summary>String buffer that collects pieces and joins them once, as the TF utilities need.</summary>
Public Class TFStringCat
    Private m_colPieces As System.Collections.Generic.List(Of String)
    Private m_intLength As Integer

    Public Sub New(Optional ByVal intCapacity As Integer = 16)
        m_colPieces = New System.Collections.Generic.List(Of String)(Math.Max(intCapacity, 1))
    End Sub

    ''' <summary>Appends a piece; Nothing counts as an empty string.</summary>
    Public Sub Add(ByVal strValue As String)
        If strValue Is Nothing Then strValue = ""
        m_colPieces.Add(strValue)
        m_intLength += strValue.Length
    End Sub

    Public Sub Reset()
        m_colPieces.Clear()
        m_intLength = 0
    End Sub

    ''' <summary>Drops the last piece added, if any.</summary>
    Public Sub ResetTop()
        If m_colPieces.Count = 0 Then Exit Sub
        m_intLength -= m_colPieces(m_colPieces.Count - 1).Length
        m_colPieces.RemoveAt(m_colPieces.Count - 1)
    End Sub

    ''' <summary>Number of characters held.</summary>
    Public ReadOnly Property Length() As Integer
        Get
            Return m_intLength
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Concat(m_colPieces)
    End Function

    Public Overloads Function ToString(ByVal strSeparator As String) As String
        Return String.Join(strSeparator, m_colPieces)
    End Function

    Public Function ToArray() As String()
        Return m_colPieces.ToArray()
    End Function
End Class
