Partial Class frmTestColors
    Inherits JumpStart.JSMasterWindow

    Friend WithEvents txtTest As System.Windows.Forms.TextBox
    Friend WithEvents cboTest As System.Windows.Forms.ComboBox
    Friend WithEvents lblTest As System.Windows.Forms.Label
    Friend WithEvents radTest As System.Windows.Forms.RadioButton
    Friend WithEvents chkTest As System.Windows.Forms.CheckBox
    Friend WithEvents dtpTest As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpTest As System.Windows.Forms.GroupBox
    Friend WithEvents lstTest As System.Windows.Forms.ListBox
    Friend WithEvents tvTest As System.Windows.Forms.TreeView
    Friend WithEvents rtbTest As System.Windows.Forms.RichTextBox
    Friend WithEvents fsrTest As JumpStart.JSFormatStringRTB
    Friend WithEvents picTest As System.Windows.Forms.PictureBox
    Friend WithEvents grdTest As JumpStart.JSGrid
    Friend WithEvents tbcTest As System.Windows.Forms.TabControl
    Friend WithEvents tbpTest As System.Windows.Forms.TabPage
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
        Me.txtTest = New System.Windows.Forms.TextBox
        Me.cboTest = New System.Windows.Forms.ComboBox
        Me.lblTest = New System.Windows.Forms.Label
        Me.radTest = New System.Windows.Forms.RadioButton
        Me.chkTest = New System.Windows.Forms.CheckBox
        Me.dtpTest = New System.Windows.Forms.DateTimePicker
        Me.grpTest = New System.Windows.Forms.GroupBox
        Me.lstTest = New System.Windows.Forms.ListBox
        Me.tvTest = New System.Windows.Forms.TreeView
        Me.rtbTest = New System.Windows.Forms.RichTextBox
        Me.fsrTest = New JumpStart.JSFormatStringRTB
        Me.picTest = New System.Windows.Forms.PictureBox
        Me.grdTest = New JumpStart.JSGrid
        Me.tbcTest = New System.Windows.Forms.TabControl
        Me.tbpTest = New System.Windows.Forms.TabPage
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtTest
        '
        Me.txtTest.Location = New System.Drawing.Point(8, 8)
        Me.txtTest.Name = "txtTest"
        Me.txtTest.Size = New System.Drawing.Size(120, 20)
        Me.txtTest.TabIndex = 0
        Me.txtTest.Text = "TextBox"
        '
        'cboTest
        '
        Me.cboTest.Location = New System.Drawing.Point(136, 8)
        Me.cboTest.Name = "cboTest"
        Me.cboTest.Size = New System.Drawing.Size(120, 21)
        Me.cboTest.TabIndex = 1
        Me.cboTest.Text = "ComboBox"
        '
        'lblTest
        '
        Me.lblTest.Location = New System.Drawing.Point(264, 8)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(120, 16)
        Me.lblTest.TabIndex = 2
        Me.lblTest.Text = "Label"
        '
        'radTest
        '
        Me.radTest.Location = New System.Drawing.Point(8, 36)
        Me.radTest.Name = "radTest"
        Me.radTest.Size = New System.Drawing.Size(120, 16)
        Me.radTest.TabIndex = 3
        Me.radTest.Text = "RadioButton"
        '
        'chkTest
        '
        Me.chkTest.Location = New System.Drawing.Point(136, 36)
        Me.chkTest.Name = "chkTest"
        Me.chkTest.Size = New System.Drawing.Size(120, 16)
        Me.chkTest.TabIndex = 4
        Me.chkTest.Text = "CheckBox"
        '
        'dtpTest
        '
        Me.dtpTest.Location = New System.Drawing.Point(264, 36)
        Me.dtpTest.Name = "dtpTest"
        Me.dtpTest.Size = New System.Drawing.Size(120, 20)
        Me.dtpTest.TabIndex = 5
        '
        'grpTest
        '
        Me.grpTest.Location = New System.Drawing.Point(8, 64)
        Me.grpTest.Name = "grpTest"
        Me.grpTest.Size = New System.Drawing.Size(120, 80)
        Me.grpTest.TabIndex = 6
        Me.grpTest.Text = "GroupBox"
        '
        'lstTest
        '
        Me.lstTest.Location = New System.Drawing.Point(136, 64)
        Me.lstTest.Name = "lstTest"
        Me.lstTest.Size = New System.Drawing.Size(120, 82)
        Me.lstTest.TabIndex = 7
        '
        'tvTest
        '
        Me.tvTest.Location = New System.Drawing.Point(264, 64)
        Me.tvTest.Name = "tvTest"
        Me.tvTest.Size = New System.Drawing.Size(120, 80)
        Me.tvTest.TabIndex = 8
        '
        'rtbTest
        '
        Me.rtbTest.Location = New System.Drawing.Point(8, 152)
        Me.rtbTest.Name = "rtbTest"
        Me.rtbTest.Size = New System.Drawing.Size(120, 60)
        Me.rtbTest.TabIndex = 9
        Me.rtbTest.Text = "RichTextBox"
        '
        'fsrTest
        '
        Me.fsrTest.Location = New System.Drawing.Point(136, 152)
        Me.fsrTest.Name = "fsrTest"
        Me.fsrTest.Size = New System.Drawing.Size(120, 60)
        Me.fsrTest.TabIndex = 10
        '
        'picTest
        '
        Me.picTest.Location = New System.Drawing.Point(264, 152)
        Me.picTest.Name = "picTest"
        Me.picTest.Size = New System.Drawing.Size(120, 60)
        Me.picTest.TabIndex = 11
        '
        'grdTest
        '
        Me.grdTest.Location = New System.Drawing.Point(8, 220)
        Me.grdTest.Name = "grdTest"
        Me.grdTest.Size = New System.Drawing.Size(248, 80)
        Me.grdTest.TabIndex = 12
        '
        'tbcTest
        '
        Me.tbcTest.Controls.Add(Me.tbpTest)
        Me.tbcTest.Location = New System.Drawing.Point(264, 220)
        Me.tbcTest.Name = "tbcTest"
        Me.tbcTest.Size = New System.Drawing.Size(120, 80)
        Me.tbcTest.TabIndex = 13
        '
        'tbpTest
        '
        Me.tbpTest.Location = New System.Drawing.Point(0, 0)
        Me.tbpTest.Name = "tbpTest"
        Me.tbpTest.Size = New System.Drawing.Size(112, 54)
        Me.tbpTest.TabIndex = 14
        Me.tbpTest.Text = "TabPage"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(140, 308)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(104, 24)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        '
        'frmTestColors
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 340)
        Me.Controls.Add(Me.txtTest)
        Me.Controls.Add(Me.cboTest)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.radTest)
        Me.Controls.Add(Me.chkTest)
        Me.Controls.Add(Me.dtpTest)
        Me.Controls.Add(Me.grpTest)
        Me.Controls.Add(Me.lstTest)
        Me.Controls.Add(Me.tvTest)
        Me.Controls.Add(Me.rtbTest)
        Me.Controls.Add(Me.fsrTest)
        Me.Controls.Add(Me.picTest)
        Me.Controls.Add(Me.grdTest)
        Me.Controls.Add(Me.tbcTest)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmTestColors"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test Colors"
        Me.ResumeLayout(False)

    End Sub
End Class
