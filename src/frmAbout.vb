''' <summary>
''' Shows the product's name, version and registration state. At start (New()) it closes by itself
''' after a few seconds; from Help > About (New(True)) it stays until Ok is pressed.
''' </summary>
Public Class frmAbout
    Inherits JumpStart.JSMasterWindow

    Dim m_bolFromMenu As Boolean

    Public Sub New()
        Me.New(False)
    End Sub

    Public Sub New(ByVal bolFromMenu As Boolean)
        MyBase.New()
        InitializeComponent()
        m_bolFromMenu = bolFromMenu
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblProduct.Text = JumpStart.JSSettings.ProductName
            lblVersion.Text = "Version " & JumpStart.JSSettings.ProductVersion
            If JumpStart.JSSettings.Registered Then
                lblRegistration.Text = "Registered to " & JumpStart.JSSettings.IndividualName & ", " & JumpStart.JSSettings.CompanyName
            Else
                lblRegistration.Text = "Evaluation version - not registered"
            End If
            tmrClose.Enabled = Not m_bolFromMenu
        Catch excep As System.Exception
            Dim tmpErr As New TFError(False)
            tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub tmrClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        tmrClose.Enabled = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        tmrClose.Enabled = False
        Me.Close()
    End Sub

End Class
