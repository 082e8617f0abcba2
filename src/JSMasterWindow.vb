''' <summary>Base form of every JumpStart dialog: gives it the program's colour scheme as it loads.</summary>
Public Class JSMasterWindow
    Inherits System.Windows.Forms.Form

    Private m_szClient As Size

    ''' <summary>Keeps the client size the form asks for. Mono turns it into an outer size at once,
    ''' so a caption or border set after it (ControlBox, FormBorderStyle) cut the bottom off.</summary>
    Protected Overrides Sub SetClientSizeCore(ByVal x As Integer, ByVal y As Integer)
        m_szClient = New Size(x, y)
        MyBase.SetClientSizeCore(x, y)
    End Sub

    ''' <summary>Once the window has its caption and border, the client size is set again, before
    ''' the form is scaled and loaded.</summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        Me.ClientSize = m_szClient
    End Sub

    ''' <summary>The colours are applied before the dialog's own Load handler runs. Mono has scaled
    ''' the form from AutoScaleBaseSize by then, and with it once more the controls that a Resize
    ''' handler had already fitted to the scaled size: they are fitted again.</summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        JSUIControl.ColorScreen(Me)
        Me.OnResize(EventArgs.Empty)
        MyBase.OnLoad(e)
    End Sub
End Class
