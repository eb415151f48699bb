' Stand-in for the program author's absent library hs_lib / hs_calendarDg, written from the program's
' callers (f_main.3.vb iniCalendr, updCalnder, updDgCalBySche, bt_disp_*, and f_main.dg_culender in
' f_main.3.vb / f_main.4.vb): a calendar grid on DataGridView with a day, a week and a month view.
Namespace hs_lib
    ''' <summary>The calendar's view; the program compares it with its own e_dipMode (日, 週, 月).</summary>
    Public Enum e_calender
        一日 = 0
        一週 = 1
        月 = 2
    End Enum
End Namespace

Namespace hs_calendarDg
    ''' <summary>
    ''' Day and week views: column 0 holds the hour labels, row 0 the day headers, row 1 is empty and
    ''' hour h is row h + 2; the day view has one day column, the week view seven from _baseDay. Month
    ''' view: row 0 the weekday names, then one row a week, seven columns from Sunday. Each cell's
    ''' _cellDate is its day (and hour), or Date.MinValue for a cell that holds no day.
    ''' </summary>
    Public Class hs_CalendarDg
        Inherits DataGridView

        Public _baseDay As Date = Today
        ''' <summary>Cell text may hold line breaks (wrapped).</summary>
        Public _inputCrLf As Boolean = False
        ''' <summary>Month-view week rows share the grid's height.</summary>
        Public _autoRowHeight As Boolean = False
        Public _dispIni_mounthSteiiing_todayColor As Color = Color.LightBlue
        Public _dispIni_daySteiiing_rowHeight As Integer = 22
        Public _dispIni_weekSteiiing_rowHeight As Integer = 22
        ' Day columns of the day or week view on show; 0 in month view.
        Private _dayCols As Integer = 0

        Public Class hs_CalendarDgCell
            Inherits DataGridViewTextBoxCell
            Public _cellDate As Date = Date.MinValue

            Public Overrides Function Clone() As Object
                Dim c As hs_CalendarDgCell = CType(MyBase.Clone(), hs_CalendarDgCell)
                c._cellDate = _cellDate
                Return c
            End Function
        End Class

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            RowHeadersVisible = False
            ColumnHeadersVisible = False
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End Sub

        Public Sub dispIni_day()
            buildHours(1, _dispIni_daySteiiing_rowHeight)
            userMath_oneDay()
        End Sub

        Public Sub dispIni_week()
            buildHours(7, _dispIni_weekSteiiing_rowHeight)
            userMath_week()
        End Sub

        Public Sub dispIni_mounth_onlyDisp()
            Dim first As New Date(_baseDay.Year, _baseDay.Month, 1)
            Dim offset As Integer = first.DayOfWeek
            Dim days As Integer = Date.DaysInMonth(first.Year, first.Month)
            Dim weeks As Integer = (offset + days + 6) \ 7
            _dayCols = 0
            build(7, weeks + 1)
            For c As Integer = 0 To 6
                Item(c, 0).Value = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.AbbreviatedDayNames(c)
            Next
            For i As Integer = 0 To weeks * 7 - 1
                Dim d As Integer = i - offset + 1
                If d < 1 OrElse d > days Then Continue For
                Dim cell As hs_CalendarDgCell = CType(Item(i Mod 7, i \ 7 + 1), hs_CalendarDgCell)
                cell._cellDate = first.AddDays(d - 1)
                cell.Value = CStr(d)
                If cell._cellDate = Today Then cell.Style.BackColor = _dispIni_mounthSteiiing_todayColor
            Next
            If _autoRowHeight Then
                For r As Integer = 1 To weeks
                    Rows(r).Height = Math.Max(Rows(r).MinimumHeight, (ClientSize.Height - Rows(0).Height) \ weeks)
                Next
            End If
            userMath_mounth_onlyDisp()
        End Sub

        Public Overridable Sub userMath_oneDay()
        End Sub

        Public Overridable Sub userMath_week()
        End Sub

        Public Overridable Sub userMath_mounth_onlyDisp()
        End Sub

        ' Day and week views: dayCols day columns from _baseDay, hour h in row h + 2.
        Private Sub buildHours(ByVal dayCols As Integer, ByVal rowHeight As Integer)
            _dayCols = dayCols
            build(dayCols + 1, 26)
            For Each col As DataGridViewColumn In Columns
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            Next
            For c As Integer = 1 To dayCols
                Item(c, 0).Value = _baseDay.Date.AddDays(c - 1).ToString("M/d (ddd)")
            Next
            For h As Integer = 0 To 23
                Item(0, h + 2).Value = h & ":00"
                Rows(h + 2).Height = Math.Max(Rows(h + 2).MinimumHeight, rowHeight)
                For c As Integer = 1 To dayCols
                    CType(Item(c, h + 2), hs_CalendarDgCell)._cellDate = _baseDay.Date.AddDays(c - 1).AddHours(h)
                Next
            Next
            fitColumns()
        End Sub

        ' Day and week views: the hour labels take 50 pixels and the day columns share the rest.
        Private Sub fitColumns()
            If _dayCols = 0 OrElse Columns.Count <> _dayCols + 1 Then Exit Sub
            Dim w As Integer = ClientSize.Width - 50
            If Rows.GetRowsHeight(DataGridViewElementStates.Visible) > ClientSize.Height Then w -= SystemInformation.VerticalScrollBarWidth
            Columns(0).Width = 50
            For c As Integer = 1 To _dayCols
                Columns(c).Width = Math.Max(Columns(c).MinimumWidth, w \ _dayCols)
            Next
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            fitColumns()
        End Sub

        ' Clears the grid and lays out cols x rows empty cells; row 0 is the header.
        Private Sub build(ByVal cols As Integer, ByVal rowCount As Integer)
            Rows.Clear()
            Columns.Clear()
            For c As Integer = 0 To cols - 1
                Dim col As New DataGridViewColumn(New hs_CalendarDgCell)
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                Columns.Add(col)
            Next
            Rows.Add(rowCount)
            If _inputCrLf Then DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Rows(0).DefaultCellStyle.BackColor = SystemColors.Control
            Rows(0).Frozen = True
        End Sub

    End Class
End Namespace
