''' <summary>
''' Boolean parameter. Values come from a weighted true/false roll or from SQL, and the settings are
''' saved to and loaded from profiles.
''' </summary>
Public Class JSParameter_Boolean
    Inherits JSParameter

#Region "Instance Variables"
    ''' <summary>
    ''' Used as a percentage in Generate_WeightedRandom. 0 never yields True, and 100 or more always
    ''' does.
    ''' </summary>
    Private m_TrueWeight As Integer
    Private m_FalseWeight As Integer
#End Region

#Region "Properties"

    ''' <summary>The Wieght that the True value will be selected<summary>
    Public ReadOnly Property TrueWeight() As Integer
        Get
            Return m_TrueWeight
        End Get
    End Property

    ''' <summary>The Wieght that the False value will be selected<summary>
    Public ReadOnly Property FalseWeight() As Integer
        Get
            Return m_FalseWeight
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Standard Constructor
    ''' </summary>
    ''' <param name="strName">The name of this parameter</param>
    ''' <param name="objDB">The database object that this parameter belongs to</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strName As String, ByVal objDB As JSDatabase)
        MyBase.New(strName, objDB)
    End Sub

    ''' <summary>
    ''' Set this parameters generation information
    ''' </summary>
    ''' <param name="typ">GenerationType</param>
    ''' <param name="intTrueWeight">Weight for True</param>
    ''' <param name="intFalseWeight">Weight for False</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes, _
                       ByVal intTrueWeight As Integer, ByVal intFalseWeight As Integer)
        Try
            ' No check is made on typ, and the weights are stored for any fill type.
            Me.GenType = typ
            m_TrueWeight = intTrueWeight
            m_FalseWeight = intFalseWeight
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Set this parameters generation information
    ''' </summary>
    ''' <param name="typ">GenerationType</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes)
        Try
            Me.GenType = typ
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Set this parameters generation information
    ''' </summary>
    ''' <param name="typ">GenerationType</param>
    ''' <param name="strString">SQL to read</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes, _
                       ByVal strString As String)
        Try
            ' GenType always becomes ftFromSQL, whatever typ is passed.
            Me.GenType = enumFillTypes.ftFromSQL
            SQLGenQuery = strString
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Write a parameter definition to an open text file
    ''' </summary>
    ''' <param name="objWrite">The object type to write</param>
    ''' <remarks>
    ''' Parameter records are written as follows:
    ''' 1. Boolean text 'Record Type=Paramater'
    ''' 2. Name
    ''' 3. Datatype
    ''' 4. All other text is dependant upon the parameter type.  Each is a keypair (EX: GenType=3)
    '''   a. GenType contains the generation type for this parameter
    '''   b. SQLGenQuery contains the SQL that is used to generate a value for this parameter
    ''' </remarks>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Try
            Dim strOut As String
            strOut = strOut & "RecordType=Parameter"
            strOut = strOut & "&ParameterName=" & ParameterName
            strOut = strOut & "&DataType=Boolean"
            strOut = strOut & "&GenType=" & CStr(GenType)
            ' Weights are written as integers because Read converts them back with CInt.
            strOut = strOut & "&TrueWeight=" & CStr(m_TrueWeight)
            strOut = strOut & "&FalseWeight=" & CStr(m_FalseWeight)
            strOut = strOut & "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)
            objWrite.WriteLine(strOut)
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Read the parameter definition into this parameter
    ''' </summary>
    ''' <param name="strInput">The complete line to be read into this parameter from a profile file</param>
    ''' <remarks></remarks>
    Public Overrides Sub Read(ByVal strInput As String)
        Try
            ' On a type conflict, the current settings are kept and only the load status is set.
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "Boolean" Then
                LoadStatus = enumLoadStatus.lsConflict
                LoadStatusDetails = "Database defines parameter as Boolean type, Profile defines parameter as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            End If
            LoadStatus = enumLoadStatus.lsRead
            GenType = CInt(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""))
            ' A missing key yields an empty string, and CInt throws on it. GenType, already read
            ' by then, stays changed.
            m_TrueWeight = CInt(JSSettings.ReadSettingFromSettingString(strInput, "TrueWeight", ""))
            m_FalseWeight = CInt(JSSettings.ReadSettingFromSettingString(strInput, "FalseWeight", ""))
            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))
        Catch e As Exception
            LoadStatus = enumLoadStatus.lsConflict
            LoadStatusDetails = e.Message
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' This will Generate a value for this parameter
    ''' </summary>
    ''' <param name="m_objDBConn">The current database connection object</param>
    ''' <returns>Generated Parameter Value</returns>
    ''' <remarks></remarks>
    Public Overrides Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        Try
            ' Only ftDefault, ftWeightedRandom and ftFromSQL are handled. Every other type returns
            ' Nothing.
            Select Case GenType
                Case enumFillTypes.ftDefault
                    Return Nothing
                Case enumFillTypes.ftWeightedRandom
                    Return Generate_WeightedRandom()
                Case enumFillTypes.ftFromSQL
                    Return Generate_FromSQL(m_objDBConn)
                Case Else
            End Select
        Catch e As Exception
            m_objMyDB.AbortGen = True
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Generates a random value based on weighted random
    ''' </summary>
    ''' <returns>Generated Value</returns>
    ''' <remarks></remarks>
    Private Function Generate_WeightedRandom() As String
        Try
            Dim tmp As Integer
            tmp = JSRandoms.rnd(1, 100)
            ' The result is True when the roll is at most TrueWeight. With TrueWeight 70, a roll
            ' of 42 gives "True" and a roll of 85 gives "False".
            Return (JSRandoms.rnd(1, 100) <= m_TrueWeight).ToString
        Catch e As Exception
            m_objMyDB.AbortGen = True
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reset this parameter for a new pass
    ''' </summary>
    ''' <param name="objDBConn">DB to be reset from</param>
    ''' <remarks></remarks>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        ' Lookup values are rebuilt from this pass's connection only when the generation type is
        ' field select.
        If m_intGenType = JSParameter.enumFillTypes.ftFieldSelect Then
            m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If
    End Sub

#End Region

End Class
