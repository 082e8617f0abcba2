''' <summary>
''' Date parameter. GenType picks which group of settings Generate uses. The settings for every mode
''' are kept side by side, and all of them are written to the profile.
''' </summary>
Public Class JSParameter_Date
    Inherits JumpStart.JSParameter

    ''' <summary>
    ''' The various choices for the increment unit
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enumINCREMENTUNITS
        ''' <summary>
        ''' These values are saved to profiles as integers, so renumbering them changes the meaning
        ''' of existing profile files.
        ''' </summary>
        incSecond = 0
        incMinute = 1
        incHour = 2
        incDay = 3
        incWeek = 4
        incMonth = 5
        incYear = 6
    End Enum

    ''' <summary>
    ''' The structure used to define the weighted random values
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typRANDOMWEIGHT
        ''' <summary>
        ''' One weighted band: a weight relative to the other bands, and the date range a value is
        ''' drawn from when this band is chosen.
        ''' </summary>
        Dim dblWeight As Double
        Dim datMin As Date
        Dim datMax As Date
    End Structure

#Region "Instance Variables"

    ''' <summary>
    ''' Defined weights for weighted random
    ''' </summary>
    ''' <remarks></remarks>
    Private udtRandomWeights() As typRANDOMWEIGHT

    ''' <summary>The start of the random range<summary>
    Private m_randomStart As Date = Date.Today

    ''' <summary>The end of the random range<summary>
    Private m_randomEnd As Date = Date.Today

    ''' <summary>The start of the Incrementing sequence<summary>
    Private m_incrementingStart As Date = Date.Today

    ''' <summary>The amount to increment by<summary>
    Private m_incrementingBy As Integer

    ''' <summary>The Incrementing Unit (day, month, etc)<summary>
    Private m_incrementingUnit As enumINCREMENTUNITS

    ''' <summary>The Incrementing offset from IncrementingStart<summary>
    Private m_IncrementingOffset As Integer

#End Region

#Region "Properties"

    ''' <summary>The start of the random range<summary>
    Public ReadOnly Property RandomStart() As Date
        Get
            Return Me.m_randomStart
        End Get
    End Property

    ''' <summary>The end of the random range<summary>
    Public ReadOnly Property RandomEnd() As Date
        Get
            Return Me.m_randomEnd
        End Get
    End Property

    ''' <summary>The start of the incrementing sequence<summary>
    Public ReadOnly Property IncrementingStart() As Date
        Get
            Return Me.m_incrementingStart
        End Get
    End Property

    ''' <summary>The amount to increment by<summary>
    Public ReadOnly Property IncrementingBy() As Integer
        Get
            Return Me.m_incrementingBy
        End Get
    End Property

    ''' <summary>The Incrementing Unit<summary>
    Public ReadOnly Property IncrementingUnit() As enumINCREMENTUNITS
        Get
            Return Me.m_incrementingUnit
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="strName">The name of the parameter</param>
    ''' <param name="objDB">The parent database object</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strName As String, ByVal objDB As JSDatabase)
        MyBase.New(strName, objDB)
    End Sub

    ''' <summary>
    ''' Allow the user to specify all generation parameters for pure random
    ''' </summary>
    ''' <param name="typ">The type of fill to generate</param>
    ''' <param name="datStart">The start of the random range</param>
    ''' <param name="datEnd">The end of the random range</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JumpStart.JSParameter.enumFillTypes, _
                        ByVal datStart As Date, ByVal datEnd As Date)
        Try
            ' Err.Raise jumps to the handler, so nothing is stored when the type does not match.
            If typ <> enumFillTypes.ftPureRandom Then Err.Raise(9999, , "Type must be Pure Random")
            m_randomStart = datStart
            m_randomEnd = datEnd
            Me.GenType = typ
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Allow the user to specify all generation parameters for incrementing
    ''' </summary>
    ''' <param name="typ">The type of fill to generate</param>
    ''' <param name="datStart">The start of the sequence</param>
    ''' <param name="intIncr">The amount to increment by</param>
    ''' <param name="intUnit">The unit of increment</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JumpStart.JSParameter.enumFillTypes, _
                        ByVal datStart As Date, ByVal intIncr As Integer, _
                        ByVal intUnit As enumINCREMENTUNITS)
        Try
            If typ <> enumFillTypes.ftIncrementing Then Err.Raise(9999, , "Type must be Incrementing")
            m_incrementingStart = datStart
            m_incrementingBy = intIncr
            m_incrementingUnit = intUnit
            Me.GenType = typ
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Allow the user to specify all generation parameters for weighted random
    ''' </summary>
    ''' <param name="typ">The type of fill to generate</param>
    ''' <param name="strPercents">Percent chance of each choice</param>
    ''' <param name="datMinimums">The minumums of each choice</param>
    ''' <param name="datMaximums">The maximums of each choice</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JumpStart.JSParameter.enumFillTypes, _
                        ByVal strPercents() As Double, ByVal datMinimums() As Date, _
                        ByVal datMaximums() As Date)

        Try
            If typ <> enumFillTypes.ftWeightedRandom Then Err.Raise(9999, , "Type must be Weighted Random")
            Me.GenType = typ

            ' All three arrays must have the same upper bound. Otherwise the existing weights are
            ' kept and DataChangedW is not set, although GenType has already changed.
            If UBound(strPercents) <> UBound(datMinimums) Or UBound(datMinimums) <> UBound(datMaximums) Then Exit Sub

            udtRandomWeights = Nothing
            ' The arrays are rebuilt from index 0 to match the input, which replaces any earlier
            ' bands.
            ReDim udtRandomWeights(UBound(strPercents))
            For i As Integer = LBound(strPercents) To UBound(strPercents)
                udtRandomWeights(i).dblWeight = strPercents(i)
                udtRandomWeights(i).datMin = datMinimums(i)
                udtRandomWeights(i).datMax = datMaximums(i)
            Next i
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try

    End Sub

    ''' <summary>
    ''' Allow the user to specify all generation parameters for From SQL and FieldSelect
    ''' </summary>
    ''' <param name="typ">The type of fill to generate</param>
    ''' <param name="strString">The value to be dual saved (FieldSelect - Field Name; FROMSQL - SQL Code)</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JumpStart.JSParameter.enumFillTypes, _
                        ByVal strString As String)

        Try
            ' For any other fill type, only DataChangedW is set and GenType is left as it was.
            Select Case typ
                Case enumFillTypes.ftFieldSelect
                    Me.GenType = enumFillTypes.ftFieldSelect
                    m_strFieldSelectValue = strString
                Case enumFillTypes.ftFromSQL
                    Me.GenType = enumFillTypes.ftFromSQL
                    SQLGenQuery = strString
            End Select
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try

    End Sub

    ''' <summary>
    ''' Allow the user to specify all generation parameters (for other types than pure random, incrementing, & weighted random)
    ''' </summary>
    ''' <param name="typ">The type of fill to generate</param>
    ''' <remarks></remarks>
    Public Sub SetGenerationInfo(ByVal typ As JumpStart.JSParameter.enumFillTypes)
        Try
            Me.GenType = typ
            m_objMyDB.DataChangedW = True
        Catch e As Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Return the percents and minimums and maximums for weighted random
    ''' </summary>
    ''' <param name="strPercents">Percent chance of each choice</param>
    ''' <param name="datMinimums">The minumums of each choice</param>
    ''' <param name="datMaximums">The maximums of each choice</param>
    ''' <returns>True if successful, False otherwise</returns>
    ''' <remarks></remarks>
    Public Function GetRandomWeights(ByRef strPercents() As Double, _
                                     ByRef datMinimums() As Date, _
                                     ByRef datMaximums() As Date) As Boolean
        Try
            ' When no weights exist, returns False and leaves the ByRef arrays as passed.
            If udtRandomWeights Is Nothing Then Return False
            ReDim strPercents(UBound(udtRandomWeights))
            ReDim datMinimums(UBound(udtRandomWeights))
            ReDim datMaximums(UBound(udtRandomWeights))
            For i As Integer = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                strPercents(i) = udtRandomWeights(i).dblWeight
                datMinimums(i) = udtRandomWeights(i).datMin
                datMaximums(i) = udtRandomWeights(i).datMax
            Next i
            Return True
        Catch e As Exception
            ' A failure here also stops the generation run.
            m_objMyDB.AbortGen = True
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
            Return False
        End Try

    End Function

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
            strOut = strOut & "&DataType=Date"
            strOut = strOut & "&GenType=" & CStr(GenType)
            ' CStr and the implicit conversion back in Read both use the current culture, so a
            ' profile should be read under the culture it was written with.
            strOut = strOut & "&RandomStart=" & CStr(m_randomStart)
            strOut = strOut & "&RandomEnd=" & CStr(m_randomEnd)
            strOut = strOut & "&IncrementingStart=" & CStr(m_incrementingStart)
            strOut = strOut & "&IncrementingBy=" & CStr(m_incrementingBy)
            strOut = strOut & "&IncrementingUnit=" & CStr(m_incrementingUnit)
            strOut = strOut & "&FieldSelect=" & m_strFieldSelectValue

            'Write the weights
            strOut = strOut & "&RandomWeights="
            If Not udtRandomWeights Is Nothing Then
                For i As Integer = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                    ' Bands are written as weight~min~max and joined by "|". The trailing "|" is
                    ' removed below.
                    strOut = strOut & CStr(udtRandomWeights(i).dblWeight) & "~" & _
                        CStr(udtRandomWeights(i).datMin) & "~" & _
                        CStr(udtRandomWeights(i).datMax) & "|"
                Next i
                strOut = Left(strOut, Len(strOut) - 1)
            Else
                ' This literal marks "no weights", and Read checks for it.
                strOut = strOut & "Nothing"
            End If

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
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "Date" Then
                LoadStatus = enumLoadStatus.lsConflict
                LoadStatusDetails = "Database defines parameter as Date type, Profile defines parameter as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            End If
            ' The status is set before parsing. If a later value fails to convert, the fields read
            ' so far stay changed.
            LoadStatus = enumLoadStatus.lsRead
            GenType = CInt(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""))
            m_randomStart = JSSettings.ReadSettingFromSettingString(strInput, "RandomStart", "")
            m_randomEnd = JSSettings.ReadSettingFromSettingString(strInput, "RandomEnd", "")
            m_incrementingStart = JSSettings.ReadSettingFromSettingString(strInput, "IncrementingStart", "")
            m_incrementingBy = JSSettings.ReadSettingFromSettingString(strInput, "IncrementingBy", "")
            m_incrementingUnit = JSSettings.ReadSettingFromSettingString(strInput, "IncrementingUnit", "")
            m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelect", "")

            Dim strReadBack As String = JSSettings.ReadSettingFromSettingString(strInput, "RandomWeights", "")
            If strReadBack <> "Nothing" Then
                Dim strWeights() As String = Split(strReadBack, "|")
                ReDim udtRandomWeights(UBound(strWeights))
                For i As Integer = LBound(strWeights) To UBound(strWeights)
                    ' Each band must have three "~" parts. Fewer parts throw, and the handler
                    ' below deals with it.
                    udtRandomWeights(i).dblWeight = CDbl((Split(strWeights(i), "~"))(0))
                    udtRandomWeights(i).datMin = CDate((Split(strWeights(i), "~"))(1))
                    udtRandomWeights(i).datMax = CDate((Split(strWeights(i), "~"))(2))
                Next i
            End If

            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))
        Catch e As Exception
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

            ' Only the cases listed here produce a value. ftDefault, ftFormatted and any other
            ' type return Nothing.
            Select Case GenType
                Case enumFillTypes.ftDefault
                    Return Nothing
                Case enumFillTypes.ftPureRandom
                    Return Generate_Random()
                Case enumFillTypes.ftWeightedRandom
                    Return Generate_WeightedRandom()
                Case enumFillTypes.ftIncrementing
                    Return Generate_Incrementing()
                Case enumFillTypes.ftFromSQL
                    Return Generate_FromSQL(m_objDBConn)
                Case enumFillTypes.ftFieldSelect
                    Dim strSelected As String = Generate_FieldSelect(m_objDBConn)
                    If strSelected Is Nothing Then
                        ' A missing lookup value is returned as the text "Null", not as Nothing.
                        Generate = "Null"
                    Else
                        Generate = strSelected
                    End If
                    Exit Function
                Case enumFillTypes.ftFormatted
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
    ''' Return randomly generated value for this parameter
    ''' </summary>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Private Function Generate_Random() As String
        Try
            ' The date is returned as text in the current culture format.
            Return JSRandoms.rnd(m_randomStart, m_randomEnd).ToString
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
            Dim cumWeights As Double
            Dim weightTotal As Double
            ' If no weights were ever set, udtRandomWeights is Nothing. LBound then throws, and
            ' the handler below sets AbortGen.
            For i As Integer = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                weightTotal += udtRandomWeights(i).dblWeight
            Next i
            ' The weights are relative and need not add to 100. For example, weights 50, 30 and 20
            ' give a total of 100 and running sums of 50, 80 and 100, so a position of 65 selects
            ' the second band.
            Dim selPosition As Double = JSRandoms.rnd(0.0, weightTotal)
            ' Bands are tested in array order, so the first band whose running sum reaches the
            ' position wins.
            For Each drLoop As typRANDOMWEIGHT In udtRandomWeights
                cumWeights += drLoop.dblWeight
                If cumWeights >= selPosition Then
                    Return JSRandoms.rnd(drLoop.datMin, drLoop.datMax).ToString
                End If
            Next
        Catch e As Exception
            m_objMyDB.AbortGen = True
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
        ' Reached only after an error or when no running sum reaches the position.
        Return Nothing
    End Function

    ''' <summary>
    ''' Return incrementing value for this parameter
    '''</summary>
    ''' <returns>string or null</returns>
    ''' <remarks></remarks>
    Private Function Generate_Incrementing() As String
        Try
            Select Case m_incrementingUnit
                Case enumINCREMENTUNITS.incSecond
                    ' Each value is computed from IncrementingStart plus the total offset, never
                    ' from the previous value, so month-end clamping does not build up over a run.
                    Generate_Incrementing = DateAdd(DateInterval.Second, m_IncrementingOffset, m_incrementingStart).ToString
                Case enumINCREMENTUNITS.incMinute
                    Generate_Incrementing = DateAdd(DateInterval.Minute, m_IncrementingOffset, m_incrementingStart).ToString
                Case enumINCREMENTUNITS.incHour
                    Generate_Incrementing = DateAdd(DateInterval.Hour, m_IncrementingOffset, m_incrementingStart).ToString
                Case enumINCREMENTUNITS.incDay
                    Generate_Incrementing = DateAdd(DateInterval.Day, m_IncrementingOffset, m_incrementingStart).ToString
                Case enumINCREMENTUNITS.incWeek
                    ' WeekOfYear adds whole seven-day weeks.
                    Generate_Incrementing = DateAdd(DateInterval.WeekOfYear, m_IncrementingOffset, m_incrementingStart).ToString
                Case enumINCREMENTUNITS.incMonth
                    ' Adding months clamps to the last day of the target month. For example, 31
                    ' January + 1 month gives the end of February, while offset 2 gives 31 March
                    ' again.
                    Generate_Incrementing = DateAdd(DateInterval.Month, m_IncrementingOffset, m_incrementingStart).ToString
                Case enumINCREMENTUNITS.incYear
                    Generate_Incrementing = DateAdd(DateInterval.Year, m_IncrementingOffset, m_incrementingStart).ToString
            End Select
            ' The offset advances after the value is built, so the first call after Reset returns
            ' IncrementingStart itself. With IncrementingBy 2 and unit Day, the values are start,
            ' start + 2 days, start + 4 days.
            m_IncrementingOffset += m_incrementingBy
        Catch e As Exception
            m_objMyDB.AbortGen = True
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(e)
        End Try
    End Function

    ''' <summary>
    ''' Reset this parameter for a new pass
    ''' </summary>
    ''' <param name="objDBConn">DB to be reset from</param>
    ''' <remarks></remarks>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        ' The offset is not saved to profiles. Each pass restarts the sequence at
        ' IncrementingStart.
        m_IncrementingOffset = 0
        If m_intGenType = JSParameter.enumFillTypes.ftFieldSelect Then
            ' Field select values are reloaded from the connection given for this pass.
            m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If
    End Sub

#End Region

End Class
