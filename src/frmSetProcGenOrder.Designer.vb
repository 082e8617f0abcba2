Partial Class frmSetProcGenOrder
    Inherits JumpStart.frmSetTableGenOrder

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "Procedures are called from the top of the list down."
        '
        'frmSetProcGenOrder
        '
        Me.Name = "frmSetProcGenOrder"
        Me.Text = "Set Procedure Generation Order"
        Me.ResumeLayout(False)

    End Sub
End Class
