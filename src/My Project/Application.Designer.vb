Namespace My

    ''' <summary>The program starts with frmMain as its main form; closing it ends the program.</summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JumpStart.frmMain
        End Sub

    End Class

End Namespace
