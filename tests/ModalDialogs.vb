Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Test helper: answers the modal dialogs that the code under test opens. While Run's
''' action goes, a timer hands each modal form, every time it is shown, to the answer. A dialog
''' that the answer fails on, or leaves open for a minute, is closed, and Run then fails with its
''' text.</summary>
Public NotInheritable Class ModalDialogs
    Private Sub New()
    End Sub

    Public Shared Sub Run(ByVal action As Action, ByVal answer As Action(Of Form))
        ProgramFolder.Prepare()
        Dim answered As New Dictionary(Of Form, Date)
        Dim colFailures As New List(Of String)
        Dim fail = Sub(frm As Form, strWhy As String)
                       colFailures.Add("""" & frm.Text & """ (" & MessageText(frm) & "): " & strWhy)
                       frm.Close()
                   End Sub
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not (frm.Visible AndAlso frm.Modal) Then Continue For
                    Dim shown As Form = frm
                    If Not answered.ContainsKey(shown) Then
                        answered(shown) = Date.Now
                        AddHandler shown.VisibleChanged, Sub() If Not shown.Visible Then answered.Remove(shown)
                        ' Answered from the message loop, so that a dialog the answer opens is
                        ' answered too.
                        shown.BeginInvoke(New Action(
                            Sub()
                                Try
                                    answer(shown)
                                Catch ex As Exception
                                    fail(shown, ex.Message)
                                End Try
                            End Sub))
                    ElseIf Date.Now - answered(shown) > TimeSpan.FromMinutes(1) Then
                        answered(shown) = Date.MaxValue
                        fail(shown, "left open by the answer")
                    End If
                Next
            End Sub
        tmr.Start()
        Try
            action()
        Finally
            tmr.Stop()
            tmr.Dispose()
        End Try
        If colFailures.Count > 0 Then Throw New Xunit.Sdk.XunitException("Unanswered dialog " & String.Join(vbLf, colFailures))
    End Sub

    ''' <summary>The text a JSMessageBox shows.</summary>
    Public Shared Function MessageText(ByVal frm As Form) As String
        Return String.Join(vbLf, frm.Controls.OfType(Of Label)().Select(Function(l) l.Text))
    End Function

    ''' <summary>Clicks the button of the form, or of any container in it, whose text is given
    ''' (without its &amp; mnemonic).</summary>
    Public Shared Sub Click(ByVal frm As Control, ByVal strText As String)
        For Each ctl As Control In frm.Controls
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = strText Then
                CType(ctl, Button).PerformClick()
                Return
            End If
            If ctl.Controls.Count > 0 Then Click(ctl, strText)
        Next
    End Sub
End Class
