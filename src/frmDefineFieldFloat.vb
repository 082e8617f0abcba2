''' <summary>
''' Edits how one floating-point field or parameter is generated. Exactly one of the two target
''' objects is set, by whichever constructor was used, and the chosen settings are written to it
''' only on Ok.
''' </summary>
Public Class frmDefineFieldFloat
    Inherits JumpStart.JSMasterWindow

    ''' <summary>
    ''' The field being edited, or Nothing for a parameter. Load and btnOk_Click test only this
    ''' field to choose between their two branches.
    ''' </summary>
    Dim m_objFld As JumpStart.JSField_Float
    Dim m_objParam As JumpStart.JSParameter_Float
    ''' <summary>
    ''' Needed only by Load, to fill cboFieldSelect. The parameterless constructor leaves it unset.
    ''' </summary>
    Dim m_objDB As JumpStart.JSDatabase

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Me.New() builds the controls before the target is stored, so Load can fill them. m_objParam
    ''' stays Nothing.
    ''' </summary>
    Public Sub New(ByVal objFld As JumpStart.JSField_Float, ByVal objDB As JumpStart.JSDatabase)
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
    ''' The parameter counterpart of the constructor above. Because m_objFld stays Nothing, Load and
    ''' btnOk_Click use m_objParam.
    ''' </summary>
    Public Sub New(ByVal objParam As JumpStart.JSParameter_Float, ByVal objDB As JumpStart.JSDatabase)
        Me.New()
        Try
            m_objParam = objParam
            m_objDB = objDB
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub frmDefineFieldFloat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim intGenType As Integer
            Dim dblWeights() As Double
            Dim dblMins() As Double
            Dim dblMaxs() As Double
            Dim bolWeights As Boolean
            Dim i As Integer

            ' All three columns hold Doubles. Their order is the order btnOk_Click reads with
            ' CellValue: 0 is the weight, 1 the minimum and 2 the maximum.
            grdWeights.AddColumn(GetType(Double), "Weight", "Weight")
            grdWeights.AddColumn(GetType(Double), "Min", "Min")
            grdWeights.AddColumn(GetType(Double), "Max", "Max")
            ' Parameters take their values from the fields of the same class too.
            m_objDB.FillCombo(cboFieldSelect, "JSField_Float")
            If m_objFld IsNot Nothing Then
                txtField.Text = m_objFld.FieldName
                txtFieldType.Text = m_objFld.TypeName
                ' CStr writes each Double in the current culture's format, which is the same
                ' format CDbl parses in btnOk_Click. An unchanged value therefore round-trips, for
                ' example 1.5 to "1.5" and back to 1.5.
                txtRandomMin.Text = CStr(m_objFld.RandomMin)
                txtRandomMax.Text = CStr(m_objFld.RandomMax)
                txtIncStart.Text = CStr(m_objFld.IncrementingStart)
                txtIncBy.Text = CStr(m_objFld.IncrementingBy)
                txtSQL.Text = m_objFld.SQLGenQuery
                JSUIControl.SetComboText(cboFieldSelect, m_objFld.FieldSelectValue)
                ' A True result means the arrays hold bands, indexed together. dblMins and dblMaxs
                ' must reach at least UBound(dblWeights), which bounds the loop below.
                bolWeights = m_objFld.GetRandomWeights(dblWeights, dblMins, dblMaxs)
                intGenType = m_objFld.GenType
            Else
                txtField.Text = m_objParam.ParameterName
                txtFieldType.Text = m_objParam.TypeName
                txtRandomMin.Text = CStr(m_objParam.RandomMin)
                txtRandomMax.Text = CStr(m_objParam.RandomMax)
                txtIncStart.Text = CStr(m_objParam.IncrementingStart)
                txtIncBy.Text = CStr(m_objParam.IncrementingBy)
                txtSQL.Text = m_objParam.SQLGenQuery
                JSUIControl.SetComboText(cboFieldSelect, m_objParam.FieldSelectValue)
                bolWeights = m_objParam.GetRandomWeights(dblWeights, dblMins, dblMaxs)
                intGenType = m_objParam.GenType
            End If
            If bolWeights Then
                ' AddRow takes the values after a leading delimiter, here a tab.
                For i = 0 To UBound(dblWeights)
                    ' A band with weight 2, minimum 1.5 and maximum 3 becomes the text tab, 2,
                    ' tab, 1.5, tab, 3. The grid splits this text into its three Double columns.
                    grdWeights.AddRow(vbTab & dblWeights(i) & vbTab & dblMins(i) & vbTab & dblMaxs(i))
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
            ' A direct call with Nothing arguments is enough, because the handler reads only the
            ' buttons' states.
            radType_CheckedChanged(Nothing, Nothing)
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim i As Integer
            ' Each array gets RowCount elements; an empty grid gives empty arrays and no loop
            ' passes. The arrays are built before the type is checked, so a cell that cannot be
            ' converted stops Ok even when Weighted is not chosen.
            Dim dblWeights(grdWeights.RowCount - 1) As Double
            Dim dblMins(grdWeights.RowCount - 1) As Double
            Dim dblMaxs(grdWeights.RowCount - 1) As Double
            For i = 0 To grdWeights.RowCount - 1
                ' A failed CDbl throws into the Catch, which reports the error. Me.Close is
                ' skipped, so the dialog stays open with the user's input intact.
                dblWeights(i) = CDbl(grdWeights.CellValue(i, 0))
                dblMins(i) = CDbl(grdWeights.CellValue(i, 1))
                dblMaxs(i) = CDbl(grdWeights.CellValue(i, 2))
            Next
            If m_objFld IsNot Nothing Then
                ' The first Case whose button is checked is sent to the target. With no button
                ' checked, nothing is written and the form still closes.
                Select Case True
                    Case radDefault.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftDefault)
                    Case radRandom.Checked
                        ' Both texts are converted before SetGenerationInfo runs, so text that is
                        ' not a number leaves the target unchanged.
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftPureRandom, CDbl(txtRandomMin.Text), CDbl(txtRandomMax.Text))
                    Case radIncrementing.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftIncrementing, CDbl(txtIncStart.Text), CDbl(txtIncBy.Text))
                    Case radWeighted.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftWeightedRandom, dblWeights, dblMins, dblMaxs)
                    Case radFieldSelect.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftFieldSelect, cboFieldSelect.Text)
                    Case radFromSQL.Checked
                        m_objFld.SetGenerationInfo(JumpStart.JSField.enumFillTypes.ftFromSQL, txtSQL.Text)
                End Select
            Else
                ' Matches the field branch value for value, using JSParameter's fill types instead
                ' of JSField's.
                Select Case True
                    Case radDefault.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftDefault)
                    Case radRandom.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftPureRandom, CDbl(txtRandomMin.Text), CDbl(txtRandomMax.Text))
                    Case radIncrementing.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftIncrementing, CDbl(txtIncStart.Text), CDbl(txtIncBy.Text))
                    Case radWeighted.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftWeightedRandom, dblWeights, dblMins, dblMaxs)
                    Case radFieldSelect.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftFieldSelect, cboFieldSelect.Text)
                    Case radFromSQL.Checked
                        m_objParam.SetGenerationInfo(JumpStart.JSParameter.enumFillTypes.ftFromSQL, txtSQL.Text)
                End Select
            End If
            ' Only reached once every conversion above and the chosen SetGenerationInfo call have
            ' succeeded.
            Me.Close()
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written back, so the target keeps the settings it had before the form opened.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enables only the controls of the checked generation type.
    ''' </summary>
    Private Sub radType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDefault.CheckedChanged, radRandom.CheckedChanged, radIncrementing.CheckedChanged, radWeighted.CheckedChanged, radFieldSelect.CheckedChanged, radFromSQL.CheckedChanged
        ' Every control is set from the buttons' current states, so the outcome does not depend on
        ' which button raised the event. The event fires both for the button gaining the check and
        ' for the one losing it.
        btnSpecifySQL.Enabled = radFromSQL.Checked
        cboFieldSelect.Enabled = radFieldSelect.Checked
        txtRandomMin.Enabled = radRandom.Checked
        txtRandomMax.Enabled = radRandom.Checked
        txtIncStart.Enabled = radIncrementing.Checked
        txtIncBy.Enabled = radIncrementing.Checked
        txtWeight.Enabled = radWeighted.Checked
        txtWeightMin.Enabled = radWeighted.Checked
        txtWeightMax.Enabled = radWeighted.Checked
        btnAddWeight.Enabled = radWeighted.Checked
        btnDeleteWeight.Enabled = radWeighted.Checked
        grdWeights.Enabled = radWeighted.Checked
    End Sub

    ''' <summary>
    ''' A value that does not convert to the column's type throws, and the band is not added.
    ''' </summary>
    Private Sub btnAddWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddWeight.Click
        Try
            ' The three texts pass to the grid unchecked; the column conversion is what rejects a
            ' bad one.
            grdWeights.AddRow(vbTab & txtWeight.Text & vbTab & txtWeightMin.Text & vbTab & txtWeightMax.Text)
        Catch excep As System.Exception
          Dim tmpErr As New TFError(False)
          tmpErr.HandleError(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row.
    ''' </summary>
    Private Sub btnDeleteWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteWeight.Click
        ' Acts on the grid only. The target gets the remaining bands only on Ok with Weighted
        ' checked.
        grdWeights.DeleteRow()
    End Sub

    Private Sub btnSpecifySQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecifySQL.Click
        ' The dialog starts from the query already in txtSQL and blocks until it is dismissed.
        Dim frmTmp As New frmSpecifySQL(txtSQL.Text)
        frmTmp.ShowDialog()
        ' Only an accepted query replaces txtSQL. It is written to the target only when Ok is
        ' pressed with From SQL checked.
        If frmTmp.Save Then
            txtSQL.Text = frmTmp.SQLText
        End If
        frmTmp.Close()
    End Sub

End Class
