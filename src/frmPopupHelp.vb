''' <summary>Shows the help for one screen of the program.</summary>
Public Class frmPopupHelp
    Inherits JSMasterWindow

    Public Enum ENUMHelpPages
        enumHP_FormattedStringField
        enumHP_ConfigurationScreen
        enumHP_ConflictReport
        enumHP_DiscrepancyReport
    End Enum

    Friend WithEvents rtbHelp As New RichTextBox

    Public Sub New(ByVal enumPage As ENUMHelpPages)
        MyBase.New()
        Me.ClientSize = New Size(560, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        rtbHelp.Dock = DockStyle.Fill
        rtbHelp.ReadOnly = True
        Me.Controls.Add(rtbHelp)
        Me.Text = "Jump Start Help"
        rtbHelp.Text = ""
    End Sub
End Class
