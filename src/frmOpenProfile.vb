''' <summary>
''' Chooses the profile frmMain opens: one of the recent files JSSettings.GetMRU lists, or any
''' *.jsprofile found with Browse. FileName is "" when the form is cancelled.
''' </summary>
Public Class frmOpenProfile
    Inherits JumpStart.JSMasterWindow

    Dim m_strFileName As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return m_strFileName
        End Get
    End Property

    Private Sub frmOpenProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dlgOpen.InitialDirectory = JumpStart.JSSettings.DefaultDirectory
        FillMRU()
    End Sub

    ''' <summary>GetMRU returns Nothing when there are no recent files; the list stays empty.</summary>
    Private Sub FillMRU()
        Try
            Dim strFiles() As String = JumpStart.JSSettings.GetMRU()
            lstMRU.Items.Clear()
            If Not strFiles Is Nothing Then
                lstMRU.Items.AddRange(strFiles)
                lstMRU.SelectedIndex = 0
            End If
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnClearMRU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMRU.Click
        JumpStart.JSSettings.ClearMRU()
        FillMRU()
    End Sub

    ''' <summary>With no recent file selected, Open does nothing.</summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click, lstMRU.DoubleClick
        If Not lstMRU.SelectedItem Is Nothing Then
            m_strFileName = lstMRU.SelectedItem.ToString
            Me.Close()
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If dlgOpen.ShowDialog() = DialogResult.OK Then
            m_strFileName = dlgOpen.FileName
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_strFileName = ""
        Me.Close()
    End Sub

End Class
