' Produces date values for a column as quoted SQL literals or Null. GenType selects the strategy:
' a fixed range, weighted bands, a stepping sequence, a SQL query, a field lookup or the column
' default. Each SetGenerationInfo overload accepts one mode and its parameters, Write saves them
' to one profile line and Read restores them from it. Generate dispatches to a private generator,
' which returns unquoted text built by ToSQLDate, and then adds the quotes. The incrementing
' sequence keeps state across calls in m_IncrementingOffset, which advances with each value and
' goes back to zero only in Reset.
Option Strict On
Public Class JSField_Date
    Inherits JSField

#Region "Enumerations"
    ''' <summary>
    ''' Write stores the unit as its integer and Read casts it back, so reordering these members
    ''' changes what saved profiles mean.
    ''' </summary>
    Enum enumINCREMENTUNITS
        incSecond
        incMinute
        incHour
        incDay
        incWeek
        incMonth
        incYear
    End Enum
#End Region

#Region "Structures"
    ''' <summary>
    ''' One weighted band: its share of the total weight and the range a date is drawn from when the
    ''' band is picked.
    ''' </summary>
    Private Structure typRANDOMWEIGHT
        Dim dblWeight As Double
        Dim datMin As Date
        Dim datMax As Date
    End Structure
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Nothing until bands are set or read. Index i here matches index i of the parallel arrays
    ''' passed to SetGenerationInfo and returned by GetRandomWeights.
    ''' </summary>
    Private udtRandomWeights As typRANDOMWEIGHT()
    Private m_randomStart As Date = Date.Today
    Private m_randomEnd As Date = Date.Today
    Private m_incrementingStart As Date = Date.Today
    Private m_incrementingBy As Integer
    Private m_incrementingUnit As enumINCREMENTUNITS
    ''' <summary>
    ''' The number of units past m_incrementingStart at which the next incrementing value lies. It
    ''' is not part of the profile line, and Reset sets it to zero.
    ''' </summary>
    Private m_IncrementingOffset As Integer
#End Region

#Region "Properties"
    Public ReadOnly Property RandomStart() As Date
        Get
            Return m_randomStart
        End Get
    End Property

    Public ReadOnly Property RandomEnd() As Date
        Get
            Return m_randomEnd
        End Get
    End Property

    Public ReadOnly Property IncrementingStart() As Date
        Get
            Return m_incrementingStart
        End Get
    End Property

    Public ReadOnly Property IncrementingBy() As Integer
        Get
            Return m_incrementingBy
        End Get
    End Property

    Public ReadOnly Property IncrementingUnit() As enumINCREMENTUNITS
        Get
            Return m_incrementingUnit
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
    ''' Accepts only ftPureRandom. Any other type raises error 9999, which the Catch passes to
    ''' TFError, so no setting changes.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal datStart As Date, ByVal datEnd As Date)
        Try
            If typ = enumFillTypes.ftPureRandom Then
                m_randomStart = datStart
                m_randomEnd = datEnd
                Me.GenType = typ
                Me.m_objMyDB.DataChangedW = True
            Else
                Err.Raise(9999, , "Type must be Pure Random")
            End If

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern for ftIncrementing. The offset is left as it is here; Reset returns
    ''' it to zero.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal datStart As Date, ByVal intIncr As Integer, ByVal intUnit As enumINCREMENTUNITS)
        Try
            If typ = enumFillTypes.ftIncrementing Then
                m_incrementingStart = datStart
                m_incrementingBy = intIncr
                m_incrementingUnit = intUnit
                Me.GenType = typ
                Me.m_objMyDB.DataChangedW = True
            Else
                Err.Raise(9999, , "Type must be Incrementing")
            End If

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only ftWeightedRandom. The three arrays are parallel and must share an upper bound,
    ''' and when they do, the bands are replaced wholesale. When the bounds differ, nothing is
    ''' copied and the earlier bands remain.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strPercents As Double(), ByVal datMinimums As Date(), ByVal datMaximums As Date())
        Try
            If typ = enumFillTypes.ftWeightedRandom Then
                Me.GenType = typ
                If UBound(strPercents) = UBound(datMinimums) And UBound(datMinimums) = UBound(datMaximums) Then
                    udtRandomWeights = Nothing
                    ReDim udtRandomWeights(UBound(strPercents))
                    ' With percents 20, 30 and 50 and three date pairs, three bands are built in
                    ' that order, and Generate_WeightedRandom scans them in the same order.
                    For i As Integer = LBound(strPercents) To UBound(strPercents)
                        udtRandomWeights(i).dblWeight = strPercents(i)
                        udtRandomWeights(i).datMin = datMinimums(i)
                        udtRandomWeights(i).datMax = datMaximums(i)
                    Next
                    Me.m_objMyDB.DataChangedW = True
                End If
            Else
                Err.Raise(9999, , "Type must be Weighted Random")
            End If

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' ftFieldSelect stores the lookup source that Reset turns into JSLookupValues, and ftFromSQL
    ''' stores the query Generate runs. With any other type nothing is stored, though DataChangedW
    ''' is still set.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strString As String)
        Try
            Select Case typ
                Case enumFillTypes.ftFieldSelect
                    Me.GenType = enumFillTypes.ftFieldSelect
                    m_strFieldSelectValue = strString
                Case enumFillTypes.ftFromSQL
                    Me.GenType = enumFillTypes.ftFromSQL
                    SQLGenQuery = strString
            End Select
            Me.m_objMyDB.DataChangedW = True

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes)
        Try

            Me.GenType = typ
            Me.m_objMyDB.DataChangedW = True

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the bands out into three parallel arrays sized to the band count. When no bands exist
    ''' it returns False and leaves the caller's arrays untouched. On an exception it sets AbortGen,
    ''' lets TFError handle the error and returns False.
    ''' </summary>
    Public Function GetRandomWeights(ByRef strPercents As Double(), ByRef datMinimums As Date(), ByRef datMaximums As Date()) As Boolean
        Try
            If udtRandomWeights Is Nothing Then Return False

            ReDim strPercents(UBound(udtRandomWeights))
            ReDim datMinimums(UBound(udtRandomWeights))
            ReDim datMaximums(UBound(udtRandomWeights))

            For i As Integer = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                strPercents(i) = udtRandomWeights(i).dblWeight
                datMinimums(i) = udtRandomWeights(i).datMin
                datMaximums(i) = udtRandomWeights(i).datMax
            Next
            Return True

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
            Return False
        End Try
    End Function

#End Region

#Region "File Conversion"
    ''' <summary>
    ''' Writes the settings as one line of key=value pairs joined by &amp;, using the keys Read
    ''' expects. Bands become weight~min~max segments joined by |, the word Nothing stands for no
    ''' bands, and the query goes through EncodeSetting.
    ''' </summary>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Dim strLine As String
        Try
            strLine = strLine & "RecordType=Field"
            strLine = strLine & "&FieldName=" & Me.FieldName
            strLine = strLine & "&DataType=Date"
            strLine = strLine & "&GenType=" & CInt(Me.GenType)
            strLine = strLine & "&RandomStart=" & Me.m_randomStart
            strLine = strLine & "&RandomEnd=" & Me.m_randomEnd
            strLine = strLine & "&IncrementingStart=" & Me.m_incrementingStart
            strLine = strLine & "&IncrementingBy=" & Me.m_incrementingBy
            strLine = strLine & "&IncrementingUnit=" & CInt(Me.m_incrementingUnit)
            strLine = strLine & "&FieldSelect=" & Me.m_strFieldSelectValue
            strLine = strLine & "&RandomWeights="
            If udtRandomWeights Is Nothing = False AndAlso udtRandomWeights.Length > 0 Then
                For i As Integer = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                    strLine = strLine & udtRandomWeights(i).dblWeight & "~" & udtRandomWeights(i).datMin & "~" & udtRandomWeights(i).datMax & "|"
                Next
                ' Drops the | left after the last band, so two bands end as a~b~c|d~e~f.
                strLine = Left(strLine, Len(strLine) - 1)
            Else
                strLine = strLine & "Nothing"
            End If
            strLine = strLine & "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)

            objWrite.WriteLine(strLine)

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses Write. A different DataType marks a conflict and keeps the current settings. Values
    ''' are converted in order after LoadStatus becomes lsRead, so a failed conversion hands the
    ''' exception to TFError and leaves later keys, including SQLGenQuery, unread.
    ''' </summary>
    Public Overrides Sub Read(ByVal strInput As String)
        Dim strWeights As String
        Dim aryWeights As String()

        Try
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") = "Date" Then
                Me.LoadStatus = enumLoadStatus.lsRead

                Me.GenType = CType(CInt(JSSettings.ReadSettingFromSettingString(strInput, "GenType", "")), enumFillTypes)
                Me.m_randomStart = CDate(JSSettings.ReadSettingFromSettingString(strInput, "RandomStart", ""))
                Me.m_randomEnd = CDate(JSSettings.ReadSettingFromSettingString(strInput, "RandomEnd", ""))
                Me.m_incrementingStart = CDate(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingStart", ""))
                Me.m_incrementingBy = CInt(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingBy", ""))
                Me.m_incrementingUnit = CType(CInt(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingUnit", "")), enumINCREMENTUNITS)
                Me.m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelect", "")
                strWeights = JSSettings.ReadSettingFromSettingString(strInput, "RandomWeights", "")
                ' The Nothing marker leaves any bands already held in place; otherwise the array
                ' is rebuilt with one band per |-separated segment.
                If strWeights <> "Nothing" Then
                    aryWeights = Split(strWeights, "|")
                    ReDim udtRandomWeights(UBound(aryWeights))
                    For i As Integer = LBound(aryWeights) To UBound(aryWeights)
                        ' Each segment must split on ~ into weight, minimum and maximum; a segment
                        ' with fewer parts throws an index exception into the Catch.
                        udtRandomWeights(i).dblWeight = CDbl(Split(aryWeights(i), "~")(0))
                        udtRandomWeights(i).datMin = CDate(Split(aryWeights(i), "~")(1))
                        udtRandomWeights(i).datMax = CDate(Split(aryWeights(i), "~")(2))
                    Next
                End If
                Me.SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))
            Else
                Me.LoadStatus = enumLoadStatus.lsConflict
                Me.LoadStatusDetails = "Database defines field as Date type, Profile defines field as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
            End If

        Catch e As Exception
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Sub
#End Region

#Region "Field Generation"
    ''' <summary>
    ''' Inner generators return unquoted text, or Nothing when they fail. This method wraps text in
    ''' single quotes and turns Nothing into Null, and a GenType with no Case also gives Null. An
    ''' exception here sets AbortGen and returns Nothing.
    ''' </summary>
    Public Overrides Function Generate(ByVal m_objDBConn As SqlClient.SqlConnection) As String
        Dim strValue As String

        Try
            Select Case Me.GenType
                Case enumFillTypes.ftDefault
                    ' The server evaluates the column default through a Select of its expression,
                    ' and the result is quoted like any other date.
                    If Me.DefaultValue <> "" Then
                        strValue = Me.Generate_FromSQL(m_objDBConn, "Select " & Me.DefaultValue)
                    Else
                        strValue = Nothing
                    End If

                Case enumFillTypes.ftPureRandom
                    strValue = Generate_Random()

                Case enumFillTypes.ftWeightedRandom
                    strValue = Generate_WeightedRandom()

                Case enumFillTypes.ftIncrementing
                    strValue = Generate_Incrementing()

                Case enumFillTypes.ftFromSQL
                    strValue = Generate_FromSQL(m_objDBConn, SQLGenQuery)

                Case enumFillTypes.ftFieldSelect
                    strValue = Me.Generate_FieldSelect(m_objDBConn)

            End Select

            If strValue Is Nothing Then
                Me.m_strLastGeneratedValue = "Null"
                Return "Null"
            Else
                Me.m_strLastGeneratedValue = "'" & strValue & "'"
                Return "'" & strValue & "'"
            End If

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Function

    ''' <summary>
    ''' Date text that SQL Server reads the same whatever its date language or the machine's
    ''' culture, for example 20240315 00:00:00.
    ''' </summary>
    Private Shared Function ToSQLDate(ByVal datValue As Date) As String
        Return datValue.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Draws a date between m_randomStart and m_randomEnd with JSRandoms.rnd and formats it with
    ''' ToSQLDate.
    ''' </summary>
    Private Function Generate_Random() As String
        Try
            Return ToSQLDate(JSRandoms.rnd(m_randomStart, m_randomEnd))

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Function

    ''' <summary>
    ''' Draws a point between 0 and the summed weights, then takes the first band whose running
    ''' total reaches it. With weights 20, 30, 50 and a point of 35, the running totals are 20 and
    ''' then 50, so the second band is used. If no band is reached, the result is Nothing, which
    ''' Generate writes as Null.
    ''' </summary>
    Private Function Generate_WeightedRandom() As String
        Dim dblTotalWeight As Double
        Dim dblRunningWeight As Double
        Dim dblRandomPoint As Double
        Dim udtCurWeight As typRANDOMWEIGHT

        Try
            ' If no bands have been set, udtRandomWeights is Nothing and this loop throws. The
            ' Catch then sets AbortGen and Nothing is returned, which Generate writes as Null.
            For Each udtCurWeight In udtRandomWeights
                dblTotalWeight = dblTotalWeight + udtCurWeight.dblWeight
            Next

            dblRandomPoint = JSRandoms.rnd(0.0, dblTotalWeight)

            For Each udtCurWeight In udtRandomWeights
                dblRunningWeight = dblRunningWeight + udtCurWeight.dblWeight
                If dblRunningWeight >= dblRandomPoint Then
                    Return ToSQLDate(JSRandoms.rnd(udtCurWeight.datMin, udtCurWeight.datMax))
                End If
            Next

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Function

    ''' <summary>
    ''' Each call returns the start moved forward by the current offset in the chosen unit, then
    ''' advances the offset by m_incrementingBy. With a step of 2 days, calls return the start, then
    ''' the start plus 2 days, then plus 4 days, until Reset sets the offset back to zero. A
    ''' negative step moves backwards.
    ''' </summary>
    Private Function Generate_Incrementing() As String
        Dim strValue As String

        Try
            Select Case m_incrementingUnit
                Case enumINCREMENTUNITS.incSecond
                    strValue = ToSQLDate(DateAdd(DateInterval.Second, m_IncrementingOffset, m_incrementingStart))
                Case enumINCREMENTUNITS.incMinute
                    strValue = ToSQLDate(DateAdd(DateInterval.Minute, m_IncrementingOffset, m_incrementingStart))
                Case enumINCREMENTUNITS.incHour
                    strValue = ToSQLDate(DateAdd(DateInterval.Hour, m_IncrementingOffset, m_incrementingStart))
                Case enumINCREMENTUNITS.incDay
                    strValue = ToSQLDate(DateAdd(DateInterval.Day, m_IncrementingOffset, m_incrementingStart))
                Case enumINCREMENTUNITS.incWeek
                    ' WeekOfYear adds whole weeks of seven days each.
                    strValue = ToSQLDate(DateAdd(DateInterval.WeekOfYear, m_IncrementingOffset, m_incrementingStart))
                Case enumINCREMENTUNITS.incMonth
                    ' Month and year steps are applied to the start each time rather than to the
                    ' previous value. A start on the 31st therefore yields the last day of shorter
                    ' months and returns to the 31st in longer ones.
                    strValue = ToSQLDate(DateAdd(DateInterval.Month, m_IncrementingOffset, m_incrementingStart))
                Case enumINCREMENTUNITS.incYear
                    strValue = ToSQLDate(DateAdd(DateInterval.Year, m_IncrementingOffset, m_incrementingStart))
            End Select

            ' Now increment the offset
            m_IncrementingOffset = m_IncrementingOffset + m_incrementingBy

            Return strValue

        Catch e As Exception
            Me.m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(e)
        End Try
    End Function
#End Region

#Region "Restart generation"
    ''' <summary>
    ''' Returns the incrementing sequence to its start. In field-select mode it also builds a fresh
    ''' JSLookupValues from m_strFieldSelectValue on the given connection.
    ''' </summary>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)
        Me.m_IncrementingOffset = 0

        If Me.m_intGenType = enumFillTypes.ftFieldSelect Then
            Me.m_strLookUpClass = New JSLookupValues(Me.m_strFieldSelectValue, objDBConn)
        End If
    End Sub
#End Region

End Class
