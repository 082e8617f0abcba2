Public Class StartTests
    ''' <summary>frmMain starts as the program starts it (no arguments): the About box, then the
    ''' evaluation notice; frmRegister's refused check keeps the evaluation limits.</summary>
    <Fact>
    Public Sub StartsInEvaluationAndARefusedRegistrationKeepsTheLimits()
        Dim shown As New List(Of String)
        Dim frm As New frmMain
        Dim mnuRegister As MenuItem = frm.mnuRegisterProduct
        ModalDialogs.Run(
            Sub()
                frm.Show()
                Assert.False(JSSettings.Registered)
                mnuRegister.PerformClick()
                Dim child As New Form With {.MdiParent = frm}
                child.Show()
                frm.mnuNew.PerformClick()
            End Sub,
            Sub(dlg)
                If TypeOf dlg Is JSMessageBox Then
                    shown.Add(ModalDialogs.MessageText(dlg))
                    ModalDialogs.Click(dlg, "Ok")
                    Return
                End If
                shown.Add(dlg.Name)
                If dlg.Name = "frmRegister" Then
                    dlg.Controls.Find("txtCompany", True)(0).Text = "Acme"
                    dlg.Controls.Find("txtIndividual", True)(0).Text = "Pat"
                    dlg.Controls.Find("txtRegKey", True)(0).Text = "1234-5678"
                    ' Posted, so the refusal's message box is answered by the next tick.
                    dlg.BeginInvoke(Sub()
                                        ModalDialogs.Click(dlg, "Register")
                                        ModalDialogs.Click(dlg, "Cancel")
                                    End Sub)
                Else
                    ModalDialogs.Click(dlg, "Ok")
                End If
            End Sub)
        frm.Close()
        Assert.Equal(5, shown.Count)
        Assert.Equal({"frmAbout", "frmNag", "frmRegister"}, shown.Take(3))
        Assert.StartsWith("Registration failed.", shown(3))
        Assert.Contains("only one profile open at a time", shown(4))
        Assert.False(JSSettings.Registered)
        Assert.Equal("Acme", JSSettings.CompanyName)
        Assert.True(mnuRegister.Visible)
    End Sub

    ''' <summary>Setup > Configuration: what is typed and chosen there is written to Config.jsconfig
    ''' and read back at the next start.</summary>
    <Fact>
    Public Sub ConfigurationIsWrittenAndReadBackAtTheNextStart()
        ProgramFolder.Prepare()
        Dim strConfig As String = IO.Path.Combine(Application.StartupPath, "Config.jsconfig")
        Dim strBefore As String = IO.File.ReadAllText(strConfig)
        Dim strShown As String = Nothing
        Try
            For Each bolFirstStart As Boolean In {True, False}
                Dim frm As New frmMain
                ModalDialogs.Run(
                    Sub()
                        frm.Show()
                        frm.mnuConfiguration.PerformClick()
                    End Sub,
                    Sub(dlg)
                        Dim cfg = TryCast(dlg, frmConfiguration)
                        If cfg Is Nothing Then
                            ModalDialogs.Click(dlg, "Ok")
                        ElseIf bolFirstStart Then
                            cfg.txtMRULength.Text = "9"
                            cfg.txtSPGenUpdateFrequency.Text = "25"
                            cfg.cboNameGenStyle.SelectedIndex = 3
                            cfg.chkFilterDTProcs.Checked = False
                            ' A value that is no number keeps the dialog open and the settings as
                            ' they were.
                            Dim strBailPoint As String = cfg.txtDupKeyGenBailPoint.Text
                            Dim lngMRULength As Long = JSSettings.MRULength
                            cfg.txtDupKeyGenBailPoint.Text = "x"
                            ModalDialogs.Click(cfg, "Ok")
                            Assert.True(cfg.Visible AndAlso JSSettings.MRULength = lngMRULength, "a refused value closed the dialog or kept its neighbours")
                            cfg.txtDupKeyGenBailPoint.Text = strBailPoint
                            ModalDialogs.Click(cfg, "Ok")
                        Else
                            strShown = cfg.txtMRULength.Text & "|" & cfg.txtSPGenUpdateFrequency.Text & "|" & cfg.cboNameGenStyle.SelectedIndex & "|" & cfg.chkFilterDTProcs.Checked
                            ModalDialogs.Click(cfg, "Cancel")
                        End If
                    End Sub)
                frm.Close()
                If bolFirstStart Then
                    Assert.Contains("&MRULength=9&", IO.File.ReadAllText(strConfig))
                    ' What the program holds now is forgotten, as when it ends.
                    JSSettings.MRULength = 5 : JSSettings.SPGenUpdateFrequency = 10 : JSSettings.NameGenStyle = 1 : JSSettings.FilterDTProcs = True
                End If
            Next
            Assert.Equal("9|25|3|False", strShown)
        Finally
            IO.File.WriteAllText(strConfig, strBefore)
            JSSettings.ReadGlobalSettings()
        End Try
    End Sub
End Class
