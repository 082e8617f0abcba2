''' <summary>
''' Shows a field or parameter of a type JumpStart cannot generate. There is nothing to set: Null is
''' always generated for it, so Ok only closes the form.
''' </summary>
Public Class frmDefineFieldUnsupported
    Inherits JumpStart.JSMasterWindow

    Dim m_objFld As JumpStart.JSField_Unsupported
    Dim m_objParam As JumpStart.JSParameter_Unsupported
    Dim m_objDB As JumpStart.JSDatabase

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal objFld As JumpStart.JSField_Unsupported, ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        m_objFld = objFld
        m_objDB = objDB
    End Sub
    Public Sub New(ByVal objParam As JumpStart.JSParameter_Unsupported, ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        m_objParam = objParam
        m_objDB = objDB
    End Sub

    Private Sub frmDefineFieldUnsupported_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If m_objFld IsNot Nothing Then
                txtField.Text = m_objFld.FieldName
                txtFieldType.Text = m_objFld.TypeName
            Else
                txtField.Text = m_objParam.ParameterName
                txtFieldType.Text = m_objParam.TypeName
            End If
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

End Class
