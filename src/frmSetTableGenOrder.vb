''' <summary>
''' Lets the user put the tables in the order Generate fills them. The list is filled from the
''' profile's order on Load, and only Ok hands the new order back; Cancel writes nothing.
''' frmSetProcGenOrder is this form with the procedure order in place of the table order.
''' </summary>
Public Class frmSetTableGenOrder
    Inherits JumpStart.JSMasterWindow

    Protected m_objDB As JumpStart.JSDatabase

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        Try
            m_objDB = objDB
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    ''' <summary>
    ''' The returned array is the profile's own, so it is only read, never changed here.
    ''' </summary>
    Protected Overridable Function GetOrder() As String()
        Return m_objDB.GetTableGenOrder
    End Function

    Protected Overridable Sub SetOrder(ByVal strOrder() As String)
        m_objDB.SetTableGenOrder(strOrder)
    End Sub

    ''' <summary>
    ''' A profile without tables has no order (Nothing), and the list stays empty.
    ''' </summary>
    Private Sub frmSetTableGenOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strOrder() As String = GetOrder()
            lstOrder.Items.Clear()
            If Not strOrder Is Nothing Then
                lstOrder.Items.AddRange(strOrder)
            End If
            If lstOrder.Items.Count > 0 Then lstOrder.SelectedIndex = 0
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected entry intBy places (-1 up, 1 down) and keeps it selected. Nothing moves
    ''' past either end of the list.
    ''' </summary>
    Private Sub MoveSelected(ByVal intBy As Integer)
        Try
            Dim i As Integer = lstOrder.SelectedIndex
            If i < 0 Or i + intBy < 0 Or i + intBy >= lstOrder.Items.Count Then Exit Sub
            Dim objEntry As Object = lstOrder.Items(i)
            lstOrder.Items.RemoveAt(i)
            lstOrder.Items.Insert(i + intBy, objEntry)
            lstOrder.SelectedIndex = i + intBy
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        MoveSelected(-1)
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        MoveSelected(1)
    End Sub

    ''' <summary>
    ''' An empty list has no order to hand back, so the profile is left as it is.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If lstOrder.Items.Count > 0 Then
                Dim strOrder(lstOrder.Items.Count - 1) As String
                lstOrder.Items.CopyTo(strOrder, 0)
                SetOrder(strOrder)
            End If
            Me.Close()
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
