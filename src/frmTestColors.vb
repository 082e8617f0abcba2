''' <summary>
''' Test screen under the hidden testing menu: one control of each kind JSUIControl.ColorScreen
''' styles, to see the colour scheme at a glance.
''' </summary>
Public Class frmTestColors
    Inherits JumpStart.JSMasterWindow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
