''' <summary>
''' Defines a string-typed generation parameter that holds settings for several fill types: a
''' weighted string list, a random length range, a format template, a SQL query and a field-select
''' value. The SetGenerationInfo overloads and the property setters store these settings and flag
''' the owning database through DataChangedW. Write and Read save and load every setting as one
''' ampersand-joined line of a profile file. Generate branches on GenType to the matching Generate_
''' helper and cuts most results to MaxLength with Left, while Reset rebuilds the field-select
''' lookup between runs.
''' </summary>
Public Class JSParameter_String : Inherits JSParameter

#Region "Private member data"

    ''' <summary>
    ''' Cap that Generate applies with Left to pure random, weighted, formatted and field-select
    ''' results; FromSQL results are returned without this cut.
    ''' </summary>
    Private m_lngMaxLength As Long
    ''' <summary>
    ''' Stays Nothing until a weighted SetGenerationInfo call or Read loads a list; GetStringList
    ''' and Write both treat Nothing as having no list.
    ''' </summary>
    Private udtStringList() As typSTRINGLIST
    ''' <summary>
    ''' Together with m_randomMaxLength, this is the pair of bounds passed to JSRandoms.rnd when
    ''' Generate_Random picks its length.
    ''' </summary>
    Private m_randomMinLength As Integer
    Private m_randomMaxLength As Integer
    ''' <summary>
    ''' Template that Generate_Formatted hands to the database's StringGenerator for expansion.
    ''' </summary>
    Private m_strFormattedString As String

#End Region

#Region "Properties"

    Public Property MaxLength() As Long
        Get
            Return m_lngMaxLength
        End Get
        Set(ByVal Value As Long)
            m_lngMaxLength = Value
        End Set
    End Property

    Public Property RandomMinLength() As Integer
        Get
            Return m_randomMinLength
        End Get
        Set(ByVal Value As Integer)
            m_randomMinLength = Value
            ' Each of these setters flags the owning database as changed, so the new setting is
            ' treated as unsaved.
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Public Property RandomMaxLength() As Integer
        Get
            Return m_randomMaxLength
        End Get
        Set(ByVal Value As Integer)
            m_randomMaxLength = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Public Property FormattedString() As String
        Get
            Return m_strFormattedString
        End Get
        Set(ByVal Value As String)
            m_strFormattedString = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal strName As String, ByVal intMaxLength As Long, ByVal objDB As JSDatabase)
        MyBase.New(strName, objDB)
        m_lngMaxLength = intMaxLength

    End Sub

#End Region

#Region "GenInfo Setting Functions"

    ''' <summary>
    ''' Acts only for ftWeightedRandom; any other type returns at once without changing GenType. The
    ''' arrays are read in parallel: with weights {1,3} and strings {"A","B"} you get two entries,
    ''' and if strStrings is shorter, the out-of-range access is handled by TFError.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strPercents() As Double, ByVal strStrings() As String)
        Try
            If typ <> enumFillTypes.ftWeightedRandom Then Exit Sub
            GenType = enumFillTypes.ftWeightedRandom
            ' ReDim without Preserve replaces any earlier list completely.
            ReDim udtStringList(UBound(strPercents))
            Dim i As Integer
            For i = LBound(strPercents) To UBound(strPercents)
                udtStringList(i).dblWeight = strPercents(i)
                udtStringList(i).strString = strStrings(i)
            Next i

            m_objMyDB.DataChangedW = True
        Catch ex As Exception
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only for ftPureRandom; min and max are stored as given, with no ordering or range check
    ''' here.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal intMin As Integer, ByVal intMax As Integer)
        Try
            If typ <> enumFillTypes.ftPureRandom Then Exit Sub
            GenType = enumFillTypes.ftPureRandom
            m_randomMinLength = intMin
            m_randomMaxLength = intMax
            m_objMyDB.DataChangedW = True
        Catch ex As Exception
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the three fill types driven by a single string; weighted, incrementing and all other
    ''' types leave before DataChangedW, so nothing is flagged for them.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strString As String)
        Try
            Select Case typ
                Case enumFillTypes.ftFieldSelect
                    GenType = enumFillTypes.ftFieldSelect
                    m_strFieldSelectValue = strString
                Case enumFillTypes.ftFormatted
                    GenType = enumFillTypes.ftFormatted
                    m_strFormattedString = strString
                Case enumFillTypes.ftFromSQL
                    GenType = enumFillTypes.ftFromSQL
                    SQLGenQuery = strString
                Case enumFillTypes.ftWeightedRandom, enumFillTypes.ftIncrementing
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
            m_objMyDB.DataChangedW = True
        Catch ex As Exception
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets any fill type directly, with no check that the data that type needs has already been
    ''' supplied.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes)
        'Used for default value
        '**************************************************
        'Key:
        '   typ - Fill type enumerated value
        '**************************************************

        GenType = typ
        m_objMyDB.DataChangedW = True
    End Sub

    ''' <summary>
    ''' Fills the caller's arrays by reference; returns False and leaves them untouched when no list
    ''' is loaded.
    ''' </summary>
    Public Function GetStringList(ByRef strPercents() As Double, ByRef strStrings() As String) As Boolean
        Try
            If udtStringList Is Nothing Then
                Return False
            End If
            ReDim strPercents(UBound(udtStringList))
            ReDim strStrings(UBound(udtStringList))
            Dim i As Integer
            For i = LBound(udtStringList) To UBound(udtStringList)
                strPercents(i) = udtStringList(i).dblWeight
                strStrings(i) = udtStringList(i).strString
            Next i

            Return True
        Catch ex As Exception
            ' Unlike the setters, a failure here also sets AbortGen on the database.
            m_objMyDB.AbortGen = True
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
            Return False
        End Try

    End Function

#End Region

#Region "Serialization and Writing"

    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        'Used for writing out field details to an open text file via a streamwriter

        Dim strOut As String
        Try
            strOut = strOut & "RecordType=Parameter"
            strOut = strOut & "&ParameterName=" & ParameterName
            strOut = strOut & "&DataType=String"
            strOut = strOut & "&GenType=" & CInt(GenType)
            strOut = strOut & "&RandomMinLen=" & m_randomMinLength
            strOut = strOut & "&RandomMaxLen=" & m_randomMaxLength
            strOut = strOut & "&FieldSelectValue=" & m_strFieldSelectValue
            ' Free-text values go through EncodeSetting so they cannot break the & and = layout;
            ' FieldSelectValue is written without encoding.
            strOut = strOut & "&FormattedString=" & JSUtilities.EncodeSetting(m_strFormattedString)
            strOut = strOut & "&StringList="
            If udtStringList Is Nothing = False Then
                Dim i As Integer
                For i = LBound(udtStringList) To UBound(udtStringList)
                    ' Each entry is written as weight, Chr(241), encoded text, Chr(240); Read
                    ' splits on these same two characters in the same order.
                    strOut = strOut & udtStringList(i).dblWeight & Chr(241) & JSUtilities.EncodeSetting(udtStringList(i).strString) & Chr(240)
                Next i
                ' Removes the final Chr(240) so that Read's split does not produce an empty
                ' trailing piece.
                strOut = Left(strOut, Len(strOut) - 1)
            Else
                ' Literal marker that Read checks for to skip list parsing.
                strOut = strOut & "Nothing"
            End If
            strOut = strOut & "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)
            objWrite.WriteLine(strOut)
        Catch ex As Exception
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try

    End Sub

    Public Overrides Sub Read(ByVal strInput As String)
        'Used for reading information for this field out of a profile file

        Dim strStringList As String
        Dim strPieces() As String
        Try
            ' On a DataType mismatch it records lsConflict and returns, leaving every other
            ' setting unchanged.
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "String" Then
                LoadStatus = enumLoadStatus.lsConflict
                LoadStatusDetails = "Database defines parameter as String type, Profile defines parameter as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            Else
                LoadStatus = enumLoadStatus.lsRead
            End If
            ' The stored number is cast back to the enum; an empty or non-numeric value throws,
            ' and the settings that follow keep their earlier values.
            GenType = CType(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""), JSParameter.enumFillTypes)
            m_randomMinLength = CInt(JSSettings.ReadSettingFromSettingString(strInput, "RandomMinLen", ""))
            m_randomMaxLength = CInt(JSSettings.ReadSettingFromSettingString(strInput, "RandomMaxLen", ""))
            m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelectValue", "")
            m_strFormattedString = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "FormattedString", ""))
            strStringList = JSSettings.ReadSettingFromSettingString(strInput, "StringList", "")
            ' Jumping past the parse leaves udtStringList as it was before Read, not cleared.
            If strStringList = "Nothing" Then GoTo SkipStringList
            strPieces = Split(strStringList, Chr(240))
            ReDim udtStringList(UBound(strPieces))
            Dim i As Integer
            For i = LBound(strPieces) To UBound(strPieces)
                ' Piece element 0 is the weight and element 1 is the encoded text, mirroring the
                ' layout Write uses.
                udtStringList(i).dblWeight = CDbl(Split(strPieces(i), Chr(241))(0))
                udtStringList(i).strString = JSUtilities.DecodeSetting(Split(strPieces(i), Chr(241))(1))
            Next i
SkipStringList:
            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))

        Catch ex As Exception
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try

    End Sub

#End Region

#Region "Generation Functions"

    ''' <summary>
    ''' ftDefault, and any type without a branch, returns Nothing. A field select that yields
    ''' Nothing returns the text "Null". After an exception, AbortGen is set and the function
    ''' returns Nothing.
    ''' </summary>
    Public Overrides Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        'Generates and returns a string result based on GenType

        Try
            Dim strRet As String
            Dim objRet As Object
            Select Case GenType
                Case enumFillTypes.ftDefault
                    strRet = Nothing
                Case enumFillTypes.ftPureRandom
                    ' For example, MaxLength 5 with a generated "ABCDEFG" gives "ABCDE".
                    strRet = Left(Generate_Random, m_lngMaxLength)
                Case enumFillTypes.ftWeightedRandom
                    strRet = Left(Generate_WeightedList, m_lngMaxLength)
                Case enumFillTypes.ftFormatted
                    strRet = Left(Generate_Formatted, m_lngMaxLength)
                Case enumFillTypes.ftFromSQL
                    Return Generate_FromSQL(m_objDBConn)
                Case enumFillTypes.ftFieldSelect
                    objRet = Generate_FieldSelect(m_objDBConn)
                    If objRet Is Nothing Then Return "Null"
                    strRet = Left(objRet.ToString, m_lngMaxLength)
            End Select
            Return strRet

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try


    End Function

    ''' <summary>
    ''' Picks a length between the stored bounds, then appends that many characters with codes 65 to
    ''' 90, which are uppercase A to Z. The function name is the accumulator, so a length of zero
    ''' returns Nothing.
    ''' </summary>
    Public Function Generate_Random() As String
        Try
            Dim lngLen As Integer, i As Integer, strK As Char
            lngLen = JSRandoms.rnd(m_randomMinLength, m_randomMaxLength)   'get random length to generate
            'generate random chars
            For i = 1 To lngLen
                strK = ChrW(JSRandoms.rnd(65, 90))    'choose a random character and add to string
                Generate_Random = Generate_Random & strK
            Next i
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try


    End Function

    ''' <summary>
    ''' Cumulative-weight pick: weights 1 and 3 total 4, so a draw of 2.5 passes the first threshold
    ''' of 1 and stops at 4 on the second entry. If no list is loaded, For Each throws and AbortGen
    ''' is set.
    ''' </summary>
    Public Function Generate_WeightedList() As String
        Try
            Dim dblTotalScore As Double
            For Each strL As typSTRINGLIST In udtStringList
                dblTotalScore = dblTotalScore + strL.dblWeight
            Next strL

            Dim dblRand As Double = JSRandoms.rnd(0.0, dblTotalScore)
            Dim dblCurThreshold As Double

            For Each strL As typSTRINGLIST In udtStringList
                dblCurThreshold = dblCurThreshold + strL.dblWeight
                If dblCurThreshold >= dblRand Then
                    ' The chosen entry goes through the %-aware overload, so list entries can
                    ' themselves be format strings.
                    Return Generate_Formatted(strL.strString) 'has to indirectly reference to allow percent repeating
                End If
            Next strL

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try

    End Function

    ''' <summary>
    ''' Has no handler of its own; exceptions reach Generate's catch, which sets AbortGen.
    ''' </summary>
    Public Function Generate_Formatted() As String
        Return m_objMyDB.StringGenerator.ExpandFormatString(m_strFormattedString, Nothing)
    End Function

    Public Function Generate_Formatted(ByVal strOutsideFormat As String) As String
        Try
            ' Only text that contains "%" is sent to the expander; anything else is returned
            ' exactly as given.
            If InStr(strOutsideFormat, "%") > 0 Then
                Return m_objMyDB.StringGenerator.ExpandFormatString(strOutsideFormat, Nothing)
            Else
                Return strOutsideFormat
            End If
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim nErr As New TFError(False)
            nErr.HandleError(ex)
        End Try


    End Function

#End Region

    ''' <summary>
    ''' Acts only for field select, where it builds a fresh JSLookupValues from FieldSelectValue and
    ''' the supplied connection.
    ''' </summary>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        'Resets parameter so ready for next generation

        If m_intGenType = enumFillTypes.ftFieldSelect Then
            'reset field select access
            m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If
    End Sub

    ''' <summary>
    ''' One weighted list entry; as a Structure it is a value type, so For Each works on copies of
    ''' the entries.
    ''' </summary>
    Private Structure typSTRINGLIST
        Public dblWeight As Double
        Public strString As String
    End Structure

End Class
