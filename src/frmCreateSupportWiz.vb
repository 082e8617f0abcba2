' A three-step wizard that points the application at a SQL Server support database, creating the
' database, its tables and procedures, and its seed data when needed. Next and Previous work out
' the current step from which of the three group boxes is visible, then call MoveToStep to run the
' checks for the target step. Each helper builds its own connection string from the server,
' database, user and password boxes and the authentication option, so it always uses what is typed
' at that moment. The settings are written and the support database is reopened only when the
' wizard ends successfully, either on the Finished button or when an existing, complete database
' is found on entering step 2.
Imports System.Threading

Public Class frmCreateSupportWiz

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set True only when TestSupportDatabaseLogin opens the named database directly, and nothing
    ''' in this form sets it back to False. MoveToStep reads it to decide whether an existing
    ''' database can be linked at once.
    ''' </summary>
    Private m_bolDBExisted As Boolean = False

    ''' <summary>
    ''' Always starts on step 1 with Previous disabled, and fills the connection fields from the
    ''' saved settings.
    ''' </summary>
    Private Sub frmCreateSupportWiz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        grpStep1.Visible = True
        grpStep2.Visible = False
        grpStep3.Visible = False
        btnPrevious.Enabled = False
        btnNext.Focus()
        txtServerName.Text = JSSettings.ServerName
        txtPassword.Text = JSSettings.Password
        txtUserID.Text = JSSettings.UserID
        cboSupportDBName.Text = JSSettings.SupportDBName
        optWindowsAuthentication.Checked = JSSettings.WindowsAuth
        ' The two options are set as opposites so exactly one authentication mode shows as
        ' checked.
        optSQLAuthentication.Checked = Not JSSettings.WindowsAuth

    End Sub

    ''' <summary>
    ''' Closes without writing any settings, so the previously saved connection stays in effect.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the checks for the target step before showing it. A step whose checks fail leaves the
    ''' current step visible, so the wizard stays where it was.
    ''' </summary>
    Private Sub MoveToStep(ByVal intStepNum As Integer)
        Select Case intStepNum
            Case 1
                grpStep1.Visible = True
                grpStep2.Visible = False
                grpStep3.Visible = False
                btnPrevious.Enabled = False
                btnNext.Enabled = True
                btnNext.Text = "Next -->"

            Case 2
                ' If the login test fails or the user declines to create the database, nothing
                ' changes and step 1 stays on screen.
                If TestSupportDatabaseLogin() Then

                    ' A database that already existed and already has its structure needs no
                    ' further steps, so its settings are saved and the wizard closes here.
                    If m_bolDBExisted Then

                        If TestSupportDatabaseStructure() Then
                            Dim jMsg As New JSMessageBox
                            jMsg.ShowDialog("JumpStart has successfully linked to the Support Database.  Start this wizard again if you want to change or create a new support DB.", "Support DB Successfully Mapped.", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)
                            JSSettings.ServerName = txtServerName.Text
                            JSSettings.Password = txtPassword.Text
                            JSSettings.UserID = txtUserID.Text
                            JSSettings.SupportDBName = cboSupportDBName.Text
                            JSSettings.WindowsAuth = optWindowsAuthentication.Checked

                            ' The settings are written before RetryOpen is called, as they are on
                            ' the Finished button.
                            JSSettings.WriteGlobalSettings()
                            JSSupportDB.RetryOpen()
                            Me.Close()
                            Exit Sub
                        End If

                    End If
                    ' Reached when the database was just created, or when it existed but its
                    ' structure test failed.
                    grpStep1.Visible = False
                    grpStep2.Visible = True
                    grpStep3.Visible = False
                    btnPrevious.Enabled = True
                    btnNext.Text = "Next -->"

                    ' Next is enabled only when the structure is present. Otherwise the user must
                    ' run Create Structure, whose handler enables Next when it finishes.
                    If TestSupportDatabaseStructure() Then
                        lblStep2Status.Text = "Support Database Structure is already in place.  Press ""Create Database"" to re-create the structure or Next to continue."
                        btnNext.Enabled = True
                    Else
                        lblStep2Status.Text = "Support Database Structure is not in place.  Press ""Create Database"" to create the structure."
                        btnNext.Enabled = False
                    End If
                End If

            Case 3
                ' Step 3 opens only when the structure test passes. Otherwise step 2 stays
                ' visible.
                If TestSupportDatabaseStructure() Then
                    grpStep1.Visible = False
                    grpStep2.Visible = False
                    grpStep3.Visible = True
                    btnPrevious.Enabled = True
                    btnNext.Text = "Finished"
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Dispatches on the visible group box. Only one is visible at a time, and each branch exits so
    ''' a single click advances by one step.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If grpStep1.Visible Then
            Me.MoveToStep(2)
            Exit Sub
        End If

        If grpStep2.Visible Then
            Me.MoveToStep(3)
            Exit Sub
        End If

        ' On step 3 the button reads "Finished", so this saves the entered connection details and
        ' closes.
        If grpStep3.Visible Then
            JSSettings.ServerName = txtServerName.Text
            JSSettings.Password = txtPassword.Text
            JSSettings.UserID = txtUserID.Text
            JSSettings.SupportDBName = cboSupportDBName.Text
            JSSettings.WindowsAuth = optWindowsAuthentication.Checked
            JSSettings.WriteGlobalSettings()

            JSSupportDB.RetryOpen()
            Me.Close()

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Previous is disabled on step 1, so only steps 2 and 3 are handled.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        If grpStep2.Visible Then
            Me.MoveToStep(1)
            Exit Sub
        End If

        ' Going back re-runs the step 2 login check. If the database still opens and has its
        ' structure, that check saves the settings and closes the wizard.
        If grpStep3.Visible Then
            Me.MoveToStep(2)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns True if the named database opens, or if it did not open and the user agreed to have
    ''' it created and the creation succeeded. Returns False on a declined or failed creation. It
    ''' also returns False after an unexpected error, because the function then ends without a
    ''' Return and a Boolean defaults to False.
    ''' </summary>
    Private Function TestSupportDatabaseLogin() As Boolean
        Dim strConnectionString As String

        Try
            JSUtilities.Busy(Me)

            ' The string starts as Nothing. Concatenating onto Nothing in VB behaves like
            ' concatenating onto an empty string.
            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            strConnectionString = strConnectionString & "Initial Catalog=" & cboSupportDBName.Text & ";"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If

            Dim jdb As New System.Data.SqlClient.SqlConnection

            ' try to open the support database
            jdb.ConnectionString = strConnectionString
            ' A successful open is the only path that sets m_bolDBExisted.
            Try
                jdb.Open()

                ' Database opened successfully.
                jdb.Close()
                JSUtilities.NotBusy(Me)

                ' Set m_bolDBExisted, used in MoveToStep
                m_bolDBExisted = True

                Return True

            Catch ex As Exception

                ' Could not open database

            End Try

            ' Reached only when the support database could not be opened. The open failure itself
            ' is swallowed, and the user is asked instead.
            JSUtilities.NotBusy(Me)

            Dim jmsg As New JSMessageBox
            Dim jmbRetval As JSMessageBox.JSMBReturns

            jmbRetval = jmsg.ShowDialog("Jump Start was unable to open this database.  Would you like to try and create it?", "Create Support DB", JSMessageBox.JSMBButtonCombos.YesNo, JSMessageBox.JSMBIcons.Question)
            If jmbRetval = JSMessageBox.JSMBReturns.jsmbNo Then Return False

            ' Ok, try and create the DB
            JSUtilities.Busy(Me)

            ' The string is not cleared first, so these keys are appended after the earlier ones.
            ' SqlConnection uses the last value of a repeated keyword, so Initial Catalog=master
            ' is the one that takes effect.
            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            strConnectionString = strConnectionString & "Initial Catalog=master;"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If

            ' try to open the master database
            jdb.ConnectionString = strConnectionString
            ' Connects to master because the target database does not exist yet. A successful
            ' creation returns True without setting m_bolDBExisted, so MoveToStep goes on to show
            ' step 2.
            Try
                jdb.Open()
                Dim jcmd As New System.Data.SqlClient.SqlCommand

                jcmd.Connection = jdb
                jcmd.CommandType = CommandType.Text
                ' Closing brackets are doubled so the name stays inside the bracketed identifier.
                ' For example, a]b becomes [a]]b].
                jcmd.CommandText = "Create Database [" & Replace(cboSupportDBName.Text, "]", "]]") & "]"
                jcmd.ExecuteNonQuery()
                jdb.Close()
                JSUtilities.NotBusy(Me)
                Return True
            Catch ex As Exception
                jdb.Close()
            End Try

            ' Reached if master could not be opened or the CREATE DATABASE failed.
            JSUtilities.NotBusy(Me)
            jmsg.ShowDialog("Jump Start was unable to open or create this database.  Please check your connection information and try again.", "Create Support DB", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)
            Return False

        Catch ex As Exception
            ' Unexpected errors are passed to TFError. The function then returns the Boolean
            ' default, False.
            JSUtilities.NotBusy(Me)
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Delegates the check to JSSupportDB using the typed connection details rather than the saved
    ''' ones. On an exception it returns False after reporting the error.
    ''' </summary>
    Private Function TestSupportDatabaseStructure() As Boolean
        Dim strConnectionString As String
        Try
            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            strConnectionString = strConnectionString & "Initial Catalog=" & cboSupportDBName.Text & ";"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If
            Return JSSupportDB.TestSupportDatabaseStructure(True, strConnectionString)

        Catch ex As Exception
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try
    End Function

    Private Function TestSupportDatabaseContents() As Boolean
        Dim strConnectionString As String

        Try
            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            strConnectionString = strConnectionString & "Initial Catalog=" & cboSupportDBName.Text & ";"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If

            ' Nothing in this form calls this. It mirrors the structure test but checks contents.
            Return JSSupportDB.TestSupportDatabaseContents(True, strConnectionString)

        Catch ex As Exception
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the database list each time the drop-down opens, using the typed server and
    ''' credentials.
    ''' </summary>
    Private Sub cboSupportDBName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSupportDBName.DropDown
        Dim strConnectionString As String

        Try
            ' No Initial Catalog is given because the query names master explicitly.
            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If

            ' Stays Nothing when no item is selected. Text typed into the box is not kept as a
            ' selection.
            Dim strCurrentSelection As String
            If Not (cboSupportDBName.SelectedItem Is Nothing) Then
                strCurrentSelection = cboSupportDBName.SelectedItem.ToString
            End If

            Dim sdaClientAdapter As New System.Data.SqlClient.SqlDataAdapter("select name from master..sysdatabases Order by name", strConnectionString)
            Dim dtClientTable As New DataTable

            ' Only SQL errors are shown here, and they leave the existing list unchanged. Other
            ' errors reach the outer handler.
            Try
                sdaClientAdapter.Fill(dtClientTable)
            Catch sqlex As System.Data.SqlClient.SqlException
                Dim msgbBox As New JSMessageBox
                msgbBox.ShowDialog("Error:  " & sqlex.Message, "Database Error", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                Exit Sub
            End Try

            ' Rows are copied in the query's name order. When no rows come back, both loops do
            ' nothing and the list ends up empty.
            cboSupportDBName.Items.Clear()
            Dim iCount As Integer

            For iCount = 1 To dtClientTable.Rows.Count
                cboSupportDBName.Items.Add(dtClientTable.Rows(iCount - 1)(0).ToString)
            Next

            ' The previous selection is restored by exact string match. If that name is no longer
            ' on the server, nothing stays selected.
            cboSupportDBName.SelectedIndex = -1

            For iCount = 1 To cboSupportDBName.Items.Count
                If cboSupportDBName.Items(iCount - 1).ToString = strCurrentSelection Then
                    cboSupportDBName.SelectedIndex = iCount - 1
                End If
            Next

        Catch ex As Exception
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the seed data into the support database on one open connection, then enables Next.
    ''' </summary>
    Private Sub btnPopulateDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPopulateDatabase.Click
        Dim strConnectionString As String

        Try
            JSUtilities.Busy(Me)

            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            strConnectionString = strConnectionString & "Initial Catalog=" & cboSupportDBName.Text & ";"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If


            Dim jdb As New System.Data.SqlClient.SqlConnection

            ' try to open the support database
            jdb.ConnectionString = strConnectionString
            ' If the open fails, the user is told and none of the loaders run.
            Try
                jdb.Open()
            Catch ex As Exception
                JSUtilities.NotBusy(Me)
                Dim jmsg As New JSMessageBox
                jmsg.ShowDialog("There was an error opening the support Database.", "Support DB Not Found", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                Exit Sub
            End Try

            ' first names
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadFirst.sql", jdb)
            ' Each loader ticks the list item at its own index, so this order must match the items
            ' in lstPopulationSteps. ProcessShortFile handles its own errors, so a failed load is
            ' reported, its item is still ticked and the next load still runs.
            lstPopulationSteps.SetItemChecked(0, True)
            ' Lets the form repaint the new tick mark before the next, possibly long, load starts.
            System.Windows.Forms.Application.DoEvents()

            ' last names (part 1)
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadLastNames1.sql", jdb)
            lstPopulationSteps.SetItemChecked(1, True)
            System.Windows.Forms.Application.DoEvents()

            ' last names (part 2)
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadLastNames2.sql", jdb)
            lstPopulationSteps.SetItemChecked(2, True)
            System.Windows.Forms.Application.DoEvents()

            ' street names
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadStreetNames.sql", jdb)
            lstPopulationSteps.SetItemChecked(3, True)
            System.Windows.Forms.Application.DoEvents()

            ' road types
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadRoadTypes.sql", jdb)
            lstPopulationSteps.SetItemChecked(4, True)
            System.Windows.Forms.Application.DoEvents()

            ' cities
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadCity.sql", jdb)
            lstPopulationSteps.SetItemChecked(5, True)
            System.Windows.Forms.Application.DoEvents()

            ' states
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadStates.sql", jdb)
            lstPopulationSteps.SetItemChecked(6, True)
            System.Windows.Forms.Application.DoEvents()

            ' zips
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadZipCodes.sql", jdb)
            lstPopulationSteps.SetItemChecked(7, True)
            System.Windows.Forms.Application.DoEvents()

            ' universities
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadUniversityNames.sql", jdb)
            lstPopulationSteps.SetItemChecked(8, True)
            System.Windows.Forms.Application.DoEvents()

            ' Domains
            Me.ProcessShortFile(Application.StartupPath & "\SupportInit\LoadDomain.sql", jdb)
            lstPopulationSteps.SetItemChecked(9, True)
            System.Windows.Forms.Application.DoEvents()
            jdb.Close()

            JSUtilities.NotBusy(Me)
            ' Enabling Next is what lets the user continue after the data is loaded.
            btnNext.Enabled = True

        Catch ex As Exception
            JSUtilities.NotBusy(Me)
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the named database with retries, then runs the table script followed by the procedure
    ''' script, which must come after the tables they use.
    ''' </summary>
    Private Sub btnCreateStructure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateStructure.Click
        Dim strConnectionString As String

        Try
            JSUtilities.Busy(Me)

            strConnectionString = strConnectionString & "Data Source=" & txtServerName.Text & ";"
            strConnectionString = strConnectionString & "Initial Catalog=" & cboSupportDBName.Text & ";"
            If optSQLAuthentication.Checked Then
                strConnectionString = strConnectionString & "User ID=" & txtUserID.Text & ";"
                strConnectionString = strConnectionString & "Password=" & txtPassword.Text & ";"
            Else
                strConnectionString = strConnectionString & "Integrated Security=SSPI;"
            End If

            ' try to open the support database
            Dim intcount As Integer = 1
            Dim jdb As System.Data.SqlClient.SqlConnection

            ' Up to ten attempts, each preceded by a one-second pause, so a database that never
            ' opens takes at least ten seconds to report.
            Do
                Thread.Sleep(1000)

                jdb = New System.Data.SqlClient.SqlConnection
                jdb.ConnectionString = strConnectionString

                Try
                    ' Db Opened
                    jdb.Open()

                    ' jump out of connection loop.
                    Exit Do
                Catch ex As Exception
                    ' On the tenth failure the user is told and the handler exits. The Until test
                    ' therefore never ends the loop while jdb is still unopened: for example,
                    ' after failures on attempts 1 to 9, intcount reaches 10 and the tenth failure
                    ' exits here.
                    If intcount >= 10 Then

                        JSUtilities.NotBusy(Me)
                        Dim jmsg As New JSMessageBox
                        jmsg.ShowDialog("There was an error opening the support Database.", "Support DB Not Found", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                        Exit Sub
                    End If
                End Try

                intcount = intcount + 1
            Loop Until intcount > 10

            ' step 1:  structure
            Me.ProcessFile(Application.StartupPath & "\SupportInit\TableStruct.sql", jdb)
            ' The list items are ticked by index 0 and 1 in the same order as the scripts.
            lstCreateStructureSteps.SetItemChecked(0, True)
            System.Windows.Forms.Application.DoEvents()

            ' step 2:  procedures
            Me.ProcessFile(Application.StartupPath & "\SupportInit\Procs.sql", jdb)
            lstCreateStructureSteps.SetItemChecked(1, True)
            System.Windows.Forms.Application.DoEvents()
            jdb.Close()

            JSUtilities.NotBusy(Me)
            ' Enables moving to step 3. MoveToStep still re-checks the structure before showing
            ' it.
            btnNext.Enabled = True

        Catch ex As Exception
            JSUtilities.NotBusy(Me)
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs a script file batch by batch, splitting it at lines that read GO. GO is a batch
    ''' separator, not a T-SQL statement, so it cannot be sent to the server. For example, a file of
    ''' CREATE TABLE, GO, CREATE PROCEDURE, GO runs two commands.
    ''' </summary>
    Private Sub ProcessFile(ByVal strFilename As String, ByVal objDB As System.Data.SqlClient.SqlConnection)
        Dim objDBCmd As New System.Data.SqlClient.SqlCommand
        ' Used as a growing text buffer that collects the lines of the current batch.
        Dim strBuff As New TFStringCat(50)
        Dim intCount As Integer = 0
        Dim sReader As System.IO.StreamReader
        Dim strCmd As String

        Try
            sReader = System.IO.File.OpenText(strFilename)
            objDBCmd.Connection = objDB
            objDBCmd.CommandType = CommandType.Text

            ' output as SQL commands
            Do While sReader.Peek <> -1
                ' Lines are trimmed, so leading indentation is dropped. A separator matches in any
                ' case, but a line such as GO 5 is kept as batch text.
                Dim strLine As String = Trim(sReader.ReadLine())
                ' process line

                If UCase(strLine) <> "GO" Then
                    strBuff.Add(strLine & vbCrLf)
                Else
                    ' Several GO lines in a row produce empty batches, which are skipped.
                    strCmd = Trim(strBuff.ToString)
                    If Trim(strCmd) <> "" Then
                        objDBCmd.CommandText = strCmd
                        objDBCmd.ExecuteNonQuery()
                        intCount = intCount + 1
                    End If
                    ' The buffer is cleared after every separator, so each batch holds only the
                    ' lines since the last GO.
                    strBuff.Reset()
                End If

            Loop

            ' Text after the last GO, or the whole file if it has no GO, is run as a final batch.
            strCmd = Trim(strBuff.ToString)
            If Trim(strCmd) <> "" Then
                objDBCmd.CommandText = strCmd
                objDBCmd.ExecuteNonQuery()
                intCount = intCount + 1
            End If

            strBuff.Reset()
            sReader.Close()
            sReader = Nothing

        Catch ex As Exception
            If Not sReader Is Nothing Then sReader.Close()
            Dim msgbBox As New JSMessageBox
            ' intCount is the number of batches that succeeded. strCmd holds the last batch
            ' assigned, which is the failing one when the error came from the server.
            msgbBox.ShowDialog("Performed " & intCount & " executions.  Top string was " & vbCrLf & strCmd, "", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a data file of a fixed form into one table. Each data line becomes an INSERT whose
    ''' line text is placed as-is inside VALUES ( ), and the INSERTs are sent in batches.
    ''' </summary>
    Private Sub ProcessShortFile(ByVal strFilename As String, ByVal objDB As System.Data.SqlClient.SqlConnection)
        Dim bolHasIncrement As Boolean
        Dim objDBCmd As New System.Data.SqlClient.SqlCommand
        Dim strBuff As New TFStringCat(50)
        Dim sReader As System.IO.StreamReader

        Dim strColNames As String
        Dim strTable As String
        Dim strInsertLine As String


        Try
            sReader = System.IO.File.OpenText(strFilename)
            objDBCmd.Connection = objDB
            objDBCmd.CommandType = CommandType.Text

            ' parse legacy data files
            ' first line is table name
            ' second line is has increment value (1= has value, 0 = does not)
            ' third line is column names
            ' all other lines are the insert data

            strTable = Trim(sReader.ReadLine)
            ' A line such as 1 converts to True and 0 to False. Any text that cannot convert
            ' throws, and the handler below reports it.
            bolHasIncrement = CBool(Trim(sReader.ReadLine))
            strColNames = Trim(sReader.ReadLine)

            ' IDENTITY_INSERT is added only to the first batch. The setting lasts for the session,
            ' so the later batches on the same connection still run with it on.
            If bolHasIncrement = True Then
                strBuff.Add("Set IDENTITY_INSERT " & strTable & " ON" & vbCrLf)
            End If


            ' output as SQL commands
            Do While sReader.Peek <> -1

                strInsertLine = Trim(sReader.ReadLine())
                ' For example, the table States, the columns Code, Name and the data line
                ' 'TX','Texas' give Insert Into States(Code, Name) Values ('TX','Texas').
                strBuff.Add("Insert Into " & strTable & "(" & strColNames & ") Values (" & strInsertLine & ")" & vbCrLf)

                ' The buffer is flushed once it reaches about 50,000 characters, so a large file
                ' is sent in several commands rather than one.
                If strBuff.Length >= 50000 Then
                    objDBCmd.CommandText = Trim(strBuff.ToString())
                    If objDBCmd.CommandText <> "" Then objDBCmd.ExecuteNonQuery()
                    strBuff.Reset()
                End If
            Loop

            ' Turning IDENTITY_INSERT off goes into the last batch, after the remaining INSERTs.
            If bolHasIncrement = True Then
                strBuff.Add("Set IDENTITY_INSERT " & strTable & " OFF" & vbCrLf)
            End If

            ' Sends whatever is left in the buffer after the last flush.
            objDBCmd.CommandText = Trim(strBuff.ToString())
            objDBCmd.ExecuteNonQuery()

            strBuff.Reset()
            sReader.Close()
            sReader = Nothing

        Catch ex As Exception
            If Not sReader Is Nothing Then sReader.Close()
            Dim errError As New TFError(False)
            errError.HandleError(ex)
        End Try
    End Sub
End Class
