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

    ''' <summary>Once the window has its caption and border, the client size is set again. The
    ''' form is not scaled from AutoScaleBaseSize: Mono would scale it by its own font's metrics,
    ''' and scale again the controls that a Resize handler had already laid out to the new size.</summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        Me.AutoScale = False
        Me.ClientSize = m_szClient
    End Sub

    ''' <summary>The colours are applied before the dialog's own Load handler runs.</summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        JSUIControl.ColorScreen(Me)
        MyBase.OnLoad(e)
    End Sub
End Class
