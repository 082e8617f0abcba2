Imports System.IO
Imports System.Linq

''' <summary>The profile window's other forms. Orders and a summary with tables need a database
''' read through the SQL Server stand-in: JSTable takes its name only from a server.</summary>
Public Class GenOrderAndSnapshotTests
    <Fact>
    Public Sub RecordCountReportsOkAndTheCountOnlyOnOk()
        Dim frm As New frmRequestRecordCount
        ModalDialogs.Run(Sub() frm.ShowDialog(),
            Sub(f)
                f.Controls.Find("txtTopRecs", True)(0).Text = "25"
                ModalDialogs.Click(f, "Ok")
            End Sub)
        Assert.True(frm.OK)
        Assert.Equal(25, frm.TopRecs)
        frm = New frmRequestRecordCount
        ModalDialogs.Run(Sub() frm.ShowDialog(), Sub(f) ModalDialogs.Click(f, "Cancel"))
        Assert.False(frm.OK)
    End Sub

    ''' <summary>A profile without tables or procedures has no order (Nothing); Ok must not hand an
    ''' empty one to SetTableGenOrder, which fails on it.</summary>
    <Fact>
    Public Sub EmptyOrderShowsAnEmptyListAndOkLeavesItAlone()
        Dim db As New JSDatabase
        Dim shown As New List(Of String)
        For Each frm As Form In {New frmSetTableGenOrder(db), New frmSetProcGenOrder(db)}
            ModalDialogs.Run(Sub() frm.ShowDialog(),
                Sub(f)
                    If TypeOf f Is JSMessageBox Then
                        shown.Add(ModalDialogs.MessageText(f))
                        ModalDialogs.Click(f, "Ok")
                    Else
                        shown.Add(f.GetType().Name & " " & CType(f.Controls.Find("lstOrder", True)(0), ListBox).Items.Count)
                        ' Clicked after this answer returns, so an error box it opens is answered too.
                        f.BeginInvoke(New Action(Sub() ModalDialogs.Click(f, "Ok")))
                    End If
                End Sub)
        Next
        Assert.Equal({"frmSetTableGenOrder 0", "frmSetProcGenOrder 0"}, shown)
        Assert.Null(db.GetTableGenOrder)
        Assert.Null(db.GetProcGenOrder)
    End Sub

    ''' <summary>Needs the README's setup: CUPS with its PDF printer as the default.</summary>
    <Fact>
    Public Sub GenerationSummaryPrintsToAPdf()
        Dim strDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim datStart As Date = Date.Now.AddSeconds(-1)
        ModalDialogs.Run(Sub() Call New frmGenSnapshot(New JSDatabase).ShowDialog(),
            Sub(f)
                If TypeOf f Is JSMessageBox Then
                    ModalDialogs.Click(f, "Ok")
                Else
                    f.BeginInvoke(New Action(Sub()
                                                 ModalDialogs.Click(f, "Print")
                                                 ModalDialogs.Click(f, "Ok")
                                             End Sub))
                End If
            End Sub)
        Dim bolFound As Boolean
        For i As Integer = 1 To 60
            bolFound = Directory.Exists(strDir) AndAlso
                Directory.GetFiles(strDir, "*.pdf").Any(Function(s) File.GetLastWriteTime(s) >= datStart)
            If bolFound Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(bolFound)
    End Sub
End Class
