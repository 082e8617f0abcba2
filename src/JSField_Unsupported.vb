' Represents a table column whose database type the generator does not handle. It saves itself as
' a one-line profile record and checks the DataType of a record read back. Generate always yields
' the SQL literal Null, and Reset rebuilds the lookup source only for field-select generation.
Imports System.IO
Public Class JSField_Unsupported
    Inherits JumpStart.JSField
    Sub New(ByVal strName As String, ByVal objDB As JumpStart.JSDatabase, ByVal objTab As JSTable)
        MyBase.New(strName, objDB, objTab)
    End Sub
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Dim strOut As String
        Try
            ' Builds one ampersand-joined key=value line, e.g.
            ' RecordType=Field&FieldName=Notes&DataType=Unsupported, whose keys Read looks up
            ' again through ReadSettingFromSettingString.
            strOut += "RecordType=Field"
            strOut += "&FieldName=" & FieldName
            strOut += "&DataType=Unsupported"
            objWrite.WriteLine(strOut)
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub
    Public Overrides Sub Read(ByVal strInput As String)
        If ReadSettingFromSettingString(strInput, "DataType", "") <> "Unsupported" Then
            LoadStatus = enumLoadStatus.lsConflict
            LoadStatusDetails = "Database defines field as an Unsupported type, Profile defines field as " & ReadSettingFromSettingString(strInput, "DataType", "")
        Else
            LoadStatus = enumLoadStatus.lsConflict
        End If
    End Sub
    Public Overrides Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        'Unsupported types return the word "Null" so that the SQL command will produce a null.
        m_strLastGeneratedValue = "Null"
        Return "Null"
    End Function
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        ' The lookup queries the database, so it is built only when GenType is ftFieldSelect; any
        ' other generation type leaves an earlier lookup object in place.
        If m_intGenType = enumFillTypes.ftFieldSelect Then m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
    End Sub
End Class
