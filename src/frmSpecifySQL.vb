''' <summary>Edits the query a field or parameter takes its values from.</summary>
Public Class frmSpecifySQL
    Inherits JSMasterWindow

    Friend WithEvents txtSQL As New TextBox
    Friend WithEvents btnSave As New Button
    Friend WithEvents btnCancel As New Button
    Private m_bolSave As Boolean = False

    ''' <summary>
    ''' The dialog is laid out here in code: the passed query fills the box, and m_bolSave stays
    ''' False unless Save is clicked.
    ''' </summary>
    Public Sub New(ByVal strSQL As String)
        MyBase.New()
        Me.Text = "Specify SQL"
        Me.ClientSize = New Size(480, 260)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        txtSQL.Multiline = True
        txtSQL.AcceptsReturn = True
        txtSQL.ScrollBars = ScrollBars.Vertical
        txtSQL.SetBounds(8, 8, 464, 208)
        txtSQL.Text = strSQL
        btnSave.Text = "&Save"
        btnSave.SetBounds(312, 224, 75, 28)
        btnCancel.Text = "&Cancel"
        btnCancel.SetBounds(397, 224, 75, 28)
        Me.Controls.AddRange(New Control() {txtSQL, btnSave, btnCancel})
        ' With CancelButton set, Escape clicks btnCancel, so it too leaves Save False and closes
        ' the form.
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>True only when the user saved the query.</summary>
    Public ReadOnly Property Save() As Boolean
        Get
            Return m_bolSave
        End Get
    End Property

    Public ReadOnly Property SQLText() As String
        Get
            ' This is read straight from the box, so after Cancel it still holds whatever was
            ' typed; check Save before using it.
            Return txtSQL.Text
        End Get
    End Property

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        m_bolSave = True
        ' Setting DialogResult closes a form shown with ShowDialog, so no Close call is needed.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolSave = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
