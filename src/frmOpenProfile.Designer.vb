Partial Class frmOpenProfile
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents grpRecent As System.Windows.Forms.GroupBox
    Friend WithEvents lstMRU As System.Windows.Forms.ListBox
    Friend WithEvents btnClearMRU As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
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
        Me.grpRecent = New System.Windows.Forms.GroupBox
        Me.lstMRU = New System.Windows.Forms.ListBox
        Me.btnClearMRU = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.grpRecent.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRecent
        '
        Me.grpRecent.Controls.Add(Me.lstMRU)
        Me.grpRecent.Controls.Add(Me.btnClearMRU)
        Me.grpRecent.Location = New System.Drawing.Point(4, 4)
        Me.grpRecent.Name = "grpRecent"
        Me.grpRecent.Size = New System.Drawing.Size(432, 159)
        Me.grpRecent.TabIndex = 0
        Me.grpRecent.TabStop = False
        Me.grpRecent.Text = "Recent Profiles"
        '
        'lstMRU
        '
        Me.lstMRU.HorizontalScrollbar = True
        Me.lstMRU.Location = New System.Drawing.Point(8, 20)
        Me.lstMRU.Name = "lstMRU"
        Me.lstMRU.Size = New System.Drawing.Size(416, 95)
        Me.lstMRU.TabIndex = 0
        '
        'btnClearMRU
        '
        Me.btnClearMRU.Location = New System.Drawing.Point(320, 126)
        Me.btnClearMRU.Name = "btnClearMRU"
        Me.btnClearMRU.Size = New System.Drawing.Size(104, 24)
        Me.btnClearMRU.TabIndex = 1
        Me.btnClearMRU.Text = "Clear List"
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(100, 168)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(104, 24)
        Me.btnOpen.TabIndex = 1
        Me.btnOpen.Text = "Open"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(212, 168)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(104, 24)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(324, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'dlgOpen
        '
        Me.dlgOpen.DefaultExt = "jsprofile"
        Me.dlgOpen.Filter = "Jumpstart Profiles|*.jsprofile"
        Me.dlgOpen.Title = "Open Jumpstart Profile"
        '
        'frmOpenProfile
        '
        Me.AcceptButton = Me.btnOpen
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 200)
        Me.Controls.Add(Me.grpRecent)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenProfile"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Jumpstart Profile"
        Me.grpRecent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
