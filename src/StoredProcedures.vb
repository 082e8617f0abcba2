Imports System.IO
Imports System.Data.SqlClient

Public Class JSStoredProcedures
    Inherits CollectionBase

    Public Event GenProgress(ByVal sender As Object, ByVal e As JSProgressEventArgs)
    Private m_objMyDB As JSDatabase

    Default Public Property Item(ByVal index As Integer) As JSStoredProcedure

        Get
            Return CType(List(index), JSStoredProcedure)
        End Get
        Set(ByVal Value As JSStoredProcedure)
            List(index) = Value
        End Set

    End Property

    Public Sub New(ByVal objDB As JSDatabase)
        m_objMyDB = objDB
    End Sub

    Public Sub HandleGenProgress(ByVal sender As Object, ByVal e As JSProgressEventArgs)
        RaiseEvent GenProgress(sender, e)
    End Sub

    Public Function Add(ByVal value As JSStoredProcedure) As Integer

        Try
            ' The collection re-raises each added procedure's GenProgress, so a listener on the
            ' collection hears about every procedure. Only Add wires this; Insert and the indexer
            ' do not.
            AddHandler value.GenProgress, AddressOf Me.HandleGenProgress
            Return (List.Add(value))
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    Public Function IndexOf(ByVal value As JSStoredProcedure) As Integer

        Return (List.IndexOf(value))

    End Function

    ' Find a Stored Procedure given the ProcName
    Public Function ItemByName(ByVal strName As String) As JSStoredProcedure


        Try
            Dim objStoreProc As JSStoredProcedure
            For Each objStoreProc In List
                ' The first procedure with a matching name is returned. If none matches, the
                ' function ends without a Return and gives Nothing.
                If objStoreProc.ProcName = strName Then
                    Return objStoreProc
                End If
            Next
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As JSStoredProcedure)

        Try
            List.Insert(index, value)
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    Public Sub Remove(ByVal value As JSStoredProcedure)

        Try
            List.Remove(value)
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    Public Function Contains(ByVal value As JSStoredProcedure) As Boolean

        Try
            Return (List.Contains(value))
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    Public Sub Write(ByVal objWrite As StreamWriter)

        Dim objStoredProc As JSStoredProcedure

        Try
            For Each objStoredProc In Me
                objStoredProc.Write(objWrite)
            Next
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads intTableCount procedure records. Each record is one header line followed by its
    ''' parameter lines. A procedure named in the profile but absent from this collection is
    ''' reported as a discrepancy and its lines are skipped. Procedures in the collection but not in
    ''' the profile keep their current settings.
    ''' </summary>
    Public Sub Read(ByVal objRead As StreamReader, ByVal intTableCount As Integer)

        Dim objStoredProc As JSStoredProcedure
        Dim strInput As String
        Dim i As Integer
        Dim j As Integer
        Dim strJunk As String

        Try
            For i = 1 To intTableCount
                strInput = objRead.ReadLine
                ' ItemByName returns Nothing when no procedure has that name, which sends the
                ' record to the discrepancy branch.
                objStoredProc = ItemByName(JSSettings.ReadSettingFromSettingString(strInput, "ProcName", ""))
                If Not objStoredProc Is Nothing Then
                    ' Gen is applied before the run counts on purpose. Turning Gen off zeroes both
                    ' counts, so if the counts were set first, a profile with Generate=False would
                    ' have its stored counts overwritten.
                    objStoredProc.Gen = JS_CBool(JSSettings.ReadSettingFromSettingString(strInput, "Generate", ""))
                    objStoredProc.MinRunCount = JSSettings.ReadSettingFromSettingString(strInput, "MinRunCount", "")
                    objStoredProc.MaxRunCount = JSSettings.ReadSettingFromSettingString(strInput, "MaxRunCount", "")
                    objStoredProc.LoadStatus = enumLoadStatus.lsRead
                    objStoredProc.Parameters.Read(objRead, JS_CInt(JSSettings.ReadSettingFromSettingString(strInput, "ParameterCount", "")))
                Else
                    'Write the following to the discrepancy file
                    'If the fields are in a profile, but not in the database, do not attempt to read them
                    For j = 1 To JS_CInt(JSSettings.ReadSettingFromSettingString(strInput, "ParameterCount", ""))
                        ' These lines must be read even though they are discarded: each profile
                        ' header is followed by exactly ParameterCount parameter lines, and
                        ' skipping fewer would make the next header read land on a parameter line.
                        strJunk = objRead.ReadLine()
                    Next
                    m_objMyDB.AddDiscrepancyLine("Stored Procedure <b>" & JSSettings.ReadSettingFromSettingString(strInput, "ProcName", "") & "</b> was in the profile but does not exist in the database anymore.")
                End If
            Next
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)

    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)

    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)

    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)

        Try
            ' This is an exact type match, so a class derived from JSStoredProcedure fails this
            ' check.
            If value.GetType IsNot System.Type.GetType("JumpStart.JSStoredProcedure") Then
                Throw New ArgumentException("Value must be typed 'JSStoredProcedure'.", "value")
            End If
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

End Class

#Region "JSStoredProcedure Class"

Public Class JSStoredProcedure

    Public Event GenProgress(ByVal sender As Object, ByVal e As JSProgressEventArgs)
    Private m_objParameters As JSParameters
    Private m_strProcName As String
    Private m_objMyDB As JSDatabase
    Private m_bolGen As Boolean
    Private m_lngMinRunCount As Long
    Private m_lngMaxRunCount As Long
    ''' <summary>
    ''' Every procedure starts as lsNotRead until a profile read changes it.
    ''' </summary>
    Private m_LoadStatus As Integer = enumLoadStatus.lsNotRead

    ''' <summary>
    ''' Name of the stored procedure.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ProcName() As String

        Get
            Return m_strProcName
        End Get

    End Property

    ''' <summary>
    ''' Parameters of the stored procedure.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Parameters() As JSParameters

        Get
            Return Me.m_objParameters
        End Get

    End Property

    ''' <summary>
    ''' User setting: Generate or not (boolean).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property [Gen]() As Boolean

        Get
            Return m_bolGen
        End Get

        Set(ByVal Value As Boolean)

            If Value <> m_bolGen Then

                m_bolGen = Value

                ' Turning generation off also zeroes both run counts, and each of those setters
                ' marks the data as changed too. Turning it back on leaves the counts at 0.
                If Not m_bolGen Then
                    Me.MinRunCount = "0"
                    Me.MaxRunCount = "0"
                End If

                m_objMyDB.DataChangedW = True

            End If

        End Set

    End Property

    ''' <summary>
    ''' User setting: Minimum times to execute the stored procedure.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MinRunCount() As String

        Get
            Return m_lngMinRunCount.ToString
        End Get

        Set(ByVal Value As String)

            ' The comparison is on text, so "007" differs from the stored "7". The value is then
            ' reparsed, stays 7, and DataChangedW is still set. Text that IsNumeric rejects,
            ' including "", stores 0. CLng rounds fractions to even, so "2.5" stores 2 and "3.5"
            ' stores 4, and a number beyond the Long range throws OverflowException.
            If Value <> m_lngMinRunCount.ToString Then

                If IsNumeric(Value) Then
                    m_lngMinRunCount = CLng(Value)
                Else
                    m_lngMinRunCount = 0
                End If

                m_objMyDB.DataChangedW = True

            End If

        End Set

    End Property

    ''' <summary>
    ''' User setting: Maximum times to execute the stored procedure.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaxRunCount() As String

        Get
            Return m_lngMaxRunCount.ToString
        End Get

        Set(ByVal Value As String)

            ' Same parsing rules as MinRunCount: non-numeric text stores 0, fractions round to
            ' even, and the comparison is on text. Nothing here keeps MaxRunCount at or above
            ' MinRunCount.
            If Value <> m_lngMaxRunCount.ToString Then

                If IsNumeric(Value) Then
                    m_lngMaxRunCount = CLng(Value)
                Else
                    m_lngMaxRunCount = 0
                End If

                m_objMyDB.DataChangedW = True

            End If

        End Set

    End Property

    ''' <summary>
    ''' Whether the stored procedure was loaded from a profile.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LoadStatus() As Integer
        Get
            Return Me.m_LoadStatus
        End Get
        Set(ByVal Value As Integer)
            ' Only lsNotRead and lsRead are stored; any other value leaves the status unchanged
            ' without error.
            If Value = enumLoadStatus.lsNotRead Or Value = enumLoadStatus.lsRead Then
                Me.m_LoadStatus = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used to load the class from a profile.
    ''' </summary>
    ''' <param name="objDB"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objDB As JSDatabase)

        ' The profile constructor leaves ProcName as Nothing and starts with an empty parameter
        ' collection.
        m_objMyDB = objDB
        m_objParameters = New JSParameters(m_objMyDB, Me)

    End Sub

    ''' <summary>
    ''' Used to load the class from a database.
    ''' </summary>
    ''' <param name="objConn"></param>
    ''' <param name="strProcName"></param>
    ''' <param name="objDB"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objConn As SqlConnection, _
        ByVal strProcName As String, _
        ByVal objDB As JSDatabase)

        Dim objParam As JSParameter
        Dim j As Integer
        Dim objDA As SqlDataAdapter
        Dim objTable As DataTable
        Dim strName As String
        Dim strType As String
        Dim intPrecision As Integer
        Dim intScale As Integer
        Dim lngLength As Long

        ' Any failure is handled here rather than thrown, so the object is still created, holding
        ' only the parameters added before the failure.
        Try

            m_objMyDB = objDB
            m_objParameters = New JSParameters(m_objMyDB, Me)

            '********************************************JSDatabase Change**********************************************
            'Checking to ensure that the passed connection object is open
            If objConn.State <> ConnectionState.Open Then
                Throw New Exception("Connection state is " & JSUtilities.GetConnectionState(objConn.State) & ". " & _
                            " Connection must be open before reading database contents.")
            End If

            m_strProcName = strProcName
            objTable = New DataTable
            ' The column names read below (ParamName, Precision, Scale, Length, Type) must match
            ' what GetParametersQuery selects.
            objDA = New SqlDataAdapter(JSSupportDB.GetParametersQuery(m_strProcName), objConn)
            objDA.Fill(objTable)

            For j = 0 To objTable.Rows.Count - 1
                strName = objTable.Rows(j)("ParamName").ToString
                intPrecision = TFProcessNull.GetInt16(objTable.Rows(j)("Precision"))
                intScale = TFProcessNull.GetInt16(objTable.Rows(j)("Scale"))
                lngLength = TFProcessNull.GetInt32(objTable.Rows(j)("Length"))
                ' The type is compared in lower case. TypeName below keeps the text exactly as the
                ' query returned it.
                strType = LCase(objTable.Rows(j)("Type").ToString)
                ' sysname parameters are skipped, as JSTable skips sysname columns.
                If strType = "sysname" Then Continue For

                If strType = "bit" Then

                    objParam = New JSParameter_Boolean(strName, m_objMyDB)

                ElseIf strType = "datetime" _
                OrElse strType = "smalldatetime" Then

                    objParam = New JSParameter_Date(strName, m_objMyDB)

                ElseIf strType = "decimal" _
                OrElse strType = "float" _
                OrElse strType = "numeric" _
                OrElse strType = "real" _
                OrElse strType = "money" _
                OrElse strType = "smallmoney" Then

                    objParam = New JSParameter_Float(strName, intPrecision, intScale, m_objMyDB)

                ElseIf strType = "bigint" _
                OrElse strType = "int" _
                OrElse strType = "smallint" _
                OrElse strType = "tinyint" Then

                    objParam = New JSParameter_Integer(strName, m_objMyDB)

                ElseIf strType = "char" _
                OrElse strType = "nchar" _
                OrElse strType = "ntext" _
                OrElse strType = "nvarchar" _
                OrElse strType = "text" _
                OrElse strType = "varchar" Then

                    objParam = New JSParameter_String(strName, lngLength, m_objMyDB)

                ElseIf strType <> "sysname" Then

                    objParam = New JSParameter_Unsupported(strName, m_objMyDB)

                End If

                objParam.TypeName = objTable.Rows(j)("Type").ToString
                objParam.Ordinal = TFProcessNull.GetInt32(objTable.Rows(j)("Ord"))

                m_objParameters.Add(objParam)

            Next
            '********************************************JSDatabase Change**********************************************

        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the class to a profile.
    ''' </summary>
    ''' <param name="objWrite"></param>
    ''' <remarks></remarks>
    Public Sub Write(ByVal objWrite As StreamWriter)

        Dim strSettings As String

        Try
            ' The line has the form
            ' RecordType=Proc&ProcName=X&ParameterCount=N&Generate=True&MinRunCount=1&MaxRunCount=5,
            ' followed by N parameter lines. Read depends on ParameterCount to know how many lines
            ' belong to this procedure, so a procedure with 2 parameters writes 3 lines in all.
            strSettings = strSettings + "RecordType=Proc"
            strSettings = strSettings + "&ProcName=" + m_strProcName
            strSettings = strSettings + "&ParameterCount=" + m_objParameters.Count.ToString
            strSettings = strSettings + "&Generate=" + m_bolGen.ToString
            strSettings = strSettings + "&MinRunCount=" + m_lngMinRunCount.ToString
            strSettings = strSettings + "&MaxRunCount=" + m_lngMaxRunCount.ToString

            objWrite.WriteLine(strSettings)

            m_objParameters.Write(objWrite)
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads class information from a profile.
    ''' </summary>
    ''' <param name="objRead"></param>
    ''' <remarks></remarks>
    Public Sub Read(ByVal objRead As StreamReader)

    End Sub

    ''' <summary>
    ''' Generates calls to the stored procedure.
    ''' </summary>
    ''' <param name="objDBConn"></param>
    ''' <remarks></remarks>
    Public Sub Generate(ByVal objDBConn As SqlConnection)

        Dim objParameter As JSParameter
        Dim cmdCommand As SqlCommand
        Dim i As Integer
        Dim p As SqlParameter
        Dim intUpdateFrequency As Integer
        Dim intCall As Integer
        Dim strFillType As String
        Dim obParam As JSParameter

        Try

            intUpdateFrequency = JSSettings.SPGenUpdateFrequency

            UpdateProgress("Generating Stored Procedure Calls")

            'Reset the parameters
            For Each objParameter In Parameters
                objParameter.Reset(objDBConn)
            Next

            ' The stored counts are Long, but CInt throws OverflowException when one is outside
            ' the Int32 range. That exception is caught below and aborts generation for this
            ' procedure.
            i = JSRandoms.rnd(CInt(MinRunCount), CInt(MaxRunCount))

            ' Unregistered use is limited to at most 1000 calls per procedure, whatever
            ' MaxRunCount says.
            If JSSettings.Registered = False Then
                i = Math.Min(i, 1000)
            End If

            cmdCommand = New SqlCommand

            With cmdCommand
                .Connection = objDBConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = ProcName
            End With

            UpdateProgress("Setting Up Parameters")

            For Each obParam In Parameters

                ' Parameters left at ftDefault are never added to the command, so SQL Server
                ' applies the procedure's own default. The call loop uses the same test, and the
                ' two must stay in step: looking up a parameter by name fails if it was not added
                ' here.
                If obParam.GenType <> JSParameter.enumFillTypes.ftDefault Then

                    p = New SqlParameter
                    p.ParameterName = obParam.ParameterName
                    p.SqlDbType = obParam.SQLDbType

                    ' TypeName gives the short runtime class name, so these comparisons match only
                    ' the exact classes named. A subclass of JSParameter_Float, for instance,
                    ' would fall through to no size or precision setting.
                    strFillType = TypeName(obParam)

                    If strFillType = "JSParameter_Float" Then
                        ' Precision is capped at 38, the largest precision SQL Server allows for
                        ' decimal and numeric. CByte throws if the stored precision is above 255.
                        p.Precision = Math.Min(CByte(38), CByte(CType(obParam, JSParameter_Float).Precision))
                        p.Scale = CType(obParam, JSParameter_Float).Scale
                    ElseIf strFillType = "JSParameter_String" Then
                        p.Size = CType(obParam, JSParameter_String).MaxLength
                    End If

                    cmdCommand.Parameters.Add(p)

                End If

            Next

            UpdateProgress("Generating Calls")

            For intCall = 1 To i

                For Each objParameter In Parameters

                    If objParameter.GenType <> JSParameter.enumFillTypes.ftDefault Then

                        strFillType = TypeName(objParameter)

                        If strFillType = "JSParameter_Float" Then
                            cmdCommand.Parameters(objParameter.ParameterName).Value = CType(objParameter.Generate(objDBConn), Decimal)
                        ElseIf strFillType = "JSParameter_String" Then
                            cmdCommand.Parameters(objParameter.ParameterName).Value = objParameter.Generate(objDBConn)
                        ElseIf strFillType = "JSParameter_Integer" Then
                            cmdCommand.Parameters(objParameter.ParameterName).Value = CInt(objParameter.Generate(objDBConn))
                        ElseIf strFillType = "JSParameter_Boolean" Then
                            cmdCommand.Parameters(objParameter.ParameterName).Value = CType(objParameter.Generate(objDBConn), Boolean)
                        ElseIf strFillType = "JSParameter_Date" Then
                            cmdCommand.Parameters(objParameter.ParameterName).Value = CDate(objParameter.Generate(objDBConn))
                        Else
                            cmdCommand.Parameters(objParameter.ParameterName).Value = objParameter.Generate(objDBConn)
                        End If

                    End If

                Next

                cmdCommand.ExecuteNonQuery()

                ' DoEvents lets the form process input between calls, which is how AbortGen can
                ' become True while this loop runs. The flag is checked after every call, and Exit
                ' Sub on abort skips any final progress message.
                Application.DoEvents()

                If m_objMyDB.AbortGen Then Exit Sub

                ' With an SPGenUpdateFrequency of 100 and 250 calls, progress is raised at calls 100
                ' and 200 only, and the final count of 250 is not reported. A frequency of zero
                ' makes Mod throw DivideByZeroException, which the handler below turns into an
                ' aborted run.
                If intCall Mod intUpdateFrequency = 0 Then
                    UpdateProgress(intCall, i)
                End If

            Next

        Catch ex As Exception
            ' Setting AbortGen here raises the same flag the call loop checks, so anything else
            ' reading m_objMyDB.AbortGen also sees that this run failed.
            m_objMyDB.AbortGen = True
            Dim terror As New TFError(False)
            terror.HandleError(ex)
            UpdateProgress("Generation Aborted with Errors.  See Log for more information.")
        End Try

    End Sub

    Private Sub UpdateProgress(ByVal intCount As Integer, ByVal intTotalRecs As Integer)

        Try
            Dim ea As New JSProgressEventArgs
            ' The counted overload fills RecOn and RecOf, while the message-only overload blanks
            ' them. Listeners can use that to tell a count from a status text.
            ea.Message = "Generating Stored Procedure Calls"
            ea.Entity = ProcName
            ea.RecOn = intCount.ToString
            ea.RecOf = intTotalRecs.ToString
            RaiseEvent GenProgress(Me, ea)
            ' DoEvents lets the form repaint the progress before generation continues.
            Application.DoEvents()

        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    Private Sub UpdateProgress(ByVal strMessage As String)

        Try

            Dim ea As New JSProgressEventArgs
            ea.Entity = ProcName
            ea.RecOn = ""
            ea.RecOf = ""
            ea.Message = strMessage
            RaiseEvent GenProgress(Me, ea)
            Application.DoEvents()

        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

End Class

#End Region

#Region "JSParameters Class"

Public Class JSParameters
    Inherits CollectionBase

    Friend m_objMyDB As JSDatabase
    Friend m_objMyProc As JSStoredProcedure

    Default Public Property Item(ByVal index As Integer) As JSParameter

        Get
            Return CType(List(index), JSParameter)
        End Get
        Set(ByVal Value As JSParameter)
            List(index) = Value
        End Set

    End Property

    ''' <summary>
    ''' Initializes a new instance of the JSParameters class
    ''' </summary>
    ''' <param name="objDB">The JSDatabase object associated with the JSParamaters object being created</param>
    ''' <param name="objMyProc">The JSStoredProcedure object associated with the JSTParameters object being created</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objDB As JSDatabase, _
                   ByVal objMyProc As JSStoredProcedure)

        m_objMyDB = objDB
        m_objMyProc = objMyProc

    End Sub

    ''' <summary>
    ''' Provides default behavior for the collection item of the JSParameters class
    ''' </summary>
    ''' <param name="strName">The name of the JSParameter object to return from the collection</param>
    ''' <returns>The JSParameter object from the collection whose name matches the strName passed</returns>
    ''' <remarks></remarks>
    Public Function ItemByName(ByVal strName As String) As JSParameter

        Try
            Dim objParameter As JSParameter
            For Each objParameter In List
                ' The first parameter with a matching name is returned. If none matches, the
                ' result is Nothing.
                If objParameter.ParameterName = strName Then
                    Return objParameter
                End If
            Next
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    ''' <summary>
    ''' Adds a JSParameter (or derived class) object to the collection
    ''' </summary>
    ''' <param name="value">The JSParameter object to be added to the collection</param>
    ''' <returns>The index of the JSParameter object added to the collection</returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal value As JSParameter) As Integer

        Try
            Return (List.Add(value))
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    ''' <summary>
    ''' The index of a specific JSParameter object within the collection
    ''' </summary>
    ''' <param name="value">The JSParameter to find the index of within the collection</param>
    ''' <returns>The index within the collection of the JSParameter object which was passed</returns>
    ''' <remarks></remarks>
    Public Function IndexOf(ByVal value As JSParameter) As Integer

        Try
            Return (List.IndexOf(value))
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a JSParameter object into the collection at the specified index
    ''' </summary>
    ''' <param name="index">The location in the collection to insert the object</param>
    ''' <param name="value">The JSParameter object to be inserted into the collection</param>
    ''' <remarks></remarks>
    Public Sub Insert(ByVal index As Integer, ByVal value As JSParameter)

        Try
            List.Insert(index, value)
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes a JSParameter object from the collection
    ''' </summary>
    ''' <param name="value">The JSParameter object to be removed from the collection</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal value As JSParameter)

        Try
            List.Remove(value)
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks whether the collection contains a specific JSParameter object
    ''' </summary>
    ''' <param name="value">The JSParameter object to be found in the collection</param>
    ''' <returns>True/False, whether or not the collection contains the JSParameter object</returns>
    ''' <remarks></remarks>
    Public Function Contains(ByVal value As JSParameter) As Boolean

        Try
            Return (List.Contains(value))
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Function

    ''' <summary>
    ''' Writes the JSParameters collection of JSParameter objects
    ''' </summary>
    ''' <param name="objWrite">The StreamWriter object through which the content will be written</param>
    ''' <remarks></remarks>
    Public Sub Write(ByVal objWrite As StreamWriter)

        Dim objParameter As JSParameter

        Try
            For Each objParameter In Me
                objParameter.Write(objWrite)
            Next
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the content for the collection of JSParameter objects
    ''' </summary>
    ''' <param name="objRead">The StreamReader object through which the content will be read</param>
    ''' <param name="intFieldCount">The expected quantity of JSParamter objects to be read from the stream</param>
    ''' <remarks></remarks>
    Public Sub Read(ByVal objRead As StreamReader, _
                    ByVal intFieldCount As Integer)

        Dim objParameter As JSParameter
        Dim strInput As String
        Dim j As Integer

        Try
            ' Exactly intFieldCount lines are consumed, one per parameter, whether or not the name
            ' is found. This keeps the stream aligned for the caller's next header line.
            ' Parameters in the database but not in the profile keep their current settings.
            For j = 1 To intFieldCount
                strInput = objRead.ReadLine
                objParameter = ItemByName(JSSettings.ReadSettingFromSettingString(strInput, "ParameterName", ""))
                If Not objParameter Is Nothing Then
                    objParameter.Read(strInput)
                Else 'Non-existant object
                    m_objMyDB.AddDiscrepancyLine("Parameter <b>" & JSSettings.ReadSettingFromSettingString(strInput, "ParameterName", "") & "</b> of Procedure <b>" & m_objMyProc.ProcName & "</b> was in the profile but does not exist in the database anymore.")
                End If
            Next
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)

    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)

    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)

    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)

        Try
            ' Matching is by exact type, so a new JSParameter subclass must be added to this list.
            ' Otherwise the Throw at the end rejects it.
            If value.GetType Is System.Type.GetType("JumpStart.JSParameter") Then
                Exit Sub
            ElseIf value.GetType Is System.Type.GetType("JumpStart.JSParameter_Boolean") Then
                Exit Sub
            ElseIf value.GetType Is System.Type.GetType("JumpStart.JSParameter_Date") Then
                Exit Sub
            ElseIf value.GetType Is System.Type.GetType("JumpStart.JSParameter_Float") Then
                Exit Sub
            ElseIf value.GetType Is System.Type.GetType("JumpStart.JSParameter_Integer") Then
                Exit Sub
            ElseIf value.GetType Is System.Type.GetType("JumpStart.JSParameter_String") Then
                Exit Sub
            ElseIf value.GetType Is System.Type.GetType("JumpStart.JSParameter_Unsupported") Then
                Exit Sub
            End If
        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

        Throw New ArgumentException("Value must be a type of JSParameter.", "value")

    End Sub

End Class

#End Region

#Region "JSParameter Classes"

Public Class JSParameter_Unsupported
    Inherits JSParameter

    Public Sub New(ByVal strName As String, _
                   ByVal objDB As JSDatabase)

        MyBase.New(strName, objDB)

    End Sub

    ''' <summary>
    ''' Writes the JSParameter_Unsuppoted object to a profile
    ''' </summary>
    ''' <param name="objWrite">The established StreamWriter object through which the information will be written to the profile</param>
    ''' <remarks></remarks>
    Public Overrides Sub Write(ByVal objWrite As System.IO.StreamWriter)

        Dim strSettings As String

        Try

            strSettings += "RecordType=Parameter"
            strSettings = strSettings + "&ParameterName=" + ParameterName
            strSettings = strSettings + "&DataType=" + "Unsupported"

            objWrite.WriteLine(strSettings)

        Catch ex As Exception
            Dim terror As New TFError(False)
            terror.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads information about the JSParameter_Unsupported object from the profile
    ''' </summary>
    ''' <param name="strInput">The string of text to be translated into information about the JSParameter_Unsupported object.  This string 
    ''' is the line of text read from the profile.</param>
    ''' <remarks></remarks>
    Public Overrides Sub Read(ByVal strInput As String)

        ' A type mismatch marks the parameter lsConflict and records both type descriptions.
        ' Otherwise it is marked lsRead. No other settings are taken from the line.
        If JSSettings.ReadSettingFromSettingString(strInput, "DataType", "") _
        <> "Unsupported" Then

            LoadStatus = enumLoadStatus.lsConflict
            LoadStatusDetails = "Database defines parameter as an Unsupported type, Profile defines parameter as " & JSSettings.ReadSettingFromSettingString(strInput, "DataType", "")

        Else

            LoadStatus = enumLoadStatus.lsRead

        End If

    End Sub

    ''' <summary>
    ''' Generates values for the JSParameter_Unsupported object
    ''' </summary>
    ''' <param name="m_objDBConn">The established SqlConnection object through which information is passed to and from the database</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String

    End Function

    ''' <summary>
    ''' Resets the information for the JSParameter_Unsupported object to regenerate the test data
    ''' </summary>
    ''' <param name="objDBConn">The established SqlConnection object through which information is passed to and from the database</param>
    ''' <remarks></remarks>
    Public Overrides Sub Reset(ByVal objDBConn As System.Data.SqlClient.SqlConnection)

        ' A lookup is built only for ftFieldSelect, using m_strFieldSelectValue against this
        ' connection. Other fill types keep their current state.
        If m_intGenType = enumFillTypes.ftFieldSelect Then

            m_strLookUpClass = New JSLookupValues(m_strFieldSelectValue, objDBConn)

        End If

    End Sub

End Class

#End Region
