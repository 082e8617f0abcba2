' Loads the schema of a SQL Server database into table and stored-procedure collections and
' records the order in which they are generated. It saves and restores that state as a text
' profile and drives generation against the open connection. A constructor or Open supplies the
' connection; ReadDatabase then fills the collections, keys, column descriptions and foreign-key
' links through queries built by JSSupportDB. The table and procedure order arrays are built as
' items are read and can be rearranged with SetTableGenOrder and SetProcGenOrder, and WriteProfile
' and ReadProfile persist them alongside per-item settings. Generate deletes old rows in reverse
' order, then runs each selected table and procedure in forward order, re-raising their
' GenProgress events to the caller.
Imports System.Data.SqlClient

Public Class JSDatabase

    ''' <summary>
    ''' Raised directly for the deletion messages in Generate, and re-raised unchanged for progress
    ''' reported by the table and procedure collections, which keeps the original sender.
    ''' </summary>
    Public Event GenProgress(ByVal sender As Object, _
                                      ByVal e As JumpStart.JSProgressEventArgs)
    ''' <summary>
    ''' Declared WithEvents so the two handlers at the end of the class can forward each
    ''' collection's GenProgress event.
    ''' </summary>
    Private WithEvents m_objTables As JSTables
    Private WithEvents m_objProcs As JSStoredProcedures
    Private m_strConnectionString As String
    ''' <summary>
    ''' Starts as an empty connection; the SqlConnection constructor replaces it with the caller's
    ''' object, while Open reuses this instance by assigning its connection string.
    ''' </summary>
    Private m_objDBConn As New SqlConnection
    Private m_strDBName As String
    ''' <summary>
    ''' Reflects whether the last Open attempt succeeded; callers such as ReadProfile test it
    ''' because Open swallows connection failures.
    ''' </summary>
    Private m_bolOpen As Boolean = False
    Private m_strClassName As String = "JSDatabase"
    ''' <summary>
    ''' Set whenever a name is added to either generation order or an order is replaced, and cleared
    ''' only after a profile is written or read in full.
    ''' </summary>
    Private m_bolDataChanged As Boolean = False
    ''' <summary>
    ''' Zero-based array of table names in fill order; it stays Nothing until the first name is
    ''' added.
    ''' </summary>
    Private m_strTableGenOrder() As String
    Private m_strProcGenOrder() As String
    ''' <summary>
    ''' Generate checks this after each table, so setting it from a progress handler stops the run
    ''' once the current table finishes.
    ''' </summary>
    Private bolAbortGeneration As Boolean
    ''' <summary>
    ''' Replaced with a new instance at the start of each Generate call, so StringGenerator returns
    ''' Nothing before the first run.
    ''' </summary>
    Private objStringGenerator As StringSystemTypes
    ''' <summary>
    ''' Grows through AddDiscrepancyLine; nothing in this class clears it.
    ''' </summary>
    Private m_strDiscrepancies As String = ""
    ''' <summary>
    ''' Keeps this placeholder until a profile is written or read successfully.
    ''' </summary>
    Private m_strBaseFileName As String = "New File"
    '-------------------------------------------------------------
    '	Property: StringGenerator
    '    Date: 10/27/2000
    '-------------------------------------------------------------
    Public ReadOnly Property StringGenerator() As StringSystemTypes
        Get
            Return objStringGenerator
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: AbortGen
    '    Date: 06/06/2000
    '-------------------------------------------------------------
    Public Property AbortGen() As Boolean
        Get
            Return bolAbortGeneration
        End Get
        Set(ByVal Value As Boolean)
            bolAbortGeneration = Value
        End Set
    End Property

    Public Sub New()
        Try
            ' Both collections receive this object so they can refer back to it, and they must
            ' exist before any constructor overload calls ReadDatabase.
            m_objTables = New JSTables(Me)
            m_objProcs = New JSStoredProcedures(Me)
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub
    Public Sub New(ByVal strConnString As String)
        ' Runs the parameterless constructor first so the collections exist before Open and
        ' ReadDatabase fill them.
        Me.New()
        Try
            ConnectionString = strConnString
            ' Open does not throw for an unreachable server, so it is ReadDatabase's open-state
            ' check that raises the error here, and this Catch passes it to TFError instead of
            ' failing construction.
            Me.Open()
            Me.ReadDatabase()
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try


    End Sub
    Public Sub New(ByVal objConn As SqlConnection)
        Me.New()
        ' Adopts the caller's connection in its current state; it is not opened here.
        m_objDBConn = objConn
        m_strConnectionString = objConn.ConnectionString
        m_bolOpen = (objConn.State = ConnectionState.Open)
        ' Not inside a Try, so if the passed connection is closed the exception from
        ' ReadDatabase's state check reaches the caller of New.
        ReadDatabase()
    End Sub
    '-------------------------------------------------------------
    '	Property: ConnectionString
    '    Date: 06/01/2000
    '-------------------------------------------------------------
    Public Property ConnectionString() As String
        Get
            Return m_strConnectionString
        End Get
        Set(ByVal Value As String)
            m_strConnectionString = Value
        End Set
    End Property
    '-------------------------------------------------------------
    '	Property: Tables
    '    Date: 06/01/2000
    '-------------------------------------------------------------
    Public ReadOnly Property Tables() As JSTables
        Get
            Tables = m_objTables
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: Procedures
    '    Date: 06/07/2000
    '-------------------------------------------------------------
    Public ReadOnly Property Procedures() As JSStoredProcedures
        Get
            Procedures = m_objProcs
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: DBName
    '    Date: 06/01/2000
    '-------------------------------------------------------------
    Public ReadOnly Property DBName() As String
        Get
            DBName = m_strDBName
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: IsOpen
    '    Date: 06/06/2000
    '-------------------------------------------------------------
    Public ReadOnly Property IsOpen() As Boolean
        Get
            IsOpen = m_bolOpen
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: DataChanged
    '    Date: 06/06/2000
    '-------------------------------------------------------------
    Public ReadOnly Property DataChanged() As Boolean
        Get
            Return m_bolDataChanged
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: DataChangedW
    '    Date: 06/09/2000
    '-------------------------------------------------------------
    Friend WriteOnly Property DataChangedW() As Boolean
        Set(ByVal Value As Boolean)
            ' Lets other types in the same assembly set or clear the changed flag, which outside
            ' callers can only read through DataChanged.
            m_bolDataChanged = Value
        End Set
    End Property
    '-------------------------------------------------------------
    '	Property: Discrepancies
    '    Date: 06/27/2000
    '-------------------------------------------------------------
    Public ReadOnly Property Discrepancies() As String
        Get
            Return m_strDiscrepancies
        End Get
    End Property
    '-------------------------------------------------------------
    '	Property: BaseFileName
    '    Date: 06/15/2000
    '-------------------------------------------------------------
    Public ReadOnly Property BaseFileName() As String
        Get
            Return m_strBaseFileName
        End Get
    End Property
    '-------------------------------------------------------------
    '	Method: Open
    '    Date: 06/01/2000
    '-------------------------------------------------------------
    Public Sub Open()

        ' An empty string is the one case Open reports by throwing; any other failure only leaves
        ' IsOpen False.
        If m_strConnectionString = "" Then
            Throw New Exception("Set connection string before opening Database object.")
        End If
        Try
            ' Copies the stored string into the existing connection object, so every adapter and
            ' command later built on m_objDBConn uses it.
            m_objDBConn.ConnectionString = m_strConnectionString
            m_objDBConn.Open()
            m_bolOpen = True
        Catch exc As Exception
            ' The exception is discarded; callers learn of the failure only through IsOpen or
            ' through ReadDatabase's state check.
            m_bolOpen = False
        End Try
    End Sub
    '-------------------------------------------------------------
    '	Method: Open
    '    Date: 06/10/2000
    '-------------------------------------------------------------
    Public Sub Open(ByVal strConnString As String)
        m_strConnectionString = strConnString
        Open()
        ' Called without checking IsOpen, so a failed connection surfaces as the exception from
        ' ReadDatabase's state check.
        ReadDatabase()
    End Sub
    '-------------------------------------------------------------
    '	Method: ReadDatabase
    '    Date: 06/01/2000
    '-------------------------------------------------------------
    Private Sub ReadDatabase()
        Dim objDataAdapter As SqlDataAdapter
        Dim objTable As DataTable
        Dim i As Integer
        Dim j As Integer
        Dim strFieldName As String
        Dim strKeyName As String
        Dim strTable As String


        ' This check sits before the Try, so its exception goes to the caller rather than to
        ' TFError.
        If Not m_objDBConn.State = ConnectionState.Open Then
            Throw New Exception("Connection state is " & _
                                JSUtilities.GetConnectionState(m_objDBConn.State) & _
                                ".  Connection must be open before reading database contents.")
        End If
        ' Cleared so that a database with no table rows leaves DBName empty.
        m_strDBName = ""
        Try
            objTable = New DataTable
            objDataAdapter = New SqlDataAdapter(JSSupportDB.GetTablesQuery(), m_objDBConn)
            objDataAdapter.Fill(objTable)
            For i = 0 To objTable.Rows.Count - 1
                m_objTables.Add(New JSTable(m_objDBConn, _
                                            objTable.Rows(i).Item("TableName").ToString, _
                                            Me))
                ' Overwritten on every row, so DBName ends up as the value from the last table
                ' row.
                m_strDBName = objTable.Rows(i).Item("DatabaseName").ToString
                ' Runs after the Add because AddToTableGenOrder ignores names not already in
                ' Tables; the initial fill order is therefore the row order of the tables query.
                AddToTableGenOrder(objTable.Rows(i).Item("TableName").ToString)
            Next
            objTable = New DataTable
            objDataAdapter = New SqlDataAdapter(JSSupportDB.GetStoredProcsQuery(), m_objDBConn)
            objDataAdapter.Fill(objTable)
            For i = 0 To objTable.Rows.Count - 1
                m_objProcs.Add(New JSStoredProcedure(m_objDBConn, _
                                           objTable.Rows(i).Item("TableName").ToString, _
                                           Me))
                ' Procedure names come from the TableName column of the stored-procedure query and
                ' seed the procedure order in row order.
                AddToProcGenOrder(objTable.Rows(i).Item("TableName").ToString)
            Next
            objTable = New DataTable
            objDataAdapter = New SqlDataAdapter(JSSupportDB.GetUniqueKeyQuery(), m_objDBConn)
            objDataAdapter.Fill(objTable)
            For i = 0 To objTable.Rows.Count - 1
                strKeyName = objTable.Rows(i).Item("CONSTRAINT_NAME").ToString
                strTable = objTable.Rows(i).Item("TABLE_NAME").ToString
                strFieldName = objTable.Rows(i).Item("COLUMN_NAME").ToString
                ' Columns flagged Identity are left out of unique keys, so a constraint made only
                ' of identity columns never becomes a key.
                If Not m_objTables.ItemByName(strTable).Fields.ItemByName(strFieldName).Identity Then
                    ' A key is created the first time its constraint name appears, and later rows
                    ' only add their column. Example: rows (UQ1, T, A) and (UQ1, T, B) give table
                    ' T one key UQ1 holding A and B, both marked PartOfKey.
                    If m_objTables.ItemByName(strTable).Keys.ItemByName(strKeyName) Is Nothing Then
                        m_objTables.ItemByName(strTable).Keys.Add(New JSKey(strKeyName))
                    End If
                    m_objTables.ItemByName(strTable).Keys.ItemByName(strKeyName).AddFieldName(strFieldName)
                    m_objTables.ItemByName(strTable).Fields.ItemByName(strFieldName).PartOfKey = True
                End If
            Next
            objTable = New DataTable
            Dim objTab As JSTable
            For Each objTab In Me.Tables
                objDataAdapter = New SqlDataAdapter(JSSupportDB.GetDescriptionQuery(objTab.TableName), m_objDBConn)
                ' Reset drops both rows and columns, so each table's description query fills a
                ' fresh schema.
                objTable.Reset()
                objDataAdapter.Fill(objTable)
                For j = 0 To objTable.Rows.Count - 1
                    ' The objname column carries the column name and value the description text;
                    ' each returned name is looked up among that table's fields.
                    strFieldName = objTable.Rows(j).Item("objname").ToString
                    Dim strDescription As String = objTable.Rows(j).Item("value").ToString
                    m_objTables.ItemByName(objTab.TableName).Fields.ItemByName(strFieldName).Description = strDescription
                Next
                objTable = New DataTable
            Next
            objTable = New DataTable
            objDataAdapter = New SqlDataAdapter(JSSupportDB.GetForeignKeyQuery(), m_objDBConn)
            objDataAdapter.Fill(objTable)
            For i = 0 To objTable.Rows.Count - 1
                ' Each row links one referencing column to the column it points at; the link is
                ' stored on the referencing field only.
                Dim strRefColumn As String = objTable.Rows(i).Item("RefCol").ToString
                Dim strRefTable As String = objTable.Rows(i).Item("RefTable").ToString
                Dim strFKColumn As String = objTable.Rows(i).Item("FKCol").ToString
                Dim strFKTable As String = objTable.Rows(i).Item("FKTable").ToString
                m_objTables.ItemByName(strFKTable).Fields.ItemByName(strFKColumn).SetForeignKeyInfo(strRefTable, strRefColumn)
            Next
        Catch exc As Exception
            ' A failure part way through leaves everything read so far in the collections, since
            ' nothing is rolled back.
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub
    '-------------------------------------------------------------
    '	Method: AddToTableGenOrder
    '    Date: 06/08/2000
    '-------------------------------------------------------------
    Private Sub AddToTableGenOrder(ByVal strTabName As String)
        Try
            ' Names with no matching table are dropped without error, which also filters stale
            ' names out of a saved profile order.
            If Me.Tables.ItemByName(strTabName) Is Nothing Then
                Exit Sub
            End If
            If m_strTableGenOrder Is Nothing Then
                ReDim m_strTableGenOrder(0)
                m_strTableGenOrder(0) = strTabName
            Else
                ' Grows the array by one slot per call and keeps earlier entries; repeats are not
                ' checked.
                ReDim Preserve m_strTableGenOrder(UBound(m_strTableGenOrder) + 1)
                m_strTableGenOrder(UBound(m_strTableGenOrder)) = strTabName
            End If
            m_bolDataChanged = True
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub

    Public Function GetTableGenOrder() As String()
        Return m_strTableGenOrder
    End Function

    ''' <summary>
    ''' Builds a new array from last to first. Example: order {A, B, C} has i = 2 write C to slot 0,
    ''' i = 1 write B to slot 1, and i = 0 write A to slot 2. UBound needs the order to hold at
    ''' least one name.
    ''' </summary>
    Public Function GetReverseTableGenOrder() As String()
        Dim strRet() As String
        ReDim strRet(UBound(m_strTableGenOrder))
        Dim i As Integer
        For i = UBound(m_strTableGenOrder) To LBound(m_strTableGenOrder) Step -1
            strRet(UBound(m_strTableGenOrder) - i) = m_strTableGenOrder(i)
        Next
        Return strRet
    End Function

    ''' <summary>
    ''' Rebuilds the order with the given names first, then appends every previous name the new list
    ''' left out, in its old relative order. Example: current {A, B, C} and input {C, X}, with X not
    ''' a known table, gives {C, A, B}. A name repeated in the input stays repeated.
    ''' </summary>
    Public Sub SetTableGenOrder(ByVal strTabs() As String)
        Dim i, j As Integer
        Dim bolFound As Boolean
        Dim strCurList() As String

        Try
            ' The old order is set aside before clearing because AddToTableGenOrder appends to
            ' whatever the field holds.
            strCurList = m_strTableGenOrder
            m_strTableGenOrder = Nothing
            For j = LBound(strTabs) To UBound(strTabs)
                AddToTableGenOrder(strTabs(j))
            Next

            For i = LBound(strCurList) To UBound(strCurList)
                bolFound = False
                If Not m_strTableGenOrder Is Nothing Then
                    For j = LBound(m_strTableGenOrder) To UBound(m_strTableGenOrder)
                        If strCurList(i) = m_strTableGenOrder(j) Then
                            bolFound = True
                            Exit For
                        End If
                    Next
                End If
                If Not bolFound Then
                    AddToTableGenOrder(strCurList(i))
                End If
            Next
            m_bolDataChanged = True
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub

    Private Sub AddToProcGenOrder(ByVal strProcName As String)
        Try
            ' Same rule as for tables: names not found in Procedures are skipped.
            If Me.Procedures.ItemByName(strProcName) Is Nothing Then Exit Sub
            If m_strProcGenOrder Is Nothing Then
                ReDim m_strProcGenOrder(0)
                m_strProcGenOrder(0) = strProcName
            Else
                ReDim Preserve m_strProcGenOrder(UBound(m_strProcGenOrder) + 1)
                m_strProcGenOrder(UBound(m_strProcGenOrder)) = strProcName
            End If
            m_bolDataChanged = True
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub

    Public Function GetProcGenOrder() As String()
        Return m_strProcGenOrder
    End Function

    ''' <summary>
    ''' Mirror of GetReverseTableGenOrder for procedures; it needs a non-empty procedure order.
    ''' </summary>
    Public Function GetReverseProcGenOrder() As String()
        Dim strRet() As String
        ReDim strRet(UBound(m_strProcGenOrder))
        Dim i As Integer
        For i = UBound(m_strProcGenOrder) To LBound(m_strProcGenOrder) Step -1
            strRet(UBound(m_strProcGenOrder) - i) = m_strProcGenOrder(i)
        Next
        Return strRet
    End Function

    ''' <summary>
    ''' Same merge as SetTableGenOrder: given names first, then earlier names the input did not
    ''' mention.
    ''' </summary>
    Public Sub SetProcGenOrder(ByVal strProcs() As String)
        Dim i, j As Integer
        Dim bolFound As Boolean
        Dim strCurList() As String
        Try

            strCurList = m_strProcGenOrder
            m_strProcGenOrder = Nothing
            For j = LBound(strProcs) To UBound(strProcs)
                AddToProcGenOrder(strProcs(j))
            Next

            ' Covers the case of no earlier procedure order, which is what happens when the
            ' database returned no procedures.
            If Not strCurList Is Nothing Then
                For i = LBound(strCurList) To UBound(strCurList)
                    bolFound = False
                    If Not m_strProcGenOrder Is Nothing Then
                        For j = LBound(m_strProcGenOrder) To UBound(m_strProcGenOrder)
                            If strCurList(i) = m_strProcGenOrder(j) Then
                                bolFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not bolFound Then
                        AddToProcGenOrder(strCurList(i))
                    End If
                Next
            End If
            m_bolDataChanged = True
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub

    Public Sub WriteProfile(ByVal strFilename As String)
        Dim objFile As System.IO.StreamWriter

        Try
            ' CreateText replaces any existing file of that name.
            objFile = IO.File.CreateText(strFilename)
            ' Profile layout is the connection string, a settings line, the table and procedure
            ' sections, then the two order lines; ReadProfile consumes them in exactly this order.
            objFile.WriteLine(Me.ConnectionString)
            ' Name=value pairs joined by ampersands, for example
            ' Database=Sales&TableCount=3&ProcedureCount=2; the counts tell ReadProfile how many
            ' entries each section holds.
            objFile.WriteLine("Database=" & Me.DBName & "&TableCount=" & CStr(Me.Tables.Count) & "&ProcedureCount=" & CStr(Me.Procedures.Count))
            m_objTables.Write(objFile)
            m_objProcs.Write(objFile)
            ' Names are joined with a pipe, and ReadProfile splits on the same character.
            objFile.WriteLine("TableOrder=" & Join(m_strTableGenOrder, "|"))
            objFile.WriteLine("ProcOrder=" & Join(m_strProcGenOrder, "|"))
            objFile.Close()
            objFile = Nothing
            ' Set only after a full write, so a failed write keeps the previous file name and the
            ' changed flag.
            m_strBaseFileName = strFilename
            m_bolDataChanged = False
        Catch exc As Exception
            If Not objFile Is Nothing Then objFile.Close()
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub

    Public Sub ReadProfile(ByVal strFilename As String, Optional ByVal strConnectString As String = "")
        Try
            Dim objFile As System.IO.StreamReader
            Dim strLine As String

            objFile = IO.File.OpenText(strFilename)
            ' An explicit connection string takes precedence; the stored line is still read and
            ' dropped so the reader stays aligned on the settings line.
            If strConnectString = "" Then
                m_strConnectionString = objFile.ReadLine
            Else
                m_strConnectionString = strConnectString
                objFile.ReadLine()
            End If
            Me.Open()
            ' Open swallows connection errors, so a failed open ends the read quietly with the
            ' file closed and the previous base name kept.
            If Not IsOpen Then
                objFile.Close()
                Exit Sub
            End If
            m_strBaseFileName = strFilename
            ' The schema is taken from the live database first; the saved sections then apply
            ' their settings to the objects just read.
            Me.ReadDatabase()
            strLine = objFile.ReadLine
            ' A missing count defaults to 0.
            m_objTables.Read(objFile, CInt(JSSettings.ReadSettingFromSettingString(strLine, "TableCount", "0")))
            m_objProcs.Read(objFile, CInt(JSSettings.ReadSettingFromSettingString(strLine, "ProcedureCount", "0")))
            strLine = objFile.ReadLine
            If strLine <> "" Then
                ' Replacing the order keeps live tables the saved list does not name, appended
                ' after the saved names, and drops saved names that no longer exist.
                SetTableGenOrder(Split(JSSettings.ReadSettingFromSettingString(strLine, "TableOrder", ""), "|"))
            End If
            strLine = objFile.ReadLine
            ' Applied only when the ProcOrder value is non-empty, because splitting an empty
            ' string yields a single empty name.
            If strLine <> "" And JSSettings.ReadSettingFromSettingString(strLine, "ProcOrder", "") <> "" Then
                SetProcGenOrder(Split(JSSettings.ReadSettingFromSettingString(strLine, "ProcOrder", ""), "|"))
            End If
            objFile.Close()
            objFile = Nothing
            ' The state now matches the file, so the flag set by the adds and order setters is
            ' cleared.
            m_bolDataChanged = False
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub
    '-------------------------------------------------------------
    '	Method: Generate
    '    Date: 06/08/2000
    'Modified: 06/09/2000 - Added code to account for a broken process.
    '-------------------------------------------------------------
    Public Sub Generate()
        Try
            ' With the support database closed the user may build it, continue anyway, or cancel;
            ' choosing to build still stops if the support database is not open afterwards.
            If Not JSSupportDB.IsOpen Then
                Dim objMsg As New JSMessageBox
                Select Case objMsg.ShowDialog("The support Database is not in place.  Would you like to build the support database first?  Press Yes to build, No to continue with generation or cancel to stop process.", "Support Database Missing", JSMessageBox.JSMBButtonCombos.YesNoCancel, JSMessageBox.JSMBIcons.Question)
                    Case JSMessageBox.JSMBReturns.jsmbYes
                        Dim objWiz As New frmCreateSupportWiz
                        objWiz.ShowDialog()
                        If Not JSSupportDB.IsOpen Then
                            Exit Sub
                        End If
                    Case JSMessageBox.JSMBReturns.jsmbNo
                        'Just let it go.
                    Case JSMessageBox.JSMBReturns.jsmbCancel
                        Exit Sub
                End Select
            End If
            Dim strTab As String
            Dim objCmd As SqlCommand
            Dim objTable As JSTable
            Dim strProc As String
            Dim objProc As JSStoredProcedure
            Dim jsgpeArgs As JSProgressEventArgs
            Dim strMsg As String
            Dim i As Integer
            Dim objEvalMsg As JSMessageBox
            ' Reset on every run so an abort left from an earlier run does not stop this one.
            Me.AbortGen = False
            objStringGenerator = New StringSystemTypes(Me)

            ' Deletion walks the order backwards so a table filled later is emptied before any
            ' table filled earlier; only tables with both Gen and DelRecordsFirst set are cleared.
            For Each strTab In Me.GetReverseTableGenOrder
                If Me.Tables.ItemByName(strTab).Gen And _
                    Me.Tables.ItemByName(strTab).DelRecordsFirst Then
                    jsgpeArgs = New JSProgressEventArgs
                    strMsg = "Deleting records for Table " & strTab
                    jsgpeArgs.Message = strMsg
                    RaiseEvent GenProgress(Me, jsgpeArgs)
                    ' Lets the form process the progress message before the delete blocks the
                    ' thread.
                    System.Windows.Forms.Application.DoEvents()
                    objCmd = New SqlCommand
                    objCmd.Connection = m_objDBConn
                    objCmd.CommandText = "Delete From " & strTab
                    objCmd.CommandType = CommandType.Text
                    objCmd.ExecuteNonQuery()
                End If
            Next
            If JSSettings.Registered Then
                ' Tables run in forward order, and AbortGen is checked after each one, so a stop
                ' requested during a table ends the whole run, procedures included.
                For Each strTab In GetTableGenOrder()
                    objTable = Me.Tables.ItemByName(strTab)
                    If objTable.Gen And Not Me.AbortGen Then
                        objTable.Generate(m_objDBConn)
                    End If
                    If Me.AbortGen Then Exit Sub
                Next
                ' When no procedures were read the order stays Nothing and this block is skipped;
                ' after an abort the loop still walks the list but generates nothing.
                If Not (Me.GetProcGenOrder Is Nothing) Then
                    For Each strProc In Me.GetProcGenOrder
                        objProc = Me.Procedures.ItemByName(strProc)
                        If objProc.Gen And Not Me.AbortGen Then
                            objProc.Generate(m_objDBConn)
                        End If
                    Next
                End If
            Else
                objEvalMsg = New JSMessageBox
                objEvalMsg.ShowDialog("The evaluation version will only generate the first 15 tables and 15 stored procedure calls in the list.  The maximum number of records or calls you can generate for any given table or stored procedure is 1000.  If you want to generate more than that, please purchase the retail version of Jump Start.", _
                                  "Eval Version Alert", _
                                  JSMessageBox.JSMBButtonCombos.Ok, _
                                  JSMessageBox.JSMBIcons.Information)

                ' The counter is tested after each entry, so the loop ends after the entry at i =
                ' 6, seven entries of the order in all, counting those with Gen off.
                i = 0
                For Each strTab In GetTableGenOrder()
                    objTable = Me.Tables.ItemByName(strTab)
                    If objTable.Gen And Not Me.AbortGen Then
                        objTable.Generate(m_objDBConn)
                    End If
                    If Me.AbortGen Then Exit Sub
                    If i > 5 Then Exit For
                    i = i + 1
                Next
                ' The same seven-entry limit applies to procedures; this loop never exits on
                ' AbortGen and only skips generation.
                i = 0
                If Not (Me.GetProcGenOrder Is Nothing) Then
                    For Each strProc In Me.GetProcGenOrder
                        objProc = Me.Procedures.ItemByName(strProc)
                        If objProc.Gen And Not Me.AbortGen Then
                            objProc.Generate(m_objDBConn)
                        End If
                        If i > 5 Then Exit For
                        i = i + 1
                    Next
                End If
            End If
        Catch exc As Exception
            ' Marks the run as aborted so anything reading AbortGen sees that generation stopped
            ' on an error.
            Me.AbortGen = True
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub
    Private Sub m_objTables_GenProgress(ByVal sender As Object, ByVal e As JumpStart.JSProgressEventArgs) Handles m_objTables.GenProgress
        ' Passes on the collection's original sender, so listeners see which object reported the
        ' progress.
        RaiseEvent GenProgress(sender, e)
    End Sub
    Private Sub m_objProcs_GenProgress(ByVal sender As Object, ByVal e As JumpStart.JSProgressEventArgs) Handles m_objProcs.GenProgress
        RaiseEvent GenProgress(sender, e)
    End Sub
    ''' <summary>
    ''' Adds one Table.Field entry per matching field, and an empty type name matches every field;
    ''' the combo is not cleared first, so repeated calls append.
    ''' </summary>
    Public Sub FillCombo(ByRef cboFieldSelect As System.Windows.Forms.ComboBox, _
                         ByVal strTypeName As String)
        Try
            Dim objTab As JSTable
            Dim objField As JSField
            For Each objTab In m_objTables
                For Each objField In objTab.Fields
                    ' TypeName returns the runtime class name of the field object, so the filter
                    ' selects fields by their concrete class.
                    If TypeName(objField) = strTypeName Or strTypeName = "" Then
                        cboFieldSelect.Items.Add(objTab.TableName & "." & objField.FieldName)
                    End If
                Next
            Next
        Catch exc As Exception
            Dim objErr As New TFError(False)
            objErr.HandleError(exc)
        End Try
    End Sub
    Public Sub AddDiscrepancyLine(ByVal strDisc As String)
        ' Each call adds one line ending in CrLf.
        m_strDiscrepancies = m_strDiscrepancies & strDisc & vbCrLf
    End Sub
End Class
