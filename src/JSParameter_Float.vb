Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Public Class JSParameter_Float
  Inherits JSParameter

#Region "Local Variables"
#Region "Type: typRANDOMWEIGHT"
  ''********************************************************************************
  ''Description: RandomWeight Data TYPE
  ''       
  ''Parameters: 
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070901 Func Spec #1.05.3
  ''********************************************************************************
  Private Structure typRANDOMWEIGHT
    Dim dblWeight As Double          ' Weight Percentage
    Dim sngMin As Double       ' Minimum Data Amount
    Dim sngMax As Double       ' Maximum Data Amount
  End Structure
#End Region

  ''' <summary>
  ''' This stays Nothing until weights are set or read from a profile.
  ''' </summary>
  Private udtRandomWeights() As typRANDOMWEIGHT

  Private m_randomMin As Double
  Private m_randomMax As Double
  Private m_incrementingStart As Double
  Private m_incrementingBy As Double
  ''' <summary>
  ''' This is the amount added to IncrementingStart for the next value. It is not saved in the
  ''' profile and is zeroed by Reset.
  ''' </summary>
  Private m_IncrementingOffset As Double
  Private m_intPrecision As Integer
  Private m_intScale As Integer

#End Region

#Region "Properties"
  Public Property Precision() As Integer
    Get
      Return m_intPrecision
    End Get
    Set(ByVal Value As Integer)
      m_intPrecision = Value
      ' Changing the precision marks the database data as changed.
      m_objMyDB.DataChangedW = True
    End Set
  End Property

  Public Property Scale() As Integer
    Get
      Return m_intScale
    End Get
    Set(ByVal Value As Integer)
      m_intScale = Value
      m_objMyDB.DataChangedW = True
    End Set
  End Property

  Public ReadOnly Property RandomMin() As Double
    Get
      Return m_randomMin
    End Get
  End Property

  Public ReadOnly Property RandomMax() As Double
    Get
      Return m_randomMax
    End Get
  End Property

  Public ReadOnly Property IncrementingStart() As Double
    Get
      Return m_incrementingStart
    End Get
  End Property

  Public ReadOnly Property IncrementingBy() As Double
    Get
      Return m_incrementingBy
    End Get
  End Property
  
#End Region

#Region "Methods-Public"
  Public Sub New(ByVal strName As String, ByVal intPrecision As Integer, ByVal intScale As Integer, ByVal objDB As JSDatabase)
    MyBase.New(strName, objDB)

    ' The fields are set directly rather than through the properties, so constructing the
    ' parameter does not mark the database as changed.
    m_intPrecision = intPrecision
    m_intScale = intScale

  End Sub

#Region "Generation Information"
  ''********************************************************************************
  ''Description: Set Generation Information
  ''       
  ''Parameters: in type
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070301 Origial
  ''********************************************************************************
  '' Where INTNUM1 is used as:
  ''   Random: minimum bound
  ''   Incrementing: Starting Number
  '' Where INTNUM2 is used as:
  ''   Random: maximum bound
  ''   Incrementing: Incrementing by #
  Public Overloads Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes, ByVal intNum1 As Double, ByVal intNum2 As Double)
    Try

      ' Only the incrementing and pure random types store these two numbers. Any other type only
      ' changes GenType.
      Select Case typ
        Case JSParameter.enumFillTypes.ftIncrementing
          m_incrementingStart = intNum1
          m_incrementingBy = intNum2
        Case JSParameter.enumFillTypes.ftPureRandom
          m_randomMin = intNum1
          m_randomMax = intNum2
      End Select
      GenType = typ
      m_objMyDB.DataChangedW = True

    Catch ex As Exception
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try
  End Sub

  ''********************************************************************************
  ''Description: Set classes generation info given weighted random information
  ''       
  ''Parameters: fill type and info 
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070301 Origial
  ''********************************************************************************
  '' Where STRPERCENTS is used as:
  ''   WeightedRandom: array of weighted percents with each value corresponding to the special weighted min/max pair
  '' Where STRMINIMUMS is used as:
  ''   WeightedRandom: array of minimum values for a weighed random min/max pair
  '' Where STRMAXIMUMS is used as:
  ''   WeightedRandom: array of maximum values for a weighed random min/max pair
  Public Overloads Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes, ByVal strPercents() As Double, ByVal strMinimums() As Double, ByVal strMaximums() As Double)
    Try
      Dim indx As Integer
      GenType = typ

      ' The three arrays must have the same upper bound. If they do not, the stored weights are
      ' kept as they were, although GenType above has already been set.
      If Not (UBound(strPercents) = UBound(strMinimums) And UBound(strMinimums) = UBound(strMaximums)) Then
        Exit Sub
      End If
      Erase udtRandomWeights
      ReDim udtRandomWeights(UBound(strPercents))
      ' Percent, minimum and maximum are paired by index.
      For indx = LBound(strPercents) To UBound(strPercents)
        udtRandomWeights(indx).dblWeight = strPercents(indx)
        udtRandomWeights(indx).sngMin = strMinimums(indx)
        udtRandomWeights(indx).sngMax = strMaximums(indx)
      Next indx
      m_objMyDB.DataChangedW = True

    Catch ex As Exception
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try
  End Sub

  ''********************************************************************************
  ''Description: Set classes generation info given a string
  ''       
  ''Parameters: fill type and info
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070301 Origial
  ''********************************************************************************
  '' Where STRSTRING is used as: FromSQL: SQL string
  '' Where STRSTRING is used as: FieldSelect: Value to search for in database
  Public Overloads Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes, ByVal strString As String)
    ' Types other than field select and SQL leave GenType unchanged, yet the database is still
    ' marked changed.
    Select Case typ
      Case JSParameter.enumFillTypes.ftFieldSelect
        GenType = JSParameter.enumFillTypes.ftFieldSelect
        m_strFieldSelectValue = strString
      Case JSParameter.enumFillTypes.ftFromSQL
        GenType = JSParameter.enumFillTypes.ftFromSQL
        SQLGenQuery = strString
    End Select
    m_objMyDB.DataChangedW = True
  End Sub

  ''********************************************************************************
  ''Description: Set classes generation info
  ''       
  ''Parameters: fiilltype
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070301 Origial
  ''********************************************************************************
  ' Where TYP is used as: None, Here for Consistency
  Public Overloads Sub SetGenerationInfo(ByVal typ As JSParameter.enumFillTypes)
    GenType = typ
    m_objMyDB.DataChangedW = True
  End Sub

  ''********************************************************************************
  ''Description: Getweighted ranodmized information
  ''       
  ''Parameters: double array for values
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070301 Origial
  ''********************************************************************************
  Public Function GetRandomWeights(ByRef strPercents() As Double, ByRef strMinimums() As Double, ByRef strMaximums() As Double) As Boolean
    Try
      Dim indx As Integer

      ' When no weights are stored, False is returned and the caller's arrays are not touched.
      If (udtRandomWeights Is Nothing) Then Return False
      ' The caller's arrays are replaced with new ones sized to the stored weights.
      ReDim strPercents(UBound(udtRandomWeights))
      ReDim strMinimums(UBound(udtRandomWeights))
      ReDim strMaximums(UBound(udtRandomWeights))
      For indx = LBound(udtRandomWeights) To UBound(udtRandomWeights)
        strPercents(indx) = udtRandomWeights(indx).dblWeight
        strMinimums(indx) = udtRandomWeights(indx).sngMin
        strMaximums(indx) = udtRandomWeights(indx).sngMax
      Next indx
      Return True

    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
      Return False
    End Try
  End Function

#End Region

#Region "Read, Write"
  Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)
    Dim strOut As String
    Dim indx As Integer

    Try

      strOut = strOut + "RecordType=Parameter"
      strOut = strOut + "&ParameterName=" & ParameterName
      strOut = strOut + "&DataType=Float"

      strOut = strOut + "&GenType=" & GenType

      ' Generation information
      strOut = strOut + "&RandomMin=" & m_randomMin
      ' Doubles are turned into text with the current culture, and Read parses them back with
      ' CDbl, which also uses the current culture.
      strOut = strOut + "&RandomMax=" & m_randomMax
      strOut = strOut + "&IncrementingStart=" & m_incrementingStart
      strOut = strOut + "&FieldSelect=" & JSUtilities.EncodeSetting(m_strFieldSelectValue)
      strOut = strOut + "&IncrementingBy=" & m_incrementingBy
      strOut = strOut + "&RandomWeights="
      If Not udtRandomWeights Is Nothing Then
        For indx = LBound(udtRandomWeights) To UBound(udtRandomWeights)
          ' Each entry is written as weight~min~max and entries are separated by "|". Weights 60
          ' and 40 with ranges 0 to 1 and 5 to 10 give "60~0~1|40~5~10".
          strOut = strOut & udtRandomWeights(indx).dblWeight & "~" & udtRandomWeights(indx).sngMin & "~" & udtRandomWeights(indx).sngMax & "|"
        Next indx
        ' This drops the "|" left after the last entry.
        strOut = Left(strOut, Len(strOut) - 1)
      Else
        ' Read looks for this literal word to mean that no weights were saved.
        strOut = strOut & "Nothing"
      End If
      ' Only the query goes through EncodeSetting, and Read reverses it with DecodeSetting.
      strOut = strOut + "&SQLGenQuery=" & JSUtilities.EncodeSetting(SQLGenQuery)

      objWrite.WriteLine(strOut)

    Catch ex As Exception
      Dim objError As New TFError(False)
      objError.HandleError(ex)
    End Try
  End Sub

  Public Overrides Sub Read(ByVal strInput As String)
    Try
      Dim strRandomWeights As String
      Dim ary() As String
      Dim indx As Integer

      If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") <> "Float" Then
        LoadStatus = enumLoadStatus.lsConflict
        LoadStatusDetails = "Database defines parameter as Float type, " & _
                            "Profile defines parameter as " & _
                            JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")
        ' This jumps past all field parsing, so a profile of another data type leaves the current
        ' settings in place.
        GoTo Err
      End If

      LoadStatus = enumLoadStatus.lsRead
      GenType = CType(JSSettings.ReadSettingFromSettingString(strInput, "GenType", ""), JSParameter.enumFillTypes)

      m_randomMin = CDbl(JSSettings.ReadSettingFromSettingString(strInput, "RandomMin", ""))
      m_randomMax = CDbl(JSSettings.ReadSettingFromSettingString(strInput, "RandomMax", ""))
      m_incrementingStart = CDbl(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingStart", ""))
      m_incrementingBy = CDbl(JSSettings.ReadSettingFromSettingString(strInput, "IncrementingBy", ""))
      m_strFieldSelectValue = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "FieldSelect", ""))

      strRandomWeights = JSSettings.ReadSettingFromSettingString(strInput, "RandomWeights", "")
      ' When the profile holds "Nothing", the parameter has no weights either.
      If strRandomWeights <> "Nothing" Then
        ary = Split(strRandomWeights, "|")
        ' Each entry must hold three "~" separated fields, or the index below raises.
        ReDim udtRandomWeights(UBound(ary))
        For indx = LBound(ary) To UBound(ary)
          udtRandomWeights(indx).dblWeight = CDbl(Split(ary(indx), "~")(0))
          udtRandomWeights(indx).sngMin = CDbl(Split(ary(indx), "~")(1))
          udtRandomWeights(indx).sngMax = CDbl(Split(ary(indx), "~")(2))
        Next indx
      Else
        udtRandomWeights = Nothing
      End If

      SQLGenQuery = JSUtilities.DecodeSetting(JSSettings.ReadSettingFromSettingString(strInput, "SQLGenQuery", ""))

Err:
    Catch ex As Exception
      LoadStatus = enumLoadStatus.lsConflict
      LoadStatusDetails = ex.Message
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try
  End Sub
#End Region

#Region "Generation"
  ''********************************************************************************
  ''Description: Generate data
  ''       
  ''Parameters: 
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070701 Changed from middle of databases generate method
  ''********************************************************************************
  Public Overrides Function Generate(ByVal m_objDBConn As SqlConnection) As String
    Try
      Select Case GenType
        ' The default type returns Nothing, so no value is produced by this parameter.
        Case JSParameter.enumFillTypes.ftDefault
          Return Nothing
        Case JSParameter.enumFillTypes.ftPureRandom
          Return Generate_Random()
        Case JSParameter.enumFillTypes.ftWeightedRandom
          Return Generate_WeightedRandom()
        Case JSParameter.enumFillTypes.ftIncrementing
          Return Generate_Incrementing()
        Case JSParameter.enumFillTypes.ftFromSQL
          Return Generate_FromSQL(m_objDBConn)
        Case JSParameter.enumFillTypes.ftFieldSelect
          Dim strSelected As String = Generate_FieldSelect(m_objDBConn)
          ' Return Value If Not Null
          If strSelected Is Nothing Then
            ' A missing lookup value is returned as the text "Null" rather than Nothing.
            Return "Null"
          Else
            Return strSelected
          End If
        ' Formatted values are not produced here, so this case returns Nothing.
        Case JSParameter.enumFillTypes.ftFormatted
          ' Nothing to Be done Here
      End Select

    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try
  End Function

  ''********************************************************************************
  ''Description: Generate a Completely Randomized Number
  ''       
  ''Parameters: None at this time
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions: 
  '' 070201 Original
  ''********************************************************************************
  Private Function Generate_Random() As String
    Try
      Return JSRandoms.rnd(m_randomMin, m_randomMax).ToString()

    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try
  End Function

  ''********************************************************************************
  ''Description: Generate a Weighted Randomized Number
  ''       
  ''Parameters: None
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions: 
  '' 070201 Original
  ''       
  ''********************************************************************************
  Private Function Generate_WeightedRandom() As String
    Dim dblCur As Double
    Dim dblMax As Double
    Dim dblRand As Double
    Dim indx As Integer
    Dim data As typRANDOMWEIGHT

    Try

      ' When no weights have been set, LBound raises, and the catch below aborts generation.
      For indx = LBound(udtRandomWeights) To UBound(udtRandomWeights)
        dblMax += udtRandomWeights(indx).dblWeight
      Next indx
      ' The draw runs from 0 to the sum of all weights, and the first entry whose running total
      ' reaches it is chosen. With weights 50, 30 and 20 the total is 100, and a draw of 65 passes
      ' 50 and stops at the second entry (80).
      dblRand = JSRandoms.rnd(0.0, dblMax)
      For Each data In udtRandomWeights
        dblCur += data.dblWeight
        If dblCur >= dblRand Then
          ' Here is our data value range
          Return JSRandoms.rnd(data.sngMin, data.sngMax).ToString()
        End If
      Next data

    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try

  End Function

  ''********************************************************************************
  ''Description: Generate an Incrementing Number for a column
  ''       
  ''Parameters: None
  ''      
  ''Returns:  
  ''       
  ''Notes:  
  ''       
  ''Revisions:
  '' 070201 Original 
  ''********************************************************************************
  Private Function Generate_Incrementing() As String
    Try
      ' The first call returns the start value itself, and each later call adds one more step.
      ' With a start of 10 and a step of 2.5 the values are 10, 12.5, 15.
      Generate_Incrementing = (m_incrementingStart + m_IncrementingOffset).ToString()
      m_IncrementingOffset = m_IncrementingOffset + m_incrementingBy
    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim objerror As New TFError(False)
      objerror.HandleError(ex)
    End Try
  End Function

  Public Overrides Sub Reset(ByVal objDBConn As SqlConnection)
    ' This clears the accumulated step so the next run begins again at IncrementingStart.
    m_IncrementingOffset = 0
    ' The lookup is rebuilt from the current field select value and connection, so a value changed
    ' since the last run takes effect here.
    If m_intGenType = JSParameter.enumFillTypes.ftFieldSelect Then m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)
  End Sub
#End Region

#End Region
End Class
