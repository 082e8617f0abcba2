Partial Public Class frmMain

    ''' <summary>
    ''' Runs InitializeComponent before anything else, so the menus, the toolbar and dlgSave exist
    ''' before the Load handler or any menu handler uses them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Startup runs in a fixed order: check registration, apply any command-line override, hide the
    ''' register menu, read global settings, show the main window, show the modal About box, set the
    ''' toolbar, then show the nag dialog only when still unregistered. An exception at any step
    ''' skips the remaining steps and goes to TFError.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'Setup products Registration Number to Registration, if being run from command line could be overridden by project settings
            Dim objRegistration As New RaldeVan.ProductRegistration.TFProductRegistration(JumpStart.JSSettings.ProductCode, JumpStart.JSSettings.ProductVersion)

            ' Registered is first set from CheckRegistration using the stored company and
            ' individual names; the command-line check below runs after this so it can replace the
            ' result.
            JumpStart.JSSettings.Registered = objRegistration.CheckRegistration(JumpStart.JSSettings.CompanyName, JumpStart.JSSettings.IndividualName)

            If Not Command() = "" Then
                ' Command() returns the whole argument string, and the string is split on "=". For
                ' "Registration=Override", UBound is 1, part 0 is "Registration" and part 1 is
                ' "Override", so it matches. For "Registration=Override=x", UBound is 2 and the
                ' first two parts still match. For "/q Registration=Override", part 0 is "/q
                ' Registration", so it does not match. The AndAlso guard stops a string with no
                ' "=" from indexing part 1.
                If UBound(Split(Command(), "=")) >= 1 AndAlso (Split(Command(), "=")(0) = "Registration" And Split(Command(), "=")(1) = "Override") Then
                    ' The override replaces the names as well as the flag, so anything that shows
                    ' the registration names shows this placeholder pair instead.
                    JumpStart.JSSettings.Registered = True
                    JumpStart.JSSettings.CompanyName = "Overridden By"
                    JumpStart.JSSettings.IndividualName = "Project Settings"
                End If
            End If
            ' The register menu is hidden only here and in mnuRegisterProduct_Click. It is never
            ' shown again once it is hidden.
            If JumpStart.JSSettings.Registered Then
                mnuRegisterProduct.Visible = False
            End If

            'Read in the global settings from Config.jsconfig
            JumpStart.JSSettings.ReadGlobalSettings()

            ' The main window is made visible before the modal About and nag dialogs, so they
            ' appear over it instead of on an empty screen.
            Me.Show()

            'Show the About Form
            Dim objForm As New frmAbout
            objForm.ShowDialog()

            'Set the property of the toolbar button to the proper value
            EvaluateToolbarButtons()

            'If not registered yet, display the nag screen
            If Not JumpStart.JSSettings.Registered Then
                ' Only unregistered runs reach this point. The override above sets Registered to
                ' True first, so it also suppresses this dialog.
                Dim objNagForm As New frmNag
                objNagForm.ShowDialog()
            End If

        Catch exError As System.Exception
            ' Each handler that uses this pattern passes the exception to TFError instead of
            ' rethrowing it, so the form stays running after a failure.
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler is wired to mnuHelp.Click, not mnuAbout. It opens the same About form as
    ''' mnuAbout_Click_1, with the True argument.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        'Show the About Form
        Dim objForm As New frmAbout(True)
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens a new profile from a connection. It enforces the single-profile limit when
    ''' unregistered, offers the support-database wizard when the structure test fails, asks for a
    ''' connection, and opens a database view only when a connection string comes back.
    ''' </summary>
    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Try
            ' Unregistered copies allow only one profile window: if any MDI child is open, the
            ' handler shows the alert and returns before any dialog appears.
            If Not JumpStart.JSSettings.Registered Then
                If Not ActiveMdiChild Is Nothing Then
                    Dim objForm As New JSMessageBox
                    objForm.ShowDialog("The Eval version allows only one profile open at a time.  Purchase the retail version and open as many profiles simultaneously as you wish.", "Eval Version Alert", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)
                    Return
                End If
            End If

            'Test the support database structure
            If JumpStart.JSSupportDB.TestSupportDatabaseStructure(False, "") = False Then
                Dim objMessageBox As New JSMessageBox
                Dim objResult As JSMessageBox.JSMBReturns = objMessageBox.ShowDialog("The support database does not seem to be configured.  Would you like to enter the configuration screen to do this now?", "Setup Support Database", JSMessageBox.JSMBButtonCombos.YesNoCancel, JSMessageBox.JSMBIcons.None)

                ' Yes runs the wizard and then continues to the connection dialog without testing
                ' the structure again. No continues straight on. Cancel leaves the whole handler.
                ' Any other return value falls through like No.
                Select Case objResult
                    Case JSMessageBox.JSMBReturns.jsmbYes
                        Dim objForm As New frmCreateSupportWiz
                        objForm.ShowDialog()
                    Case JSMessageBox.JSMBReturns.jsmbNo
                        Exit Select
                    Case JSMessageBox.JSMBReturns.jsmbCancel
                        Exit Sub
                End Select


            End If
            ' An empty ConnectionString after the dialog means nothing was chosen, and no database
            ' or view is created.
            Dim frmGetConnection As New frmConnection
            frmGetConnection.ShowDialog()
            'Make sure a connection obj was selected
            If Not frmGetConnection.ConnectionString = "" Then

                Dim objJSDB As New JumpStart.JSDatabase
                objJSDB.Open(frmGetConnection.ConnectionString)

                'Open a new window with this connection
                Dim objforms As New frmDatabaseView(Me)
                ' MdiParent is set before Show, so the view opens inside this window and becomes
                ' ActiveMdiChild. The Save, Reload and toolbar code all read ActiveMdiChild.
                objforms.MdiParent = Me
                objforms.AssignDatabase(objJSDB)
                objforms.Show()
            End If
            frmGetConnection.Close()
            ' This runs whether or not a view was opened, so the buttons always match the current
            ' MDI children.
            EvaluateToolbarButtons()
        Catch exError As System.Exception
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the active profile. An unnamed profile gets a save dialog; a named one is written to
    ''' its existing file. Every MDI child is cast to frmDatabaseView, so a child of another type
    ''' would throw InvalidCastException, which goes to TFError.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Try
            'If no documents are open, throw message and get out
            If ActiveMdiChild Is Nothing Then
                Dim objMessageBox As New JSMessageBox
                objMessageBox.ShowDialog("Nothing to Save", "Save Profile", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                Return
            End If

            'Get the current filename if it hasn't been saved yet
            If CType(ActiveMdiChild, frmDatabaseView).CurrentFileName = "" Then
                dlgSave.InitialDirectory = JumpStart.JSSettings.DefaultDirectory
                ' dlgSave is shared and keeps FileName from earlier use. Blanking it on Cancel
                ' makes a cancelled dialog count as "no name", so the profile is not written under
                ' an old file name.
                If dlgSave.ShowDialog() <> DialogResult.OK Then dlgSave.FileName = ""
                If Not dlgSave.FileName = "" Then
                    'Write file
                    CType(ActiveMdiChild, frmDatabaseView).Write(dlgSave.FileName)

                Else
                    Dim objMessageBox As New JSMessageBox
                    objMessageBox.ShowDialog("No File Name Specified. File Not Saved.", "Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)

                End If

            Else
                ' The overload without an argument is used only when CurrentFileName is already
                ' set.
                CType(ActiveMdiChild, frmDatabaseView).Write()
            End If

            'Next, take care of any kind of menu cleanup necessary
            If Not CType(ActiveMdiChild, frmDatabaseView).CurrentFileName = "" Then
            End If

        Catch exError As System.Exception
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Save, this always shows the dialog, even for a profile that already has a file name.
    ''' A cancelled dialog saves nothing and shows no message.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Try
            'If no documents are open, throw message and get out
            If ActiveMdiChild Is Nothing Then
                Dim objMessageBox As New JSMessageBox
                objMessageBox.ShowDialog("Nothing to Save", "Save Profile", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                Return
            End If

            dlgSave.InitialDirectory = JumpStart.JSSettings.DefaultDirectory
            If dlgSave.ShowDialog() <> DialogResult.OK Then dlgSave.FileName = ""
            If Not dlgSave.FileName = "" Then
                'Write file
                CType(ActiveMdiChild, frmDatabaseView).Write(dlgSave.FileName)

            End If
        Catch exError As System.Exception
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a saved profile file. It reads the file with an empty connection string, then loops,
    ''' asking for a new connection, until the database reports IsOpen or the user gives up. Giving
    ''' up leaves without creating a view.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Try
            'FOR EVAL VERSION.  Only allow one document to be opened
            If Not JumpStart.JSSettings.Registered Then
                If Not ActiveMdiChild Is Nothing Then
                    Dim objForm As New JSMessageBox
                    objForm.ShowDialog("The Eval version allows only one profile open at a time.  Purchase the retail version and open as many profiles simultaneously as you wish.", "Eval Version Alert", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)
                    Return
                End If
            End If

            Dim objOpenDlg As New frmOpenProfile
            objOpenDlg.ShowDialog()
            If Not objOpenDlg.FileName = "" Then
                Dim objJSDB As New JumpStart.JSDatabase
                objJSDB.ReadProfile(objOpenDlg.FileName, "")
                ' The MRU list is updated before the connection is known to work, so a file is
                ' recorded even if the user cancels in the loop below.
                JSSettings.AppendMRU(objOpenDlg.FileName)
                ' Each pass asks OK/Cancel. OK opens frmConnection and re-reads the same file with
                ' the chosen string. Cancel, or an empty string from frmConnection, refreshes the
                ' toolbar and exits. The loop ends only when IsOpen becomes True.
                While Not objJSDB.IsOpen

                    'Prompt for a new connection string 
                    Dim objMessageBox As New JSMessageBox
                    ' The failing ConnectionString is shown in the prompt, so the user can see
                    ' what needs correcting.
                    Dim objResult As JSMessageBox.JSMBReturns = objMessageBox.ShowDialog("Original connection information is invalid.  " & vbCrLf & vbCrLf & "Connection String = " & vbCrLf & objJSDB.ConnectionString & vbCrLf & vbCrLf & "Press OK to correct login information.", "Connection Invalid", JSMessageBox.JSMBButtonCombos.OkCancel, JSMessageBox.JSMBIcons.Question)

                    'If the user wants to get a valid connection
                    If objResult = JSMessageBox.JSMBReturns.jsmbOk Then

                        'Prompt them for the connection
                        Dim objConnection As New frmConnection
                        objConnection.ShowDialog()

                        'If they don't pick anything, set toolbar and get out.
                        If objConnection.ConnectionString = "" Then
                            Me.EvaluateToolbarButtons()
                            Exit Sub
                        End If
                        objJSDB.ReadProfile(objOpenDlg.FileName, objConnection.ConnectionString)

                        'They don't want to correct the connection, so set toolbar and get out.
                    Else
                        Me.EvaluateToolbarButtons()
                        Exit Sub
                    End If
                End While

                Dim frmforms As New frmDatabaseView(Me)
                frmforms.MdiParent = Me
                frmforms.AssignDatabase(objJSDB)
                ' Setting CurrentFileName lets a later Save write straight to this file without
                ' showing the save dialog.
                frmforms.CurrentFileName = objOpenDlg.FileName
                frmforms.Show()

                ' The check runs after the view is shown, so the discrepancy prompt appears with
                ' the profile already open behind it.
                CheckForDiscrepancies(objJSDB)
            End If

            EvaluateToolbarButtons()

        Catch exError As System.Exception
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub

    Private Sub mnuTestGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim objForm As New frmDisplayRecords
        objForm.ShowDialog()

    End Sub

    Private Sub mnuTestColors_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestColors.Click
        Dim objForm As New frmTestColors
        objForm.ShowDialog()
    End Sub

    Private Sub mnuConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfiguration.Click
        Dim objForm As New frmConfiguration
        objForm.ShowDialog()
    End Sub

    Private Sub mnuStartHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartHelp.Click
        Try
            ' The relative name is resolved by FileInfo against the current working directory, so
            ' FullName points there and not necessarily to the executable's folder.
            Dim fiJSHelp As New System.IO.FileInfo("JumpStartHelp.chm")

            Dim objProcessInfo As New System.Diagnostics.ProcessStartInfo(fiJSHelp.FullName)
            ' Mono's shell execute no longer opens documents; on Unix xdg-open hands the file to the system's viewer.
            If Environment.OSVersion.Platform = PlatformID.Unix Then objProcessInfo = New System.Diagnostics.ProcessStartInfo("xdg-open", """" & fiJSHelp.FullName & """")
            objProcessInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Any failure, such as a missing file or no program to open it, lands in the bare
            ' Catch below. The user sees the fixed message and no exception details.
            System.Diagnostics.Process.Start(objProcessInfo)

        Catch
            Dim objMessageBox As New JSMessageBox
            objMessageBox.ShowDialog("There was a problem displaying the help.  Either JumpStart could not find the file or some other error is happening.  If the help file is not on the disk, it may have gotten deleted.  If you cannot find 'JumpStartHelp.chm' in the installation directory, try installing the software again", "Error starting help", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Exclamation)
        End Try

    End Sub

    Private Sub mnuCreateSupportDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateSupportDB.Click
        Dim objCreateWiz As New frmCreateSupportWiz
        objCreateWiz.ShowDialog()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim objForm As New frmTheoryTestor
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Buttons are matched by their Tag text, not by control name. New, Configuration, Open and
    ''' Save reuse the menu handlers with placeholder sender and args, which those handlers never
    ''' read.
    ''' </summary>
    Private Sub tbActions_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbActions.ButtonClick
        Select Case e.Button.Tag
            Case "tbNew"
                mnuNew_Click(New System.Object, New System.EventArgs)
            Case "tbConfiguration"
                mnuConfiguration_Click(New System.Object, New System.EventArgs)
            Case "tbOpen"
                mnuOpen_Click(New System.Object, New System.EventArgs)
            Case "tbSave"
                mnuSave_Click(New System.Object, New System.EventArgs)
            ' Each per-profile action repeats the same guard. Return here leaves the whole
            ' handler, not just the Case. The action then runs on whichever view is active.
            Case "tbBeginGeneration"
                'If no documents are open, throw message and get out
                If ActiveMdiChild Is Nothing Then
                    Dim objMessageBox As New JSMessageBox
                    objMessageBox.ShowDialog("No Profiles are open", "System Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                    Return
                End If
                CType(ActiveMdiChild, frmDatabaseView).BeginGeneration()
            Case "tbSetGenOrder"
                'If no documents are open, throw message and get out
                If ActiveMdiChild Is Nothing Then
                    Dim objMessageBox As New JSMessageBox
                    objMessageBox.ShowDialog("No Profiles are open", "System Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                    Return
                End If
                CType(ActiveMdiChild, frmDatabaseView).SetTableGenOrder()
            Case "tbViewConflictReport"
                'If no documents are open, throw message and get out
                If ActiveMdiChild Is Nothing Then
                    Dim objMessageBox As New JSMessageBox
                    objMessageBox.ShowDialog("No Profiles are open", "System Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                    Return
                End If
                CType(ActiveMdiChild, frmDatabaseView).ViewConflictReport()
            Case "tbViewContents"
                'If no documents are open, throw message and get out
                If ActiveMdiChild Is Nothing Then
                    Dim objMessageBox As New JSMessageBox
                    objMessageBox.ShowDialog("No Profiles are open", "System Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                    Return
                End If
                CType(ActiveMdiChild, frmDatabaseView).ViewContents()
            Case "tbViewGenReport"
                'If no documents are open, throw message and get out
                If ActiveMdiChild Is Nothing Then
                    Dim objMessageBox As New JSMessageBox
                    objMessageBox.ShowDialog("No Profiles are open", "System Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                    Return
                End If
                CType(ActiveMdiChild, frmDatabaseView).ViewGenReport()

        End Select
    End Sub

    ''' <summary>
    ''' Sets each toolbar button from its Tag and then the Save, Save As and Reload menus. New, Open
    ''' and Configuration are always enabled; the per-profile buttons need an active MDI child. Call
    ''' it after anything that opens or closes a profile.
    ''' </summary>
    Public Sub EvaluateToolbarButtons()
        Try
            Dim objButton As ToolBarButton
            For Each objButton In Me.tbActions.Buttons

                ' A button without a Tag makes ToString throw, which ends the loop and goes to
                ' TFError. A Tag that is not listed below keeps its current Enabled state.
                Dim strButtonName As String = objButton.Tag.ToString()

                Select Case strButtonName

                    Case "tbNew"
                        objButton.Enabled = True
                    Case "tbOpen"
                        objButton.Enabled = True
                    Case "tbConfiguration"

                        'Config should be enabled at all times
                        objButton.Enabled = True

                    Case "tbSave"
                        objButton.Enabled = Not (ActiveMdiChild Is Nothing)
                    Case "tbViewGenReport"
                        objButton.Enabled = Not (ActiveMdiChild Is Nothing)
                    Case "tbViewConflictReport"
                        objButton.Enabled = Not (ActiveMdiChild Is Nothing)
                    Case "tbSetGenOrder"
                        objButton.Enabled = Not (ActiveMdiChild Is Nothing)
                    Case "tbBeginGeneration"
                        objButton.Enabled = Not (ActiveMdiChild Is Nothing)
                    Case "tbViewContents"
                        ' This button starts disabled on every pass and is enabled only when the
                        ' active view's grpTableSelected is visible. With no profile open, or no
                        ' table group showing, it stays off.
                        objButton.Enabled = False
                        If Not ActiveMdiChild Is Nothing Then
                            If CType(ActiveMdiChild, frmDatabaseView).grpTableSelected.Visible = True Then
                                objButton.Enabled = True
                            End If
                        End If


                End Select

            Next

            'Finally, evaluate the menus
            Me.mnuReload.Enabled = Not (ActiveMdiChild Is Nothing)
            ' mnuReload_Click casts ActiveMdiChild without checking for Nothing, so it depends on
            ' mnuReload being disabled here whenever no profile is open.
            Me.mnuSave.Enabled = Not (ActiveMdiChild Is Nothing)
            Me.mnuSaveAs.Enabled = Not (ActiveMdiChild Is Nothing)

        Catch exError As System.Exception
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub

    Private Sub mnuAbout_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        'Show the About Form
        Dim objForm As New frmAbout(True)
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Registered is read again after the dialog closes, so if it became True while frmRegister was
    ''' open, the menu is hidden at once. If it is still False, the menu stays.
    ''' </summary>
    Private Sub mnuRegisterProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegisterProduct.Click
        If Not JumpStart.JSSettings.Registered Then
            Dim objForm As New frmRegister
            objForm.ShowDialog()
        End If
        If JumpStart.JSSettings.Registered Then
            mnuRegisterProduct.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, saves the active profile, remembers its file name, closes the view,
    ''' re-reads the file with an empty connection string, and retries the connection the same way
    ''' as Open. It then opens a new view and checks for discrepancies. One JSMessageBox instance is
    ''' reused for every prompt.
    ''' </summary>
    Private Sub mnuReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReload.Click
        Try
            Dim objMessageBox As New JSMessageBox
            If objMessageBox.ShowDialog("This action will cause the current profile to Save, Reload from the database, and re-load from the profile.  Do you want to do this?", "Reload Profile?", JSMessageBox.JSMBButtonCombos.OkCancel, JSMessageBox.JSMBIcons.Question) = JSMessageBox.JSMBReturns.jsmbOk Then

                'First, save everything
                'Get the current filename if it hasn't been saved yet
                If CType(ActiveMdiChild, frmDatabaseView).CurrentFileName = "" Then
                    dlgSave.InitialDirectory = JumpStart.JSSettings.DefaultDirectory
                    If dlgSave.ShowDialog() <> DialogResult.OK Then dlgSave.FileName = ""
                    If Not dlgSave.FileName = "" Then
                        'Write file
                        CType(ActiveMdiChild, frmDatabaseView).Write(dlgSave.FileName)

                    Else
                        objMessageBox.ShowDialog("No File Name Specified. File Not Saved.", "Message", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)
                        ' Unlike Save, a missing name aborts the reload, because the reload needs
                        ' a file to read back from.
                        Return
                    End If

                Else
                    CType(ActiveMdiChild, frmDatabaseView).Write()
                End If

                'Save the filename of the current MDI, then close them
                Dim strFilename As String = CType(ActiveMdiChild, frmDatabaseView).CurrentFileName
                ' The file name is captured before Close, because ActiveMdiChild no longer refers
                ' to this view afterwards. Closing first means the reload does not leave two views
                ' of the same profile.
                CType(ActiveMdiChild, frmDatabaseView).Close()

                'Now, reload everything
                Dim objJSDB As New JumpStart.JSDatabase
                objJSDB.ReadProfile(strFilename, "")
                JSSettings.AppendMRU(strFilename)
                ' This is the same retry loop as in mnuOpen_Click, except the prompt does not show
                ' the failing connection string. Cancel leaves with the old view already closed
                ' and no new one opened.
                While Not objJSDB.IsOpen

                    'Prompt for a new connection string 
                    Dim objResult As JSMessageBox.JSMBReturns = objMessageBox.ShowDialog("Connection information is invalid.  Press OK to correct login information.", "Connection Invalid", JSMessageBox.JSMBButtonCombos.OkCancel, JSMessageBox.JSMBIcons.Question)

                    'If the user wants to get a valid connection
                    If objResult = JSMessageBox.JSMBReturns.jsmbOk Then

                        'Prompt them for the connection
                        Dim objConnection As New frmConnection
                        objConnection.ShowDialog()

                        'If they don't pick anything, set toolbar and get out.
                        If objConnection.ConnectionString = "" Then
                            Me.EvaluateToolbarButtons()
                            Exit Sub
                        End If
                        objJSDB.ReadProfile(strFilename, objConnection.ConnectionString)

                        'They don't want to correct the connection, so set toolbar and get out.
                    Else
                        Me.EvaluateToolbarButtons()
                        Exit Sub
                    End If
                End While

                Dim frmforms As New frmDatabaseView(Me)
                frmforms.MdiParent = Me
                frmforms.AssignDatabase(objJSDB)
                frmforms.CurrentFileName = strFilename
                frmforms.Show()
                Me.EvaluateToolbarButtons()
                CheckForDiscrepancies(objJSDB)

            End If


        Catch exError As System.Exception
            Dim err As New JSUTILS.TFError(False)
            err.HandleError(exError)
        End Try
    End Sub

    ''' <summary>
    ''' Flags a discrepancy when any table or stored procedure has a LoadStatus other than lsRead,
    ''' or when Discrepancies text is present. Fields and parameters are checked only under a parent
    ''' that is lsRead. For example, a table that is lsRead with one field whose status differs sets
    ''' the flag, and the scan still finishes. The report is offered only when the flag is set.
    ''' </summary>
    Public Sub CheckForDiscrepancies(ByVal objJSDB As JSDatabase)
        Dim blnDiscrepancies As Boolean = False
        Dim objTable As JSTable
        For Each objTable In objJSDB.Tables
            ' A table that is not lsRead already sets the flag, so its fields are skipped. The
            ' procedure loop below handles parameters the same way.
            If objTable.LoadStatus <> enumLoadStatus.lsRead Then
                blnDiscrepancies = True
            Else
                Dim objField As JSField
                For Each objField In objTable.Fields
                    If objField.LoadStatus <> enumLoadStatus.lsRead Then
                        blnDiscrepancies = True
                    End If
                Next
            End If
        Next
        Dim objSP As JSStoredProcedure
        Dim objParam As JSParameter
        For Each objSP In objJSDB.Procedures
            If objSP.LoadStatus <> enumLoadStatus.lsRead Then
                blnDiscrepancies = True
            Else
                For Each objParam In objSP.Parameters
                    If objParam.LoadStatus <> enumLoadStatus.lsRead Then
                        blnDiscrepancies = True
                    End If
                Next
            End If
        Next

        ' A non-empty Discrepancies string sets the flag even when every status is lsRead.
        If Not objJSDB.Discrepancies = "" Then
            blnDiscrepancies = True
        End If


        If blnDiscrepancies Then
            Dim objMessageBox As New JSMessageBox
            ' Only Yes opens frmDiscrepancyReport, which is given the same database object that
            ' was just checked. No closes the prompt and nothing else happens.
            If objMessageBox.ShowDialog("JumpStart has detected discrepancies between the database and the loaded profile.  View a report?", "Discrepancies Detected", JSMessageBox.JSMBButtonCombos.YesNo, JSMessageBox.JSMBIcons.Question) = JSMessageBox.JSMBReturns.jsmbYes Then
                Dim objForm As New frmDiscrepancyReport(objJSDB)
                objForm.ShowDialog()
            End If
        End If

    End Sub
End Class
