' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_comparison

        Private Sub New()
        End Sub

        ' fromDay <= target <= toDay, by date.
        Public Shared Function period_day(fromDay As Date, toDay As Date, target As Date) As Boolean
            Return fromDay.Date <= target.Date AndAlso target.Date <= toDay.Date
        End Function

    End Class

End Namespace
