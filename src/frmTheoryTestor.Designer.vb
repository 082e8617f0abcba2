Partial Class frmTheoryTestor
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents lblTheory As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTheory = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTheory
        '
        Me.lblTheory.Location = New System.Drawing.Point(8, 8)
        Me.lblTheory.Name = "lblTheory"
        Me.lblTheory.Size = New System.Drawing.Size(276, 32)
        Me.lblTheory.TabIndex = 0
        Me.lblTheory.Text = "Scratch window for trying out ideas while developing."
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(94, 48)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(104, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        '
        'frmTheoryTestor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 80)
        Me.Controls.Add(Me.lblTheory)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmTheoryTestor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test Theory"
        Me.ResumeLayout(False)

    End Sub
End Class
