''' <summary>
''' Draws random Integer, Double and Date values in given ranges. Each overload that holds a Static
''' Random gets its own generator, made once on its first call and seeded with the current
''' millisecond of the clock; the Double-max and Date overloads reuse other overloads instead.
''' Integer and Date bounds are inclusive, while the Double range includes minValue but not
''' maxValue. An exception goes to TFError, after which the function returns its type's default
''' value.
''' </summary>
Public NotInheritable Class JSRandoms

    Public Shared Function rnd() As Integer
        Dim tfe As TFError
        Try
            Static ro As Random = New Random(Date.Now.Millisecond)
            Return ro.Next
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

    Public Shared Function rnd(ByVal maxValue As Integer) As Integer
        Dim tfe As TFError
        Try
            Static ro As Random = New Random(Date.Now.Millisecond)
            ' Random.Next treats its bound as exclusive, so adding 1 makes maxValue reachable:
            ' rnd(6) yields 0 through 6.
            Return ro.Next(maxValue + 1)
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

    Public Shared Function rnd(ByVal minValue As Integer, _
                                 ByVal maxValue As Integer) As Integer
        Dim tfe As TFError
        Try
            Static ro As Random = New Random(Date.Now.Millisecond)
            Return ro.Next(minValue, maxValue + 1)
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

    Public Shared Function rnd(ByVal maxValue As Double) As Double
        Try
            Return rnd(0.0, maxValue)
        Catch e As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

    Public Shared Function rnd(ByVal minValue As Double, _
                               ByVal maxValue As Double) As Double
        Dim tfe As TFError
        Try
            Static ro As Random = New Random(Date.Now.Millisecond)
            Return (ro.NextDouble * (maxValue - minValue)) + minValue
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

    Public Shared Function rnd(ByVal minValue As Date, ByVal maxValue As Date) As Date
        Dim tfe As TFError
        Try
            ' Both dates become whole-day counts from 1/1/1900, an inclusive day count is drawn
            ' between them and added back to 1/1/1900, so the result always falls at midnight.
            Return DateAdd(DateInterval.Day, rnd(TFConversions.JS_CInt(DateDiff(DateInterval.Day, CDate("1/1/1900"), minValue)), TFConversions.JS_CInt(DateDiff(DateInterval.Day, CDate("1/1/1900"), maxValue))), CDate("1/1/1900"))
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

End Class
