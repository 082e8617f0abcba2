''' <summary>
''' Edits how one date field or parameter is generated. Exactly one of the two target objects is
''' set, by whichever constructor was used, and the chosen settings are written to it only on Ok.
''' </summary>
Public Class frmDefineFieldDate
    Inherits JumpStart.JSMasterWindow

    ''' <summary>
    ''' The field being edited, or Nothing when the form edits a parameter. Load and btnOk_Click
    ''' branch only on whether this is Nothing, so their parameter branch runs whenever no field was
    ''' passed in.
    ''' </summary>
    Dim m_objFld As JumpStart.JSField_Date
    Dim m_objParam As JumpStart.JSParameter_Date
    ''' <summary>
    ''' Used only in Load to fill cboFieldSelect, so it must be set before the form is shown. Only
    ''' the two-argument constructors set it.
    ''' </summary>
    Dim m_objDB As JumpStart.JSDatabase

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Me.New() runs InitializeComponent first, so every control exists before Load copies the
    ''' field's settings into them. m_objParam stays Nothing, which sends Load and btnOk_Click down
    ''' their field branches.
    ''' </summary>
    Public Sub New(ByVal objFld As JumpStart.JSField_Date, ByVal objDB As JumpStart.JSDatabase)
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
    ''' Mirrors the field constructor for a parameter. m_objFld stays Nothing here, and that is what
    ''' routes Load and btnOk_Click to m_objParam.
    ''' </summary>
    Public Sub New(ByVal objParam As JumpStart.JSParameter_Date, ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        Try
            m_objParam = objParam
            m_objDB = objDB
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub frmDefineFieldDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim intGenType As Integer
            Dim dblWeights() As Double
            Dim datMins() As Date
            Dim datMaxs() As Date
            Dim bolWeights As Boolean
            Dim i As Integer

            ' The order of these three columns fixes the indices btnOk_Click reads back with
            ' CellValue: 0 is the weight, 1 the lower date and 2 the upper date.
            grdWeights.AddColumn(GetType(Double), "Weight", "Weight")
            grdWeights.AddColumn(GetType(Date), "Min", "Min")
            grdWeights.AddColumn(GetType(Date), "Max", "Max")
            ' Parameters take their values from the fields of the same class too.
            m_objDB.FillCombo(cboFieldSelect, "JSField_Date")
            If m_objFld IsNot Nothing Then
                txtField.Text = m_objFld.FieldName
                txtFieldType.Text = m_objFld.TypeName
                ' Every type's controls are filled whichever type is stored. A value shown for an
                ' unchecked type stays in its control while the user switches, and reaches the
                ' target only if that type is checked at Ok.
                dtpRandomStart.Value = m_objFld.RandomStart
                dtpRandomEnd.Value = m_objFld.RandomEnd
                dtpIncStart.Value = m_objFld.IncrementingStart
                txtIncBy.Text = CStr(m_objFld.IncrementingBy)
                ' The units are listed in the order of enumINCREMENTUNITS.
                cboIncUnit.SelectedIndex = m_objFld.IncrementingUnit
                txtSQL.Text = m_objFld.SQLGenQuery
                JSUIControl.SetComboText(cboFieldSelect, m_objFld.FieldSelectValue)
                ' GetRandomWeights returns whether there are bands to show. When it returns True,
                ' the three arrays are read side by side with one index, so datMins and datMaxs
                ' need at least as many elements as dblWeights.
                bolWeights = m_objFld.GetRandomWeights(dblWeights, datMins, datMaxs)
                intGenType = m_objFld.GenType
            Else
                txtField.Text = m_objParam.ParameterName
                txtFieldType.Text = m_objParam.TypeName
                dtpRandomStart.Value = m_objParam.RandomStart
                dtpRandomEnd.Value = m_objParam.RandomEnd
                dtpIncStart.Value = m_objParam.IncrementingStart
                txtIncBy.Text = CStr(m_objParam.IncrementingBy)
                ' The units are listed in the order of enumINCREMENTUNITS.
                cboIncUnit.SelectedIndex = m_objParam.IncrementingUnit
                txtSQL.Text = m_objParam.SQLGenQuery
                JSUIControl.SetComboText(cboFieldSelect, m_objParam.FieldSelectValue)
                bolWeights = m_objParam.GetRandomWeights(dblWeights, datMins, datMaxs)
                intGenType = m_objParam.GenType
            End If
            If bolWeights Then
                ' AddRow takes the values after a leading delimiter, here a tab.
                For i = 0 To UBound(dblWeights)
                    ' The & operator turns each Date into text in the current culture's format,
                    ' and the grid converts that text back for its Date columns. A band of weight
                    ' 0.5 becomes a tab, 0.5, a tab, the lower date, a tab and the upper date.
                    grdWeights.AddRow(vbTab & dblWeights(i) & vbTab & datMins(i) & vbTab & datMaxs(i))
                Next
            End If
            ' The field and parameter fill types share their values. Checking a button raises
            ' CheckedChanged, which enables the matching controls; the call after the Select also
            ' covers a type with no button, which leaves every control greyed.
            Select Case intGenType
                Case JumpStart.JSField.enumFillTypes.ftDefault : radDefault.Checked = True
                Case JumpStart.JSField.enumFillTypes.ftPureRandom : radRandom.Checked = True
                Case JumpStart.JSField.enumFillTypes.ftFieldSelect : radFieldSelect.Checked = True
                Case JumpStart.JSField.enumFillTypes.ftWeightedRandom : radWeighted.Checked = True
                Case JumpStart.JSField.enumFillTypes.ftIncrementing : radIncrementing.Checked = True
                Case JumpStart.JSField.enumFillTypes.ftFromSQL : radFromSQL.Checked = True
            End Select
            ' The handler ignores sender and e, so a direct call with Nothing gives the same
            ' result as a real CheckedChanged event.
            radType_CheckedChanged(Nothing, Nothing)
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim i As Integer
            ' Using RowCount - 1 as the upper bound gives arrays of exactly RowCount elements. An
            ' empty grid gives a bound of -1, so the arrays are empty and the loop does not run.
            ' The arrays are built whatever type is checked, so a cell that fails to convert
            ' blocks Ok for every type.
            Dim dblWeights(grdWeights.RowCount - 1) As Double
            Dim datMins(grdWeights.RowCount - 1) As Date
            Dim datMaxs(grdWeights.RowCount - 1) As Date
            For i = 0 To grdWeights.RowCount - 1
                ' CDbl and CDate throw on a cell they cannot convert. The Catch then reports the
                ' error before Me.Close is reached, so the form stays open and the target has not
                ' been touched yet.
                dblWeights(i) = CDbl(grdWeights.CellValue(i, 0))
                datMins(i) = CDate(grdWeights.CellValue(i, 1))
                datMaxs(i) = CDate(grdWeights.CellValue(i, 2))
            Next
            If m_objFld IsNot Nothing Then
                ' Select Case True runs the first Case whose button is checked. If no button is
                ' checked, nothing is written, but the form still closes.
                Select Case True
                    Case radDefault.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftDefault)
                    Case radRandom.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftPureRandom, dtpRandomStart.Value, dtpRandomEnd.Value)
                    Case radIncrementing.Checked
                        ' The unit is sent as the combo's position cast to enumINCREMENTUNITS, the
                        ' reverse of the mapping in Load. CInt rounds a fractional step to the
                        ' nearest even whole number, so "2.5" becomes 2 and "3.5" becomes 4. Text
                        ' that is not a number throws and keeps the form open.
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftIncrementing, dtpIncStart.Value, CInt(txtIncBy.Text), CType(cboIncUnit.SelectedIndex, JumpStart.JSField_Date.enumINCREMENTUNITS))
                    Case radWeighted.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftWeightedRandom, dblWeights, datMins, datMaxs)
                    Case radFieldSelect.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftFieldSelect, cboFieldSelect.Text)
                    Case radFromSQL.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftFromSQL, txtSQL.Text)
                End Select
            Else
                ' Sends the same values as the field branch, but with JSParameter's fill types and
                ' JSParameter_Date's unit enum.
                Select Case True
                    Case radDefault.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftDefault)
                    Case radRandom.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftPureRandom, dtpRandomStart.Value, dtpRandomEnd.Value)
                    Case radIncrementing.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftIncrementing, dtpIncStart.Value, CInt(txtIncBy.Text), CType(cboIncUnit.SelectedIndex, JumpStart.JSParameter_Date.enumINCREMENTUNITS))
                    Case radWeighted.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftWeightedRandom, dblWeights, datMins, datMaxs)
                    Case radFieldSelect.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftFieldSelect, cboFieldSelect.Text)
                    Case radFromSQL.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftFromSQL, txtSQL.Text)
                End Select
            End If
            ' Reached only after every conversion above and the SetGenerationInfo call have
            ' succeeded.
            Me.Close()
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without writing anything back. All edits lived only in the controls, so the
        ' target keeps its previous settings.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enables only the controls of the checked generation type.
    ''' </summary>
    Private Sub radType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDefault.CheckedChanged, radRandom.CheckedChanged, radIncrementing.CheckedChanged, radWeighted.CheckedChanged, radFieldSelect.CheckedChanged, radFromSQL.CheckedChanged
        ' Each control's Enabled follows one button's Checked state. The result is therefore the
        ' same whichever button raised the event, including the button that is losing its check.
        ' With no button checked, every listed control is disabled.
        btnSpecifySQL.Enabled = radFromSQL.Checked
        cboFieldSelect.Enabled = radFieldSelect.Checked
        dtpRandomStart.Enabled = radRandom.Checked
        dtpRandomEnd.Enabled = radRandom.Checked
        dtpIncStart.Enabled = radIncrementing.Checked
        txtIncBy.Enabled = radIncrementing.Checked
        cboIncUnit.Enabled = radIncrementing.Checked
        txtWeight.Enabled = radWeighted.Checked
        dtpWeightMin.Enabled = radWeighted.Checked
        dtpWeightMax.Enabled = radWeighted.Checked
        btnAddWeight.Enabled = radWeighted.Checked
        btnDeleteWeight.Enabled = radWeighted.Checked
        grdWeights.Enabled = radWeighted.Checked
    End Sub

    ''' <summary>
    ''' A value that does not convert to the column's type throws, and the band is not added.
    ''' </summary>
    Private Sub btnAddWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddWeight.Click
        Try
            ' Only the weight text can fail to convert here, because both dates come from pickers
            ' that always hold a Date.
            grdWeights.AddRow(vbTab & txtWeight.Text & vbTab & dtpWeightMin.Value & vbTab & dtpWeightMax.Value)
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row.
    ''' </summary>
    Private Sub btnDeleteWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteWeight.Click
        ' Only the grid changes here. The target sees the change only if Ok is pressed while
        ' Weighted is checked.
        grdWeights.DeleteRow()
    End Sub

    Private Sub btnSpecifySQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecifySQL.Click
        ' The SQL dialog opens with the current query text, and ShowDialog blocks until the user
        ' dismisses it.
        Dim frmTmp As New frmSpecifySQL(txtSQL.Text)
        frmTmp.ShowDialog()
        ' Save shows whether the query was accepted in that dialog. If it was not, txtSQL keeps
        ' its text. Either way, the query reaches the target only on Ok with From SQL checked.
        If frmTmp.Save Then
            txtSQL.Text = frmTmp.SQLText
        End If
        frmTmp.Close()
    End Sub

End Class
