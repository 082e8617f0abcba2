<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguration
    Inherits JSMasterWindow

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultDirectory As System.Windows.Forms.TextBox
    Friend WithEvents txtMRULength As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboNameGenStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtForceInsertStringWrite As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents txtDupKeyGenBailPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTableGenUpdateFrequency As System.Windows.Forms.TextBox
    Friend WithEvents txtSPGenUpdateFrequency As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkFilterDTProcs As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpandFormatsInReport As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConfiguration))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMRULength = New System.Windows.Forms.TextBox()
        Me.txtForceInsertStringWrite = New System.Windows.Forms.TextBox()
        Me.txtTableGenUpdateFrequency = New System.Windows.Forms.TextBox()
        Me.txtDefaultDirectory = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtDupKeyGenBailPoint = New System.Windows.Forms.TextBox()
        Me.txtSPGenUpdateFrequency = New System.Windows.Forms.TextBox()
        Me.chkFilterDTProcs = New System.Windows.Forms.CheckBox()
        Me.chkExpandFormatsInReport = New System.Windows.Forms.CheckBox()
        Me.cboNameGenStyle = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtMRULength
        '
        Me.txtMRULength.Location = New System.Drawing.Point(176, 40)
        Me.txtMRULength.Name = "txtMRULength"
        Me.txtMRULength.Size = New System.Drawing.Size(68, 20)
        Me.txtMRULength.TabIndex = 3
        Me.txtMRULength.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtMRULength, "This is how many files to keep in the Most Recently Used file list.")
        '
        'txtForceInsertStringWrite
        '
        Me.txtForceInsertStringWrite.Location = New System.Drawing.Point(176, 88)
        Me.txtForceInsertStringWrite.Name = "txtForceInsertStringWrite"
        Me.txtForceInsertStringWrite.Size = New System.Drawing.Size(68, 20)
        Me.txtForceInsertStringWrite.TabIndex = 7
        Me.txtForceInsertStringWrite.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtForceInsertStringWrite, "This tells the generation routine the threshold for forcing a write to the databa" & _
                "se.  Do not change until you see help for more details.")
        '
        'txtTableGenUpdateFrequency
        '
        Me.txtTableGenUpdateFrequency.Location = New System.Drawing.Point(176, 136)
        Me.txtTableGenUpdateFrequency.Name = "txtTableGenUpdateFrequency"
        Me.txtTableGenUpdateFrequency.Size = New System.Drawing.Size(68, 20)
        Me.txtTableGenUpdateFrequency.TabIndex = 9
        Me.txtTableGenUpdateFrequency.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtTableGenUpdateFrequency, "How often, in number of records, should Jump Start update the status window.")
        '
        'txtDefaultDirectory
        '
        Me.txtDefaultDirectory.Location = New System.Drawing.Point(176, 16)
        Me.txtDefaultDirectory.Name = "txtDefaultDirectory"
        Me.txtDefaultDirectory.Size = New System.Drawing.Size(192, 20)
        Me.txtDefaultDirectory.TabIndex = 1
        Me.txtDefaultDirectory.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtDefaultDirectory, "This is the directory where profiles will be stored by default.  This can be chang" & _
                "ed for each file as needed when saving that file.")
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(120, 240)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.btnOk, "Press this to save changes and exit.")
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(208, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Press this to exit without saving changes.")
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnBrowse.Location = New System.Drawing.Point(368, 16)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowse.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Press here to select a folder.")
        '
        'txtDupKeyGenBailPoint
        '
        Me.txtDupKeyGenBailPoint.Location = New System.Drawing.Point(176, 112)
        Me.txtDupKeyGenBailPoint.Name = "txtDupKeyGenBailPoint"
        Me.txtDupKeyGenBailPoint.Size = New System.Drawing.Size(68, 20)
        Me.txtDupKeyGenBailPoint.TabIndex = 17
        Me.txtDupKeyGenBailPoint.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtDupKeyGenBailPoint, "How many duplicate key records to generate before deciding to abort.")
        '
        'txtSPGenUpdateFrequency
        '
        Me.txtSPGenUpdateFrequency.Location = New System.Drawing.Point(176, 160)
        Me.txtSPGenUpdateFrequency.Name = "txtSPGenUpdateFrequency"
        Me.txtSPGenUpdateFrequency.Size = New System.Drawing.Size(68, 20)
        Me.txtSPGenUpdateFrequency.TabIndex = 19
        Me.txtSPGenUpdateFrequency.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtSPGenUpdateFrequency, "How often, in number of calls, should Jump Start update the status window.")
        '
        'chkFilterDTProcs
        '
        Me.chkFilterDTProcs.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterDTProcs.Location = New System.Drawing.Point(8, 188)
        Me.chkFilterDTProcs.Name = "chkFilterDTProcs"
        Me.chkFilterDTProcs.Size = New System.Drawing.Size(184, 16)
        Me.chkFilterDTProcs.TabIndex = 20
        Me.chkFilterDTProcs.Text = "Filter out dt% procedures."
        Me.ToolTip1.SetToolTip(Me.chkFilterDTProcs, "Filter out any stored procedures that start with 'dt'.")
        '
        'chkExpandFormatsInReport
        '
        Me.chkExpandFormatsInReport.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExpandFormatsInReport.Location = New System.Drawing.Point(8, 212)
        Me.chkExpandFormatsInReport.Name = "chkExpandFormatsInReport"
        Me.chkExpandFormatsInReport.Size = New System.Drawing.Size(184, 16)
        Me.chkExpandFormatsInReport.TabIndex = 21
        Me.chkExpandFormatsInReport.Text = "Expand %Codes in Gen Report"
        Me.ToolTip1.SetToolTip(Me.chkExpandFormatsInReport, "Expand the % codes in the generation Report (i.e. %FN = [First Name])")
        '
        'cboNameGenStyle
        '
        Me.cboNameGenStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNameGenStyle.Items.AddRange(New Object() {"ALL CAPS", "First Letter Cap", "all lower case", "Mix it up."})
        Me.cboNameGenStyle.Location = New System.Drawing.Point(176, 64)
        Me.cboNameGenStyle.Name = "cboNameGenStyle"
        Me.cboNameGenStyle.Size = New System.Drawing.Size(108, 21)
        Me.cboNameGenStyle.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Profile Default Directory"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "MRU File List Length"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Name Generation Format"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Force Insert String Write"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(176, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Gen Update Frequency (Tables)"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp})
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.Text = "Help on this screen."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(176, 20)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Duplicate Key Gen Bail Point"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(176, 20)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Gen Update Frequency (SP Calls)"
        '
        'frmConfiguration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 269)
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.chkExpandFormatsInReport)
        Me.Controls.Add(Me.chkFilterDTProcs)
        Me.Controls.Add(Me.txtSPGenUpdateFrequency)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDupKeyGenBailPoint)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtTableGenUpdateFrequency)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtForceInsertStringWrite)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboNameGenStyle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMRULength)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDefaultDirectory)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Jump Start Configuration"
        Me.ResumeLayout(False)

    End Sub

End Class
