Partial Class frmRequestRecordCount
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTopRecs As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ttRecordCount As System.Windows.Forms.ToolTip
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
        Me.txtTopRecs = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ttRecordCount = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Number of records to show"
        '
        'txtTopRecs
        '
        Me.txtTopRecs.Location = New System.Drawing.Point(188, 4)
        Me.txtTopRecs.Name = "txtTopRecs"
        Me.txtTopRecs.Size = New System.Drawing.Size(60, 20)
        Me.txtTopRecs.TabIndex = 1
        Me.txtTopRecs.Text = "100"
        Me.ttRecordCount.SetToolTip(Me.txtTopRecs, "0 shows every record in the table")
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(20, 36)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(104, 24)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "Ok"
        Me.ttRecordCount.SetToolTip(Me.btnOk, "Show the records")
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(132, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.ttRecordCount.SetToolTip(Me.btnCancel, "Exit screen without showing records")
        '
        'frmRequestRecordCount
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 65)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTopRecs)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmRequestRecordCount"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Records to Show"
        Me.ResumeLayout(False)

    End Sub
End Class
