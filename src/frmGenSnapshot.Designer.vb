<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmGenSnapshot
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents rtbReport As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rtbReportPrint As Global.JumpStart.PrintableRTB
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.rtbReport = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.rtbReportPrint = New JumpStart.PrintableRTB
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(256, 380)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(144, 28)
        Me.btnPrint.TabIndex = 32
        Me.btnPrint.Text = "Print"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(96, 380)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(144, 28)
        Me.btnOk.TabIndex = 31
        Me.btnOk.Text = "Ok"
        '
        'rtbReport
        '
        Me.rtbReport.DetectUrls = False
        Me.rtbReport.Location = New System.Drawing.Point(4, 52)
        Me.rtbReport.Name = "rtbReport"
        Me.rtbReport.ReadOnly = True
        Me.rtbReport.Size = New System.Drawing.Size(484, 320)
        Me.rtbReport.TabIndex = 30
        Me.rtbReport.Text = "rtbReport"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(484, 44)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "This box contains a summary of the generation details for the entire database, " & _
            "in generation order."
        '
        'rtbReportPrint
        '
        Me.rtbReportPrint.DetectUrls = False
        Me.rtbReportPrint.Location = New System.Drawing.Point(4, 52)
        Me.rtbReportPrint.Name = "rtbReportPrint"
        Me.rtbReportPrint.ReadOnly = True
        Me.rtbReportPrint.Size = New System.Drawing.Size(484, 320)
        Me.rtbReportPrint.TabIndex = 33
        Me.rtbReportPrint.Text = "rtbReportPrint"
        '
        'frmGenSnapshot
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(492, 413)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.rtbReport)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rtbReportPrint)
        Me.Name = "frmGenSnapshot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generation Report"
        Me.ResumeLayout(False)

    End Sub

End Class
