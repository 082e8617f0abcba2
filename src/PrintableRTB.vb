''' <summary>A RichTextBox that prints its text page by page.</summary>
Public Class PrintableRTB
    Inherits System.Windows.Forms.RichTextBox

    ''' <summary>Draws the text from charFrom up to charTo that fits inside the page's margins
    ''' (or only measures it) and returns the first character of the next page.</summary>
    Public Function FormatRange(ByVal measureOnly As Boolean, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal charFrom As Integer, ByVal charTo As Integer) As Integer
        Dim strText As String = Me.Text
        charTo = Math.Min(charTo, strText.Length)
        If charFrom >= charTo Then Return charTo
        strText = strText.Substring(charFrom, charTo - charFrom)
        Dim fmtPage As New StringFormat(StringFormatFlags.LineLimit)
        ' Work in points: Mono's libgdiplus lays text out in the printer's points whatever the page unit,
        ' so text laid out in hundredths of an inch ran past the margins, which cut it off.
        e.Graphics.PageUnit = GraphicsUnit.Point
        Dim rectPage As New RectangleF(e.MarginBounds.X * 0.72F, e.MarginBounds.Y * 0.72F, e.MarginBounds.Width * 0.72F, e.MarginBounds.Height * 0.72F)
        Dim intFitted As Integer
        Dim intLines As Integer
        e.Graphics.MeasureString(strText, Me.Font, rectPage.Size, fmtPage, intFitted, intLines)
        ' A page always takes at least one character, so printing ends.
        If intFitted < 1 Then intFitted = 1
        If Not measureOnly Then
            e.Graphics.DrawString(strText.Substring(0, intFitted), Me.Font, Brushes.Black, rectPage, fmtPage)
        End If
        Return charFrom + intFitted
    End Function

    ''' <summary>Ends a print job. Nothing is cached between pages, so there is nothing to free.</summary>
    Public Sub FormatRangeDone()
    End Sub
End Class
