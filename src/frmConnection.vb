' Collects SQL Server connection details in a dialog and builds a connection string, which callers
' read through ConnectionString after the dialog closes with OK. The open button combines the
' server name, the database, and either the SQL login credentials or integrated security. The
' cancel button empties the string. Opening the database drop-down builds a separate string
' without a catalog, asks the server for its database names, refills the list and reselects the
' previous choice if it is still there. The two option buttons switch whether the user ID and
' password boxes can be edited.
Option Strict On
Option Explicit On
Imports System
Imports System.Data.SqlClient

Public Class frmConnection
    Inherits JSMasterWindow
#Region "Class Level Variables"

    ''' <summary>
    ''' Set only by the open and cancel handlers.
    ''' </summary>
    Private strConnStr As String
#End Region

    Public ReadOnly Property ConnectionString() As String
        Get
            Return strConnStr
        End Get
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A caller reading ConnectionString after a cancel gets an empty string, not one left over
        ' from an earlier open.
        strConnStr = "" 'clear the string
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Try
            ' For example, server "S1", database "Db" and Windows authentication give "Data
            ' Source=S1;Initial Catalog=Db;Integrated Security=SSPI;".
            strConnStr = "Data Source=" & Me.txtServerName.Text & ";"

            strConnStr = strConnStr & "Initial Catalog=" & Me.cboDatabase.Text & ";"

            If Me.optSQLAuthentication.Checked Then
                strConnStr = strConnStr & "User ID=" & Me.txtUserID.Text & ";"

                strConnStr = strConnStr & "Password=" & Me.txtPassword.Text & ";"

            Else
                strConnStr = strConnStr & "Integrated Security=SSPI;"
            End If

            ' On an exception this line is skipped, so DialogResult stays unset and the dialog is
            ' not closed as OK.
            Me.DialogResult = DialogResult.OK
        Catch err As Exception
            Dim objError As New TFError(False)
            objError.HandleError(err)
        End Try
    End Sub

    Private Sub frmConnection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Setting this raises its CheckedChanged handler, which starts the credential boxes
        ' disabled.
        Me.optWindowsAuthentication.Checked = True

    End Sub

    Private Sub optWindowsAuthentication_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optWindowsAuthentication.CheckedChanged
        Me.txtUserID.Enabled = False
        Me.txtPassword.Enabled = False
    End Sub

    Private Sub optSQLAuthentication_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSQLAuthentication.CheckedChanged
        Me.txtUserID.Enabled = True
        Me.txtPassword.Enabled = True
    End Sub

    Private Sub cboDatabase_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDatabase.DropDown
        Try

            ' This local hides the field, so the string built here never becomes ConnectionString.
            Dim strConnStr As String
            Dim strDatabase As String
            Dim cmdDB As SqlDataAdapter
            Dim tblDB As DataTable
            Dim intRow As Integer
            Dim i As Integer

            strConnStr = strConnStr & "Data Source=" & Me.txtServerName.Text & ";"

            If Me.optSQLAuthentication.Checked Then
                strConnStr = strConnStr & "User ID=" & Me.txtUserID.Text & ";"

                strConnStr = strConnStr & "Password=" & Me.txtPassword.Text & ";"

            Else
                strConnStr = strConnStr & "Integrated Security=SSPI;"

            End If

            ' Remember current database selection
            If Not (Me.cboDatabase.SelectedItem Is Nothing) Then
                ' Saved before the list is cleared so the same name can be selected again after
                ' the refill.
                strDatabase = Me.cboDatabase.SelectedItem.ToString
            End If

            ' Get a list of databases
            cmdDB = New SqlDataAdapter("select name from master..sysdatabases Order by name", strConnStr)
            tblDB = New DataTable()
            cmdDB.Fill(tblDB)

            Me.cboDatabase.Items.Clear()

            ' Build the database combo box
            For intRow = 1 To tblDB.Rows.Count
                ' intRow counts from 1, so rows are read at intRow - 1; column 0 is the database name.
                Me.cboDatabase.Items.Add(tblDB.Rows(intRow - 1)(0).ToString)
            Next

            ' Reset first so nothing stays selected if the saved name is no longer among the rows
            ' returned.
            Me.cboDatabase.SelectedIndex = -1

            For i = 1 To Me.cboDatabase.Items.Count
                ' If more than one item has the same text, the last match stays selected.
                If Me.cboDatabase.Items.Item(i - 1).ToString = strDatabase Then
                    Me.cboDatabase.SelectedIndex = i - 1
                End If
            Next
        Catch err As Exception
            ' Errors such as a failed connection are passed here. If Fill throws, the list has not
            ' been cleared yet and keeps its old items.
            Dim objError As New TFError(False)
            objError.HandleError(err)
        End Try

    End Sub

End Class
