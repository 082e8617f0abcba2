''' <summary>
''' Test screen under the hidden testing menu ("Test Theory"): an empty scratch window for trying
''' out ideas while developing.
''' </summary>
Public Class frmTheoryTestor
    Inherits JumpStart.JSMasterWindow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
