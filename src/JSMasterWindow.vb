''' <summary>Base form of every JumpStart dialog: gives it the program's colour scheme as it loads.</summary>
Public Class JSMasterWindow
    Inherits System.Windows.Forms.Form

    ''' <summary>The colours are applied before the dialog's own Load handler runs.</summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        JSUIControl.ColorScreen(Me)
        MyBase.OnLoad(e)
    End Sub
End Class
