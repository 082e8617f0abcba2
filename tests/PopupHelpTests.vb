''' <summary>
''' Reads what the help dialog shows. ShownHelp runs an action under ModalDialogs.Run, copies the
''' rtbHelp text from the modal form that appears, and closes that form with its Close button. One
''' test reaches the dialog through the format-string box's context menu. The other opens pages
''' directly and checks that each page holds its own marker phrase and lacks those of the other
''' pages.
''' </summary>
Public Class PopupHelpTests
    ''' <summary>Runs the action and returns the text of the help dialog it opens, closing it with its Close button.</summary>
    Private Shared Function ShownHelp(ByVal action As Action) As String
        Dim strShown As String = Nothing
        ModalDialogs.Run(action,
            Sub(frm)
                ' Controls(name) looks only among the form's direct children, so rtbHelp must sit
                ' on the form itself and not inside a container.
                strShown = frm.Controls("rtbHelp").Text
                ModalDialogs.Click(frm, "Close")
            End Sub)
        ' Stays Nothing if no modal form was shown while the action ran.
        Return strShown
    End Function

    <Fact>
    Public Sub FormatStringHelpMenuShowsTheCodes()
        Dim rtb As New JSFormatStringRTB
        Dim mnuHelp As MenuItem = Nothing
        ' Picks the menu item by its caption; if no caption matches, mnuHelp stays Nothing and the
        ' PerformClick below throws.
        For Each mnu As MenuItem In rtb.ContextMenu.MenuItems
            If mnu.Text = "Help on this field" Then mnuHelp = mnu
        Next
        Dim strText As String = ShownHelp(Sub() mnuHelp.PerformClick())
        Assert.Contains("Don't Care  -  %FN", strText)
        Assert.Contains("%DG(", strText)
        Assert.Contains("Pad with 0", strText)
    End Sub

    <Fact>
    Public Sub EachPageShowsItsOwnHelp()
        ' Each page gets its own dialog and its own Run, so the three texts cannot mix.
        Dim strConfig As String = ShownHelp(Sub() Call New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_ConfigurationScreen).ShowDialog())
        Dim strConflict As String = ShownHelp(Sub() Call New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_ConflictReport).ShowDialog())
        Dim strDiscrepancy As String = ShownHelp(Sub() Call New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_DiscrepancyReport).ShowDialog())
        ' Every page is checked for one phrase of its own and for the absence of a phrase from
        ' another page. FK100 belongs to the conflict report, Removed Database Items to the
        ' discrepancy report, and %FN to the format codes.
        Assert.Contains("Duplicate Key Gen Bail Point", strConfig)
        Assert.DoesNotContain("FK100", strConfig)
        Assert.Contains("FK100", strConflict)
        Assert.DoesNotContain("Removed Database Items", strConflict)
        Assert.Contains("Removed Database Items", strDiscrepancy)
        Assert.DoesNotContain("%FN", strDiscrepancy)
    End Sub
End Class
