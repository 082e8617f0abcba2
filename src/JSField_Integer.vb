' Holds and saves the generation settings of an integer field and produces one value string per
' Generate call. GenType chooses the mode: database default, uniform random, weighted random,
' incrementing, SQL query or field select. The SetGenerationInfo overloads or Read supply the
' settings, and Write saves them as one "&"-joined key=value line tagged DataType=Integer that
' Read parses back. Reset has to run before each generation pass to restart the incrementing
' offset and, in field-select mode, to build the lookup. The setters mark the owning database as
' changed through DataChangedW.
Imports JumpStart.JSField

Public Class JSField_Integer
    Inherits JSField


    ' *****************************************************
    ' Variables
    ' *****************************************************

    Private Structure typRANDOMWEIGHT
        Dim dblWeight As Double
        Dim intMin As Integer
        Dim intMax As Integer
    End Structure


    ''' <summary>
    ''' Band list in the order supplied. It stays Nothing until set or read, and Write saves that
    ''' state as the word Nothing.
    ''' </summary>
    Private udtRandomWeights() As typRANDOMWEIGHT

    ''' <summary>
    ''' Minimum and maximum for ftPureRandom, set only by the two-number SetGenerationInfo or by
    ''' Read.
    ''' </summary>
    Private m_randomMin As Integer
    Private m_randomMax As Integer
    ''' <summary>
    ''' Start and step of ftIncrementing; Write saves both.
    ''' </summary>
    Private m_incrementingStart As Integer
    Private m_incrementingBy As Integer
    ''' <summary>
    ''' Reset returns it to 0, and each generated value adds the step.
    ''' </summary>
    Private m_IncrementingOffset As Integer ' This is only used locally in the generator and isn't stored on the disk



    ' *****************************************************
    ' Properties
    ' *****************************************************

    Public ReadOnly Property RandomMin() As Integer
        Get
            Return (m_randomMin)
        End Get
    End Property


    Public ReadOnly Property RandomMax() As Integer
        Get
            Return (m_randomMax)
        End Get
    End Property


    Public ReadOnly Property IncrementingStart() As Integer
        Get
            Return (m_incrementingStart)
        End Get
    End Property


    Public ReadOnly Property IncrementingBy() As Integer
        Get
            Return (m_incrementingBy)
        End Get
    End Property


    ' *****************************************************
    ' Public Subs and Functions
    ' *****************************************************

    Public Sub New(ByVal strName As String, ByVal objDB As JSDatabase, ByVal objTab As JSTable)
        ' Takes no precision or scale; only name, database and table go to the base.
        MyBase.New(strName, objDB, objTab)
    End Sub


    ''' <summary>
    ''' For ftIncrementing the numbers are start and step, and for ftPureRandom they are minimum and
    ''' maximum. For any other typ they are ignored and only GenType changes. For example,
    ''' (ftIncrementing, 100, -5) later yields 100, 95, 90.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes, ByVal intNum1 As Integer, ByVal intNum2 As Integer)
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
    ''' Rebuilds the bands from parallel arrays of weight, minimum and maximum. For example, weights
    ''' {2, 1}, mins {1, 10} and maxes {9, 20} give two bands. GenType is assigned before the bound
    ''' check, so mismatched arrays change the mode but keep the old bands and skip DataChangedW.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes, ByVal strPercents() As Double, ByVal strMinimums() As Integer, ByVal strMaximums() As Integer)
        Dim intLoop As Integer

        Try
            Me.GenType = typ
            If UBound(strPercents) <> UBound(strMinimums) Or UBound(strMinimums) <> UBound(strMaximums) Then
                Exit Sub
            End If

            udtRandomWeights = Nothing
            ' Without Preserve, ReDim gives a fresh array sized to the inputs, so no band from an
            ' earlier list survives.
            ReDim udtRandomWeights(UBound(strPercents))
            For intLoop = LBound(strPercents) To UBound(strPercents)
                udtRandomWeights(intLoop).dblWeight = strPercents(intLoop)
                udtRandomWeights(intLoop).intMin = strMinimums(intLoop)
                udtRandomWeights(intLoop).intMax = strMaximums(intLoop)
            Next

            m_objMyDB.DataChangedW = True

        Catch ex As Exception
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Stores the field-select value or the SQL query. For any other typ, GenType is kept but
    ''' DataChangedW is still set.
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
    ''' Switches the mode only, keeping all stored numbers, bands and the query.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As JSField.enumFillTypes)
        Me.GenType = typ
        m_objMyDB.DataChangedW = True
    End Sub


    ''' <summary>
    ''' Fills the three ByRef arrays with copies of the bands, resized to the band count. It returns
    ''' False with the arrays left as passed when there are no bands, and it sets AbortGen if
    ''' copying throws.
    ''' </summary>
    Public Function GetRandomWeights(ByRef strPercents() As Double, ByRef strMinimums() As Integer, ByRef strMaximums() As Integer) As Boolean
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
                strMinimums(intLoop) = udtRandomWeights(intLoop).intMin
                strMaximums(intLoop) = udtRandomWeights(intLoop).intMax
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
    ''' Writes the settings as one line that Read can parse. Bands become "weight~min~max" joined by
    ''' "|", for example "2~1~9|1~10~20", or the word Nothing when there are none. Only the SQL
    ''' query passes through EncodeSetting.
    ''' </summary>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Dim strOutput As String
        Dim intLoop As Integer

        Try
            strOutput &= "RecordType=Field"
            strOutput &= "&FieldName=" & Me.FieldName
            strOutput &= "&DataType=Integer"
            strOutput &= "&GenType=" & CStr(Me.GenType)
            strOutput &= "&RandomMin=" & m_randomMin
            strOutput &= "&RandomMax=" & m_randomMax
            strOutput &= "&IncrementingStart=" & m_incrementingStart
            strOutput &= "&FieldSelect=" & m_strFieldSelectValue
            strOutput &= "&IncrementingBy=" & m_incrementingBy
            strOutput &= "&RandomWeights="
            If Not udtRandomWeights Is Nothing Then
                For intLoop = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                    strOutput &= udtRandomWeights(intLoop).dblWeight & "~" & udtRandomWeights(intLoop).intMin & "~" & udtRandomWeights(intLoop).intMax & "|"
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
    ''' Refuses a line whose DataType is not Integer by recording lsConflict and the profile's type;
    ''' nothing else is loaded in that case.
    ''' </summary>
    Public Overrides Sub Read(ByVal strInput As String)
        Dim strRandomWeights As String
        Dim strTemp() As String
        Dim intLoop As Integer

        Try
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "Integer" Then
                Me.LoadStatus = enumLoadStatus.lsConflict
                Me.LoadStatusDetails = "Database defines field as Integer type, Profile defines field as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            End If
            Me.LoadStatus = enumLoadStatus.lsRead
            Me.GenType = CType(CType(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""), Integer), JSField.enumFillTypes)
            ' Each conversion is a CType from String. An empty or unparsable value throws into the
            ' handler after LoadStatus is already lsRead, leaving the remaining settings
            ' unchanged.
            m_randomMin = CType(JSSettings.ReadSettingFromSettingString(strInput, "RandomMin", ""), Integer)
            m_randomMax = CType(JSSettings.ReadSettingFromSettingString(strInput, "RandomMax", ""), Integer)
            m_incrementingStart = CType(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingStart", ""), Integer)
            m_incrementingBy = CType(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingBy", ""), Integer)
            m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelect", "")

            strRandomWeights = JSSettings.ReadSettingFromSettingString(strInput, "RandomWeights", "")
            ' With the Nothing marker the existing bands are kept. Otherwise each "|" piece splits
            ' on "~" into weight, minimum and maximum, and a short piece throws into the handler.
            If strRandomWeights <> "Nothing" Then
                strTemp = Split(strRandomWeights, "|")
                ReDim udtRandomWeights(UBound(strTemp))
                For intLoop = LBound(strTemp) To UBound(strTemp)
                    udtRandomWeights(intLoop).dblWeight = CType(Split(strTemp(intLoop), "~")(0), Double)
                    udtRandomWeights(intLoop).intMin = CType(Split(strTemp(intLoop), "~")(1), Integer)
                    udtRandomWeights(intLoop).intMax = CType(Split(strTemp(intLoop), "~")(2), Integer)
                Next
            End If

            ' Reverses the EncodeSetting applied by Write.
            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))


        Catch ex As Exception
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Dispatches on GenType to one generator and records the result in m_strLastGeneratedValue. An
    ''' unlisted GenType gives "Null". If anything throws, AbortGen is set and Nothing is returned
    ''' instead.
    ''' </summary>
    Public Overrides Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        Dim retval As String

        Try
            Select Case Me.GenType
                Case enumFillTypes.ftDefault
                    ' The default expression is evaluated by the database as "Select <default>".
                    ' An empty default yields Null.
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
            ' Any exception sets AbortGen and leaves the result Nothing, which Generate then
            ' writes as "Null".
            Return JSRandoms.rnd(m_randomMin, m_randomMax).ToString

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try
    End Function


    ''' <summary>
    ''' Chooses a band by where a random target falls in the running sum of the weights, then draws
    ''' a whole number from that band's range.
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

            ' The first band whose running sum reaches the target wins. For example, weights 2 and
            ' 1 total 3; a target of 2.4 passes band one (2) and stops at band two (3). With no
            ' bands set, the For Each above throws, AbortGen is set and Nothing is returned.
            For Each udtDetail In udtRandomWeights
                dblRunningWeight += udtDetail.dblWeight
                If dblRunningWeight >= dblTargetWeight Then
                    Return JSRandoms.rnd(udtDetail.intMin, udtDetail.intMax).ToString
                End If
            Next

        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim err As New TFError(False)
            err.HandleError(ex)
        End Try
    End Function


    ''' <summary>
    ''' Formats start plus offset before the offset moves, so the first call returns the start
    ''' itself. Start 100 with step -5 gives 100, 95, 90 until Reset.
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
    ''' Starts a new pass by setting the offset back to 0, so the sequence repeats from the start.
    ''' In field-select mode, a fresh JSLookupValues is also built on the passed connection.
    ''' </summary>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        m_IncrementingOffset = 0

        ' Reads m_intGenType directly; in every other mode nothing beyond the offset is prepared.
        If Me.m_intGenType = enumFillTypes.ftFieldSelect Then
            m_strLookUpClass = New JumpStart.JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If

    End Sub


End Class
