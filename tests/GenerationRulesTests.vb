''' <summary>How fields and parameters draw their values: weights are relative, and a date goes
''' into the SQL text in a form that every date language reads.</summary>
Public Class GenerationRulesTests

    ''' <summary>How many of 400 draws hold the first band's value.</summary>
    Private Shared Function FirstBandDraws(ByVal gen As Func(Of String), ByVal strFirst As String) As Integer
        ' Counts how many of 400 generated values contain strFirst. The bands are chosen so that
        ' the second band's value never contains the first's text.
        Dim n As Integer
        For i As Integer = 1 To 400
            If gen().Contains(strFirst) Then n += 1
        Next
        Return n
    End Function

    <Fact>
    Public Sub TwoBandsOfWeightOneAreEachDrawnAboutHalfTheTime()
        Dim db As New JSDatabase()
        Dim dblWeights As Double() = {1, 1}
        Dim datBands As Date() = {#1/1/2024#, #1/1/2025#}
        Dim fldInt As New JSField_Integer("Qty", db, Nothing)
        ' Each band's minimum equals its maximum, so a draw can only give 1 or 2.
        fldInt.SetGenerationInfo(JSField.enumFillTypes.ftWeightedRandom, dblWeights, {1, 2}, {1, 2})
        Dim fldFloat As New JSField_Float("Amount", 10, 2, db, Nothing)
        fldFloat.SetGenerationInfo(JSField.enumFillTypes.ftWeightedRandom, dblWeights, {1.0, 2.0}, {1.0, 2.0})
        Dim fldString As New JSField_String("Name", 10, db, Nothing)
        fldString.SetGenerationInfo(JSField.enumFillTypes.ftWeightedRandom, dblWeights, {"a", "b"})
        Dim fldDate As New JSField_Date("Placed", db, Nothing)
        fldDate.SetGenerationInfo(JSField.enumFillTypes.ftWeightedRandom, dblWeights, datBands, datBands)
        Dim prmInt As New JSParameter_Integer("@Qty", db)
        prmInt.SetGenerationInfo(JSParameter.enumFillTypes.ftWeightedRandom, dblWeights, {1, 2}, {1, 2})
        Dim prmFloat As New JSParameter_Float("@Amount", 10, 2, db)
        prmFloat.SetGenerationInfo(JSParameter.enumFillTypes.ftWeightedRandom, dblWeights, {1.0, 2.0}, {1.0, 2.0})
        Dim prmString As New JSParameter_String("@Name", 10, db)
        prmString.SetGenerationInfo(JSParameter.enumFillTypes.ftWeightedRandom, dblWeights, {"a", "b"})
        Dim prmDate As New JSParameter_Date("@Placed", db)
        prmDate.SetGenerationInfo(JSParameter.enumFillTypes.ftWeightedRandom, dblWeights, datBands, datBands)
        ' The cast on the first lambda fixes the tuple type as (Func(Of String), String), so all
        ' eight pairs share one array type.
        For Each pair In {(CType(Function() fldInt.Generate(Nothing), Func(Of String)), "1"), (Function() fldFloat.Generate(Nothing), "1"),
                          (Function() fldString.Generate(Nothing), "a"), (Function() fldDate.Generate(Nothing), "2024"),
                          (Function() prmInt.Generate(Nothing), "1"), (Function() prmFloat.Generate(Nothing), "1"),
                          (Function() prmString.Generate(Nothing), "a"), (Function() prmDate.Generate(Nothing), "2024")}
            Assert.InRange(FirstBandDraws(pair.Item1, pair.Item2), 120, 280)
        Next
        ' All 3200 draws must end without setting the database's AbortGen flag.
        Assert.False(db.AbortGen)
    End Sub

    <Fact>
    Public Sub DatesAreWrittenYearMonthDayWhateverTheCulture()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB reads dates day first. Generating under it shows that the SQL text is always year,
        ' month, day.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim db As New JSDatabase()
            Dim fld As New JSField_Date("Placed", db, Nothing)
            ' The minimum and maximum are the same date, so the random value is fixed and can be
            ' compared exactly.
            fld.SetGenerationInfo(JSField.enumFillTypes.ftPureRandom, #3/15/2024#, #3/15/2024#)
            Assert.Equal("'20240315 00:00:00'", fld.Generate(Nothing))
            fld.SetGenerationInfo(JSField.enumFillTypes.ftIncrementing, #3/15/2024 1:00:00 PM#, 90, JSField_Date.enumINCREMENTUNITS.incMinute)
            ' The first value is discarded; the test expects the second to be one 90-minute step
            ' past the 13:00 start, i.e. 14:30.
            fld.Generate(Nothing)
            Assert.Equal("'20240315 14:30:00'", fld.Generate(Nothing))
        Finally
            ' The original culture is restored even if an assertion fails, so later tests run
            ' under it.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
