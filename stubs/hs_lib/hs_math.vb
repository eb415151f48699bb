' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_math

        Private Sub New()
        End Sub

        ' Rounds half away from zero at digits decimals (computed in Decimal).
        Public Shared Function ToHalfAdjust(v As Double, digits As Integer) As Double
            Return CDbl(Math.Round(CDec(v), digits, MidpointRounding.AwayFromZero))
        End Function

        ' Rounds up, away from zero, at digits decimals (computed in Decimal).
        Public Shared Function ToRoundUp(v As Double, digits As Integer) As Double
            Dim f As Decimal = CDec(10 ^ digits)
            Dim d As Decimal = CDec(v) * f
            Return CDbl(Math.Sign(d) * Math.Ceiling(Math.Abs(d)) / f)
        End Function

    End Class

End Namespace
