' Generates SQL literal values for a string column using one of several fill modes: random
' uppercase letters, a weighted pick from a list of strings, a formatted pattern, a SQL query, a
' field selection, or a default expression. The SetGenerationInfo overloads choose the mode, store
' its settings, and mark the owning database as changed. Write and Read save and restore those
' settings as one ampersand-separated profile line. Generate branches on GenType, cuts most
' results to MaxLength, and returns either Null or a quoted literal. It also keeps that literal as
' the last generated value.
Option Strict On
Option Explicit On 

Public Class JSField_String
    Inherits JSField

#Region " Class Variables & Structure "

    ''' <summary>
    ''' Length cap that Generate applies with CInt to the pure random, weighted, formatted and
    ''' field-select results. A value outside Integer range makes CInt throw there, which aborts
    ''' generation.
    ''' </summary>
    Private m_lngMaxLength As Long
    ''' <summary>
    ''' One weighted-list entry. When the entry is picked, its string is passed through
    ''' Generate_Formatted, so an entry may be a pattern rather than a literal.
    ''' </summary>
    Private Structure typSTRINGLIST
        Dim dblWeight As Double
        Dim strString As String
    End Structure

    ''' <summary>
    ''' Stays Nothing until SetGenerationInfo or Read fills it. While it is Nothing, Write stores
    ''' the word Nothing and GetStringList returns False.
    ''' </summary>
    Private udtStringList() As typSTRINGLIST

    ''' <summary>
    ''' Length bounds that Generate_Random passes to JSRandoms.rnd.
    ''' </summary>
    Private m_randomMinLength As Integer
    Private m_randomMaxLength As Integer
    Private m_strFormattedString As String

#End Region


#Region " Properties "

    ''' <summary>
    ''' Unlike the other setters, this one does not set DataChangedW.
    ''' </summary>
    Property MaxLength() As Long
        Get
            MaxLength = m_lngMaxLength
        End Get
        Set(ByVal Value As Long)
            m_lngMaxLength = Value
        End Set
    End Property

    Property RandomMinLength() As Integer
        Get
            RandomMinLength = m_randomMinLength
        End Get
        Set(ByVal Value As Integer)
            m_randomMinLength = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Property RandomMaxLength() As Integer
        Get
            RandomMaxLength = m_randomMaxLength
        End Get
        Set(ByVal Value As Integer)
            m_randomMaxLength = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Property FormattedString() As String
        Get
            FormattedString = m_strFormattedString
        End Get
        Set(ByVal Value As String)
            m_strFormattedString = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

#End Region

#Region " Subs & Functions "

    Public Sub New(ByVal strName As String, ByVal intMaxLength As Long, ByVal objDB As JSDatabase, ByVal objTab As JSTable)
        MyBase.New(strName, objDB, objTab)
        m_lngMaxLength = intMaxLength
    End Sub

    'overloaded version for weighted random
    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strPercents As Double(), ByVal strStrings As String())
        Try
            ' Any other fill type returns at once and changes nothing.
            If typ <> enumFillTypes.ftWeightedRandom Then Exit Sub

            Dim i As Integer
            Dim dblRunningTotal As Double

            For i = LBound(strPercents) To UBound(strPercents)
                dblRunningTotal += strPercents(i)
            Next

            GenType = enumFillTypes.ftWeightedRandom

            ' The ReDim throws away earlier entries. From a zero-based input array it makes a list
            ' of the same length. The percents and strings arrays are read in parallel by index,
            ' so strStrings needs at least as many items. A shorter strStrings throws partway
            ' through the loop, after GenType has already been set.
            ReDim udtStringList(UBound(strPercents))

            For i = LBound(strPercents) To UBound(strPercents)
                udtStringList(i).dblWeight = strPercents(i)
                udtStringList(i).strString = strStrings(i)
            Next

            m_objMyDB.DataChangedW = True

        Catch ex As Exception
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try
    End Sub

    'overloaded version for ftPureRandom
    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal intMin As Integer, ByVal intMax As Integer)
        Try
            ' Only ftPureRandom is accepted. The min and max go into the fields directly, with no
            ' check that min is less than or equal to max.
            If typ <> enumFillTypes.ftPureRandom Then Exit Sub

            GenType = enumFillTypes.ftPureRandom
            m_randomMinLength = intMin
            m_randomMaxLength = intMax

            m_objMyDB.DataChangedW = True

        Catch ex As Exception
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try
    End Sub

    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strString As String)
        Try
            ' Each accepted type stores its string in a different place: the field-select value,
            ' the format pattern, or the SQL query. Any other type exits before the database is
            ' marked changed.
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
                Case Else
                    Exit Sub
            End Select

            m_objMyDB.DataChangedW = True

        Catch ex As Exception
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try
    End Sub

    Public Overloads Sub SetGenerationInfo(ByVal typ As enumFillTypes)
        ' Accepts any type with no settings or checks, for example ftDefault, which needs nothing
        ' stored.
        GenType = typ
        m_objMyDB.DataChangedW = True
    End Sub

    Public Function GetStringList(ByRef strPercents As Double(), ByRef strStrings As String()) As Boolean
        Try
            Dim i As Integer

            If udtStringList Is Nothing Then
                Return False
            End If

            ' Fills the caller's ByRef arrays with new copies, so changing them afterwards does
            ' not touch the stored list.
            ReDim strPercents(UBound(udtStringList))
            ReDim strStrings(UBound(udtStringList))

            For i = LBound(udtStringList) To UBound(udtStringList)
                strPercents(i) = udtStringList(i).dblWeight
                strStrings(i) = udtStringList(i).strString
            Next
            Return True

        Catch ex As Exception
            m_objMyDB.AbortGen = True

            Dim objerror As New TFError(False)
            objerror.HandleError(ex)

            GetStringList = False
        End Try

    End Function

    Overrides Sub Write(ByVal objWrite As IO.StreamWriter)
        Try
            Dim strOutput As String = ""

            ' The record is a set of key=value pairs joined by &. FormattedString, the list
            ' strings and SQLGenQuery go through EncodeSetting, while FieldSelectValue is written
            ' as is.
            strOutput &= "RecordType=Field"
            strOutput &= "&FieldName=" & FieldName
            strOutput &= "&DataType=String"
            strOutput &= "&GenType=" & CStr(GenType)
            strOutput &= "&RandomMinLen=" & CStr(m_randomMinLength)
            strOutput &= "&RandomMaxLen=" & CStr(m_randomMaxLength)
            strOutput &= "&FieldSelectValue=" & m_strFieldSelectValue
            strOutput &= "&FormattedString=" & JSUtilities.EncodeSetting(m_strFormattedString)
            strOutput &= "&StringList="
            If Not udtStringList Is Nothing Then
                Dim i As Integer
                For i = LBound(udtStringList) To UBound(udtStringList)
                    ' Each entry is written as weight, Chr(241), encoded string, Chr(240). Weights
                    ' 1 and 3 with strings A and B give 1 Chr(241) A Chr(240) 3 Chr(241) B
                    ' Chr(240), and the next step removes that final Chr(240).
                    strOutput &= CStr(udtStringList(i).dblWeight) & Chr(241) & JSUtilities.EncodeSetting(udtStringList(i).strString) & Chr(240)
                Next
                strOutput = Left(strOutput, Len(strOutput) - 1)
            Else
                strOutput &= "Nothing"
            End If
            strOutput &= "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)
            objWrite.WriteLine(strOutput)
        Catch ex As Exception
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try

    End Sub

    Overrides Sub Read(ByVal strInput As String)
        Try
            Dim strStringList As String
            Dim strStringListArray() As String
            Dim strPair() As String

            Dim i As Integer

            ' A profile field of another data type is rejected before any setting is changed, and
            ' LoadStatus is set to lsConflict.
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "String" Then
                Me.LoadStatus = enumLoadStatus.lsConflict
                Me.LoadStatusDetails = "Database defines field as String type, Profile defines field as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            End If

            ' LoadStatus becomes lsRead before any value is parsed. A later conversion error is
            ' passed to TFError and leaves lsRead in place, with only the settings read up to that
            ' point changed.
            LoadStatus = enumLoadStatus.lsRead

            ' A missing or non-numeric GenType, RandomMinLen or RandomMaxLen makes the conversion
            ' throw.
            GenType = CType(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""), enumFillTypes)
            m_randomMinLength = CInt(JSSettings.ReadSettingFromSettingString(strInput, "RandomMinLen", ""))
            m_randomMaxLength = CInt(JSSettings.ReadSettingFromSettingString(strInput, "RandomMaxLen", ""))
            m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelectValue", "")
            m_strFormattedString = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "FormattedString", ""))
            strStringList = JSSettings.ReadSettingFromSettingString(strInput, "StringList", "")

            ' The word Nothing matches what Write emits, and in that case the list already held is
            ' kept. Otherwise the value is split on Chr(240) and then Chr(241), undoing Write.
            ' CStr in Write and CDbl here both use the current culture, so the weights round-trip
            ' within the same culture.
            If strStringList <> "Nothing" Then
                strStringListArray = Split(strStringList, Chr(240))
                ReDim udtStringList(UBound(strStringListArray))

                For i = LBound(strStringListArray) To UBound(strStringListArray)
                    strPair = Split(strStringListArray(i), Chr(241))
                    udtStringList(i).dblWeight = CDbl(strPair(0))
                    udtStringList(i).strString = JSUtilities.DecodeSetting(strPair(1))
                Next
            End If

            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))

        Catch ex As Exception
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' strSQL is declared outside the Try. If anything throws, AbortGen is set and Nothing is
    ''' returned, because strSQL was never assigned.
    ''' </summary>
    Overrides Function Generate(ByVal m_objDBConn As Data.SqlClient.SqlConnection) As String
        Dim strSQL As String

        Try

            Dim strReturn As String

            ' A GenType that no case matches leaves strReturn as Nothing, so the result is Null.
            Select Case GenType
                Case enumFillTypes.ftDefault
                    ' The default is run as the expression of a SELECT. An empty default gives
                    ' Null. Neither this result nor the ftFromSQL result is cut to MaxLength.
                    If DefaultValue <> "" Then
                        strReturn = Generate_FromSQL(m_objDBConn, "Select " & DefaultValue)
                    Else
                        strReturn = Nothing
                    End If
                Case enumFillTypes.ftPureRandom
                    strReturn = Left(Generate_Random, CInt(m_lngMaxLength))
                Case enumFillTypes.ftWeightedRandom
                    strReturn = Left(Generate_WeightedList, CInt(m_lngMaxLength))
                Case enumFillTypes.ftFormatted
                    strReturn = Left(Generate_Formatted(m_strFormattedString), CInt(m_lngMaxLength))
                Case enumFillTypes.ftFromSQL
                    strReturn = Generate_FromSQL(m_objDBConn, SQLGenQuery)
                Case enumFillTypes.ftFieldSelect
                    Dim strSelected As String = Generate_FieldSelect(m_objDBConn)
                    If strSelected Is Nothing Then
                        strReturn = Nothing
                    Else
                        strReturn = Left(strSelected, CInt(m_lngMaxLength))
                    End If

            End Select

            ' Nothing becomes the unquoted word Null. Any other string, even an empty one, is
            ' wrapped in single quotes with its inner quotes doubled, so O'Brien becomes
            ' 'O''Brien' and an empty string becomes ''.
            If strReturn Is Nothing Then
                m_strLastGeneratedValue = "Null"
                strSQL = "Null"
            Else
                m_strLastGeneratedValue = "'" & Replace(strReturn, "'", "''") & "'"
                strSQL = "'" & Replace(strReturn, "'", "''") & "'"
            End If

        Catch ex As Exception

            m_objMyDB.AbortGen = True

            Dim objerror As New TFError(False)
            objerror.HandleError(ex)

        End Try

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the result by appending one letter at a time to the function's own return variable.
    ''' If the chosen length is zero, that variable is never assigned and the function returns
    ''' Nothing.
    ''' </summary>
    Function Generate_Random() As String

        Try

            Dim intChar As Integer
            Dim intLength As Integer
            Dim chrLetter As Char

            intLength = JSRandoms.rnd(m_randomMinLength, m_randomMaxLength)
            For intChar = 1 To intLength
                ' Codes 65 to 90 are the uppercase ASCII letters A to Z, so the output contains
                ' only those letters.
                chrLetter = ChrW(JSRandoms.rnd(65, 90))
                Generate_Random = Generate_Random & CStr(chrLetter)
            Next

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try

    End Function

    Function Generate_WeightedList() As String
        Try

            Dim dblCutOff As Double
            Dim dblRunningTot As Double
            Dim udtTempString As typSTRINGLIST

            ' If the list is still Nothing, For Each throws here and generation is aborted.
            For Each udtTempString In udtStringList
                dblRunningTot += udtTempString.dblWeight
            Next
            ' The cutoff falls between 0.0 and the total weight. The entry chosen is the first one
            ' whose running total reaches the cutoff. With weights 1 and 3, the total is 4, and a
            ' cutoff of 2.5 picks the second entry.
            dblCutOff = JSRandoms.rnd(0.0, dblRunningTot)

            dblRunningTot = 0
            ' If no running total reaches the cutoff, the loop ends without returning and the
            ' function gives back Nothing.
            For Each udtTempString In udtStringList
                dblRunningTot += udtTempString.dblWeight
                If dblRunningTot >= dblCutOff Then
                    Return Generate_Formatted(udtTempString.strString)
                End If
            Next

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objerror As New TFError(False)
            objerror.HandleError(ex)
        End Try
    End Function

    Overloads Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        ' Before a run, the lookup used by field-select generation is rebuilt on the given
        ' connection. Fields of any other fill type are left as they are.
        If m_intGenType = enumFillTypes.ftFieldSelect Then
            m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If
    End Sub

#End Region

End Class
