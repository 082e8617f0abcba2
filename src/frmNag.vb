''' <summary>
''' Shown at start while the product is not registered. It states the limits the evaluation
''' version enforces: frmMain's New and Open, JSTable.Generate, JSStoredProcedure.Generate and
''' JSDatabase's generation run.
''' </summary>
Public Class frmNag
    Inherits JumpStart.JSMasterWindow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

End Class
