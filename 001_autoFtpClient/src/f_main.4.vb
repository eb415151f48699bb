' A calendar grid nested in the main form opens a schedule window for a clicked cell, and creates
' schedules when files or list items are dragged onto a cell. A click gives f_scheFrotWindow the
' cell's date and the rows of the schedule and schedule-log tables that fall in the cell's period.
' A drop is checked by isCanAddData, moved to at least 62 minutes from now, and checked with
' _cli_autoFtp.isKikanOk. It is then passed through _cli_rootData to the remote-directory dialog.
' Each exit of OnDragDrop redraws the grid with updCalnder(False).
Imports System.Windows.Forms.DataGridViewColumn
Imports System.Windows.Forms.DataGridViewAutoSizeColumnMode
Imports WinScp_NS
Imports System.Runtime.InteropServices
Imports System.IO.Compression
Imports hs_lib
Partial Public Class f_main
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Display granularity of the grid; _nowMode is compared with it to choose the time checks and
    ''' the filter period.
    ''' </summary>
    Enum e_dipMode
        日
        週
        月
    End Enum
    Enum e_visMode
        FTP
        CALENDER
    End Enum
    Partial Public Class dg_culender
        Inherits hs_calendarDg.hs_CalendarDg

        ''' <summary>
        ''' A click on a dated cell fills and shows the schedule window, reusing one instance while
        ''' it is still alive. In month mode it also moves the main form's day picker to the clicked
        ''' date.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            MyBase.OnClick(e)
            If IsNothing(CurrentCell) Then
                Exit Sub
            End If
            'スケジュールを追加する処理	（編集のみ）
            Dim wCell As hs_calendarDg.hs_CalendarDg.hs_CalendarDgCell = CurrentCell
            ' Cells that hold the default DateTime value carry no day, so clicking them opens
            ' nothing.
            If CDate(wCell._cellDate.ToString) = CDate("0001/01/01 0:00:00") Then
                Exit Sub
            End If
            If IsNothing(wCell._cellDate) Then
                Exit Sub
            End If
            ' A closed window (e.g. by Alt+F4) is disposed, so a new one is made before it is filled.
            If _dgCalender_ditFrom.IsDisposed Then
                _dgCalender_ditFrom = New f_scheFrotWindow(_mainFrom, _cli_rootData, _cli_autoFtp)
            End If
            ' The window gets its rows before updWindow(True) runs; the date and display mode are
            ' assigned after that call.
            _dgCalender_ditFrom._scheCodeArray = getDispDataArray()
            _dgCalender_ditFrom.updWindow(True)
            _dgCalender_ditFrom._selectedDateTime = wCell._cellDate
            _dgCalender_ditFrom._dispMode = _mainFrom._selectDispMode
            hs_contorol.setMousePointForFrom(_dgCalender_ditFrom)
            _dgCalender_ditFrom.Show()

            ' _calSafeFlag is True only while dtp_ditDay is set here, so anything the picker
            ' raises during this assignment sees the flag set.
            _mainFrom._calSafeFlag = True
            If _nowMode = e_dipMode.月 Then
                _mainFrom.dtp_ditDay.Value = wCell._cellDate
            End If
            _mainFrom._calSafeFlag = False
        End Sub

        ''' <summary>
        ''' The dropped data itself is not read here; the drop event is stored for the
        ''' remote-directory dialog, which runs while the target date sits in _cli_rootData.
        ''' </summary>
        Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
            MyBase.OnDragDrop(drgevent)
            Dim p As New Point(drgevent.X, drgevent.Y)
            Dim cp As Point = PointToClient(p)
            Dim hi As HitTestInfo = HitTest(cp.X, cp.Y)
            ' A drop on a header or outside the cells hit-tests to index -1 and adds nothing; the
            ' calendar is redrawn, as on the refusals below, to clear the drag highlight.
            If hi.ColumnIndex = -1 OrElse hi.RowIndex = -1 Then _mainFrom.updCalnder(False) : Exit Sub
            Dim str_filename As String = drgevent.Data.GetData(GetType(String))

            Dim wCell As Date
            wCell = DirectCast(Me.Item(hi.ColumnIndex, hi.RowIndex), hs_calendarDg.hs_CalendarDg.hs_CalendarDgCell)._cellDate
            If isCanAddData(wCell) = False Then
                MsgBox("現在選択されている日時に、スケジュールを追加できません。" & vbNewLine & _
                       "スケジュールを追加するには、現在から1時間以後である必要があります。")
                _mainFrom.updCalnder(False)
                Exit Sub
            End If
            ' The date is clamped to 62 minutes from now. At 14:30, a drop on the 14:00 week cell
            ' of a later day is kept, but a month-mode drop on today (cell at midnight) becomes
            ' 15:32.
            Dim b As Date = DateAdd(DateInterval.Minute, 62, Now)
            If wCell < b Then
                wCell = b
            End If

            ' Element 0 is the verdict as a Boolean string; elements 1 and 2 are the start and end
            ' of the blocked span, and element 3 is the reason shown to the user.
            Dim kiknchk As String() = _cli_autoFtp.isKikanOk(wCell)
            If CBool(kiknchk(0)) = False Then
                MsgBox("新規スケジュールの登録に失敗しました。" & vbNewLine & vbNewLine & _
                       "この日付は登録できません" & vbNewLine & vbNewLine & _
                       CDate(kiknchk(1)).ToString("f") & "～" & CDate(kiknchk(2)).ToString("f") & vbNewLine & vbNewLine & _
                       "理由：" & kiknchk(3))
                _mainFrom.updCalnder(False)
                Exit Sub
            End If
            ' ShowDialog blocks until the dialog closes, so these three values stay in place for
            ' its whole life. They are cleared afterwards so that later opens of the same window
            ' do not see a stale drop.
            _cli_rootData._isRemDirSelectMode = True
            _cli_rootData._dropData = drgevent
            _cli_rootData._dropCellDate = wCell
            _mainFrom._remDirWindow.ShowDialog()
            _cli_rootData._dropCellDate = Nothing
            _cli_rootData._dropData = Nothing
            _cli_rootData._isRemDirSelectMode = False
            _mainFrom.updCalnder(False)
        End Sub

        ''' <summary>
        ''' Returns False for any day before today, and for today from 23:00 on. From 23:00, the
        ''' 62-minute clamp in OnDragDrop would push the time past midnight.
        ''' </summary>
        Public Function isCanAddData(ByVal _selectedDateTime As Date) As Boolean
            If _selectedDateTime < Today Then
                Return False
            End If
            If hs_day.delTime(_selectedDateTime) = Today AndAlso Hour(Now) >= 23 Then
                Return False
            End If
            ' Day and week cells carry a time, so that time must be more than 2 minutes ahead. At
            ' 14:30, a 14:31 cell is refused and a 14:33 cell passes. Month cells skip this check
            ' because OnDragDrop clamps them anyway.
            If _nowMode <> e_dipMode.月 Then
                If Now > DateAdd(DateInterval.Minute, -2, _selectedDateTime) Then
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Only file drops or ListViewItem arrays get the Copy effect; for anything else Effect is
        ''' left unchanged, so the drop is not offered.
        ''' </summary>
        Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
            MyBase.OnDragEnter(drgevent)
            If Not (drgevent.Data.GetDataPresent(DataFormats.FileDrop)) AndAlso
                   (Not (drgevent.Data.GetDataPresent(GetType(ListViewItem()))) _
               ) Then
                Exit Sub
            End If
            '     ファイルがドラッグされている場合は、カーソル表示を変える
            ' コピーを示すカーソルに変更
            drgevent.Effect = DragDropEffects.Copy
        End Sub

        ''' <summary>
        ''' Tracks the hovered cell in nowX and nowY, with -1 meaning none, and keeps its original
        ''' colour in colord.
        ''' </summary>
        Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
            MyBase.OnDragOver(drgevent)
            Try

                Dim p As New Point(drgevent.X, drgevent.Y)
                Dim cp As Point = PointToClient(p)
                Dim hi As HitTestInfo = HitTest(cp.X, cp.Y)
                ' When the pointer reaches a different cell, the previous cell gets its saved
                ' colour back before the new cell's colour is saved.
                If (nowX = -1) OrElse (nowY = -1) OrElse (nowX <> hi.ColumnIndex OrElse nowY <> hi.RowIndex) Then
                    If (nowX <> -1) AndAlso (nowY <> -1) Then
                        Me.Item(nowX, nowY).Style.BackColor = colord
                    End If
                    colord = Me.Item(hi.ColumnIndex, hi.RowIndex).Style.BackColor
                    nowX = hi.ColumnIndex
                    nowY = hi.RowIndex
                End If

                ' Over a header the hit test gives index -1, Item throws, and the empty Catch
                ' ignores it, so no cell is painted.
                Me.Item(hi.ColumnIndex, hi.RowIndex).Style.BackColor = Color.MediumAquamarine
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Builds a four-condition filter for the current cell and applies it to the schedule data
        ''' and the log data, joining the matching rows of both.
        ''' </summary>
        Public Function getDispDataArray() As String(,)
            Dim l_allData As New List(Of String(,))
            Dim wCell As hs_calendarDg.hs_CalendarDg.hs_CalendarDgCell
            wCell = DirectCast(CurrentCell, hs_calendarDg.hs_CalendarDg.hs_CalendarDgCell)
            Dim wDateTime As DateTime() = hs_day.getDayStartEnd(wCell._cellDate)
            ' Each of the four columns is one condition for hs_var.getArrayRowsFull, and row 2
            ' holds the value it compares with. Column 2 carries the connected server's code, and
            ' column 3 carries "false".
            Dim wArray(2, 3) As String
            Select Case _nowMode
                Case e_dipMode.日
                    wArray(0, 0) = 4 '前壱が「（大なり）、（小なり）、（大なりイコール）、（小なりイコール）、ビットANDならば比較演算子として扱う
                    wArray(1, 0) = 5 '後ろ壱日付
                    wArray(2, 0) = wCell._cellDate

                    wArray(0, 1) = 4 '絶対
                    wArray(1, 1) = 4 '同じ日付
                    ' The end bound is one hour minus one second after the cell's time. A 10:00
                    ' cell covers 10:00:00 to 10:59:59.
                    wArray(2, 1) = DateAdd(DateInterval.Second, -1, DateAdd(DateInterval.Hour, 1, wCell._cellDate))
                    wArray(0, 2) = 2
                    wArray(1, 2) = 0
                    wArray(2, 2) = _mainFrom.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
                    wArray(0, 3) = 8
                    wArray(1, 3) = 7
                    wArray(2, 3) = "false"


                Case e_dipMode.週
                    wArray(0, 0) = 4 '前壱が「（大なり）、（小なり）、（大なりイコール）、（小なりイコール）、ビットANDならば比較演算子として扱う
                    wArray(1, 0) = 5 '後ろ壱日付
                    wArray(2, 0) = wCell._cellDate

                    wArray(0, 1) = 4 '絶対
                    wArray(1, 1) = 4 '同じ日付
                    wArray(2, 1) = DateAdd(DateInterval.Second, -1, DateAdd(DateInterval.Hour, 1, wCell._cellDate))
                    wArray(0, 2) = 2
                    wArray(1, 2) = 0
                    wArray(2, 2) = _mainFrom.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
                    wArray(0, 3) = 8
                    wArray(1, 3) = 7
                    wArray(2, 3) = "false"


                ' In month mode the bounds come from hs_day.getDayStartEnd for the cell's date
                ' instead of the one-hour slot.
                Case e_dipMode.月
                    wArray(0, 0) = 4
                    wArray(1, 0) = 5
                    wArray(2, 0) = wDateTime(0).ToString '表示期間の最初の瞬間

                    wArray(0, 1) = 4
                    wArray(1, 1) = 4
                    wArray(2, 1) = wDateTime(1).ToString '表示期間の最後の１秒

                    wArray(0, 2) = 2
                    wArray(1, 2) = 0
                    wArray(2, 2) = _mainFrom.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
                    wArray(0, 3) = 8
                    wArray(1, 3) = 7
                    wArray(2, 3) = "false"

            End Select
            ' A table that is Nothing, or whose first cell is "can", adds no rows to the result.
            If _cli_autoFtp._scheData Is Nothing OrElse _cli_autoFtp._scheData(0, 0) = "can" Then
            Else
                l_allData.Add(hs_var.getArrayRowsFull(_cli_autoFtp._scheData, wArray))
            End If
            If _cli_autoFtp._log_scheData Is Nothing OrElse _cli_autoFtp._log_scheData(0, 0) = "can" Then
            Else
                l_allData.Add(hs_var.getArrayRowsFull(_cli_autoFtp._log_scheData, wArray))
            End If


            Return hs_var.joinD2arrayToD2arrayRow(l_allData)
        End Function
    End Class
End Class
