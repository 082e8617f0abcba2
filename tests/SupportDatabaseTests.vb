Imports System.Linq

Public Class SupportDatabaseTests
    Private Const DBName As String = "JumpStartSupportTest"
    Private Shared s_colWizardMessages As List(Of String)

    ''' <summary>Runs Setup Support DB once per test run on a database that does not exist yet,
    ''' through the wizard's own controls, and returns the texts of the dialogs it showed.</summary>
    Private Shared Function RunWizard() As List(Of String)
        If s_colWizardMessages IsNot Nothing Then Return s_colWizardMessages
        SqlStandIn.EnsureRunning()
        SqlStandIn.DropDatabase(DBName)
        ProgramFolder.Prepare()
        s_colWizardMessages = New List(Of String)
        ModalDialogs.Run(
            Sub()
                Dim frm As New frmCreateSupportWiz
                frm.Show()
                Assert.True(frm.ClientRectangle.Contains(Ctl(frm, "btnNext").Bounds), "the wizard cuts its buttons off")
                Ctl(frm, "txtServerName").Text = SqlStandIn.Server
                Ctl(frm, "txtUserID").Text = SqlStandIn.Login
                Ctl(frm, "txtPassword").Text = SqlStandIn.Password
                CType(Ctl(frm, "optSQLAuthentication"), RadioButton).Checked = True
                Ctl(frm, "cboSupportDBName").Text = DBName
                For Each strButton As String In {"btnNext", "btnCreateStructure", "btnNext", "btnPopulateDatabase", "btnNext"}
                    CType(Ctl(frm, strButton), Button).PerformClick()
                Next
                Assert.True(frm.IsDisposed, "the wizard stays open")
            End Sub,
            Sub(dlg)
                Dim strText As String = ModalDialogs.MessageText(dlg)
                s_colWizardMessages.Add(strText)
                ModalDialogs.Click(dlg, If(strText.Contains("try and create it"), "Yes", "Ok"))
            End Sub)
        Return s_colWizardMessages
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal strName As String) As Control
        Return frm.Controls.Find(strName, True).Single()
    End Function

    Private Shared Function Column(ByVal strQuery As String) As List(Of String)
        Dim dt As New Data.DataTable
        Using da As New Data.SqlClient.SqlDataAdapter(strQuery, SqlStandIn.ConnStr(DBName))
            da.Fill(dt)
        End Using
        Return dt.Rows.Cast(Of Data.DataRow)().Select(Function(r) r(0).ToString.Trim).ToList()
    End Function

    <Fact>
    Public Sub WizardCreatesBuildsAndFillsANewSupportDatabase()
        Dim colMessages As List(Of String) = RunWizard()
        Assert.Equal(1, colMessages.Count)
        Assert.Contains("try and create it", colMessages(0))
        Assert.Equal(DBName, JSSettings.SupportDBName)
        ' The password is kept protected in Config.jsconfig and read back at the next start.
        Assert.DoesNotContain("Password=" & SqlStandIn.Password & "&", IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "Config.jsconfig")))
        JSSettings.Password = ""
        JSSettings.ReadGlobalSettings()
        Assert.Equal(SqlStandIn.Password, JSSettings.Password)
        Assert.True(JSSupportDB.TestSupportDatabaseStructure(True))
        Assert.True(JSSupportDB.IsOpen)
        Assert.Equal(50, Column("Select Abbrv From StateNames").Distinct.Count)
        Assert.Equal(60, Column("Select Name From LastNames").Count)
    End Sub

    <Fact>
    Public Sub FormatCodesDrawTheirValuesFromTheSupportDatabase()
        RunWizard()
        JSSettings.NameGenStyle = 1
        Dim strValue As String = New StringSystemTypes(Nothing).ExpandFormatString("%FF %LN|%RD %SA|%CY, %SC %ZP|%EM|%FN", Nothing)
        Dim strParts() As String = strValue.Split("|"c)
        Assert.Equal(5, strParts.Length)
        Assert.Contains(strParts(0).Split(" "c)(0), Column("Select Name From FirstNames Where Gender = 'F'"))
        Assert.Contains(strParts(0).Split(" "c)(1), Column("Select Name From LastNames"))
        Assert.Contains(strParts(1).Split(" "c)(1), Column("Select Abbrv From RoadTypes"))
        Assert.Contains(strParts(2).Split(","c)(0), Column("Select Name From CityNames"))
        Assert.Contains(strParts(2).Split(" "c).Last, Column("Select Code From ZipCodes"))
        Assert.Matches("^[a-z]+\.[a-z]+@", strParts(3))
        Assert.Contains(strParts(3).Split("@"c)(1), Column("Select Name From Domains"))
        Assert.Contains(strParts(4), Column("Select Name From FirstNames"))
        ' A NULL in the looked-up column gives "", and the lookups after it still run.
        Column("Alter Table dbo.RoadTypes Alter Column Abbrv VarChar(10) Null")
        Column("Update dbo.RoadTypes Set Abbrv = Null")
        ModalDialogs.Run(Sub() strParts = New StringSystemTypes(Nothing).ExpandFormatString("%SA|%CY", Nothing).Split("|"c),
                         Sub(dlg) ModalDialogs.Click(dlg, "Ok"))
        Assert.Equal("", strParts(0))
        Assert.Contains(strParts(1), Column("Select Name From CityNames"))
    End Sub
End Class
