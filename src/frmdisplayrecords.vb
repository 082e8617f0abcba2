' Shows the rows of one named table in a grid. The three-argument constructor stores the database
' object, table name and row limit, and the Load handler uses them to fill a DataTable, either
' with all rows or with the first N, and bind it to the grid. Resize then keeps the grid covering
' the client area.
Option Strict On

Option Explicit On 

Imports System.Data.SqlClient

Public Class frmDisplayRecords
    Inherits JSMasterWindow

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private m_objJSDB As JSDatabase
    Private m_strTable As String
    Private m_intTopRecs As Integer
    ''' <summary>
    ''' Set only at the end of Load, so Resize refits columns only after the grid holds data.
    ''' </summary>
    Private m_bolTableLoaded As Boolean = False

    Public Sub New(ByVal objDB As JSDatabase, _
                           ByVal strTable As String, _
                           ByVal intRecsToShow As Integer)

        Me.New()

        'Set properties
        Me.m_objJSDB = objDB
        Me.m_strTable = strTable
        Me.m_intTopRecs = intRecsToShow

    End Sub

    Private Sub frmDisplayRecords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim myConnection As New SqlConnection
        Dim myDataTable As New System.Data.DataTable
        Dim myDA As SqlDataAdapter

        myConnection.ConnectionString = m_objJSDB.ConnectionString
        myConnection.Open()

        ' A count of zero or less means no limit; 10 gives "Select Top 10 * From " plus the table
        ' name.
        If m_intTopRecs <= 0 Then
            myDA = New SqlDataAdapter("Select * From " & m_strTable, myConnection)
        Else
            myDA = New SqlDataAdapter("Select Top " & CStr(m_intTopRecs) & " * From " & m_strTable, myConnection)
        End If

        ' A failed query still releases the connection.
        Try
            myDA.Fill(myDataTable)
        Finally
            myConnection.Close()
        End Try
        ' Keeps the grid from offering a blank row for new records.
        myDataTable.DefaultView.AllowNew = False
        grdDisplay.DataTable = myDataTable
        grdDisplay.CaptionText = "Records from " & m_strTable
        grdDisplay.AutoFitDataGrid()

        'Finished
        m_bolTableLoaded = True

    End Sub

    Private Sub frmDisplayRecords_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        With grdDisplay
            .Left = 0
            .Top = 0
            .Width = Me.ClientSize.Width
            .Height = Me.ClientSize.Height
            If m_bolTableLoaded = True Then .AutoFitDataGrid()
        End With

    End Sub

End Class
