''' <summary>
''' Asks for the company, the individual and the registration key, and keeps them in JSSettings.
''' JSSettings.Registered is set only from the licence library's CheckRegistration; while it
''' refuses, the evaluation limits stay.
''' </summary>
Public Class frmRegister
    Inherits JumpStart.JSMasterWindow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCompany.Text = JumpStart.JSSettings.CompanyName
        txtIndividual.Text = JumpStart.JSSettings.IndividualName
        txtRegKey.Text = JumpStart.JSSettings.RegKey
    End Sub

    ''' <summary>
    ''' A refused check leaves the form open, so the entries can be corrected or the form
    ''' cancelled.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Try
            JumpStart.JSSettings.CompanyName = txtCompany.Text
            JumpStart.JSSettings.IndividualName = txtIndividual.Text
            JumpStart.JSSettings.RegKey = txtRegKey.Text

            Dim objRegistration As New RaldeVan.ProductRegistration.TFProductRegistration(JumpStart.JSSettings.ProductCode, JumpStart.JSSettings.ProductVersion)
            JumpStart.JSSettings.Registered = objRegistration.CheckRegistration(JumpStart.JSSettings.CompanyName, JumpStart.JSSettings.IndividualName)

            Dim objMessageBox As New JSMessageBox
            If JumpStart.JSSettings.Registered Then
                objMessageBox.ShowDialog("Thank you for registering Jump Start.", "Registration", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Information)
                Me.Close()
            Else
                objMessageBox.ShowDialog("Registration failed.  Check the company, name and key.  Until the product is registered, the evaluation limits stay in force.", "Registration", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Exclamation)
            End If
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
