#Region " IMPORTS "

Imports System.IO
Imports System.Data.SqlClient

#End Region 'imports

Public Class JSTable
  Public Event GenProgress(ByVal sender As Object, ByVal e As JumpStart.JSProgressEventArgs)
#Region " PRIVATE MEMBER VARIABLES "
  Private m_objFields As JSFields
  Private m_objKeys As JSKeys
  Private m_strTableName As String
  Private m_objMyDB As JSDatabase
  Private m_bolGen As Boolean
  Private m_lngMinRecCount As Long
  Private m_lngMaxRecCount As Long
  Private m_lngWriteRecordsAt As Long
  Private m_bolDelRecordsFirst As Boolean
  Private m_LoadStatus As Integer = enumLoadStatus.lsNotRead
#End Region

#Region " PROPERTIES "

  Public ReadOnly Property TableName() As String
    Get
      Return m_strTableName
    End Get
  End Property

  Public ReadOnly Property Fields() As JSFields
    Get
      Return m_objFields
    End Get
  End Property

  Public ReadOnly Property Keys() As JSKeys
    Get
      Return m_objKeys
    End Get
  End Property

  Public Property Gen() As Boolean
    Get
      Return m_bolGen
    End Get
    Set(ByVal Value As Boolean)
      If Value <> m_bolGen Then
        m_bolGen = Value
        If m_bolGen = False Then
          If IsNumeric(Me.MinRecCount) = False Then Me.MinRecCount = "0"
          If IsNumeric(Me.MaxRecCount) = False Then Me.MaxRecCount = "0"
        End If
        m_objMyDB.DataChangedW = True
      End If
    End Set
  End Property

  Public Property MinRecCount() As String
    Get
      Return m_lngMinRecCount.ToString
    End Get
    Set(ByVal Value As String)
      ' Only a real change marks the database data as changed. Text that IsNumeric rejects is
      ' stored as 0.
      If Value <> m_lngMinRecCount.ToString Then
        If IsNumeric(Value) Then
          m_lngMinRecCount = CLng(Value)
        Else
          m_lngMinRecCount = 0
        End If
        m_objMyDB.DataChangedW = True
      End If
    End Set
  End Property

  Public Property MaxRecCount() As String
    Get
      Return m_lngMaxRecCount.ToString
    End Get
    Set(ByVal Value As String)
      If Value <> m_lngMaxRecCount.ToString Then
        If IsNumeric(Value) Then
          m_lngMaxRecCount = CLng(Value)
        Else
          m_lngMaxRecCount = 0
        End If
        m_objMyDB.DataChangedW = True
      End If
    End Set
  End Property

  Public Property WriteRecordsAt() As String
    Get
      Return m_lngWriteRecordsAt.ToString
    End Get
    Set(ByVal Value As String)
      If Value <> m_lngWriteRecordsAt.ToString Then
        If IsNumeric(Value) Then
          m_lngWriteRecordsAt = CLng(Value)
        Else
          m_lngWriteRecordsAt = 0
        End If
        m_objMyDB.DataChangedW = True
      End If
    End Set
  End Property
  Public Property DelRecordsFirst() As Boolean
    Get
      Return m_bolDelRecordsFirst
    End Get
    Set(ByVal Value As Boolean)
      If Value <> m_bolDelRecordsFirst Then
        m_bolDelRecordsFirst = Value
        m_objMyDB.DataChangedW = True
      End If
    End Set
  End Property

  Public Property LoadStatus() As Integer
    Get
      Return m_LoadStatus
    End Get
    Set(ByVal Value As Integer)
      ' Any value other than lsNotRead or lsRead is ignored and the current status is kept.
      If Value = enumLoadStatus.lsNotRead Or Value = enumLoadStatus.lsRead Then
        m_LoadStatus = Value
      End If
    End Set
  End Property
#End Region

#Region " CONSTRUCTORS "
  'Parmeters: objDB ... the database that owns this table
  Public Sub New(ByVal objDB As JSDatabase)
    Me.m_objMyDB = objDB
    m_objFields = New JSFields(m_objMyDB, Me)
    m_objKeys = New JSKeys(m_objMyDB, Me)
  End Sub

  'Parmeters:
  '  objConn ... The Connection object to be used for the recordset
  Public Sub New(ByVal objConn As SqlConnection, ByVal strTableName As String, ByVal objDB As JSDatabase)
    Me.New(objDB)
    Dim i16Prec As Integer
    Dim i16Scale As Integer
    Dim i32Size As Long
    Dim oneField As JSField
    Dim dtTableCols As DataTable
    Dim objDataAdapter As SqlDataAdapter
    Dim strColName As String
    Dim i As Integer

    Try
      ' Reading column metadata needs an open connection, so any other state is rejected before
      ' anything is read.
      If objConn.State <> ConnectionState.Open Then _
          Throw New Exception("Connection state is " & JSUtilities.GetConnectionState(objConn.State) & _
                                ".  Connection must be open before reading database contents.")

      m_strTableName = strTableName


      dtTableCols = New DataTable
      objDataAdapter = New SqlDataAdapter(JSSupportDB.GetColumnsQuery(m_strTableName), objConn)
      objDataAdapter.Fill(dtTableCols)

      For i = 0 To dtTableCols.Rows.Count - 1
        strColName = dtTableCols.Rows(i).Item("ColName").ToString
        i16Prec = TFProcessNull.GetInt16(dtTableCols.Rows(i).Item("Precision"))
        i16Scale = TFProcessNull.GetInt16(dtTableCols.Rows(i).Item("Scale"))
        i32Size = TFProcessNull.GetInt32(dtTableCols.Rows(i).Item("Length"))

        oneField = Nothing
        ' Type names are compared in lower case. sysname columns are never added to Fields, and
        ' any other unknown type is kept as JSField_Unsupported.
        Select Case LCase(dtTableCols.Rows(i).Item("Type").ToString)
          Case "bit" : oneField = New JSField_Boolean(strColName, Me.m_objMyDB, Me)
          Case "datetime", "smalldatetime" : oneField = New JSField_Date(strColName, Me.m_objMyDB, Me)
          Case "decimal", "float", "numeric", "real", "money", "smallmoney" : oneField = New JSField_Float(strColName, i16Prec, i16Scale, Me.m_objMyDB, Me)
          Case "bigint", "int", "smallint", "tinyint" : oneField = New JSField_Integer(strColName, Me.m_objMyDB, Me)
          Case "char", "nchar", "ntext", "nvarchar", "text", "varchar" : oneField = New JSField_String(strColName, i32Size, Me.m_objMyDB, Me)
          Case "sysname" 'Do nothing - this is a system type and we are going to ignore it
          Case Else : oneField = New JSField_Unsupported(strColName, Me.m_objMyDB, Me)
        End Select

        If Not oneField Is Nothing Then
          oneField.Identity = TFProcessNull.GetBoolean(dtTableCols.Rows(i).Item("Idty"))
          oneField.TypeName = dtTableCols.Rows(i).Item("Type").ToString
          oneField.Ordinal = TFProcessNull.GetInt32(dtTableCols.Rows(i).Item("Ord"))
          ' Only the text "YES" in any case counts as nullable.
          oneField.Nullable = IIf(UCase(dtTableCols.Rows(i).Item("Nullable").ToString) = "YES", _
              True, False)
          oneField.DefaultValue = TFProcessNull.GetString(dtTableCols.Rows(i).Item("Def"))
          Me.m_objFields.Add(oneField)
        End If
      Next i

    Catch exL As Exception
      ' Fields added before an error stay in the list.
      Dim tferr As New TFError(False)
      tferr.HandleError(exL)
    End Try
  End Sub
#End Region

#Region " PUBLIC METHODS "


  ''' <summary>
  ''' Writes one line of "&amp;"-joined Key=Value pairs, such as
  ''' "RecordType=Table&amp;TableName=Orders&amp;FieldCount=3&amp;Generate=True&amp;…". The field
  ''' records follow it.
  ''' </summary>
  Public Sub Write(ByVal objWrite As StreamWriter)
    Dim strTemp As String
    Try
      strTemp = strTemp & "RecordType=Table"
      strTemp = strTemp & "&TableName=" & m_strTableName
      strTemp = strTemp & "&FieldCount=" & CStr(m_objFields.Count)
      strTemp = strTemp & "&Generate=" & CStr(m_bolGen)
      strTemp = strTemp & "&DeleteFirst=" & CStr(m_bolDelRecordsFirst)
      strTemp = strTemp & "&MinRecCount=" & CStr(m_lngMinRecCount)
      strTemp = strTemp & "&MaxRecCount=" & CStr(m_lngMaxRecCount)
      strTemp = strTemp & "&WriteRecordsAt=" & CStr(m_lngWriteRecordsAt)
      objWrite.WriteLine(strTemp)

      m_objFields.Write(objWrite)

    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)

    End Try
  End Sub

  Public Sub Generate(ByVal objDBConn As SqlConnection)

    'declare working variables
    Dim lngRow As Integer
    Dim i32ForceInsertStringWrite As Integer
    Dim i32UpdateFrequency As Integer
    Dim i32DupKeyGenBailPoint As Integer
    Dim lngTotalRecCount As Integer
    Dim lngFieldRecCount As Long
    Dim strFieldNames As TFStringCat
    Dim strInsert As TFStringCat
    Dim oneKey As JSKey
    Dim oneField As JSField
    Dim strFieldName As String
    Dim currField As JSField
    Dim strFN As String
    Dim lngKey As Integer
    Dim TFSCat As TFStringCat
    Dim TFKeyCat As TFStringCat
    Dim probDialog As JSMessageBox
    Dim fldKey As JSKey
    Dim fldField As JSField
    Dim strFKN As String
    Dim fldClrKey As JSKey

    Dim strProperOutputOrder() As String

    Try
      If Gen Then
        'declare the proper order to read fields in from the database
        'sometimes fields could be created out of order and they depend on subsequent fields within the SQLGenQuery to complete the query (i.e. a fk constraint that doesn't match because the key hasn't been created yet)
        strProperOutputOrder = GetProperFieldOrder()

        If m_objMyDB.AbortGen Then Exit Sub

        'if there is an error - cancel the output
        If strProperOutputOrder Is Nothing Then Exit Sub

        'clear everything that we are going to be generating
        For Each fldClrKey In Keys
          ' Key tracking starts empty, so uniqueness is checked only against rows generated in
          ' this run.
          fldClrKey.Clear()
        Next

        If m_objMyDB.AbortGen Then Exit Sub

        '***main loop - this loop will generate and insert data into the database
        i32ForceInsertStringWrite = CInt(JSSettings.ForceInsertStringWrite)
        i32UpdateFrequency = CInt(JSSettings.TableGenUpdateFrequency)
        i32DupKeyGenBailPoint = CInt(JSSettings.DupKeyGenBailPoint)
        lngFieldRecCount = 0
        'Determine the fields that we are going to be generating
        strFieldNames = New TFStringCat(10)
        strFieldNames.Reset()

        For Each strFieldName In strProperOutputOrder
          oneField = Fields.ItemByName(strFieldName)
          ' Identity columns are left out of the column list because the server supplies their
          ' values. The value list below must skip exactly the same fields, in the same order, or
          ' the values would not line up with the columns.
          If oneField.Identity = False Then
            oneField.Reset(objDBConn)
            strFieldNames.Add(oneField.FieldName)
            strFieldNames.Add(",")
          End If
        Next
        'trim off the last comma
        strFieldNames.ResetTop()

        TFSCat = New TFStringCat(500)
        strInsert = New TFStringCat(10)
        ' CInt throws on a stored count beyond the Integer range, and the Catch then aborts the
        ' run.
        lngTotalRecCount = JSRandoms.rnd(CInt(MinRecCount), CInt(MaxRecCount))

        If JSSettings.Registered = False Then
          ' Without registration, a run is capped at 1000 rows.
          lngTotalRecCount = Math.Min(lngTotalRecCount, 1000)
        End If

        'insert the values for each field into the database
        For lngRow = 1 To lngTotalRecCount
          For Each strFieldName In strProperOutputOrder
            currField = Fields.ItemByName(strFieldName)

            If currField.Identity = False Then currField.Generate(objDBConn)

            If m_objMyDB.AbortGen Then Exit Sub
          Next

          'now that we have generated all of the existing values
          'we need to test key conflicts and correct them
          'check for generation key conflicts before writing the data to the database
          For Each oneKey In Keys
            ' The retry count restarts for each key.
            lngKey = 0
            ' InsertValue returns True once the tab-joined key values are accepted. On a conflict,
            ' only this key's fields are regenerated and the test is repeated.
            Do While True
              TFKeyCat = New TFStringCat(1)
              'build the key combination to test against
              For Each strFN In oneKey.GetFieldNameList()
                ' The key's current values are joined with tabs, so each combination is one
                ' string.
                TFKeyCat.Add(Fields.ItemByName(strFN).LastGeneratedValue)
              Next strFN

              'look for a conflict.  Trigger to exit out of loop is when there are no conflicts
              If oneKey.InsertValue(TFKeyCat.ToString(vbTab)) = True Then Exit Do
              lngKey = lngKey + 1

              For Each strFKN In oneKey.GetFieldNameList()
                Me.Fields.ItemByName(strFKN).Generate(objDBConn)
              Next

              ' With a bail point of 3, a key's values are regenerated and tested up to 3 times
              ' before the run aborts. With 0, the first conflict aborts.
              If lngKey > i32DupKeyGenBailPoint Then
                probDialog = New JSMessageBox
                probDialog.ShowDialog("The generation has failed because JumpStart was unable to continue generating unique values for constraint '" & oneKey.KeyName & _
                                        "'.  Please either increase the value for Duplicate Key gen Bail Point in the setup or check your generation strategy to make sure it is possible to to generate adequate unique values.", _
                                              "Generation Failure", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                m_objMyDB.AbortGen = True
                ' Keys are cleared on abort so that a later run does not see this run's values.
                For Each fldKey In Keys
                  fldKey.Clear()
                Next

                UpdateProgress("Generation Aborted with Errors.  See Log for more information.")
                Exit Sub
              End If
            Loop
          Next

          'Assemble the values to insert into a string to write to the database
          strInsert.Reset()
          ' This uses the same order and the same Identity test as the column list, so each value
          ' sits under its column.
          For Each strFN In strProperOutputOrder
            fldField = Fields.ItemByName(strFN)
            If fldField.Identity = False Then
              strInsert.Add(fldField.LastGeneratedValue)
              strInsert.Add(",")
            End If

            If m_objMyDB.AbortGen Then Exit Sub
          Next
          'trim off the last comma
          strInsert.ResetTop()

          'add the insert line to the output string
          If strFieldNames.Length > 0 Then
            With TFSCat
              .Add("Insert Into " & Me.TableName & "(" & strFieldNames.ToString)
              .Add(") Values (" & strInsert.ToString & ")" & vbNewLine)
            End With

            lngFieldRecCount = lngFieldRecCount + 1
          End If

          ' Mod with an update frequency of 0 throws. The Catch below then aborts the run.
          If lngRow Mod i32UpdateFrequency = 0 Then
            UpdateProgress(lngRow, lngTotalRecCount)
            ' DoEvents lets pending UI messages run between rows. The AbortGen checks afterwards
            ' see any change those messages make.
            System.Windows.Forms.Application.DoEvents()
          End If
          System.Windows.Forms.Application.DoEvents()
          'test to see if we need to update the database
          If (m_lngWriteRecordsAt <> 0 And lngFieldRecCount >= m_lngWriteRecordsAt) Or _
                                                              TFSCat.Length >= i32ForceInsertStringWrite Or lngRow = lngTotalRecCount Then
            UpdateProgress("Updating Database")
            Call UpdateDataBase(TFSCat, objDBConn)
            lngFieldRecCount = 0
          End If

          ' Exit For, unlike the Exit Sub calls inside the row loop, still lets the key clear
          ' below run.
          If m_objMyDB.AbortGen Then Exit For
        Next


        ' Clear the last key values - these are for child keys that are not used again
        For Each fldClrKey In Keys
          fldClrKey.Clear()
        Next
      End If

    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)

      UpdateProgress("Generation Aborted with Errors.  See Log for more information.")
    End Try
  End Sub
#End Region

#Region " PRIVATE METHODS "
  Private Sub UpdateDataBase(ByRef strInsertString As TFStringCat, ByRef objDBConn As SqlConnection)
    Try
      Dim updateCom As New SqlCommand

      'run the insertion string and reset our row counter
      updateCom.Connection = objDBConn
      ' All buffered Insert statements, one per line, go to the server as a single command.
      updateCom.CommandText = strInsertString.ToString()
      updateCom.CommandType = CommandType.Text
      updateCom.ExecuteNonQuery()
      ' The buffer is reset only after the command succeeds. If it fails, the run is aborted.
      strInsertString.Reset()

    Catch ex As Exception
      m_objMyDB.AbortGen = True
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
      UpdateProgress("Generation Aborted with Errors.  See Log for more information.")
    End Try
  End Sub

  Private Sub UpdateProgress(ByVal intCount As Integer, ByVal intTotalRecs As Integer)
    'PROJECT:       JumpStart
    'DESCRIPTION:   Raise progress events


    Try
      Dim objProgArgs As New JSProgressEventArgs

      objProgArgs.Message = "Generating Records"
      objProgArgs.Entity = Me.TableName
      objProgArgs.RecOn = intCount.ToString
      objProgArgs.RecOf = intTotalRecs.ToString

      'raise the progress event
      RaiseEvent GenProgress(Me, objProgArgs)
      System.Windows.Forms.Application.DoEvents()
    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
    End Try
  End Sub

  Private Sub UpdateProgress(ByVal strMessage As String)
    Try
      Dim objProgArgs As New JSProgressEventArgs

      objProgArgs.Entity = Me.TableName
      objProgArgs.RecOn = ""
      objProgArgs.RecOf = ""
      objProgArgs.Message = strMessage

      'raise the progress event
      RaiseEvent GenProgress(Me, objProgArgs)
      System.Windows.Forms.Application.DoEvents()
    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
    End Try
  End Sub

  Private Function GetProperFieldOrder() As String()
    '##########################################################################################
    '     Function: GetProperFieldOrder
    '         Type: Private function
    '  Syntax/Call: GetProperFieldOrder
    '      Returns: String Array containing the proper load order for fields
    ' Example Calls: GetProperFieldOrder
    '##########################################################################################

    Dim objAnsQueue As Queue
    Dim lngQueueCount As Integer
    Dim fld As JSField
    Dim fldarray() As String
    Dim bolFieldOK As Boolean
    Dim strFieldToTest As String
    Dim probDialog As JSMessageBox
    Dim strRunningOrder() As String
    Try
      objAnsQueue = New Queue
      lngQueueCount = 0

      ' Each pass queues only the fields whose references are all already queued, so the queue
      ' order is a valid generation order. The loop ends once every field is queued.
      Do While objAnsQueue.Count < Me.Fields.Count
        lngQueueCount = objAnsQueue.Count

        For Each fld In Me.Fields
          fldarray = Nothing
          If NameInQueue(fld.FieldName, objAnsQueue) = False Then
            'check the fields for references to other fields and add those fields to the queue first
            'only test on fields that generate data themselves
            If fld.GenType = JSField.enumFillTypes.ftFromSQL Then fldarray = TestDependentField(fld.SQLGenQuery)

            ' TypeName matches the exact runtime class name only. A field has one GenType, so at
            ' most one of these checks sets fldarray.
            If TypeName(fld) = "JSField_String" And fld.GenType = JSField.enumFillTypes.ftFormatted Then fldarray = TestDependentField(DirectCast(fld, JSField_String).FormattedString)

            'dependent field testing for the weighted random scenario
            Dim Addr() As String
            Dim Wgt() As Double
            If TypeName(fld) = "JSField_String" And fld.GenType = JSField.enumFillTypes.ftWeightedRandom Then
              ' The Addr entries are scanned only when GetStringList returns True. Otherwise the
              ' field is queued as having no references.
              If DirectCast(fld, JSField_String).GetStringList(Wgt, Addr) Then _
                  fldarray = TestDependentField(Addr)
            End If
            'now test the results
            If fldarray Is Nothing = False Then
              bolFieldOK = True
              For Each strFieldToTest In fldarray
                If NameInQueue(strFieldToTest, objAnsQueue) = False Then
                  bolFieldOK = False
                End If
              Next

              If bolFieldOK = True Then
                objAnsQueue.Enqueue(fld.FieldName)
              End If
            Else
              objAnsQueue.Enqueue(fld.FieldName)
            End If
          End If
        Next

        'now that we have checked all of the fields for dependencies -
        'check to see if the queue has grown.  If not - there's a sequence error
        If lngQueueCount = objAnsQueue.Count Then
          probDialog = New JSMessageBox
          probDialog.ShowDialog("JumpStart has detected a circular reference in the fields for this table.  Please use the ""Generation Conflict Check"" feature to detect circular references.", "Circular Reference", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Exclamation)
          m_objMyDB.AbortGen = True
          ' Leaving here returns Nothing, and Generate treats that as a cancelled run.
          Exit Function
        End If
      Loop

      ' Dequeuing keeps the order the fields were queued in. A table with no fields skips the loop
      ' above and returns Nothing.
      Do While objAnsQueue.Count > 0
        If strRunningOrder Is Nothing Then
          ReDim Preserve strRunningOrder(0)
        Else
          ReDim Preserve strRunningOrder(UBound(strRunningOrder) + 1)
        End If
        strRunningOrder(UBound(strRunningOrder)) = objAnsQueue.Dequeue().ToString
      Loop

      Return strRunningOrder
    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
    End Try

  End Function

  Private Function NameInQueue(ByVal strName As String, ByVal objSeqQueue As Queue) As Boolean
    '##########################################################################################
    '     Function: NameInQueue
    '         Type: Private function
    '  Syntax/Call: NameInQueue(String, Queue)
    '   Parameters: strName ... The field name string that we are going to check for
    '               objSeqQueue ... The Queue object that we check for the name
    '    Arguments: <see parameters>
    '      Returns: Boolean - true if the name in the queue, false if not
    ' Example Calls: <not typically called outside of GetProperFieldOrder>
    '##########################################################################################
    Dim objQueued As Object

    Try
      ' A linear scan of the queue, run for every field on every pass.
      For Each objQueued In objSeqQueue
        If objQueued.ToString = strName Then
          Return True
        End If
      Next objQueued

      Return False
    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
    End Try
  End Function

  Private Function TestDependentField(ByVal strText As String) As String()
    Dim strPieces() As String
    Dim strPiece As String
    Dim strRefs() As String

    Try
      strPieces = Split(strText, "%FD")
      For Each strPiece In strPieces
        ' Only text after a "%FD" marker can name a field, so the first split piece is skipped. A
        ' piece counts only if it starts with "(" and has ")" after at least one character. For
        ' example, "x%FD(Name)y%FD(Id)" splits into "x", "(Name)y" and "(Id)" and yields Name,
        ' then Id.
        If strPiece IsNot strPieces(0) AndAlso Mid(strPiece, 1, 1) = "(" AndAlso _
                  strPiece.IndexOf(")", 2) > 0 Then
          If strRefs Is Nothing Then
            ReDim Preserve strRefs(0)
          Else
            ReDim Preserve strRefs(UBound(strRefs) + 1)
          End If
          ' Mid is 1-based, so this starts after "(" and takes the characters up to ")". In
          ' "(Name)y" the ")" is at index 5, so the length is 4, giving "Name".
          strRefs(UBound(strRefs)) = Mid(strPiece, 2, strPiece.IndexOf(")", 2) - 1)
        End If
      Next
      Return strRefs
    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
    End Try
  End Function

  ''' <summary>
  ''' Collects the references from every string in order. Duplicates are kept.
  ''' </summary>
  Private Function TestDependentField(ByVal strTexts() As String) As String()
    Dim strAllRefs() As String
    Dim strRefs() As String
    Dim strText As String
    Dim strRef As String
    Try
      For Each strText In strTexts
        strRefs = TestDependentField(strText)
        If strRefs Is Nothing = False Then
          For Each strRef In strRefs
            If strAllRefs Is Nothing Then
              ReDim Preserve strAllRefs(0)
            Else
              ReDim Preserve strAllRefs(UBound(strAllRefs) + 1)
            End If
            strAllRefs(UBound(strAllRefs)) = strRef
          Next
        End If
      Next
      Return strAllRefs
    Catch ex As Exception
      Dim tferr As New TFError(False)
      tferr.HandleError(ex)
    End Try
  End Function
#End Region

End Class
