''' <summary>
''' Edits the program-wide settings held in JSSettings through a modal form. On load,
''' LoadInformation copies each setting into its control, and the changed flag is then cleared;
''' after that, each tracked control's change event sets the flag again. OK, and a Yes answer to the
''' Cancel prompt, both go through SaveInformation. SaveInformation copies the controls back, writes
''' the settings and reports success, so the form closes only after a successful write. Each handler
''' passes its exceptions to TFError rather than letting them propagate.
''' </summary>
Public Class frmConfiguration
    Inherits JSMasterWindow

    ''' <summary>
    ''' True once a tracked control changes after loading. Cancel uses it to decide whether to ask
    ''' about saving before closing.
    ''' </summary>
    Private bolDataChanged As Boolean

#Region "Form Events"
    Private Sub frmConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call LoadInformation()
            ' Cleared after loading because filling the controls raises their TextChanged,
            ' CheckedChanged and SelectedIndexChanged handlers, which would otherwise mark an
            ' untouched form as changed. It is also cleared when LoadInformation hit an error,
            ' since that method handles its own exceptions and returns normally.
            bolDataChanged = False
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            With FolderBrowserDialog1
                ' Seeding the dialog with the current text opens it at the existing directory. The
                ' ShowDialog result is not checked, so the text is reassigned from SelectedPath
                ' whichever button closes the dialog.
                .SelectedPath = Me.txtDefaultDirectory.Text
                .ShowDialog()
                Me.txtDefaultDirectory.Text = .SelectedPath
            End With
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' SaveInformation handles its own exceptions; the dialog stays open when a value fails
            ' to convert.
            If SaveInformation() Then Me.Close()
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim JSMB As JSMessageBox
        Try
            ' A form with no tracked changes closes at once without prompting.
            If bolDataChanged = True Then
                JSMB = New JSMessageBox
                Select Case JSMB.ShowDialog("Information has changed.  Save before exiting?", "Save Configuration", JSMessageBox.JSMBButtonCombos.YesNoCancel, JSMessageBox.JSMBIcons.Question)
                    Case JSMessageBox.JSMBReturns.jsmbYes
                        ' SaveInformation returns False when a conversion or write fails, so the
                        ' form stays open for the user to correct the entries.
                        If SaveInformation() Then Me.Close()
                    Case JSMessageBox.JSMBReturns.jsmbNo
                        Me.Close()
                    ' Abort is treated like Cancel: nothing is saved and the form stays open.
                    Case JSMessageBox.JSMBReturns.jsmbCancel, JSMessageBox.JSMBReturns.jsmbAbort
                        'do nothing
                End Select
            Else
                Me.Close()
            End If
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub

    Private Sub cboNameGenStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNameGenStyle.SelectedIndexChanged
        ' Every tracked change event sets the flag, including the ones raised while
        ' LoadInformation fills the controls.
        bolDataChanged = True
    End Sub

    Private Sub txtDefaultDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultDirectory.TextChanged
        bolDataChanged = True
    End Sub

    Private Sub txtForceInsertStringWrite_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtForceInsertStringWrite.TextChanged
        bolDataChanged = True
    End Sub

    Private Sub txtTableGenUpdateFrequency_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTableGenUpdateFrequency.TextChanged
        bolDataChanged = True
    End Sub

    Private Sub txtSPGenUpdateFrequency_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSPGenUpdateFrequency.TextChanged
        bolDataChanged = True
    End Sub

    Private Sub txtMRULength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMRULength.TextChanged
        bolDataChanged = True
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bolDataChanged = True
    End Sub

    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bolDataChanged = True
    End Sub

    Private Sub txtUserID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bolDataChanged = True
    End Sub

    Private Sub txtSupportDBName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bolDataChanged = True
    End Sub

    Private Sub optWindowsAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bolDataChanged = True
    End Sub

    Private Sub optSQLAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bolDataChanged = True
    End Sub
    Private Sub txtDupKeyGenBailPoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDupKeyGenBailPoint.TextChanged
        bolDataChanged = True
    End Sub
    Private Sub chkFilterDTProcs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterDTProcs.CheckedChanged
        bolDataChanged = True
    End Sub
    Private Sub chkExpandFormatsInReport_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpandFormatsInReport.CheckedChanged
        bolDataChanged = True
    End Sub
#End Region
#Region "Menu Events"
    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Try
            ' Help opens modally on the configuration page and is disposed once the user closes
            ' it.
            Dim frmHelp As New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_ConfigurationScreen)
            frmHelp.ShowDialog()
            frmHelp.Dispose()
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub
#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim frmHelp As New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_ConfigurationScreen)
            frmHelp.ShowDialog()
            frmHelp.Dispose()
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub

#Region "Private Functions"
    Private Sub LoadInformation()
        Try
            ' Each numeric setting is shown as plain text, so the user can type any string;
            ' SaveInformation converts it back with CLng.
            Me.txtDefaultDirectory.Text = JSSettings.DefaultDirectory
            Me.txtForceInsertStringWrite.Text = JSSettings.ForceInsertStringWrite.ToString
            Me.txtTableGenUpdateFrequency.Text = JSSettings.TableGenUpdateFrequency.ToString
            Me.txtSPGenUpdateFrequency.Text = JSSettings.SPGenUpdateFrequency.ToString
            Me.txtMRULength.Text = JSSettings.MRULength.ToString
            Me.txtDupKeyGenBailPoint.Text = JSSettings.DupKeyGenBailPoint.ToString
            ' SelectedIndex must lie between -1 and the item count minus one. A stored value
            ' outside that range throws, and the Catch below then skips the two check boxes, which
            ' keep their designer defaults.
            Me.cboNameGenStyle.SelectedIndex = JSSettings.NameGenStyle
            Me.chkFilterDTProcs.Checked = JSSettings.FilterDTProcs
            Me.chkExpandFormatsInReport.Checked = JSSettings.ExpandFormatsInReport
        Catch exc As Exception
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Sub

    ''' <summary>Returns True once the settings are written.</summary>
    Private Function SaveInformation() As Boolean
        Try
            JSSettings.DefaultDirectory = Me.txtDefaultDirectory.Text
            ' CLng throws on empty or non-numeric text, which skips the rest including the write;
            ' the Catch reads the file back, so fields assigned above return to their saved
            ' values. It rounds halves to even, so "12.5" saves 12 and "13.5" saves 14.
            JSSettings.ForceInsertStringWrite = CLng(Me.txtForceInsertStringWrite.Text)
            JSSettings.TableGenUpdateFrequency = CLng(Me.txtTableGenUpdateFrequency.Text)
            JSSettings.SPGenUpdateFrequency = CLng(Me.txtSPGenUpdateFrequency.Text)
            JSSettings.MRULength = CLng(Me.txtMRULength.Text)
            JSSettings.DupKeyGenBailPoint = CLng(Me.txtDupKeyGenBailPoint.Text)
            ' The combo position itself is stored, so the order of items in cboNameGenStyle
            ' defines what each NameGenStyle value means.
            JSSettings.NameGenStyle = Me.cboNameGenStyle.SelectedIndex
            JSSettings.FilterDTProcs = Me.chkFilterDTProcs.Checked
            JSSettings.ExpandFormatsInReport = Me.chkExpandFormatsInReport.Checked
            ' Reached only when every conversion above succeeded, so the settings file is written
            ' with all the form's values or not written at all.
            JSSettings.WriteGlobalSettings()
            Return True
        Catch exc As Exception
            ' This path has no Return, so the function yields its default False and both callers
            ' keep the form open.
            JSSettings.ReadGlobalSettings()
            Dim TFE As New TFError(False)
            Call TFE.HandleError(exc)
        End Try
    End Function
#End Region

End Class
