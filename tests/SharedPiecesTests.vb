Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' Drives shared program pieces and checks what they show or keep. Tests that open dialogs pass
''' them through ModalDialogs.Run, whose answer gets each modal form in the order the code shows
''' them. A form's text is read through MessageText, and its buttons are pressed by caption. The
''' profile-line test writes a line into memory and reads it back. The printing test needs no
''' dialog: it prints pages onto a bitmap and compares their total ink with the text drawn once in
''' full.
''' </summary>
Public Class SharedPiecesTests
    <Fact>
    Public Sub TFErrorShowsTheMessageInOneReusableBox()
        ' The answer runs once for each box shown, so the list records how many boxes HandleError
        ' opened and in what order.
        Dim shown As New List(Of String)
        ModalDialogs.Run(
            Sub() Call New TFError(False).HandleError(New InvalidOperationException("boom")),
            Sub(frm)
                shown.Add(ModalDialogs.MessageText(frm))
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        ' Two boxes are expected in turn: the first carries the exception's message and the second
        ' the function information.
        Assert.Equal(2, shown.Count)
        Assert.Contains("Message : boom", shown(0))
        Assert.Contains("Function Information.", shown(1))
    End Sub

    <Fact>
    Public Sub MessageBoxAnswersByButtonAndByClosing()
        ' One JSMessageBox instance is shown three times in a row, so each ShowDialog call must
        ' give its own answer.
        Dim box As New JSMessageBox
        Dim hasClose As Boolean
        Dim strLong As String = "Go?" & String.Concat(Enumerable.Repeat(" And then some more words.", 30))
        Dim intLabelHeight As Integer
        ModalDialogs.Run(
            Sub()
                ' Closing the window without a button is expected to come back as jsmbCancel.
                Assert.Equal(JSMessageBox.JSMBReturns.jsmbCancel, box.ShowDialog("Build?", "Q", JSMessageBox.JSMBButtonCombos.YesNoCancel, JSMessageBox.JSMBIcons.Question))
                ' This YesNo box is expected to have no control box; hasClose records that, and
                ' the No button gives jsmbNo.
                Assert.Equal(JSMessageBox.JSMBReturns.jsmbNo, box.ShowDialog("Sure?", "Q", JSMessageBox.JSMBButtonCombos.YesNo, JSMessageBox.JSMBIcons.None))
                Assert.Equal(JSMessageBox.JSMBReturns.jsmbOk, box.ShowDialog(strLong, "Q", JSMessageBox.JSMBButtonCombos.OkCancel, JSMessageBox.JSMBIcons.None))
            End Sub,
            Sub(frm)
                ' The answer tells the three boxes apart by their label text.
                Select Case ModalDialogs.MessageText(frm)
                    Case "Build?" : frm.Close()
                    Case "Sure?" : hasClose = frm.ControlBox : ModalDialogs.Click(frm, "No")
                    ' Single() also checks that the long text sits in exactly one label.
                    Case strLong : intLabelHeight = frm.Controls.OfType(Of Label)().Single().Height : ModalDialogs.Click(frm, "Ok")
                End Select
            End Sub)
        Assert.False(hasClose)
        ' The long text is wrapped onto several lines, all shown.
        Assert.InRange(intLabelHeight, 3 * box.Font.Height, 1000)
    End Sub

    ''' <summary>JSMasterWindow colours the dialog before its Load handler, and the query editor
    ''' hands back its text only when saved.</summary>
    <Fact>
    Public Sub BooleanFieldTakesItsQueryFromTheSqlEditor()
        Dim fld As New JSField_Boolean("Active", New JSDatabase(), Nothing)
        Dim okColour As Color
        ' Dequeued once per opening of the SQL editor. The first opening is cancelled, so the
        ' Boolean form's txtSQL stays empty. The second is saved, so "Select 1" comes back.
        Dim saves As New Queue(Of Boolean)({False, True})
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldBoolean(fld, New JSDatabase()).ShowDialog(),
            Sub(frm)
                If TypeOf frm Is frmSpecifySQL Then
                    CType(frm, frmSpecifySQL).txtSQL.Text = "Select 1"
                    ModalDialogs.Click(frm, If(saves.Dequeue(), "Save", "Cancel"))
                    Return
                End If
                Dim dlg = CType(frm, frmDefineFieldBoolean)
                ' The colour is read in the answer, after the dialog is shown, and is expected to
                ' be SlateGray.
                okColour = dlg.btnOk.BackColor
                ' From SQL is chosen before Specify SQL, so the query is stored under the
                ' ftFromSQL fill type.
                dlg.radFromSQL.PerformClick()
                dlg.btnSpecifySQL.PerformClick()
                ' Runs after the cancelled editor has closed: PerformClick returns only when the
                ' nested dialog does.
                Assert.Equal("", dlg.txtSQL.Text)
                dlg.btnSpecifySQL.PerformClick()
                dlg.btnOk.PerformClick()
            End Sub)
        Assert.Equal(Color.SlateGray, okColour)
        Assert.Equal(JSField.enumFillTypes.ftFromSQL, fld.GenType)
        Assert.Equal("Select 1", fld.SQLGenQuery)
    End Sub

    <Fact>
    Public Sub ProfileLinesSetTheLoadStatus()
        Dim db As New JSDatabase()
        Dim fld As New JSField_Float("Amount", 10, 2, db, Nothing)
        Dim prm As New JSParameter_Float("@Amount", 10, 2, db)
        Dim strLine As String
        ' The writer and the reader share one memory stream. Flush pushes the line into the
        ' stream, and Position = 0 rewinds it so that ReadLine sees the line from its start.
        Using w As New StreamWriter(New MemoryStream())
            fld.Write(w) : w.Flush()
            w.BaseStream.Position = 0
            strLine = New StreamReader(w.BaseStream).ReadLine()
        End Using
        ' Reading back a line the same field wrote is expected to give lsRead.
        fld.Read(strLine)
        Assert.Equal(CInt(enumLoadStatus.lsRead), fld.LoadStatus)
        ' The same line with its DataType changed to Integer must set lsConflict and name the
        ' profile's type in the details.
        fld.Read(strLine.Replace("DataType=Float", "DataType=Integer"))
        Assert.Equal(CInt(enumLoadStatus.lsConflict), fld.LoadStatus)
        Assert.EndsWith("Profile defines field as Integer", fld.LoadStatusDetails)
        ' A Float parameter given a String profile line is expected to be a conflict too.
        prm.Read("RecordType=Parameter&ParameterName=@Amount&DataType=String")
        Assert.Equal(CInt(enumLoadStatus.lsConflict), prm.LoadStatus)
        Dim unsupported As New JSField_Unsupported("Shape", db, Nothing)
        unsupported.Read("RecordType=Field&FieldName=Shape&DataType=Unsupported")
        ' An Unsupported field is expected never to reach lsRead, even from a matching line.
        Assert.NotEqual(CInt(enumLoadStatus.lsRead), unsupported.LoadStatus)
    End Sub

    <Fact>
    Public Sub BinaryTreeListsDistinctValuesInOrder()
        Dim tree As New TFBinaryTree()
        ' "apple" is added twice, yet it is expected once: the tree keeps distinct values and
        ' lists them sorted.
        For Each s In {"pear", "apple", "fig", "apple"}
            tree.AddNode(s)
        Next
        Assert.Equal({"apple", "fig", "pear"}, tree.SortedList())
    End Sub

    ''' <summary>libgdiplus lays text out in device units whatever the page unit: a printer's points under
    ''' hundredths of an inch, here 1/72 inch pixels under Document units. Long lines must reach the
    ''' pages whole and once: the pages' ink is the ink of the whole text.</summary>
    <Fact>
    Public Sub PrintableRTBPrintsEveryCharacterOncePageByPage()
        Dim rtb As New PrintableRTB()
        ' Forty lines, each "Line n" followed by six repeats of a phrase of 24 characters, so each
        ' line holds well over 140 characters.
        rtb.Text = String.Join(vbLf, Enumerable.Range(1, 40).Select(Function(i) "Line " & i & String.Concat(Enumerable.Repeat(" somewhat lengthy wording", 6))))
        ' Ink is the sum over all pixels of 255 minus the green channel: a white pixel counts 0
        ' and a black one 255. Long keeps the sum of millions of pixels from overflowing.
        Dim ink = Function(b As Bitmap) Enumerable.Range(0, b.Width * b.Height).Sum(Function(p) 255L - b.GetPixel(p Mod b.Width, p \ b.Width).G)
        ' The reference ink is the whole text drawn once, unwrapped, on a bitmap at the same 72
        ' dpi as the pages.
        Dim whole As New Bitmap(2000, 1000)
        whole.SetResolution(72, 72)
        Using g = Graphics.FromImage(whole)
            g.Clear(Color.White)
            g.DrawString(rtb.Text, rtb.Font, Brushes.Black, 0, 0)
        End Using
        ' Each page is 850 by 1100, with a 650 by 900 margin box set 100 in from the top and left
        ' edges.
        Dim bmp As New Bitmap(850, 1100)
        bmp.SetResolution(72, 72)
        Dim pages As Integer
        Dim printed As Long
        Dim nextChar As Integer = 0
        Using g = Graphics.FromImage(bmp)
            Do
                g.Clear(Color.White)
                g.PageUnit = GraphicsUnit.Document
                Dim e As New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), Nothing)
                ' FormatRange returns the index of the first character it did not fit on this
                ' page. The loop feeds that index back as the next page's start, and stops when it
                ' reaches TextLength.
                Dim after = rtb.FormatRange(False, e, nextChar, rtb.TextLength)
                ' A page that prints nothing would loop forever, so each page must move the start
                ' forward.
                Assert.True(after > nextChar)
                nextChar = after
                pages += 1
                printed += ink(bmp)
            Loop While nextChar < rtb.TextLength
        End Using
        rtb.FormatRangeDone()
        Assert.Equal(rtb.TextLength, nextChar)
        Assert.InRange(pages, 2, 50)
        ' Total page ink within 1% of the reference shows that every character printed exactly
        ' once. A dropped or repeated line would push the ratio out of range.
        Assert.InRange(printed / ink(whole), 0.99, 1.01)
    End Sub
End Class
