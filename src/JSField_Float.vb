' Holds the generation settings of a floating-point field and turns them into one value string per
' Generate call. GenType chooses the mode: database default, uniform random, weighted random,
' incrementing, SQL query or field select. The SetGenerationInfo overloads and Read fill the
' settings, and Write saves them as one "&"-joined key=value line that Read parses back. Reset has
' to run before a generation pass: it zeroes the incrementing offset and, in field-select mode,
' builds the lookup that mode draws from. The setters mark the owning database as changed through
' DataChangedW.
Imports JumpStart.JSField.enumFillTypes

Public Class JSField_Float
    Inherits JSField


    ' *****************************************************
    ' Variables
    ' *****************************************************

    Private Structure typRANDOMWEIGHT
        Dim dblWeight As Double
        Dim sngMin As Double
        Dim sngMax As Double
    End Structure


    ''' <summary>
    ''' Bands are kept in the order supplied and stay Nothing until they are set or read. Write
    ''' saves that empty state as the word Nothing, and GetRandomWeights reports it as False.
    ''' </summary>
    Private udtRandomWeights() As typRANDOMWEIGHT

    ''' <summary>
    ''' Range for ftPureRandom, filled by the two-number SetGenerationInfo or by Read.
    ''' </summary>
    Private m_randomMin As Double
    Private m_randomMax As Double
    ''' <summary>
    ''' First value and step of ftIncrementing, saved and restored by Write and Read.
    ''' </summary>
    Private m_incrementingStart As Double
    Private m_incrementingBy As Double
    ''' <summary>
    ''' Grows by m_incrementingBy after each generated value and goes back to 0 in Reset.
    ''' </summary>
    Private m_IncrementingOffset As Double  ' This is only used locally in the generator and isn't stored on the disk
    ''' <summary>
    ''' Precision and scale are set only by the constructor and these properties; Write does not
    ''' save them, and no generator here reads them.
    ''' </summary>
    Private m_intPrecision As Integer
    Private m_intScale As Integer


    ' *****************************************************
    ' Properties
    ' *****************************************************
    Public Property Precision() As Integer
        Get
            Return (m_intPrecision)
        End Get
        Set(ByVal value As Integer)
            ' Changing precision sets DataChangedW on the owning database.
            m_intPrecision = value
            m_objMyDB.DataChangedW = True
        End Set
    End Property


    Public Property Scale() As Integer
        Get
            Return (m_intScale)
        End Get
        Set(ByVal value As Integer)
            m_intScale = value
            m_objMyDB.DataChangedW = True
        End Set
    End Property


    Public ReadOnly Property RandomMin() As Double
        Get
            Return (m_randomMin)
        End Get
    End Property


    Public ReadOnly Property RandomMax() As Double
        Get
            Return (m_randomMax)
        End Get
    End Property


    Public ReadOnly Property IncrementingStart() As Double
        Get
            Return (m_incrementingStart)
        End Get
    End Property


    Public ReadOnly Property IncrementingBy() As Double
        Get
            Return (m_incrementingBy)
        End Get
    End Property


    ' *****************************************************
    ' Public Subs and Functions
    ' *****************************************************

    Public Sub New(ByVal strName As String, ByVal intPrecision As Integer, ByVal intScale As Integer, ByVal objDB As JSDatabase, ByVal objTab As JSTable)
        ' The base takes name, database and table; precision and scale are stored here without
        ' setting DataChangedW.
        MyBase.New(strName, objDB, objTab)

        m_intPrecision = intPrecision
        m_intScale = intScale
    End Sub


    ''' <summary>
    ''' For ftIncrementing the two numbers are start and step, and for ftPureRandom they are minimum
    ''' and maximum. For any other typ the stored numbers are kept and only GenType changes. For
    ''' example, (ftPureRandom, 0.5, 9.5) makes Generate_Random draw between 0.5 and 9.5.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes, ByVal intNum1 As Double, ByVal intNum2 As Double)
        Try
            Select Case typ
                Case enumFillTypes.ftIncrementing
                    m_incrementingStart = intNum1
                    m_incrementingBy = intNum2

                Case enumFillTypes.ftPureRandom
                    m_randomMin = intNum1
                    m_randomMax = intNum2
            End Select
            Me.GenType = typ
            m_objMyDB.DataChangedW = True

        Catch ex As Exception
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the bands from three parallel arrays, where index i gives the weight, minimum and
    ''' maximum of band i. GenType is assigned before the bound check, so mismatched arrays still
    ''' change the mode, but the old bands stay and DataChangedW is not set.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes, ByVal strPercents() As Double, ByVal strMinimums() As Double, ByVal strMaximums() As Double)
        Dim intLoop As Integer

        Try
            Me.GenType = typ
            If UBound(strPercents) <> UBound(strMinimums) Or UBound(strMinimums) <> UBound(strMaximums) Then
                Exit Sub
            End If

            udtRandomWeights = Nothing
            ' The array takes the callers' upper bound, so the band count always matches the
            ' inputs.
            ReDim udtRandomWeights(UBound(strPercents))
            For intLoop = LBound(strPercents) To UBound(strPercents)
                udtRandomWeights(intLoop).dblWeight = strPercents(intLoop)
                udtRandomWeights(intLoop).sngMin = strMinimums(intLoop)
                udtRandomWeights(intLoop).sngMax = strMaximums(intLoop)
            Next
            m_objMyDB.DataChangedW = True

        Catch ex As Exception
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Stores the text for the two text-driven modes: a field-select value or a SQL query. For any
    ''' other typ, GenType stays as it was but DataChangedW is still set.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes, ByVal strString As String)
        Select Case typ
            Case enumFillTypes.ftFieldSelect
                Me.GenType = enumFillTypes.ftFieldSelect
                m_strFieldSelectValue = strString
            Case enumFillTypes.ftFromSQL
                Me.GenType = enumFillTypes.ftFromSQL
                SQLGenQuery = strString

        End Select
        m_objMyDB.DataChangedW = True
    End Sub


    ''' <summary>
    ''' Changes only the mode and keeps every stored range, band and query.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes)
        Me.GenType = typ
        m_objMyDB.DataChangedW = True
    End Sub


    ''' <summary>
    ''' Resizes the three ByRef arrays to the band count and copies each band into them. The caller
    ''' gets new arrays, so editing them does not change the field. It returns False and leaves the
    ''' arrays as passed when no bands exist; an exception also sets AbortGen.
    ''' </summary>
    Public Function GetRandomWeights(ByRef strPercents() As Double, ByRef strMinimums() As Double, ByRef strMaximums() As Double) As Boolean
        Dim intLoop As Integer

        Try
            If udtRandomWeights Is Nothing Then
                Return (False)
            End If

            ReDim strPercents(UBound(udtRandomWeights))
            ReDim strMinimums(UBound(udtRandomWeights))
            ReDim strMaximums(UBound(udtRandomWeights))
            For intLoop = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                strPercents(intLoop) = udtRandomWeights(intLoop).dblWeight
                strMinimums(intLoop) = udtRandomWeights(intLoop).sngMin
                strMaximums(intLoop) = udtRandomWeights(intLoop).sngMax
            Next

            Return (True)

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
            Return (False)
        End Try
    End Function


    ''' <summary>
    ''' Serialises the settings as one line of "&amp;"-separated key=value pairs tagged
    ''' DataType=Float, which Read checks first. Bands become weight~min~max joined by "|". For
    ''' example, weights 1 and 3 over 0-5 and 5-10 give "1~0~5|3~5~10"; with no bands the value is
    ''' the word Nothing. Only the SQL query passes through EncodeSetting, which Read reverses.
    ''' </summary>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Dim strOutput As String
        Dim intLoop As Integer

        Try
            strOutput &= "RecordType=Field"
            strOutput &= "&FieldName=" & Me.FieldName
            strOutput &= "&DataType=Float"
            ' GenType is written as its integer value, which Read converts back to the enum.
            strOutput &= "&GenType=" & CStr(Me.GenType)
            strOutput &= "&RandomMin=" & m_randomMin
            strOutput &= "&RandomMax=" & m_randomMax
            strOutput &= "&IncrementingStart=" & m_incrementingStart
            strOutput &= "&FieldSelect=" & m_strFieldSelectValue
            strOutput &= "&IncrementingBy=" & m_incrementingBy
            strOutput &= "&RandomWeights="
            If Not udtRandomWeights Is Nothing Then
                For intLoop = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                    strOutput &= udtRandomWeights(intLoop).dblWeight & "~" & udtRandomWeights(intLoop).sngMin & "~" & udtRandomWeights(intLoop).sngMax & "|"
                Next
                strOutput = Left(strOutput, Len(strOutput) - 1)     ' Remove last "|" delimeter
            Else
                strOutput &= "Nothing"
            End If
            strOutput &= "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)

            objWrite.WriteLine(strOutput)

        Catch ex As Exception
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Parses a line produced by Write. If DataType is not Float, the field is marked lsConflict
    ''' with a message naming the profile's type, and nothing else is loaded.
    ''' </summary>
    Public Overrides Sub Read(ByVal strInput As String)
        Dim strRandomWeights As String
        Dim strTemp() As String
        Dim intLoop As Integer

        Try
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "Float" Then
                Me.LoadStatus = enumLoadStatus.lsConflict
                Me.LoadStatusDetails = "Database defines field as Float type, Profile defines field as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            End If
            Me.LoadStatus = enumLoadStatus.lsRead
            Me.GenType = CType(CType(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""), Integer), JSField.enumFillTypes)
            ' Each numeric setting goes through CType from String. An empty or non-numeric value
            ' therefore throws into the handler, with LoadStatus already lsRead and the later
            ' settings left at their previous values.
            m_randomMin = CType(JSSettings.ReadSettingFromSettingString(strInput, "RandomMin", ""), Double)
            m_randomMax = CType(JSSettings.ReadSettingFromSettingString(strInput, "RandomMax", ""), Double)
            m_incrementingStart = CType(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingStart", ""), Double)
            m_incrementingBy = CType(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingBy", ""), Double)
            m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelect", "")

            strRandomWeights = JSSettings.ReadSettingFromSettingString(strInput, "RandomWeights", "")
            ' Nothing is the marker Write uses for no bands; in that case the existing bands are
            ' left as they were.
            If strRandomWeights <> "Nothing" Then
                ' Each "|" piece splits on "~" into weight, minimum and maximum; a piece with
                ' fewer than three parts throws into the handler.
                strTemp = Split(strRandomWeights, "|")
                ReDim udtRandomWeights(UBound(strTemp))
                For intLoop = LBound(strTemp) To UBound(strTemp)
                    udtRandomWeights(intLoop).dblWeight = CType(Split(strTemp(intLoop), "~")(0), Double)
                    udtRandomWeights(intLoop).sngMin = CType(Split(strTemp(intLoop), "~")(1), Double)
                    udtRandomWeights(intLoop).sngMax = CType(Split(strTemp(intLoop), "~")(2), Double)
                Next
            End If

            ' DecodeSetting reverses the EncodeSetting applied by Write.
            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))


        Catch ex As Exception
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Produces the next value for the field as a string, according to GenType, and also keeps it
    ''' in m_strLastGeneratedValue. A GenType outside the listed cases leaves retval Nothing, so the
    ''' result is "Null". If anything throws, AbortGen is set and the function returns Nothing.
    ''' </summary>
    Public Overrides Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        Dim retval As String

        Try
            Select Case Me.GenType
                Case enumFillTypes.ftDefault
                    ' The database evaluates the default expression through "Select <default>". An
                    ' empty default yields Null.
                    If Me.DefaultValue <> "" Then
                        retval = Me.Generate_FromSQL(m_objDBConn, "Select " & Me.DefaultValue)
                    Else
                        retval = Nothing
                    End If

                Case enumFillTypes.ftPureRandom
                    retval = Me.Generate_Random

                Case enumFillTypes.ftWeightedRandom
                    retval = Me.Generate_WeightedRandom

                Case enumFillTypes.ftIncrementing
                    retval = Me.Generate_Incrementing

                Case enumFillTypes.ftFromSQL
                    retval = Me.Generate_FromSQL(m_objDBConn, Me.SQLGenQuery)

                Case enumFillTypes.ftFieldSelect
                    retval = Me.Generate_FieldSelect(m_objDBConn)

            End Select
            ' A missing value is written as Null. Only an exception before this line keeps the
            ' previous value.
            If retval Is Nothing Then retval = "Null"
            m_strLastGeneratedValue = retval

            Return (retval)

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try
    End Function


    ' *****************************************************
    ' Private Subs and Functions
    ' *****************************************************
    Private Function Generate_Random() As String
        Try
            ' Draws from JSRandoms.rnd over the stored range. Any exception sets AbortGen and
            ' leaves the result Nothing, which Generate turns into "Null".
            Return (JSRandoms.rnd(m_randomMin, m_randomMax).ToString)

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try

    End Function


    ''' <summary>
    ''' Picks a band by where a random target falls in the running sum of the weights, then draws a
    ''' value from that band's range.
    ''' </summary>
    Private Function Generate_WeightedRandom() As String
        Dim udtDetail As typRANDOMWEIGHT
        Dim dblTotalWeight As Double

        Dim dblTargetWeight As Double
        Dim dblRunningWeight As Double

        Try
            For Each udtDetail In udtRandomWeights
                dblTotalWeight += udtDetail.dblWeight
            Next
            ' The target lies between 0 and the summed weight, so the weights are relative and
            ' need not total 100.
            dblTargetWeight = JSRandoms.rnd(0.0, dblTotalWeight)

            ' The first band whose running sum reaches the target wins. For example, weights 1 and
            ' 3 total 4; a target of 2.6 passes band one (1 < 2.6) and stops at band two (4 >=
            ' 2.6). With no bands set, the For Each above throws, AbortGen is set and Nothing is
            ' returned.
            For Each udtDetail In udtRandomWeights
                dblRunningWeight += udtDetail.dblWeight
                If dblRunningWeight >= dblTargetWeight Then
                    Return JSRandoms.rnd(udtDetail.sngMin, udtDetail.sngMax).ToString
                End If
            Next

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try

    End Function


    ''' <summary>
    ''' Formats start plus offset before advancing the offset by the step, so the first call yields
    ''' the start itself. Start 1.5 with step 0.5 gives 1.5, 2.0, 2.5 until Reset zeroes the offset.
    ''' </summary>
    Private Function Generate_Incrementing() As String
        Dim retval As String

        Try
            retval = (m_incrementingStart + m_IncrementingOffset).ToString
            m_IncrementingOffset += m_incrementingBy

            Return (retval)

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try

    End Function


    ''' <summary>
    ''' Prepares a new pass: the incrementing sequence starts over at m_incrementingStart. In
    ''' field-select mode, a fresh JSLookupValues is also built from the stored field-select value
    ''' on the given connection.
    ''' </summary>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        m_IncrementingOffset = 0

        ' Reads m_intGenType directly rather than through the GenType property.
        If Me.m_intGenType = enumFillTypes.ftFieldSelect Then
            m_strLookUpClass = New JumpStart.JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If

    End Sub

End Class
