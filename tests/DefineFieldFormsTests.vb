''' <summary>Each field and parameter form driven through its own controls; the object's profile
''' line (its Write output) shows what Ok stored.</summary>
Public Class DefineFieldFormsTests
    Private Shared Function Ctl(Of T As Control)(ByVal frm As Control, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Private Shared Function Saved(ByVal write As Action(Of IO.StreamWriter)) As String
        Dim ms As New IO.MemoryStream
        Dim sw As New IO.StreamWriter(ms)
        write(sw)
        sw.Flush()
        Return Text.Encoding.UTF8.GetString(ms.ToArray()).TrimEnd()
    End Function

    <Fact>
    Public Sub IntegerFieldFormStoresWeightedBands()
        Dim db As New JSDatabase()
        Dim tbl As New JSTable(db)
        Dim fld As New JSField_Integer("Qty", db, tbl)
        fld.TypeName = "int"
        tbl.Fields.Add(fld)
        db.Tables.Add(tbl)
        ModalDialogs.Run(
            Sub() Call New frmDefineFieldInteger(fld, db).ShowDialog(),
            Sub(frm)
                Ctl(Of RadioButton)(frm, "radWeighted").Checked = True
                For Each strBand As String In {"70 1 10", "30 11 20"}
                    Ctl(Of TextBox)(frm, "txtWeight").Text = strBand.Split(" "c)(0)
                    Ctl(Of TextBox)(frm, "txtWeightMin").Text = strBand.Split(" "c)(1)
                    Ctl(Of TextBox)(frm, "txtWeightMax").Text = strBand.Split(" "c)(2)
                    ModalDialogs.Click(frm, "Add")
                Next
                ModalDialogs.Click(frm, "Ok")
            End Sub)
        Assert.Contains("&GenType=3&", Saved(AddressOf fld.Write))
        Assert.Contains("&RandomWeights=70~1~10|30~11~20&", Saved(AddressOf fld.Write))
    End Sub
End Class
