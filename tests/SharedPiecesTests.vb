Public Class SharedPiecesTests
    <Fact>
    Public Sub TFErrorShowsTheMessageInOneReusableBox()
        Dim shown As New List(Of String)
        ModalDialogs.Run(
            Sub() Call New TFError(False).HandleError(New InvalidOperationException("boom")),
            Sub(frm)
                shown.Add(ModalDialogs.MessageText(frm))
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Equal(2, shown.Count)
        Assert.Contains("Message : boom", shown(0))
        Assert.Contains("Function Information.", shown(1))
    End Sub
End Class
