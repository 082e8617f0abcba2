Partial Class frmDefineFieldUnsupported
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtField As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFieldType As System.Windows.Forms.TextBox
    Friend WithEvents lblNull As System.Windows.Forms.Label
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
        Me.btnOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtField = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFieldType = New System.Windows.Forms.TextBox
        Me.lblNull = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(116, 84)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(104, 24)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Ok"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Field"
        '
        'txtField
        '
        Me.txtField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.Location = New System.Drawing.Point(4, 24)
        Me.txtField.Name = "txtField"
        Me.txtField.ReadOnly = True
        Me.txtField.Size = New System.Drawing.Size(220, 20)
        Me.txtField.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(228, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Type"
        '
        'txtFieldType
        '
        Me.txtFieldType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldType.Location = New System.Drawing.Point(228, 24)
        Me.txtFieldType.Name = "txtFieldType"
        Me.txtFieldType.ReadOnly = True
        Me.txtFieldType.TabIndex = 13
        '
        'lblNull
        '
        Me.lblNull.Location = New System.Drawing.Point(4, 56)
        Me.lblNull.Name = "lblNull"
        Me.lblNull.Size = New System.Drawing.Size(324, 16)
        Me.lblNull.Text = "This type is not supported. Null is always generated for it."
        '
        'frmDefineFieldUnsupported
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 113)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtField)
        Me.Controls.Add(Me.txtFieldType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblNull)
        Me.Name = "frmDefineFieldUnsupported"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Unsupported Field"
        Me.ResumeLayout(False)

    End Sub
End Class
