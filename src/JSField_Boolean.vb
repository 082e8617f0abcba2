''' <summary>
''' Produces values for a boolean column, configured through the SetGenerationInfo overloads and
''' saved to or loaded from one profile line by Write and Read. Generate picks a branch from
''' GenType: the column default evaluated through Generate_FromSQL or the text Null, a weighted 1 or
''' 0, or the result of SQLGenQuery. Setters flag DataChangedW on the owning database, and
''' generation errors set AbortGen before TFError handles them.
''' </summary>
Public Class JSField_Boolean
    Inherits JSField

#Region "Member Variables"
    ''' <summary>
    ''' Compared with a draw from JSRandoms.rnd(1, 100); this weight alone decides the weighted
    ''' outcome.
    ''' </summary>
    Private m_TrueWeight As Integer
    Private m_FalseWeight As Integer
#End Region

#Region "Properties"
    Public ReadOnly Property TrueWeight() As Integer
        Get
            Return m_TrueWeight
        End Get
    End Property

    Public ReadOnly Property FalseWeight() As Integer
        Get
            Return m_FalseWeight
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New(ByVal strName As String, ByVal objDB As JSDatabase, ByVal objTab As JSTable)
        MyBase.New(strName, objDB, objTab)
    End Sub
#End Region

#Region "Set Generation data"
    ''' <summary>
    ''' Weights are stored as given, with no range check.
    ''' </summary>
    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal intTrueWeight As Integer, ByVal intFalseWeight As Integer)
        Try
            Me.GenType = typ
            m_TrueWeight = intTrueWeight
            m_FalseWeight = intFalseWeight
            Me.m_objMyDB.DataChangedW = True

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Changes only the mode, so stored weights and query stay in place for a later switch back.
    ''' </summary>
    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes)
        Try
            Me.GenType = typ
            Me.m_objMyDB.DataChangedW = True

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strString As String)
        Try
            Me.GenType = enumFillTypes.ftFromSQL
            Me.SQLGenQuery = strString
            Me.m_objMyDB.DataChangedW = True

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub
#End Region

#Region "File Conversion"
    ''' <summary>
    ''' Writes one line of key=value pairs joined by &amp;, using the same keys Read looks up; the
    ''' query goes through EncodeSetting, which Read undoes with DecodeSetting.
    ''' </summary>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Dim strLine As String
        Try
            strLine = strLine & "RecordType=Field"
            strLine = strLine & "&FieldName=" & Me.FieldName
            strLine = strLine & "&DataType=Boolean"
            ' Saved as the enum's integer, which Read casts back, so the order of the enum's
            ' members matters to saved profiles.
            strLine = strLine & "&GenType=" & CInt(Me.GenType)
            strLine = strLine & "&TrueWeight=" & Me.m_TrueWeight
            strLine = strLine & "&FalseWeight=" & Me.m_FalseWeight
            strLine = strLine & "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)

            objWrite.WriteLine(strLine)

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Any other DataType marks a conflict and leaves the settings untouched. LoadStatus becomes
    ''' lsRead first, so if a later value fails CInt, TFError handles the exception and the keys
    ''' after it keep their old values.
    ''' </summary>
    Public Overrides Sub Read(ByVal strInput As String)
        Try
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") = "Boolean" Then
                Me.LoadStatus = enumLoadStatus.lsRead
                Me.GenType = CType(CInt(JSSettings.ReadSettingFromSettingString(strInput, "GenType", "")), enumFillTypes)
                Me.m_TrueWeight = CInt(JSSettings.ReadSettingFromSettingString(strInput, "TrueWeight", ""))
                Me.m_FalseWeight = CInt(JSSettings.ReadSettingFromSettingString(strInput, "FalseWeight", ""))
                Me.SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))
            Else
                Me.LoadStatus = enumLoadStatus.lsConflict
                Me.LoadStatusDetails = "Database defines field as Boolean type, Profile defines field as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
            End If

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

#End Region

#Region "Field Generation"
    ''' <summary>
    ''' Returns SQL text: 1, 0, Null or the Generate_FromSQL result. A GenType with no Case here, or
    ''' an exception, gives Nothing; an exception also sets AbortGen.
    ''' </summary>
    Public Overrides Function Generate(ByVal m_objDBConn As SqlClient.SqlConnection) As String
        Dim strValue As String

        Try
            Select Case Me.GenType
                Case enumFillTypes.ftDefault
                    If Me.DefaultValue <> "" Then
                        strValue = Me.Generate_FromSQL(m_objDBConn, "Select " & Me.DefaultValue)
                    Else
                        strValue = "Null"
                    End If

                Case enumFillTypes.ftWeightedRandom
                    strValue = Me.Generate_WeightedRandom()

                Case enumFillTypes.ftFromSQL
                    strValue = Me.Generate_FromSQL(m_objDBConn, Me.SQLGenQuery)

            End Select

            Me.m_strLastGeneratedValue = strValue
            Return strValue

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Function

    Private Function Generate_WeightedRandom() As String
        Try
            Dim intRandom As Integer
            intRandom = JSRandoms.rnd(1, 100)
            ' A draw no greater than m_TrueWeight gives 1: with a weight of 70, a draw of 42
            ' returns 1 and a draw of 85 returns 0.
            Return IIf(JSRandoms.rnd(1, 100) <= Me.m_TrueWeight, "1", "0").ToString

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Function
#End Region

#Region "Restart generation"
    ''' <summary>
    ''' In field-select mode, builds a fresh JSLookupValues from m_strFieldSelectValue on the given
    ''' connection; otherwise it does nothing.
    ''' </summary>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        If Me.m_intGenType = enumFillTypes.ftFieldSelect Then
            Me.m_strLookUpClass = New JSLookupValues(Me.m_strFieldSelectValue, objDBConn)
        End If
    End Sub
#End Region

End Class
