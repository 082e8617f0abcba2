''' <summary>
''' frmSetTableGenOrder for the order in which Generate calls the stored procedures.
''' </summary>
Public Class frmSetProcGenOrder
    Inherits JumpStart.frmSetTableGenOrder

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        m_objDB = objDB
    End Sub

    Protected Overrides Function GetOrder() As String()
        Return m_objDB.GetProcGenOrder
    End Function

    Protected Overrides Sub SetOrder(ByVal strOrder() As String)
        m_objDB.SetProcGenOrder(strOrder)
    End Sub

End Class
