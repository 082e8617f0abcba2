''' <summary>
''' Edits format strings made of literal text and percent codes: it colours each recognised code
''' bold blue and gives a context menu that inserts codes or whole templates at the caret. Each menu
''' handler replaces the current selection with a fixed string. Changing the text raises
''' TextChanged, and that handler recolours the whole text from scratch. While recolouring, painting
''' is suspended through SendMessage with WM_SETREDRAW, and the user's caret and selection are saved
''' and then put back. Errors in highlighting or in opening help go to TFError, and the help item
''' opens a modal help form.
''' </summary>
Public Class JSFormatStringRTB

    ''' <summary>
    ''' Win32 message number; a wParam of False stops the control from repainting and True lets it
    ''' repaint again, so the many selection changes made while highlighting are not drawn one by
    ''' one.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11

    ''' <summary>
    ''' The menu objects are created first, then given their order and captions, then nested and
    ''' attached as the ContextMenu, all before InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.mnuFormatted = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuFirstNameMale = New System.Windows.Forms.MenuItem
        Me.mnuFirstNameFemale = New System.Windows.Forms.MenuItem
        Me.mnuFirstNameDontCare = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuMiddleNameMale = New System.Windows.Forms.MenuItem
        Me.mnuMiddleNameFemale = New System.Windows.Forms.MenuItem
        Me.mnuMiddleNameDontCare = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuBothMale = New System.Windows.Forms.MenuItem
        Me.mnuBothFemale = New System.Windows.Forms.MenuItem
        Me.mnuBothDontCare = New System.Windows.Forms.MenuItem
        Me.mnuLastName = New System.Windows.Forms.MenuItem
        Me.mnuStreetName = New System.Windows.Forms.MenuItem
        Me.mnuStreetType = New System.Windows.Forms.MenuItem
        Me.mnuStreetAbbr = New System.Windows.Forms.MenuItem
        Me.mnuCityName = New System.Windows.Forms.MenuItem
        Me.mnuStateName = New System.Windows.Forms.MenuItem
        Me.mnuStateCode = New System.Windows.Forms.MenuItem
        Me.mnuZipCode = New System.Windows.Forms.MenuItem
        Me.mnuUniversityName = New System.Windows.Forms.MenuItem
        Me.mnuEmailAddress = New System.Windows.Forms.MenuItem
        Me.mnuDomain = New System.Windows.Forms.MenuItem
        Me.mnuDigitCode = New System.Windows.Forms.MenuItem
        Me.mnuFieldCode = New System.Windows.Forms.MenuItem
        Me.mnuLiteralPercent = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuPreDefinedFormats = New System.Windows.Forms.MenuItem
        Me.mnuPDFPhoneNumber = New System.Windows.Forms.MenuItem
        Me.mnuPDFSSN = New System.Windows.Forms.MenuItem
        Me.mnuPDFAddress = New System.Windows.Forms.MenuItem
        Me.mnuPDFCityStateZip = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        '
        'mnuFormatted
        '
        Me.mnuFormatted.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.mnuLastName, Me.mnuStreetName, Me.mnuStreetType, Me.mnuStreetAbbr, Me.mnuCityName, Me.mnuStateName, Me.mnuStateCode, Me.mnuZipCode, Me.mnuUniversityName, Me.mnuEmailAddress, Me.mnuDomain, Me.mnuDigitCode, Me.mnuFieldCode, Me.mnuLiteralPercent, Me.MenuItem4, Me.mnuPreDefinedFormats, Me.mnuHelp})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        ' The first three top-level items are submenus with no code of their own; each holds a
        ' male, female and don't-care choice, and every choice inserts the code shown after the
        ' dash in its caption.
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFirstNameMale, Me.mnuFirstNameFemale, Me.mnuFirstNameDontCare})
        Me.MenuItem1.Text = "First Name"
        '
        'mnuFirstNameMale
        '
        Me.mnuFirstNameMale.Index = 0
        ' The caption shows the user the exact code that the matching click handler inserts, so a
        ' caption and its handler string must be changed together.
        Me.mnuFirstNameMale.Text = "Male  -  %FM"
        '
        'mnuFirstNameFemale
        '
        Me.mnuFirstNameFemale.Index = 1
        Me.mnuFirstNameFemale.Text = "Female  -  %FF"
        '
        'mnuFirstNameDontCare
        '
        Me.mnuFirstNameDontCare.Index = 2
        Me.mnuFirstNameDontCare.Text = "Don't Care  -  %FN"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        ' Middle name uses the same three-way split, with the codes %MM, %MF and %MN.
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMiddleNameMale, Me.mnuMiddleNameFemale, Me.mnuMiddleNameDontCare})
        Me.MenuItem2.Text = "Middle Name"
        '
        'mnuMiddleNameMale
        '
        Me.mnuMiddleNameMale.Index = 0
        Me.mnuMiddleNameMale.Text = "Male  -  %MM"
        '
        'mnuMiddleNameFemale
        '
        Me.mnuMiddleNameFemale.Index = 1
        Me.mnuMiddleNameFemale.Text = "Female  -  %MF"
        '
        'mnuMiddleNameDontCare
        '
        Me.mnuMiddleNameDontCare.Index = 2
        Me.mnuMiddleNameDontCare.Text = "Don't Care  -  %MN"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        ' The "pair" submenu follows the same pattern with B as its first letter.
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBothMale, Me.mnuBothFemale, Me.mnuBothDontCare})
        Me.MenuItem3.Text = "First Middle Pair"
        '
        'mnuBothMale
        '
        Me.mnuBothMale.Index = 0
        Me.mnuBothMale.Text = "Male  -  %BM"
        '
        'mnuBothFemale
        '
        Me.mnuBothFemale.Index = 1
        Me.mnuBothFemale.Text = "Female  -  %BF"
        '
        'mnuBothDontCare
        '
        Me.mnuBothDontCare.Index = 2
        Me.mnuBothDontCare.Text = "Don't Care  -  %BN"
        '
        'mnuLastName
        '
        Me.mnuLastName.Index = 3
        ' From here on the leaf items sit directly on the top-level menu, and their Index values
        ' run 3 to 16 in the order they were added.
        Me.mnuLastName.Text = "Last Name  -  %LN"
        '
        'mnuStreetName
        '
        Me.mnuStreetName.Index = 4
        Me.mnuStreetName.Text = "Street Name  -  %RD"
        '
        'mnuStreetType
        '
        Me.mnuStreetType.Index = 5
        Me.mnuStreetType.Text = "Street Type  -  %RT"
        '
        'mnuStreetAbbr
        '
        Me.mnuStreetAbbr.Index = 6
        Me.mnuStreetAbbr.Text = "Street Type Abbr.  -  %SA"
        '
        'mnuCityName
        '
        Me.mnuCityName.Index = 7
        Me.mnuCityName.Text = "City Name  -  %CY"
        '
        'mnuStateName
        '
        Me.mnuStateName.Index = 8
        Me.mnuStateName.Text = "State Name  -  %ST"
        '
        'mnuStateCode
        '
        Me.mnuStateCode.Index = 9
        Me.mnuStateCode.Text = "State Code  -  %SC"
        '
        'mnuZipCode
        '
        Me.mnuZipCode.Index = 10
        Me.mnuZipCode.Text = "Zip Code  -  %ZP"
        '
        'mnuUniversityName
        '
        Me.mnuUniversityName.Index = 11
        Me.mnuUniversityName.Text = "University Name  -  %UN"
        '
        'mnuEmailAddress
        '
        Me.mnuEmailAddress.Index = 12
        Me.mnuEmailAddress.Text = "Email Address  -  %EM"
        '
        'mnuDomain
        '
        Me.mnuDomain.Index = 13
        Me.mnuDomain.Text = "Domain  -  %DM"
        '
        'mnuDigitCode
        '
        Me.mnuDigitCode.Index = 14
        ' Digit and Field are the two codes the highlighter also lets take a parenthesised
        ' argument list.
        Me.mnuDigitCode.Text = "Digit  -  %DG"
        '
        'mnuFieldCode
        '
        Me.mnuFieldCode.Index = 15
        Me.mnuFieldCode.Text = "Field  -  %FD"
        '
        'mnuLiteralPercent
        '
        Me.mnuLiteralPercent.Index = 16
        ' "%%" is not in the highlighter's code list, so it stays black.
        Me.mnuLiteralPercent.Text = "Literal Percent  -  %%"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 17
        ' A caption of a single hyphen makes this item a separator line, not a clickable entry.
        Me.MenuItem4.Text = "-"
        '
        'mnuPreDefinedFormats
        '
        Me.mnuPreDefinedFormats.Index = 18
        ' These items insert complete templates built from the codes above.
        Me.mnuPreDefinedFormats.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPDFPhoneNumber, Me.mnuPDFSSN, Me.mnuPDFAddress, Me.mnuPDFCityStateZip})
        Me.mnuPreDefinedFormats.Text = "Pre Defined Formats"
        '
        'mnuPDFPhoneNumber
        '
        Me.mnuPDFPhoneNumber.Index = 0
        Me.mnuPDFPhoneNumber.Text = "Phone Number"
        '
        'mnuPDFSSN
        '
        Me.mnuPDFSSN.Index = 1
        Me.mnuPDFSSN.Text = "Social Security Number"
        '
        'mnuPDFAddress
        '
        Me.mnuPDFAddress.Index = 2
        Me.mnuPDFAddress.Text = "Address"
        '
        'mnuPDFCityStateZip
        '
        Me.mnuPDFCityStateZip.Index = 3
        Me.mnuPDFCityStateZip.Text = "City, ST Zip"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 19
        ' Index 19 puts help last, after the separator and the template submenu.
        Me.mnuHelp.Text = "Help on this field"
        '
        'JSFormatStringRTB
        '
        Me.ContextMenu = Me.mnuFormatted

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rescans the entire text on every change instead of only the edited part, so codes removed,
    ''' split or joined by an edit always end up with the right style. It scans index by index, and
    ''' where a code is found it styles the span and then moves the loop index to the span's last
    ''' character, so the span is not scanned again. Example: with "%DG(1,2) %ZP", index 0 styles
    ''' "%DG(1,2)" through index 7, the loop resumes at 8, and index 9 styles "%ZP".
    ''' </summary>
    Private Sub FormatStringRTB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        Dim c As Char
        ' Loop counter that the body also moves forward to skip past each styled code.
        Dim intPercentLoc As Integer
        Dim intRichTextBoxSelectionStart As Integer
        Dim intRichTextBoxSelectionLength As Integer
        Dim tfe As TFError

        Try
            ' Save original position of cursor and length of selection.
            intRichTextBoxSelectionStart = Me.SelectionStart
            ' Highlighting works by moving the selection, so the user's caret and selection must
            ' be saved first and restored afterwards.
            intRichTextBoxSelectionLength = Me.SelectionLength

            ' Turn redraw off to prevent "flicker".
            SendMessage(Me.Handle, WM_SETREDRAW, False, 0)

            ' Reset to black and no bold.
            With Me
                ' Everything is first reset to black regular Courier New, so text that has stopped
                ' being a code loses its highlight; only the spans found below are then made bold
                ' blue.
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
                .SelectionColor = Color.Black
                .SelectionFont = New Font("Courier New", 10, FontStyle.Regular)
            End With

            ' Loop through desired format string.
            For intPercentLoc = 0 To Len(Me.Text) - 1
                ' Get the current character.
                c = Me.Text.Substring(intPercentLoc, 1)
                ' See if this character is a percent sign.
                If c = "%" And Me.Text.Length >= intPercentLoc + 3 Then
                    ' This point is reached only when at least two characters follow the percent
                    ' sign. For "ab%", index 2 fails the test because 3 < 5, so a trailing "%" or
                    ' "%X" is never examined.
                    Select Case Me.Text.Substring(intPercentLoc + 1, 2)
                        ' Fixed three-character codes; each one is styled as exactly three
                        ' characters.
                        Case "FM", "FF", "FN", "MM", "MF", "MN", "BN", "BM", "BF", _
                        "LN", "RD", "RT", "SC", "ST", "CY", "SA", "ZP", _
                        "UN", "EM", "DM"
                            With Me
                                .SelectionStart = intPercentLoc
                                .SelectionLength = 3
                                .SelectionColor = Color.Blue
                                .SelectionFont = New Font("Courier New", 10, FontStyle.Bold)
                            End With
                            ' Moves to the code's last character; the For loop's own step then
                            ' lands just past it.
                            intPercentLoc = intPercentLoc + 2
                        ' Digit and Field codes may be followed by "(...)", and when they are, the
                        ' whole argument list is styled as part of the code.
                        Case "DG", "FD"
                            ' Index intPercentLoc+3 is the character right after the code; if it
                            ' lies past the last index, the code ends the text. Example: for "%DG"
                            ' alone, 0+3 > 2, so only the three characters are styled.
                            If (intPercentLoc + 3 > Me.Text.Length - 1) Then
                                ' this is the last character
                                With Me
                                    .SelectionStart = intPercentLoc
                                    .SelectionLength = 3
                                    .SelectionColor = Color.Blue
                                    .SelectionFont = New Font("Courier New", 10, FontStyle.Bold)
                                End With
                                intPercentLoc = intPercentLoc + 2
                            Else
                                ' If the character after the code is not "(", only the three code
                                ' characters are styled.
                                If Me.Text.Substring(intPercentLoc + 3, 1) = "(" Then
                                    Dim intParenLoc As Integer
                                    ' InStr counts from 1, so the start of intPercentLoc+3 begins
                                    ' the search at the code's last letter, and the result is the
                                    ' zero-based index of ")" plus one. The first ")" anywhere
                                    ' later is taken, so any text between the "(" and that ")" is
                                    ' styled with the code.
                                    intParenLoc = InStr(intPercentLoc + 3, Me.Text, ")")
                                    ' InStr returns 0 when nothing is found; any match here is at
                                    ' least 3, so this test only tells found from not found.
                                    If intParenLoc > 1 Then
                                        With Me
                                            .SelectionStart = intPercentLoc
                                            ' Because intParenLoc is one past the zero-based index
                                            ' of ")", this length reaches through the ")".
                                            ' Example: "%DG(1,2)" gives 8 - 0 = 8 characters.
                                            .SelectionLength = intParenLoc - intPercentLoc
                                            .SelectionColor = Color.Blue
                                            .SelectionFont = New Font("Courier New", 10, FontStyle.Bold)
                                        End With
                                        ' Sets the index to the ")" itself, so the next loop step
                                        ' starts right after the argument list.
                                        intPercentLoc = intParenLoc - 1
                                    Else
                                        ' found an opening paren but not a closing one
                                        With Me
                                            .SelectionStart = intPercentLoc
                                            .SelectionLength = 3
                                            .SelectionColor = Color.Blue
                                            .SelectionFont = New Font("Courier New", 10, FontStyle.Bold)
                                        End With
                                        intPercentLoc = intPercentLoc + 2
                                    End If
                                Else
                                    ' no ( after %DG or %FD
                                    With Me
                                        .SelectionStart = intPercentLoc
                                        .SelectionLength = 3
                                        .SelectionColor = Color.Blue
                                        .SelectionFont = New Font("Courier New", 10, FontStyle.Bold)
                                    End With
                                    intPercentLoc = intPercentLoc + 2
                                End If
                            End If
                        ' An unknown pair after "%", including "%%", recolours only the "%" and
                        ' does not skip ahead. So in "%%FM" the second "%" is examined next, and
                        ' "%FM" is highlighted.
                        Case Else
                            With Me
                                .SelectionStart = intPercentLoc
                                .SelectionLength = 1
                                .SelectionColor = Color.Black
                                .SelectionFont = New Font("Courier New", 10, FontStyle.Regular)
                            End With
                    End Select
                End If
            Next intPercentLoc

            ' Restore original position of cursor and length of selection.
            Me.SelectionStart = intRichTextBoxSelectionStart
            ' Puts back the caret and selection saved before the scan, so typing continues where
            ' the user left it.
            Me.SelectionLength = intRichTextBoxSelectionLength

            ' Turn redraw back on.
            SendMessage(Me.Handle, WM_SETREDRAW, True, 0)

            ' Painting was suspended while the styles changed, so the control must be repainted to
            ' show them.
            Me.Refresh()
        Catch ex As Exception
            ' Any exception during highlighting is handed to TFError instead of going up to the
            ' caller.
            tfe = New TFError(False)
            tfe.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The redraw flag is declared as Boolean wParam so that True and False can be passed directly;
    ''' the return value is ignored.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", _
        EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto, _
        SetLastError:=True)> _
    Private Shared Function SendMessage( _
        ByVal hWnd As IntPtr, _
        ByVal wMsg As Integer, _
        ByVal wParam As Boolean, _
        ByVal lParam As Integer) _
    As Integer
    End Function

    ''' <summary>
    ''' Setting SelectedText replaces the current selection, or inserts at the caret if nothing is
    ''' selected. The text change then raises TextChanged, which highlights the new code.
    ''' </summary>
    Private Sub mnuFirstNameMale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFirstNameMale.Click
        Me.SelectedText = "%FM"
    End Sub

    Private Sub mnuFirstNameFemale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFirstNameFemale.Click
        Me.SelectedText = "%FF"
    End Sub

    ''' <summary>
    ''' Each handler inserts the same code its menu caption shows.
    ''' </summary>
    Private Sub mnuFirstNameDontCare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFirstNameDontCare.Click
        Me.SelectedText = "%FN"
    End Sub

    Private Sub mnuMiddleNameMale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMiddleNameMale.Click
        Me.SelectedText = "%MM"
    End Sub

    Private Sub mnuMiddleNameFemale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMiddleNameFemale.Click
        Me.SelectedText = "%MF"
    End Sub

    Private Sub mnuMiddleNameDontCare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMiddleNameDontCare.Click
        Me.SelectedText = "%MN"
    End Sub

    Private Sub mnuBothMale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBothMale.Click
        Me.SelectedText = "%BM"
    End Sub

    Private Sub mnuBothFemale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBothFemale.Click
        Me.SelectedText = "%BF"
    End Sub

    Private Sub mnuBothDontCare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBothDontCare.Click
        Me.SelectedText = "%BN"
    End Sub

    ''' <summary>
    ''' Single-choice codes follow the same pattern without a gender submenu.
    ''' </summary>
    Private Sub mnuLastName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLastName.Click
        Me.SelectedText = "%LN"
    End Sub

    Private Sub mnuStreetName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStreetName.Click
        Me.SelectedText = "%RD"
    End Sub

    Private Sub mnuStreetType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStreetType.Click
        Me.SelectedText = "%RT"
    End Sub

    Private Sub mnuStreetAbbr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStreetAbbr.Click
        Me.SelectedText = "%SA"
    End Sub

    Private Sub mnuCityName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCityName.Click
        Me.SelectedText = "%CY"
    End Sub

    Private Sub mnuStateName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStateName.Click
        Me.SelectedText = "%ST"
    End Sub

    Private Sub mnuStateCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStateCode.Click
        Me.SelectedText = "%SC"
    End Sub

    Private Sub mnuZipCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZipCode.Click
        Me.SelectedText = "%ZP"
    End Sub

    Private Sub mnuUniversityName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUniversityName.Click
        Me.SelectedText = "%UN"
    End Sub

    Private Sub mnuEmailAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEmailAddress.Click
        Me.SelectedText = "%EM"
    End Sub

    Private Sub mnuDomain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDomain.Click
        Me.SelectedText = "%DM"
    End Sub

    ''' <summary>
    ''' Inserts the bare code; the user can type a "(...)" after it, and the highlighter will then
    ''' extend the highlight through the first ")".
    ''' </summary>
    Private Sub mnuDigitCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDigitCode.Click
        Me.SelectedText = "%DG"
    End Sub

    Private Sub mnuFieldCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFieldCode.Click
        Me.SelectedText = "%FD"
    End Sub

    ''' <summary>
    ''' Inserts two percent signs; the highlighter leaves them black.
    ''' </summary>
    Private Sub mnuLiteralPercent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLiteralPercent.Click
        Me.SelectedText = "%%"
    End Sub

    Private Sub mnuPDFPhoneNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPDFPhoneNumber.Click
        ' A template mixing literal characters with argument-bearing %DG codes. The leading "("
        ' and the space and "-" stay black. In "%DG(-2,+2,Z))" the first ")" ends the highlighted
        ' span and the second is literal text.
        Me.SelectedText = "(%DG(-1,+1,>1)%DG(-2,+2,Z)) %DG(-3,+3,>1)-%DG(-4,+4,Z)"
    End Sub

    Private Sub mnuPDFSSN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPDFSSN.Click
        ' Four %DG codes joined by literal hyphens; each "%DG(...)" is highlighted as one span.
        Me.SelectedText = "%DG(-1,+1,>1)%DG(-2,+2,Z)-%DG(-2,+2,Z)-%DG(-4,+4,Z)"
    End Sub

    Private Sub mnuPDFAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPDFAddress.Click
        ' One %DG with arguments, followed by the street name and street type codes separated by
        ' spaces.
        Me.SelectedText = "%DG(-3,+6) %RD %RT"
    End Sub

    Private Sub mnuPDFCityStateZip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPDFCityStateZip.Click
        ' The comma and spaces are literal text between the city, state code and zip codes.
        Me.SelectedText = "%CY, %SC %ZP"
    End Sub

    ''' <summary>
    ''' Opens the help page for formatted string fields as a modal dialog.
    ''' </summary>
    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Try
            Dim HelpFormToView As New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_FormattedStringField)
            HelpFormToView.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' once the dialog returns.
            HelpFormToView.Dispose()
        Catch ex As Exception
            ' As in the highlighter, failures are reported through TFError and not raised to the
            ' menu.
            Dim tfe As TFError = New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Sub
End Class
