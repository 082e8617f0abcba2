Partial Class frmSetTableGenOrder
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstOrder As System.Windows.Forms.ListBox
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ttGenOrder As System.Windows.Forms.ToolTip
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstOrder = New System.Windows.Forms.ListBox
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ttGenOrder = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tables are generated from the top of the list down."
        '
        'lstOrder
        '
        Me.lstOrder.Location = New System.Drawing.Point(4, 24)
        Me.lstOrder.Name = "lstOrder"
        Me.lstOrder.Size = New System.Drawing.Size(220, 238)
        Me.lstOrder.TabIndex = 1
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Location = New System.Drawing.Point(232, 24)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(92, 24)
        Me.btnMoveUp.TabIndex = 2
        Me.btnMoveUp.Text = "Move Up"
        Me.ttGenOrder.SetToolTip(Me.btnMoveUp, "Generate the selected entry earlier")
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Location = New System.Drawing.Point(232, 52)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(92, 24)
        Me.btnMoveDown.TabIndex = 3
        Me.btnMoveDown.Text = "Move Down"
        Me.ttGenOrder.SetToolTip(Me.btnMoveDown, "Generate the selected entry later")
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(60, 272)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(104, 24)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "Ok"
        Me.ttGenOrder.SetToolTip(Me.btnOk, "Exit screen and accept changes")
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(172, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.ttGenOrder.SetToolTip(Me.btnCancel, "Exit screen and do not accept changes")
        '
        'frmSetTableGenOrder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(332, 301)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstOrder)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmSetTableGenOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Table Generation Order"
        Me.ResumeLayout(False)

    End Sub
End Class
