''' <summary>
''' Asks how many rows the record view shows. The caller reads OK and TopRecs after ShowDialog; a
''' count of 0 or less shows every row.
''' </summary>
Public Class frmRequestRecordCount
    Inherits JumpStart.JSMasterWindow

    Private m_bolOK As Boolean = False
    Private m_intTopRecs As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' True only when the user closed the form with Ok.
    ''' </summary>
    Public ReadOnly Property OK() As Boolean
        Get
            Return m_bolOK
        End Get
    End Property

    Public ReadOnly Property TopRecs() As Integer
        Get
            Return m_intTopRecs
        End Get
    End Property

    Private Sub txtTopRecs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTopRecs.KeyPress
        Try
            Select Case e.KeyChar.ToString
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ChrW(Keys.Back)
                    e.Handled = False
                Case Else
                    e.Handled = True
            End Select
        Catch ex As Exception
            Dim tfe As New TFError(False) : tfe.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty box reads as 0, so every row is shown.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            m_intTopRecs = TFConversions.JS_CInt(txtTopRecs.Text)
            m_bolOK = True
            Me.Close()
        Catch ex As Exception
            Dim tfe As New TFError(False) : tfe.HandleError(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolOK = False
        Me.Close()
    End Sub

End Class
