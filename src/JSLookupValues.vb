''' <summary>
''' Loads one column of a database table into an in-memory DataSet when constructed and hands back
''' random values from it. The argument needs three dot-separated parts, e.g. dbo.Customers.City
''' builds Select City From dbo.Customers. GetRandom returns Nothing for an empty result or a DBNull
''' cell, and otherwise returns the cell's text.
''' </summary>
Public Class JSLookupValues
    Private m_objDS As New System.Data.DataSet

    Public Sub New(ByVal strTableField As String, ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        Dim strFields() As String = Split(strTableField, ".")
        Dim objAdapter As New System.Data.SqlClient.SqlDataAdapter
        objAdapter.SelectCommand = New System.Data.SqlClient.SqlCommand("Select " & strFields(2) & " From " & strFields(0) & "." & strFields(1), objDBConn)
        objAdapter.Fill(m_objDS)
    End Sub
    Public Function GetRandom() As String
        Dim objTemp As Object

        If m_objDS.Tables(0).Rows.Count > 0 Then
            objTemp = m_objDS.Tables(0).Rows(JSRandoms.Rnd(0, m_objDS.Tables(0).Rows.Count - 1)).Item(0)
        Else
            Return Nothing
        End If
        If TypeOf (objTemp) Is System.DBNull Then
            Return Nothing
        Else
            Return objTemp.ToString
        End If
    End Function
End Class
