''' <summary>
''' Writes styled text into a RichTextBox for reports. AddReportLineProcessTags scans a line for a
''' small set of inline tags, tracks the current bold, italic, underline, color and size, and hands
''' each run of plain text between tags to AddReportLine. AddReportLine applies that style and
''' inserts the run at the caret, leaving the caret after it, so successive runs follow one another.
''' </summary>
Public NotInheritable Class JSRepSupp

    Public Shared Sub AddReportLine(ByRef rtb As RichTextBox, _
                                    ByVal strText As String, _
                                    Optional ByVal bolBold As Boolean = False, _
                                    Optional ByVal bolItalic As Boolean = False, _
                                    Optional ByVal bolUnderline As Boolean = False, _
                                    Optional ByVal intFntSize As Integer = 8)
        AddReportLine(rtb, strText, Color.Black, bolBold, bolItalic, bolUnderline, intFntSize)
    End Sub

    ''' <summary>
    ''' Inserts strText at the current selection, replacing whatever is selected, so it appends only
    ''' when the caret is at the end, and leaves the caret right after it. The font restarts from the
    ''' box's base font on each call, so styles from an earlier call never carry over. The previous
    ''' color is put back afterwards.
    ''' </summary>
    Public Shared Sub AddReportLine(ByRef rtb As RichTextBox, _
                                    ByVal strText As String, _
                                    ByVal clrColor As Color, _
                                    Optional ByVal bolBold As Boolean = False, _
                                    Optional ByVal bolItalic As Boolean = False, _
                                    Optional ByVal bolUnderline As Boolean = False, _
                                    Optional ByVal intFntSize As Integer = 8)
        Dim clrOldColor As Color
        Dim intStart As Integer, intRest As Integer
        Dim tfe As TFError

        Try
            clrOldColor = rtb.SelectionColor
            rtb.SelectionColor = clrColor
            rtb.SelectionFont = rtb.Font
            If bolItalic Then rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Or FontStyle.Italic)
            If bolBold Then rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Or FontStyle.Bold)
            If bolUnderline Then rtb.SelectionFont = New Font(rtb.SelectionFont, rtb.SelectionFont.Style Or FontStyle.Underline)
            ' Size goes on last by rebuilding the font from family, size and the styles set above,
            ' so the run is intFntSize points whatever the box's base font size is.
            rtb.SelectionFont = New Font(rtb.SelectionFont.FontFamily, intFntSize, rtb.SelectionFont.Style)
            intStart = rtb.SelectionStart
            ' intRest counts the characters outside the selection, which the insert leaves alone.
            ' For 10 characters with 2 selected from position 4, intRest is 8; after inserting
            ' "abc" the length is 11, so the caret goes to 4 + 11 - 8 = 7.
            intRest = rtb.TextLength - rtb.SelectionLength
            rtb.SelectedText = strText
            ' Mono's box can leave the caret before a piece that starts a wrapped line.
            rtb.Select(intStart + rtb.TextLength - intRest, 0)
            rtb.SelectionColor = clrOldColor
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Tags are &lt;b&gt;, &lt;i&gt;, &lt;u&gt;, &lt;c=r,g,b&gt; and &lt;f=n&gt; to set a style,
    ''' and &lt;/b&gt;, &lt;/i&gt;, &lt;/u&gt;, &lt;/c&gt; (back to black) and &lt;/f&gt; (back to 8
    ''' points) to clear it; the flags do not nest, so one &lt;/b&gt; ends bold however many
    ''' &lt;b&gt; came before.
    ''' </summary>
    Public Shared Sub AddReportLineProcessTags(ByRef rtb As RichTextBox, _
                                                ByVal strLine As String)
        Dim bolBold As Boolean, bolItalic As Boolean, bolUnderline As Boolean
        Dim clrColor As Color
        Dim intFntSize As Integer
        Dim intLoop As Integer
        Dim strNewText As String
        Dim strVal() As String
        Dim intLoc As Integer
        Dim strTest As String

        bolBold = False
        bolItalic = False
        bolUnderline = False
        clrColor = Color.FromArgb(0, 0, 0)
        intFntSize = 8

        ' intLoop also moves inside the body: each tag branch leaves it on the tag's '>' so Next
        ' steps past it. An unknown tag only skips the '<', so Next also drops the character after
        ' it and the rest stays as text: <x> gives >.
        For intLoop = 1 To Len(strLine)
            If Mid(strLine, intLoop, 1) = "<" Then
                If Len(strNewText) > 0 Then
                    AddReportLine(rtb, strNewText, clrColor, bolBold, bolItalic, bolUnderline, intFntSize)
                    strNewText = ""
                End If
                intLoop += 1
                strTest = Mid(strLine, intLoop, 2)
                If strTest = "b>" Then
                    intLoop += 1
                    bolBold = True
                ElseIf strTest = "i>" Then
                    intLoop += 1
                    bolItalic = True
                ElseIf strTest = "u>" Then
                    intLoop += 1
                    bolUnderline = True
                ElseIf strTest = "/b" Then
                    intLoop += 2
                    bolBold = False
                ElseIf strTest = "/u" Then
                    intLoop += 2
                    bolUnderline = False
                ElseIf strTest = "/i" Then
                    intLoop += 2
                    bolItalic = False
                ElseIf strTest = "/c" Then
                    intLoop += 2
                    clrColor = Color.FromArgb(0, 0, 0)
                ElseIf strTest = "/f" Then
                    intLoop += 2
                    intFntSize = 8
                ElseIf strTest = "c=" Then
                    intLoop += 2
                    intLoc = InStr(intLoop, strLine, ">")
                    ' For <c=255,0,0> at position 1, intLoop is 4 and the '>' is at 11, so Mid
                    ' takes 7 characters, 255,0,0. With no '>', InStr gives 0, the length is
                    ' negative and Mid throws, reaching the caller since this method has no Try.
                    strVal = Split(Mid(strLine, intLoop, intLoc - intLoop), ",")
                    clrColor = Color.FromArgb(CInt(strVal(0)), CInt(strVal(1)), CInt(strVal(2)))
                    intLoop += (intLoc - intLoop)
                ElseIf strTest = "f=" Then
                    intLoop += 2
                    intLoc = InStr(intLoop, strLine, ">")
                    intFntSize = CInt(Mid(strLine, intLoop, intLoc - intLoop))
                    intLoop += (intLoc - intLoop)
                End If
            Else
                strNewText &= Mid(strLine, intLoop, 1)
            End If
        Next
        ' Flushes the text after the last tag; a line without tags goes out as one run in black at
        ' 8 points.
        If Len(strNewText) > 0 Then
            AddReportLine(rtb, strNewText, clrColor, bolBold, bolItalic, bolUnderline, intFntSize)
            strNewText = ""
        End If
    End Sub

End Class
