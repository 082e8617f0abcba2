''' <summary>Each field and parameter form driven through its own controls; the object's profile
''' line (its Write output) shows what Ok stored.</summary>
Public Class DefineFieldFormsTests
    ''' <summary>
    ''' Find searches every nested container, because the second argument is True. It takes the
    ''' first control with that name and fails with an index error when no control has it.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal frm As Control, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs a Write method into memory and returns its text as one string.
    ''' </summary>
    Private Shared Function Saved(ByVal write As Action(Of IO.StreamWriter)) As String
        Dim ms As New IO.MemoryStream
        Dim sw As New IO.StreamWriter(ms)
        write(sw)
        ' Flush is needed: without it the writer's buffer may not have reached the memory stream
        ' when ToArray copies it.
        sw.Flush()
        ' TrimEnd drops the line break after the profile line, so Assert.Equal can compare a
        ' single line.
        Return Text.Encoding.UTF8.GetString(ms.ToArray()).TrimEnd()
    End Function

    ''' <summary>Fills the entry boxes of the weighted list and presses Add, once per row.</summary>
    Private Shared Sub AddRows(ByVal frm As Form, ByVal strBoxes() As String, ByVal strRows()() As String)
        ' Weighted mode is chosen first. Each row's values then go into the boxes in the order
        ' strBoxes names them, so strRow(i) lands in strBoxes(i).
        Ctl(Of RadioButton)(frm, "radWeighted").Checked = True
        For Each strRow As String() In strRows
            For i As Integer = 0 To strBoxes.Length - 1
                Ctl(Of Control)(frm, strBoxes(i)).Text = strRow(i)
            Next
            ' Add is pressed once per row, after all of that row's boxes are filled.
            ModalDialogs.Click(frm, "Add")
        Next
    End Sub

    <Fact>
    Public Sub IntegerFieldFormStoresWeightedBands()
        Dim db As New JSDatabase()
        Dim tbl As New JSTable(db)
        Dim fld As New JSField_Integer("Qty", db, tbl)
        fld.TypeName = "int"
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldInteger(fld, db).ShowDialog(),
            Sub(frm)
                AddRows(frm, {"txtWeight", "txtWeightMin", "txtWeightMax"}, {({"70", "1", "10"}), ({"30", "11", "20"})})
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Contains("&GenType=3&", Saved(AddressOf fld.Write))
        ' Write is run again for the second assertion; both assertions read the same stored state.
        Assert.Contains("&RandomWeights=70~1~10|30~11~20&", Saved(AddressOf fld.Write))
    End Sub

    <Fact>
    Public Sub StringParameterFormStoresWeightedListWithoutTheDeletedSelectedRow()
        Dim db As New JSDatabase()
        Dim prm As New JSParameter_String("@Name", 20, db)
        prm.TypeName = "varchar"
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldString(prm, db).ShowDialog(),
            Sub(frm)
                ' Three rows are added: 2/A, 9/X and 3/%LN.
                AddRows(frm, {"txtWeight", "txtString"}, {({"2", "A"}), ({"9", "X"}), ({"3", "%LN"})})
                ' CurrentRowIndex counts from 0, so 1 selects the 9/X row, which Delete then
                ' removes.
                Ctl(Of JSGrid)(frm, "grdWeights").CurrentRowIndex = 1
                ModalDialogs.Click(frm, "Delete")
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Contains("&GenType=3&", Saved(AddressOf prm.Write))
        ' The remaining rows are 2/A and 3/%LN. Chr(241) separates a weight from its string, and
        ' Chr(240) separates one row from the next.
        Assert.Contains("&StringList=2" & Chr(241) & "A" & Chr(240) & "3" & Chr(241) & "%LN&", Saved(AddressOf prm.Write))
    End Sub

    <Fact>
    Public Sub StringFieldFormStoresFormattedString()
        Dim db As New JSDatabase()
        Dim fld As New JSField_String("Name", 40, db, New JSTable(db))
        fld.TypeName = "varchar"
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldString(fld, db).ShowDialog(),
            Sub(frm)
                Ctl(Of RadioButton)(frm, "radFormatted").Checked = True
                Ctl(Of JSFormatStringRTB)(frm, "rtbFormat").Text = "%FN %LN"
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Contains("&GenType=5&", Saved(AddressOf fld.Write))
        Assert.Contains("&FormattedString=%FN %LN&", Saved(AddressOf fld.Write))
    End Sub

    ''' <summary>The list holds the float fields only, and the current choice is shown on opening. A
    ''' table built without a connection has no name, so its entries read ".Field".</summary>
    <Fact>
    Public Sub FloatFieldFormListsFloatFieldsAndStoresTheChosenOne()
        Dim db As New JSDatabase()
        Dim tbl As New JSTable(db)
        ' The table is added to the database and the fields to the table, so the form can list the
        ' float fields.
        db.Tables.Add(tbl)
        Dim fld As New JSField_Float("Price", 10, 2, db, tbl)
        tbl.Fields.Add(fld)
        ' The integer field Qty must be left out of the list, so the expected item count is 2:
        ' Price and Cost.
        tbl.Fields.Add(New JSField_Integer("Qty", db, tbl))
        tbl.Fields.Add(New JSField_Float("Cost", 10, 2, db, tbl))
        ' The current choice is set before the form opens, so the form should show ".Cost" with
        ' Field Select already checked.
        fld.SetGenerationInfo(JSField.enumFillTypes.ftFieldSelect, ".Cost")
        Dim strShown As String = ""
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldFloat(fld, db).ShowDialog(),
            Sub(frm)
                Dim cbo As ComboBox = Ctl(Of ComboBox)(frm, "cboFieldSelect")
                ' The text, item count and radio state are captured before anything changes, to
                ' record what the form showed on opening.
                strShown = cbo.Text & "|" & cbo.Items.Count & "|" & Ctl(Of RadioButton)(frm, "radFieldSelect").Checked
                cbo.SelectedIndex = 0
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Equal(".Cost|2|True", strShown)
        Assert.Contains("&GenType=2&", Saved(AddressOf fld.Write))
        Assert.Contains("&FieldSelect=.Price&", Saved(AddressOf fld.Write))
    End Sub

    <Fact>
    Public Sub DateParameterFormStoresIncrementing()
        Dim db As New JSDatabase()
        Dim prm As New JSParameter_Date("@When", db)
        prm.TypeName = "datetime"
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldDate(prm, db).ShowDialog(),
            Sub(frm)
                Ctl(Of RadioButton)(frm, "radIncrementing").Checked = True
                Ctl(Of DateTimePicker)(frm, "dtpIncStart").Value = #1/31/2020#
                Ctl(Of TextBox)(frm, "txtIncBy").Text = "2"
                Ctl(Of ComboBox)(frm, "cboIncUnit").SelectedIndex = 5
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Contains("&GenType=4&", Saved(AddressOf prm.Write))
        Assert.Contains("&IncrementingStart=" & CStr(#1/31/2020#) & "&IncrementingBy=2&IncrementingUnit=5&", Saved(AddressOf prm.Write))
    End Sub

    <Fact>
    Public Sub IntegerParameterFormStoresQueryFromSpecifySQL()
        Dim db As New JSDatabase()
        Dim prm As New JSParameter_Integer("@Id", db)
        prm.TypeName = "int"
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldInteger(prm, db).ShowDialog(),
            Sub(frm)
                ' The answer is called for both the integer form and the SQL editor it opens. The
                ' editor's first top-level control is where the query is typed.
                If TypeOf frm Is frmSpecifySQL Then
                    frm.Controls(0).Text = "Select Max(Id) From dbo.T"
                    ModalDialogs.Click(frm, "Save")
                Else
                    Ctl(Of RadioButton)(frm, "radFromSQL").Checked = True
                    ' Posted, so the timer that answers dialogs is free to answer the nested one.
                    frm.BeginInvoke(New Action(Sub()
                                                   ModalDialogs.Click(frm, "Specify SQL")
                                                   ModalDialogs.Click(frm, "Ok")
                                               End Sub))
                End If
            End Sub)
        Assert.Contains("&GenType=6&", Saved(AddressOf prm.Write))
        ' The query is matched with no "&" after it.
        Assert.Contains("&SQLGenQuery=Select Max(Id) From dbo.T", Saved(AddressOf prm.Write))
    End Sub

    <Fact>
    Public Sub UnsupportedFormShowsTypeAndStoresNothing()
        Dim db As New JSDatabase()
        Dim fld As New JSField_Unsupported("Shape", db, New JSTable(db))
        fld.TypeName = "geometry"
        Dim strShown As String = ""
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldUnsupported(fld, db).ShowDialog(),
            Sub(frm)
                ' The type text box and the notice label are read before Ok closes the form.
                strShown = Ctl(Of TextBox)(frm, "txtFieldType").Text & "|" & Ctl(Of Label)(frm, "lblNull").Text
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Equal("geometry|This type is not supported. Null is always generated for it.", strShown)
        ' The whole line is compared, not just a part: nothing beyond name and type may be stored.
        Assert.Equal("RecordType=Field&FieldName=Shape&DataType=Unsupported", Saved(AddressOf fld.Write))
    End Sub

    <Fact>
    Public Sub CancelStoresNothing()
        Dim db As New JSDatabase()
        Dim fld As New JSField_Date("Born", db, New JSTable(db))
        fld.TypeName = "datetime"
        Dim strBefore As String = Saved(AddressOf fld.Write)
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldDate(fld, db).ShowDialog(),
            Sub(frm)
                Ctl(Of RadioButton)(frm, "radRandom").Checked = True
                Ctl(Of DateTimePicker)(frm, "dtpRandomStart").Value = #1/1/2000#
                ModalDialogs.Click(frm, "Cancel")
            End Sub)
        Assert.Equal(strBefore, Saved(AddressOf fld.Write))
    End Sub
End Class
