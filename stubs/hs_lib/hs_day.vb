' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_day

        Private Sub New()
        End Sub

        ' {day 00:00:00, day 23:59:59}
        Public Shared Function getDayStartEnd(d As Date) As DateTime()
            Return New DateTime() {d.Date, d.Date.AddDays(1).AddSeconds(-1)}
        End Function

        ' {day 00:00, day 23:59} (smalldatetime keeps minutes only)
        Public Shared Function getDayStartEndBySmallDateTime(d As Date) As DateTime()
            Return New DateTime() {d.Date, d.Date.AddDays(1).AddMinutes(-1)}
        End Function

        ' {first of month 00:00:00, last of month 23:59:59}
        Public Shared Function getFdateLdate(d As Date) As Date()
            Dim f As New Date(d.Year, d.Month, 1)
            Return New Date() {f, f.AddMonths(1).AddSeconds(-1)}
        End Function

        ' {first of month 00:00, last of month 23:59}
        Public Shared Function getFdateLdate_smallDataTime(d As Date) As DateTime()
            Dim f As New Date(d.Year, d.Month, 1)
            Return New DateTime() {f, f.AddMonths(1).AddMinutes(-1)}
        End Function

        Public Shared Function delTime(d As Date) As Date
            Return d.Date
        End Function

    End Class

End Namespace
