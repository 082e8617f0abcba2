Partial Class frmDisplayRecords

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents grdDisplay As JSGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDisplayRecords))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.grdDisplay = New JumpStart.JSGrid
        CType(Me.grdDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdDisplay
        '
        Me.grdDisplay.AllowSorting = False
        Me.grdDisplay.AutoSize = False
        Me.grdDisplay.DataMember = ""
        Me.grdDisplay.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDisplay.Location = New System.Drawing.Point(8, 4)
        Me.grdDisplay.Name = "grdDisplay"
        Me.grdDisplay.RowHeadersVisible = False
        Me.grdDisplay.RowHeaderWidth = 15
        Me.grdDisplay.Size = New System.Drawing.Size(640, 332)
        Me.grdDisplay.TabIndex = 0
        '
        'frmDisplayRecords
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(676, 357)
        Me.Controls.Add(Me.grdDisplay)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmDisplayRecords"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display Records"
        CType(Me.grdDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
