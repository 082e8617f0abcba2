' Represents an integer-valued generation parameter: the SetGenerationInfo overloads choose a fill
' mode and its settings, Write and Read persist them as one "&"-separated Key=Value line, and
' Generate turns them into value text. Generate dispatches on GenType to a per-mode helper, and
' helper errors set AbortGen on the owning database before being handled. Each setter marks the
' database's data as changed. Incrementing values depend on an offset that only Reset clears, so
' Reset should run before each generation pass to restart the sequence and, in field-select mode,
' to rebuild the lookup values.
Option Explicit On 

Imports System.Drawing

Public Class JSParameter_Integer
    Inherits JSParameter

    ''' <summary>
    ''' One weighted band: dblWeight is its share of the total weight, and intMin and intMax are the
    ''' range passed to JSRandoms.rnd when the band is picked.
    ''' </summary>
    Private Structure typRANDOMWEIGHT
        Dim dblWeight As Double
        Dim intMin As Integer
        Dim intMax As Integer
    End Structure
    ''' <summary>
    ''' Stays Nothing until weights are set or read, which is how GetRandomWeights and Write detect
    ''' that there are no weights.
    ''' </summary>
    Private udtRandomWeights() As typRANDOMWEIGHT
    Private m_randomMin As Integer
    Private m_randomMax As Integer
    Private m_incrementingStart As Integer
    Private m_incrementingBy As Integer
    ''' <summary>
    ''' Running amount added to m_incrementingStart; it grows by m_incrementingBy after each
    ''' incrementing value and is set back to zero in Reset.
    ''' </summary>
    Private m_IncrementingOffset As Integer

    ReadOnly Property RandomMin() As Integer
        Get
            Return m_randomMin
        End Get
    End Property
    ReadOnly Property RandomMax() As Integer
        Get
            Return m_randomMax
        End Get
    End Property
    ReadOnly Property IncrementingStart() As Integer
        Get
            Return m_incrementingStart
        End Get
    End Property
    ReadOnly Property IncrementingBy() As Integer
        Get
            Return m_incrementingBy
        End Get
    End Property

    Public Sub New(ByVal strName As String, ByVal objDB As JSDatabase)
        MyBase.New(strName, objDB)
    End Sub

    ''' <summary>
    ''' Sets the numeric pair for the incrementing or pure-random modes; for any other mode only
    ''' GenType changes and the stored numbers are kept.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal intNum1 As Integer, ByVal intNum2 As Integer)
        Try
            Select Case typ
                Case enumFillTypes.ftIncrementing
                    m_incrementingStart = intNum1
                    m_incrementingBy = intNum2
                Case enumFillTypes.ftPureRandom
                    m_randomMin = intNum1
                    m_randomMax = intNum2
            End Select
            GenType = typ
            m_objMyDB.DataChangedW = True
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the weighted bands, pairing element i of each of the three arrays into band i.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strPercents() As Double, ByVal strMinimums() As Integer, ByVal strMaximums() As Integer)
        Try
            GenType = typ
            ' GenType is already set when this check runs, so a call with mismatched array lengths
            ' still changes the mode but keeps the old bands and does not mark the data as
            ' changed.
            If UBound(strPercents) <> UBound(strMinimums) Or UBound(strMinimums) <> UBound(strMaximums) Then
                Exit Sub
            End If
            udtRandomWeights = Nothing
            ReDim udtRandomWeights(UBound(strPercents))
            Dim i As Integer
            For i = LBound(strPercents) To UBound(strPercents)
                udtRandomWeights(i).dblWeight = strPercents(i)
                udtRandomWeights(i).intMin = strMinimums(i)
                udtRandomWeights(i).intMax = strMaximums(i)
            Next

            m_objMyDB.DataChangedW = True
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only the field-select and from-SQL modes take a string; for any other mode GenType is left
    ''' unchanged, but the data is still marked as changed.
    ''' </summary>
    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes, ByVal strString As String)
        Select Case typ
            Case enumFillTypes.ftFieldSelect
                GenType = enumFillTypes.ftFieldSelect
                m_strFieldSelectValue = strString
            Case enumFillTypes.ftFromSQL
                GenType = enumFillTypes.ftFromSQL
                SQLGenQuery = strString
        End Select

        m_objMyDB.DataChangedW = True
    End Sub

    Public Sub SetGenerationInfo(ByVal typ As enumFillTypes)
        GenType = typ
        m_objMyDB.DataChangedW = True
    End Sub

    ''' <summary>
    ''' Copies the bands out through the three ByRef arrays and returns False, leaving them
    ''' untouched, when no bands exist.
    ''' </summary>
    Public Function GetRandomWeights(ByRef strPercents() As Double, ByRef strMinimums() As Integer, ByRef strMaximums() As Integer) As Boolean
        Try
            If udtRandomWeights Is Nothing Then
                Return False
            End If
            ' ReDim gives each output array one slot per band, so the caller's existing arrays are
            ' replaced.
            ReDim strPercents(UBound(udtRandomWeights))
            ReDim strMinimums(UBound(udtRandomWeights))
            ReDim strMaximums(UBound(udtRandomWeights))
            Dim i As Integer
            For i = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                strPercents(i) = udtRandomWeights(i).dblWeight
                strMinimums(i) = udtRandomWeights(i).intMin
                strMaximums(i) = udtRandomWeights(i).intMax
            Next
            Return True
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the parameter as one line, for example
    ''' "RecordType=Parameter&amp;ParameterName=Qty&amp;DataType=Integer&amp;GenType=...&amp;RandomWeights=50~1~10|50~11~20&amp;SQLGenQuery=...",
    ''' which Read parses by key.
    ''' </summary>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
        Try
            Dim strTemp As String
            strTemp &= "RecordType=Parameter"
            strTemp &= "&ParameterName=" & ParameterName
            strTemp &= "&DataType=Integer"
            strTemp &= "&GenType=" & CStr(CInt(GenType))
            strTemp &= "&RandomMin=" & CStr(m_randomMin)
            strTemp &= "&RandomMax=" & CStr(m_randomMax)
            strTemp &= "&IncrementingStart=" & CStr(m_incrementingStart)
            strTemp &= "&FieldSelect=" & m_strFieldSelectValue
            strTemp &= "&IncrementingBy=" & CStr(m_incrementingBy)
            strTemp &= "&RandomWeights="
            ' Bands are written as weight~min~max joined by "|", or as the word Nothing when there
            ' are none, which Read treats as "no bands".
            If Not udtRandomWeights Is Nothing AndAlso udtRandomWeights.Length > 0 Then
                Dim i As Integer
                For i = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                    strTemp &= CStr(udtRandomWeights(i).dblWeight) & "~" & CStr(udtRandomWeights(i).intMin) & "~" & CStr(udtRandomWeights(i).intMax) & "|"
                Next
                ' Removes the trailing "|" left by the loop, so "50~1~10|50~11~20|" becomes
                ' "50~1~10|50~11~20".
                strTemp = Left(strTemp, Len(strTemp) - 1)
            Else
                strTemp &= "Nothing"
            End If
            ' The query is encoded before writing and decoded in Read.
            strTemp &= "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)
            objWrite.WriteLine(strTemp)
        Catch ex As Exception
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the settings written by Write; any failure, such as CInt on a missing key's empty
    ''' string, ends in the lsConflict status with the exception message.
    ''' </summary>
    Public Overrides Sub Read(ByVal strInput As String)
        Try
            ' A data-type mismatch is reported as a conflict before any field is touched, so the
            ' current settings stay as they were.
            If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "Integer" Then
                LoadStatus = enumLoadStatus.lsConflict
                LoadStatusDetails = "Database defines parameter as Integer type, Profile defines parameter as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
                Exit Sub
            End If

            LoadStatus = enumLoadStatus.lsRead

            GenType = CInt(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""))
            m_randomMin = CInt(JSSettings.ReadSettingFromSettingString(strInput, "RandomMin", ""))
            m_randomMax = CInt(JSSettings.ReadSettingFromSettingString(strInput, "RandomMax", ""))
            m_incrementingStart = CInt(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingStart", ""))
            m_incrementingBy = CInt(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingBy", ""))
            m_strFieldSelectValue = JSSettings.ReadSettingFromSettingString(strInput, "FieldSelect", "")
            Dim strTemp As String = JSSettings.ReadSettingFromSettingString(strInput, "RandomWeights", "")
            ' For the value "50~1~10|50~11~20", splitting on "|" gives two entries, and splitting
            ' each on "~" gives the weight, minimum and maximum. With the value Nothing, the
            ' existing bands are kept.
            If strTemp <> "Nothing" Then
                Dim arrList() As String
                arrList = Split(strTemp, "|")
                ReDim udtRandomWeights(UBound(arrList))
                Dim i As Integer
                For i = LBound(arrList) To UBound(arrList)
                    udtRandomWeights(i).dblWeight = CDbl(Split(arrList(i), "~")(0))
                    udtRandomWeights(i).intMin = CInt(Split(arrList(i), "~")(1))
                    udtRandomWeights(i).intMax = CInt(Split(arrList(i), "~")(2))
                Next
            End If
            SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))
        Catch ex As Exception
            LoadStatus = enumLoadStatus.lsConflict
            LoadStatusDetails = ex.Message
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Sub

#Region "Value Generation"
    ''' <summary>
    ''' Returns the next value as text for the current GenType; the default mode returns Nothing,
    ''' and a formatted type or a caught error falls through with no value returned.
    ''' </summary>
    Public Overrides Function Generate(ByVal m_objDBConn As SqlClient.SqlConnection) As String
        Try
            Select Case GenType
                Case enumFillTypes.ftDefault : Return Nothing
                Case enumFillTypes.ftPureRandom : Return Generate_Random()
                Case enumFillTypes.ftWeightedRandom : Return Generate_WeightedRandom()
                Case enumFillTypes.ftIncrementing : Return Generate_Incrementing()
                Case enumFillTypes.ftFromSQL : Return Generate_FromSQL(m_objDBConn)
                Case enumFillTypes.ftFieldSelect
                    Dim strSelected As String = Generate_FieldSelect(m_objDBConn)
                    ' An empty field-select result is returned as the text "Null" rather than
                    ' Nothing.
                    If strSelected Is Nothing Then Return "Null"
                    Return strSelected
                Case enumFillTypes.ftFormatted
            End Select
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    Private Function Generate_Random() As String
        Try
            Return JSRandoms.rnd(m_randomMin, m_randomMax).ToString()
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds up all band weights, picks a random target between 0 and that total, then walks the
    ''' running sum until it reaches the target; the first band to do so supplies the value's range.
    ''' </summary>
    Private Function Generate_WeightedRandom() As String
        Try
            Dim i As Integer
            Dim dblIncrementals, dblTotalPercent As Double

            For i = LBound(udtRandomWeights) To UBound(udtRandomWeights)
                dblTotalPercent += udtRandomWeights(i).dblWeight
            Next

            ' Weights need not add up to 100, because the target is drawn against their actual
            ' total.
            Dim dblRandWeightTarget As Double = JSRandoms.rnd(0.0R, dblTotalPercent)
            For Each udtRandomWeight As typRANDOMWEIGHT In udtRandomWeights
                dblIncrementals += udtRandomWeight.dblWeight
                ' With weights 30 and 70 and a target of 45, the running sum is 30 after the first
                ' band and 100 after the second, so the second band's range is used.
                If dblIncrementals >= dblRandWeightTarget Then
                    Return JSRandoms.rnd(udtRandomWeight.intMin, udtRandomWeight.intMax).ToString()
                End If
            Next
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function
    ''' <summary>
    ''' With start 10 and step 5, successive calls return 10, 15, 20 until Reset sets the offset
    ''' back to zero.
    ''' </summary>
    Private Function Generate_Incrementing() As String
        Try
            Generate_Incrementing = (m_incrementingStart + m_IncrementingOffset).ToString()
            ' The offset is advanced after the return value is set, so the first call returns the
            ' start value itself.
            m_IncrementingOffset += m_incrementingBy
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            Dim objError As New TFError(False)
            objError.HandleError(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Restarts the incrementing sequence and, in field-select mode, builds a fresh lookup from the
    ''' stored field-select value on the given connection.
    ''' </summary>
    Public Overrides Sub Reset(ByVal objDBConn As SqlClient.SqlConnection)
        m_IncrementingOffset = 0
        If m_intGenType = enumFillTypes.ftFieldSelect Then
            m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
        End If
    End Sub

End Class
