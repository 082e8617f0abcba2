''' <summary>
''' Dialog that sets how a boolean field or a boolean parameter gets its generated values: default,
''' weighted random with a true/false ratio, or an SQL query. One of the two object constructors
''' stores the target. Load copies its name, type, weight, query and generation type into the
''' controls, and OK writes the chosen mode back through SetGenerationInfo before closing. Whenever
''' the field reference is set it is used, and the parameter is used only when the field is Nothing.
''' The radio Click handlers enable or grey out the ratio controls and the SQL button to match the
''' selected mode, and Cancel closes without writing anything back.
''' </summary>
Public Class frmDefineFieldBoolean
    Inherits JumpStart.JSMasterWindow

    ''' <summary>
    ''' The object being edited; when set, Load and OK work on it and ignore m_objParam.
    ''' </summary>
    Dim m_objFld As JumpStart.JSField_Boolean
    ''' <summary>
    ''' Read and written only when m_objFld is Nothing.
    ''' </summary>
    Dim m_objParam As JumpStart.JSParameter_Boolean
    Dim m_objDB As JumpStart.JSDatabase

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Edits a field; m_objParam stays Nothing, so Load and OK take the field branch.
    ''' </summary>
    Public Sub New(ByVal objFld As JumpStart.JSField_Boolean, ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        Try
            m_objFld = objFld
            m_objDB = objDB
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub
    ''' <summary>
    ''' Edits a parameter; m_objFld stays Nothing, so Load and OK take the parameter branch.
    ''' </summary>
    Public Sub New(ByVal objParam As JumpStart.JSParameter_Boolean, ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        Try
            m_objParam = objParam
            m_objDB = objDB
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub


    Private Sub frmDefineFieldBoolean_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If m_objFld IsNot Nothing Then
                txtField.Text = m_objFld.FieldName
                txtFieldType.Text = m_objFld.TypeName
                ' TrueWeight becomes the scrollbar position, which is read as the percentage of
                ' true values.
                scrlRatio.Value = m_objFld.TrueWeight
                txtSQL.Text = m_objFld.SQLGenQuery
                ' Setting Checked from code does not raise Click, so each case calls the matching
                ' handler directly to enable or grey out the ratio and SQL controls.
                Select Case m_objFld.GenType
                    Case JumpStart.JSField.enumFillTypes.ftDefault
                        radDefault.Checked = True
                        radDefault_Click(Nothing, Nothing)
                    Case JumpStart.JSField.enumFillTypes.ftWeightedRandom
                        radWeighted.Checked = True
                        radWeighted_Click(Nothing, Nothing)
                    Case JumpStart.JSField.enumFillTypes.ftFromSQL
                        radFromSQL.Checked = True
                        radFromSQL_Click(Nothing, Nothing)
                End Select
                ' Setting Value from code raises no Scroll event, so the label is filled here; it
                ' shows false then true, e.g. a weight of 30 gives "70 / 30".
                lblRatio.Text = CStr(100 - scrlRatio.Value) + " / " + CStr(scrlRatio.Value)
            Else
                txtField.Text = m_objParam.ParameterName
                txtFieldType.Text = m_objParam.TypeName
                scrlRatio.Value = m_objParam.TrueWeight
                txtSQL.Text = m_objParam.SQLGenQuery
                Select Case m_objParam.GenType
                    Case JumpStart.JSParameter.enumFillTypes.ftDefault
                        radDefault.Checked = True
                        radDefault_Click(Nothing, Nothing)
                    Case JumpStart.JSParameter.enumFillTypes.ftWeightedRandom
                        radWeighted.Checked = True
                        radWeighted_Click(Nothing, Nothing)
                    Case JumpStart.JSParameter.enumFillTypes.ftFromSQL
                        radFromSQL.Checked = True
                        radFromSQL_Click(Nothing, Nothing)
                End Select
                lblRatio.Text = CStr(100 - scrlRatio.Value) + " / " + CStr(scrlRatio.Value)
            End If
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the label in step as the user drags, with the same false / true layout as in Load.
    ''' </summary>
    Private Sub scrlRatio_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrlRatio.Scroll
        Try
            lblRatio.Text = CStr(100 - scrlRatio.Value) + " / " + CStr(scrlRatio.Value)
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If m_objFld IsNot Nothing Then
                ' Select Case True runs the first branch whose radio is checked; if none is
                ' checked, nothing is written but the form still closes.
                Select Case True
                    Case radDefault.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftDefault)
                    Case radWeighted.Checked
                        ' True weight is the scrollbar value and false weight its complement to
                        ' 100, so position 30 passes 30 and 70.
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftWeightedRandom, scrlRatio.Value, 100 - scrlRatio.Value)
                    Case radFromSQL.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftFromSQL, txtSQL.Text)
                End Select
            Else
                Select Case True
                    Case radDefault.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftDefault)
                    Case radWeighted.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftWeightedRandom, scrlRatio.Value, 100 - scrlRatio.Value)
                    Case radFromSQL.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftFromSQL, txtSQL.Text)
                End Select
            End If
            Me.Close()
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without calling SetGenerationInfo, so the edited object keeps its previous
        ' settings, including the old query.
        Me.Close()
    End Sub

    Private Sub radDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDefault.Click
        Try
            ' Default mode uses neither the ratio nor a query, so both inputs are disabled and
            ' their labels greyed.
            scrlRatio.Enabled = False
            lblTrue.ForeColor = Color.DarkGray
            lblFalse.ForeColor = Color.DarkGray
            lblRatio.ForeColor = Color.DarkGray
            btnSpecifySQL.Enabled = False
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub radWeighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radWeighted.Click
        Try
            scrlRatio.Enabled = True
            lblTrue.ForeColor = System.Drawing.SystemColors.ControlText
            lblFalse.ForeColor = System.Drawing.SystemColors.ControlText
            lblRatio.ForeColor = System.Drawing.SystemColors.ControlText
            btnSpecifySQL.Enabled = False
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub radFromSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFromSQL.Click
        scrlRatio.Enabled = False
        lblTrue.ForeColor = Color.DarkGray
        lblFalse.ForeColor = Color.DarkGray
        lblRatio.ForeColor = Color.DarkGray

        ' Only SQL mode lets the user open the query editor; the ratio stays disabled.
        btnSpecifySQL.Enabled = True
    End Sub

    Private Sub btnSpecifySQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecifySQL.Click
        ' The editor starts from the current query text; txtSQL only changes when the dialog
        ' reports Save, and OK must still be pressed to store it.
        Dim frmTmp As New frmSpecifySQL(txtSQL.Text)
        frmTmp.ShowDialog()
        If frmTmp.Save Then
            txtSQL.Text = frmTmp.SQLText
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly after its values are read.
        frmTmp.Close()
        frmTmp.Dispose()
    End Sub

End Class
