Imports System.Data.SqlClient

''' <summary>A database made through SqlClient on the SQL Server stand-in, read and filled by the
''' program's own classes.</summary>
Public Class StandInDatabaseTests
    Private Const DBName As String = "JumpStartStandInTest"
    ''' <summary>
    ''' Shared per test run, so the database is built at most once. It stays False when setup fails,
    ''' so the next test tries again.
    ''' </summary>
    Private Shared s_bolMade As Boolean

    Private Shared Sub MakeDatabase()
        If s_bolMade Then Exit Sub
        SqlStandIn.EnsureRunning()
        ProgramFolder.Prepare()
        ' Drops any copy left from an earlier run, so the Create below starts from nothing.
        SqlStandIn.DropDatabase(DBName)
        Using cn As New SqlConnection(SqlStandIn.ConnStr("master"))
            cn.Open()
            Call New SqlCommand("Create Database [" & DBName & "]", cn).ExecuteNonQuery()
        End Using
        ' A second connection, opened on the new database, so the tables and procedures are made
        ' there and not in master.
        Using cn As New SqlConnection(SqlStandIn.ConnStr(DBName))
            cn.Open()
            ' Later assertions depend on this schema. The assertions expect a foreign key from
            ' Orders to Customer, defaults on OrderDate and Active, and a description on
            ' OrderDate. They also expect two procedures and a table in a second schema.
            For Each strSQL As String In {
                "Create Table dbo.Customer (Id int Identity(1,1) Primary Key, Name varchar(40) Not Null, Email nvarchar(60) Null Unique)",
                "Create Table dbo.Orders (OrderId int Identity(1,1) Primary Key, CustomerId int Not Null Foreign Key References dbo.Customer(Id), " &
                    "OrderDate datetime Not Null Default (getdate()), Amount decimal(10,2) Null, Active bit Not Null Default ((1)), Note text Null, " &
                    "Qty int Null, Paid bit Null)",
                "exec sp_addextendedproperty 'MS_Description', 'When the order was placed', 'user', 'dbo', 'table', 'Orders', 'column', 'OrderDate'",
                "Create Procedure dbo.AddCustomer @Name varchar(40), @Email nvarchar(60) = null As Insert Into dbo.Customer(Name, Email) Values (@Name, @Email)",
                "Create Procedure dbo.SetRate @Rate numeric(10,4) As Select @Rate",
                "Create Schema sales",
                "Create Table sales.Region (Id int Identity(1,1) Primary Key, Name varchar(20) Null)"}
                Call New SqlCommand(strSQL, cn).ExecuteNonQuery()
            Next
        End Using
        ' Set only after every statement has succeeded.
        s_bolMade = True
    End Sub

    ''' <summary>
    ''' Opens a fresh connection for each call. It is also used for Create, Alter and Drop, whose
    ''' results are ignored.
    ''' </summary>
    Private Shared Function Scalar(ByVal strSQL As String) As Object
        Using cn As New SqlConnection(SqlStandIn.ConnStr(DBName))
            cn.Open()
            Return New SqlCommand(strSQL, cn).ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub OpenReadsTablesFieldsKeysAndProcedures()
        MakeDatabase()
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        Assert.True(db.IsOpen)
        Assert.Equal(DBName, db.DBName)
        ' All three tables, including the one in the sales schema, are expected in the default
        ' generation order as schema.table names.
        Assert.Equal({"dbo.Customer", "dbo.Orders", "sales.Region"}, db.GetTableGenOrder())
        Assert.True(db.Tables.ItemByName("sales.Region").Fields.ItemByName("Id").Identity)
        Dim customer As JSTable = db.Tables.ItemByName("dbo.Customer")
        Dim orders As JSTable = db.Tables.ItemByName("dbo.Orders")
        Assert.True(customer.Fields.ItemByName("Id").Identity)
        Assert.IsType(Of JSField_String)(customer.Fields.ItemByName("Name"))
        ' Email has a Unique constraint, which is expected to mark it as part of a key.
        Assert.True(customer.Fields.ItemByName("Email").PartOfKey)
        Assert.IsType(Of JSField_Integer)(orders.Fields.ItemByName("CustomerId"))
        Assert.Equal("dbo.Customer", orders.Fields.ItemByName("CustomerId").ForeignKeyTable)
        Assert.Equal("Id", orders.Fields.ItemByName("CustomerId").ForeignKeyField)
        Assert.IsType(Of JSField_Date)(orders.Fields.ItemByName("OrderDate"))
        ' OrderDate is the third column declared, so ordinals count from 1. @Email, the second
        ' parameter, has ordinal 2.
        Assert.Equal(3, orders.Fields.ItemByName("OrderDate").Ordinal)
        Assert.Equal("(getdate())", orders.Fields.ItemByName("OrderDate").DefaultValue)
        Assert.Equal("When the order was placed", orders.Fields.ItemByName("OrderDate").Description)
        Assert.IsType(Of JSField_Float)(orders.Fields.ItemByName("Amount"))
        Assert.IsType(Of JSField_Boolean)(orders.Fields.ItemByName("Active"))
        Assert.IsType(Of JSField_String)(orders.Fields.ItemByName("Note"))
        Dim proc As JSStoredProcedure = db.Procedures.ItemByName("dbo.AddCustomer")
        Assert.IsType(Of JSParameter_String)(proc.Parameters.ItemByName("@Name"))
        Assert.Equal(40, CType(proc.Parameters.ItemByName("@Name"), JSParameter_String).MaxLength)
        Assert.Equal(2, proc.Parameters.ItemByName("@Email").Ordinal)
        Dim setRate As JSStoredProcedure = db.Procedures.ItemByName("dbo.SetRate")
        Assert.Equal(Data.SqlDbType.Decimal, setRate.Parameters.ItemByName("@Rate").SQLDbType)
        ' Giving an order that names only an unknown procedure is expected to leave both real
        ' procedures in the order.
        db.SetProcGenOrder({"dbo.Gone"})
        Assert.Equal({"dbo.AddCustomer", "dbo.SetRate"}, db.GetProcGenOrder())
        Using cn As New SqlConnection(SqlStandIn.ConnStr(DBName))
            cn.Open()
            ' A second route in: a database built from an already open connection reads the same
            ' three tables.
            Dim fromConn As New JSDatabase(cn)
            Assert.True(fromConn.IsOpen)
            Assert.Equal(3, fromConn.Tables.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordLeavesTheDatabaseClosed()
        MakeDatabase()
        Dim db As New JSDatabase()
        ' Only the password in the connection string is changed. The failure must say the
        ' connection is Closed and leave IsOpen False.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() db.Open(SqlStandIn.ConnStr(DBName).Replace("Password=" & SqlStandIn.Password, "Password=wrong")))
        Assert.StartsWith("Connection state is Closed", ex.Message)
        Assert.False(db.IsOpen)
    End Sub

    <Fact>
    Public Sub GenerateInsertsRowsAndCallsTheProcedure()
        MakeDatabase()
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        ' Earlier tests in the run may already have added customers, so the count is taken before
        ' this run.
        Dim lngBefore As Long = CLng(Scalar("Select Count(*) From dbo.Customer"))
        Dim customer As JSTable = db.Tables.ItemByName("dbo.Customer")
        customer.Gen = True : customer.MinRecCount = "4" : customer.MaxRecCount = "4"
        CType(customer.Fields.ItemByName("Name"), JSField_String).SetGenerationInfo(JSField.enumFillTypes.ftPureRandom, 3, 10)
        CType(customer.Fields.ItemByName("Email"), JSField_String).SetGenerationInfo(JSField.enumFillTypes.ftPureRandom, 12, 20)
        Dim orders As JSTable = db.Tables.ItemByName("dbo.Orders")
        orders.Gen = True : orders.MinRecCount = "3" : orders.MaxRecCount = "3"
        ' CustomerId draws from existing Customer.Id values, so every order satisfies the foreign
        ' key.
        CType(orders.Fields.ItemByName("CustomerId"), JSField_Integer).SetGenerationInfo(JSField.enumFillTypes.ftFieldSelect, "dbo.Customer.Id")
        Dim proc As JSStoredProcedure = db.Procedures.ItemByName("dbo.AddCustomer")
        proc.Gen = True : proc.MinRunCount = "2" : proc.MaxRunCount = "2"
        CType(proc.Parameters.ItemByName("@Name"), JSParameter_String).SetGenerationInfo(JSParameter.enumFillTypes.ftPureRandom, 3, 10)
        Dim colMessages As New List(Of String)
        ModalDialogs.Run(
            Sub() db.Generate(),
            Sub(frm)
                colMessages.Add(ModalDialogs.MessageText(frm))
                ' The support-database prompt is answered No and every other box Ok. The texts are
                ' collected so a failed assertion can show them.
                ModalDialogs.Click(frm, If(frm.Text = "Support Database Missing", "No", "Ok"))
            End Sub)
        Assert.False(db.AbortGen, String.Join(vbLf, colMessages))
        Assert.Equal(lngBefore + 6, CLng(Scalar("Select Count(*) From dbo.Customer")))
        ' Only CustomerId is generated, so every order should carry the column defaults (a current
        ' OrderDate, Active = 1) and Nulls in the other nullable columns.
        Assert.Equal(3, CInt(Scalar("Select Count(*) From dbo.Orders o Join dbo.Customer c On c.Id = o.CustomerId Where o.OrderDate > '2000-01-01' And o.Active = 1 " &
            "And o.Amount Is Null And o.Qty Is Null And o.Paid Is Null")))
        Assert.Contains(colMessages, Function(s) s.StartsWith("The evaluation version"))
        ' An insert the server refuses (no such customer) stops the run as failed.
        customer.Gen = False : proc.Gen = False
        ' Only Orders stays on, and its CustomerId now draws from 900000 to 900001, ids that no
        ' customer has. The server refuses the insert.
        CType(orders.Fields.ItemByName("CustomerId"), JSField_Integer).SetGenerationInfo(JSField.enumFillTypes.ftPureRandom, 900000, 900001)
        ModalDialogs.Run(Sub() db.Generate(), Sub(frm) ModalDialogs.Click(frm, If(frm.Text = "Support Database Missing", "No", "Ok")))
        Assert.True(db.AbortGen)
        ' Still 3 orders: the refused run added none.
        Assert.Equal(3, CInt(Scalar("Select Count(*) From dbo.Orders")))
    End Sub

    ''' <summary>The profile window of a database on the stand-in: a field defined through its form
    ''' and a new table order are what the saved profile holds when it is read again.</summary>
    <Fact>
    Public Sub ProfileWindowSettingsAreSavedInTheProfile()
        MakeDatabase()
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        ' Two profile paths: one the test writes itself, and one the cancelled dialogs would write
        ' if they did not cancel.
        Dim strProfile As String = IO.Path.Combine(IO.Path.GetTempPath(), "standin-test.jsprofile")
        Dim strCancelled As String = IO.Path.Combine(IO.Path.GetTempPath(), "standin-cancelled.jsprofile")
        IO.File.Delete(strCancelled)
        Dim strCaption As String = ""
        Dim main As New frmMain
        ModalDialogs.Run(
            Sub()
                ' An empty file name, so Save has no name and must ask through the save dialog.
                Dim view As frmDatabaseView = ShowProfileWindow(main, db, "")
                ' Selecting the Amount node makes Define Field open the float form for that field.
                view.tvSchema.SelectedNode = FindNode(view.tvSchema.Nodes, "Amount")
                view.btnDefineField.PerformClick()
                view.SetTableGenOrder()
                ' Save, Save As and Reload, cancelled after an earlier save left a name in the dialog.
                main.dlgSave.FileName = strCancelled
                main.mnuSave.PerformClick()
                main.dlgSave.FileName = strCancelled
                main.mnuSaveAs.PerformClick()
                main.dlgSave.FileName = strCancelled
                main.mnuReload.PerformClick()
                ' Writes the profile to an explicit path, apart from the cancelled ones.
                view.Write(strProfile)
            End Sub,
            Sub(dlg)
                If TypeOf dlg Is frmDefineFieldFloat Then
                    Dim frm = CType(dlg, frmDefineFieldFloat)
                    strCaption = frm.Text
                    frm.radRandom.PerformClick()
                    frm.txtRandomMin.Text = "5"
                    frm.txtRandomMax.Text = "7.5"
                    frm.btnOk.PerformClick()
                ElseIf TypeOf dlg Is frmSetTableGenOrder Then
                    Dim frm = CType(dlg, frmSetTableGenOrder)
                    frm.lstOrder.SelectedItem = "dbo.Orders"
                    frm.btnMoveUp.PerformClick()
                    frm.btnOk.PerformClick()
                ElseIf dlg.Text = "Reload Profile?" Then
                    ModalDialogs.Click(dlg, "Ok")
                Else
                    ' Any other dialog gets Ok pressed and then Cancel, so whichever of the two it
                    ' has is used.
                    ModalDialogs.Click(dlg, "Ok")
                    ModalDialogs.Click(dlg, "Cancel")
                End If
            End Sub)
        main.Close()
        Assert.False(IO.File.Exists(strCancelled))
        ' The float form's caption ends with the field's table name.
        Assert.EndsWith(" - dbo.Orders", strCaption)
        Dim reread As New JSDatabase()
        reread.ReadProfile(strProfile, SqlStandIn.ConnStr(DBName))
        Assert.Equal({"dbo.Orders", "dbo.Customer", "sales.Region"}, reread.GetTableGenOrder())
        Dim amount = CType(reread.Tables.ItemByName("dbo.Orders").Fields.ItemByName("Amount"), JSField_Float)
        Assert.Equal(JSField.enumFillTypes.ftPureRandom, amount.GenType)
        Assert.Equal(CInt(enumLoadStatus.lsRead), amount.LoadStatus)
        Assert.Equal(7.5, amount.RandomMax)
    End Sub

    ''' <summary>File > Open of a saved profile after the database changed: the discrepancy report
    ''' names the column added and the one dropped.</summary>
    <Fact>
    Public Sub OpenReportsColumnsAddedAndDroppedSinceTheProfile()
        MakeDatabase()
        ' A throwaway table, dropped in the Finally block so the shared schema is whole again for
        ' later tests.
        Scalar("Create Table dbo.Visit (Id int Identity(1,1) Primary Key, Place varchar(40) Null, Gone int Null)")
        Try
            Dim db As New JSDatabase()
            db.Open(SqlStandIn.ConnStr(DBName))
            Dim strProfile As String = IO.Path.Combine(IO.Path.GetTempPath(), "standin-changed.jsprofile")
            ' The profile is saved before the table changes and added to the MRU list, so the Open
            ' dialog can offer it.
            db.WriteProfile(strProfile)
            JSSettings.AppendMRU(strProfile)
            ' Arrived is added and Gone dropped after the save, so each side of the report has one
            ' item.
            Scalar("Alter Table dbo.Visit Add Arrived datetime Null")
            Scalar("Alter Table dbo.Visit Drop Column Gone")
            Dim strReport As String = Nothing
            Dim main As New frmMain
            ModalDialogs.Run(
                Sub()
                    main.Show()
                    main.mnuOpen.PerformClick()
                End Sub,
                Sub(dlg)
                    If TypeOf dlg Is frmOpenProfile Then
                        CType(dlg, frmOpenProfile).lstMRU.SelectedItem = strProfile
                        ModalDialogs.Click(dlg, "Open")
                    ElseIf TypeOf dlg Is frmDiscrepancyReport Then
                        strReport = CType(dlg, frmDiscrepancyReport).rtbReport.Text
                        dlg.Close()
                    Else
                        ' "Discrepancies Detected" is answered Yes, so the report opens; other
                        ' boxes get Ok.
                        ModalDialogs.Click(dlg, If(dlg.Text = "Discrepancies Detected", "Yes", "Ok"))
                    End If
                End Sub)
            main.Close()
            Assert.Contains("Field dbo.Visit.Arrived is new in the database", strReport)
            ' Gone must appear after the Removed Database Items heading, not just anywhere in the
            ' report.
            Assert.Contains("Gone", strReport.Substring(strReport.IndexOf("Removed Database Items")))
        Finally
            Scalar("Drop Table dbo.Visit")
        End Try
    End Sub

    ''' <summary>The table and procedure panels of the profile window: what is checked and typed
    ''' there is what the saved profile holds.</summary>
    <Fact>
    Public Sub PanelCountsAreSavedInTheProfile()
        MakeDatabase()
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        Dim strProfile As String = IO.Path.Combine(IO.Path.GetTempPath(), "standin-counts.jsprofile")
        db.Procedures.ItemByName("dbo.SetRate").MinRunCount = "1"
        db.Procedures.ItemByName("dbo.SetRate").MaxRunCount = "5"
        Dim main As New frmMain
        ModalDialogs.Run(
            Sub()
                Dim view As frmDatabaseView = ShowProfileWindow(main, db, strProfile)
                ' Selecting a node loads that item's panel. The values typed next go to
                ' dbo.Customer.
                view.tvSchema.SelectedNode = FindNode(view.tvSchema.Nodes, "dbo.Customer")
                view.chkGenRecords.Checked = True
                view.txtGenRecordsFrom.Text = "3"
                view.txtGenRecordsTo.Text = "8"
                view.txtGenerationThreshold.Text = "50"
                view.tvSchema.SelectedNode = FindNode(view.tvSchema.Nodes, "dbo.AddCustomer")
                view.chkGenCalls.Checked = True
                view.txtGenCallsFrom.Text = "2"
                view.txtGenCallsTo.Text = "4"
                view.tvSchema.SelectedNode = FindNode(view.tvSchema.Nodes, "dbo.SetRate")
                view.Write()
            End Sub,
            Sub(dlg) ModalDialogs.Click(dlg, "Ok"))
        main.Close()
        Dim reread As New JSDatabase()
        reread.ReadProfile(strProfile, SqlStandIn.ConnStr(DBName))
        Dim customer As JSTable = reread.Tables.ItemByName("dbo.Customer")
        ' The threshold typed as 50 is read back through WriteRecordsAt.
        Assert.Equal({"True", "3", "8", "50"}, {customer.Gen.ToString, customer.MinRecCount, customer.MaxRecCount, customer.WriteRecordsAt})
        Dim proc As JSStoredProcedure = reread.Procedures.ItemByName("dbo.AddCustomer")
        Assert.Equal({"True", "2", "4"}, {proc.Gen.ToString, proc.MinRunCount, proc.MaxRunCount})
        Dim setRate As JSStoredProcedure = reread.Procedures.ItemByName("dbo.SetRate")
        Assert.Equal({"False", "1", "5"}, {setRate.Gen.ToString, setRate.MinRunCount, setRate.MaxRunCount})
    End Sub

    ''' <summary>Closing a profile window with unsaved changes: No leaves the file as it was, Yes
    ''' writes it.</summary>
    <Fact>
    Public Sub ClosingWithUnsavedChangesSavesOnlyOnYes()
        MakeDatabase()
        Dim strProfile As String = IO.Path.Combine(IO.Path.GetTempPath(), "standin-closing.jsprofile")
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        db.WriteProfile(strProfile)
        Dim strSaved As String = IO.File.ReadAllText(strProfile)
        Dim answers As New Queue(Of String)({"No", "Yes"})
        Dim main As New frmMain
        ModalDialogs.Run(
            Sub()
                For i As Integer = 1 To 2
                    ' Each round reads the profile fresh from the file, so the second round does
                    ' not carry the first round's unsaved change.
                    db = New JSDatabase()
                    db.ReadProfile(strProfile, SqlStandIn.ConnStr(DBName))
                    Dim view As frmDatabaseView = ShowProfileWindow(main, db, strProfile)
                    view.tvSchema.SelectedNode = FindNode(view.tvSchema.Nodes, "dbo.Orders")
                    view.chkGenRecords.Checked = True
                    ' Closing right after checking Gen Records leaves an unsaved change, which
                    ' brings up the "Data Not Saved" prompt.
                    view.Close()
                    If i = 1 Then Assert.Equal(strSaved, IO.File.ReadAllText(strProfile))
                Next
            End Sub,
            Sub(dlg) ModalDialogs.Click(dlg, If(dlg.Text.EndsWith("Data Not Saved"), answers.Dequeue(), "Ok")))
        main.Close()
        Assert.Empty(answers)
        Dim reread As New JSDatabase()
        reread.ReadProfile(strProfile, SqlStandIn.ConnStr(DBName))
        ' After Yes, the saved profile holds Gen = True for dbo.Orders.
        Assert.True(reread.Tables.ItemByName("dbo.Orders").Gen)
    End Sub

    ''' <summary>A profile window as File > Open shows it: an MDI child of the main window, with
    ''' the profile's file name.</summary>
    Private Shared Function ShowProfileWindow(ByVal main As frmMain, ByVal db As JSDatabase, ByVal strFile As String) As frmDatabaseView
        ' The main window is shown first. The database and file name are set on the child before
        ' the child itself is shown.
        main.Show()
        Dim view As New frmDatabaseView(main)
        view.MdiParent = main
        view.AssignDatabase(db)
        view.CurrentFileName = strFile
        view.Show()
        Return view
    End Function

    ''' <summary>View Current Contents: the grid shows the loaded table's columns and rows.</summary>
    <Fact>
    Public Sub DisplayRecordsShowsTheTable()
        MakeDatabase()
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        ' Other tests may have added customers before this, yet a grid of 3 columns (Id, Name,
        ' Email) and 1 row is expected, with the last constructor argument set to 1.
        Scalar("Insert Into dbo.Customer(Name) Values ('Ann')")
        Dim strShown As String = ""
        ModalDialogs.Run(Sub() Call New frmDisplayRecords(db, "dbo.Customer", 1).ShowDialog(),
            Sub(frm)
                Dim grd = CType(frm.Controls.Find("grdDisplay", True)(0), JSGrid)
                strShown = grd.VisibleColumnCount & "|" & grd.VisibleRowCount
                frm.Close()
            End Sub)
        Assert.Equal("3|1", strShown)
    End Sub

    ''' <summary>Generation Conflict Check follows a Field Select ("schema.table.field") to its
    ''' table: a lookup into the table the foreign key names is no cycle; two tables selecting
    ''' from each other are. Each finding reads whole and in order at the report's own width.</summary>
    <Fact>
    Public Sub ConflictCheckReportsOnlyRealCycles()
        MakeDatabase()
        Dim db As New JSDatabase()
        db.Open(SqlStandIn.ConnStr(DBName))
        db.Tables.ItemByName("dbo.Orders").Gen = True
        ' Orders is put before Customer and its CustomerId draws from Customer.Name instead of Id.
        ' That is expected to give both FK100 (order) and FK101 (data source).
        db.SetTableGenOrder({"dbo.Orders", "dbo.Customer"})
        CType(db.Tables.ItemByName("dbo.Orders").Fields.ItemByName("CustomerId"), JSField_Integer).SetGenerationInfo(JSField.enumFillTypes.ftFieldSelect, "dbo.Customer.Name")
        Dim strLookup As String = ConflictReport(db)
        Assert.Contains("FK100 - 'dbo.Orders.CustomerId' is dependent on 'dbo.Customer.Id' through a foreign key but 'dbo.Orders' will be generated first.", strLookup)
        ' The FK101 finding is expected to begin with a quote mark, as the report writes it.
        Assert.Contains("'FK101 - 'dbo.Orders.CustomerId' is dependent on 'dbo.Customer.Id' through a foreign key but uses 'dbo.Customer.Name' as it's data source.", strLookup)
        Assert.EndsWith("Conflict Report Finished", strLookup.TrimEnd())
        ' Customer.Name now draws from Orders.Note while Orders.CustomerId draws from Customer, so
        ' the two tables depend on each other.
        CType(db.Tables.ItemByName("dbo.Customer").Fields.ItemByName("Name"), JSField_String).SetGenerationInfo(JSField.enumFillTypes.ftFieldSelect, "dbo.Orders.Note")
        Dim strCycle As String = ConflictReport(db)
        ' strLookup was taken before the cycle existed, so it must not hold CIRC101.
        Assert.DoesNotContain("CIRC101", strLookup)
        Assert.Contains("CIRC101", strCycle)
        Assert.Contains("is dependent on table dbo.Customer", strCycle)
        Assert.Contains("is dependent on table dbo.Orders", strCycle)
        ' The cycle is found below Customer.Name; Customer.Email, further on, is not walked.
        CType(db.Tables.ItemByName("dbo.Customer").Fields.ItemByName("Email"), JSField_String).SetGenerationInfo(JSField.enumFillTypes.ftFieldSelect, "dbo.Customer.Name")
        ' Split gives one more piece than there are matches, so subtracting 1 counts the CIRC101
        ' findings: exactly 1, even with Email added.
        Assert.Equal(1, Split(ConflictReport(db), "CIRC101").Length - 1)
    End Sub

    Private Shared Function ConflictReport(ByVal db As JSDatabase) As String
        Dim strReport As String = Nothing
        ModalDialogs.Run(Sub() Call New frmConflictReport(db).ShowDialog(),
            Sub(frm)
                ' The report is read from the open dialog, which is then closed by hand, since it
                ' has no button pressed here.
                strReport = frm.Controls.Find("rtbReport", True)(0).Text
                frm.Close()
            End Sub)
        Return strReport
    End Function

    ''' <summary>
    ''' Depth-first search over the tree: a node is checked before its children, and the first node
    ''' whose text matches wins. Returns Nothing when no node matches.
    ''' </summary>
    Private Shared Function FindNode(ByVal colNodes As TreeNodeCollection, ByVal strText As String) As TreeNode
        For Each node As TreeNode In colNodes
            If node.Text = strText Then Return node
            Dim found As TreeNode = FindNode(node.Nodes, strText)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Class
