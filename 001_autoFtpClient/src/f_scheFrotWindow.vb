''' <summary>
''' Shows a deduplicated list of schedules built from a two-dimensional array that the caller
''' supplies, and lets the user add, edit or delete schedules. The caller must set _scheCodeArray
''' before updWindow, and must set _selectedDateTime and _dispMode before an add. After each add or
''' edit, the window reloads the array from the main form's calendar grid with getDispDataArray,
''' rebuilds the list without moving the window, and then refreshes the main calendar. A delete
''' removes only the selected grid row and refreshes the calendar, without reloading the array.
''' </summary>
Public Class f_scheFrotWindow
#Region "定数定義"
    ''' <summary>
    ''' Cells are indexed by these values, so the member order must match the grid's column order.
    ''' </summary>
    Enum e_dgScheListCol
        スケジュールコード
        実行日時
        有効フラグ
        スケジュール名
    End Enum
#End Region

#Region "変数"
    Public _mainFrom As f_main
    Public _cli_rootData As cl_rootData
    Public _cli_autoFtp As cl_autoftp
    ''' <summary>
    ''' Must not be Nothing when updWindow runs, because GetUpperBound is called on it. It is
    ''' replaced from the main calendar after each add or edit.
    ''' </summary>
    Public _scheCodeArray As String(,)
    ''' <summary>
    ''' Read only by isCanAddData and the add handler. Only the caller sets it.
    ''' </summary>
    Public _selectedDateTime As DateTime
    Public _dispMode As f_main.e_dipMode
#End Region

#Region "画面の表示"
    ''' <param name="updPosition">座標を更新するかどうか</param>
    ''' <remarks></remarks>
    Public Sub updWindow(Optional updPosition As Boolean = True)
        ' Refreshes after an edit, add or delete pass False, so the window stays where it is.
        If updPosition Then
            hs_lib.hs_contorol.setMousePointForFrom(Me)
        End If

        ' Rows are cleared first so that each call rebuilds the list instead of appending to it.
        dg_scheList.Rows.Clear()

        Dim allRow As New List(Of DataGridViewRow)
        Dim i As Integer = 0
        Dim row As DataGridViewRow
        With dg_scheList
            ' Holds the codes already shown, so only the first record for each code becomes a row.
            ' For example, if the same code appears at i=0 and i=3, the record at i=3 is skipped.
            Dim addSchelist As New List(Of String)
            ' The second dimension holds the records; the first is indexed by e_schMasCol.
            For i = 0 To _scheCodeArray.GetUpperBound(1)
                If addSchelist.Contains(_scheCodeArray(cl_rootData.e_schMasCol.c_スケジュールコード, i)) Then Continue For
                row = New DataGridViewRow
                row.CreateCells(dg_scheList)
                row.Height = dg_scheList.RowTemplate.Height

                row.Cells(e_dgScheListCol.スケジュールコード).Value = _scheCodeArray(cl_rootData.e_schMasCol.c_スケジュールコード, i)
                row.Cells(e_dgScheListCol.実行日時).Value = _scheCodeArray(cl_rootData.e_schMasCol.c_実行日時, i)
                row.Cells(e_dgScheListCol.有効フラグ).Value = _scheCodeArray(cl_rootData.e_schMasCol.c_有効フラグ, i)
                ' The run date and time must parse as a date or CDate throws.
                row.Cells(e_dgScheListCol.スケジュール名).Value = CDate(_scheCodeArray(cl_rootData.e_schMasCol.c_実行日時, i)).ToString("g") & "　：　" & _scheCodeArray(cl_rootData.e_schMasCol.c_スケジュール名, i)
                allRow.Add(row)
                addSchelist.Add(_scheCodeArray(cl_rootData.e_schMasCol.c_スケジュールコード, i))
            Next
            ' All rows are added in one AddRange call after the loop.
            dg_scheList.Rows.AddRange(allRow.ToArray)
        End With

    End Sub
#End Region

#Region "イベント"
    Private Sub dg_scheList_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_scheList.CellContentClick

    End Sub


    ''' <summary>
    ''' The form is hidden rather than closed, so the instance and its fields stay available for the
    ''' next time it is shown.
    ''' </summary>
    Private Sub bt_close_Clicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles bt_close.LinkClicked
        Me.Hide()
    End Sub

    Private Sub dg_scheList_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_scheList.CellDoubleClick
        If IsNothing(dg_scheList.CurrentRow) Then Exit Sub
        ' A double-click does the same as the edit link. The edit form is modal, so the reload
        ' below runs only after it closes.
        Dim frm As New f_scheDit(dg_scheList.CurrentRow.Cells(e_dgScheListCol.スケジュールコード).Value.ToString, _cli_autoFtp, _mainFrom)

        frm.ShowDialog()
        frm.Dispose()
        ' The order matters: fetch fresh data, redraw this list from it, then refresh the main
        ' calendar.
        _scheCodeArray = _mainFrom.dg_calender.getDispDataArray
        updWindow(False)
        _mainFrom.updCalnder(True)

    End Sub
#End Region

#Region "NewAndOver"
    ''' <summary>
    ''' Only the three references are stored here. The array, the selected date-time and the display
    ''' mode must be assigned afterwards.
    ''' </summary>
    Public Sub New(ByRef mainFrom As f_main, ByRef cli_rootData As cl_rootData, ByRef cli_autoFtp As cl_autoftp)
        InitializeComponent()
        _mainFrom = mainFrom
        _cli_rootData = cli_rootData
        _cli_autoFtp = cli_autoFtp
    End Sub
#End Region

#Region "スケジュール操作"
    ''' <summary>
    ''' スケジュールの編集画面を開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_editSche_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles bt_editSche.LinkClicked
        If IsNothing(dg_scheList.CurrentRow) Then Exit Sub
        Dim frm As New f_scheDit(dg_scheList.CurrentRow.Cells(e_dgScheListCol.スケジュールコード).Value.ToString, _cli_autoFtp, _mainFrom)


        frm.ShowDialog()
        frm.Dispose()
        _scheCodeArray = _mainFrom.dg_calender.getDispDataArray
        updWindow(False)
        _mainFrom.updCalnder(True)
    End Sub

    ''' <summary>
    ''' スケジュールを追加出来るかを判定する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isCanAddData() As Boolean
        If _selectedDateTime < Today Then Return False '過去
        If hs_lib.hs_day.delTime(_selectedDateTime) = Today AndAlso Hour(Now) >= 23 Then Return False '当日かつ、23時以降はスケジュールを入れられない
        ' Example for a selected time of 14:00: at 13:59 the method returns False, and at 13:57 it
        ' returns True. In month mode only the first two checks apply.
        If _dispMode <> f_main.e_dipMode.月 AndAlso Now > DateAdd(DateInterval.Minute, -2, _selectedDateTime) Then Return False '月表示モード以外の場合、選択日時の2分前以後は登録できない
        Return True
    End Function

    ''' <summary>
    ''' スケジュールの追加を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_addSche_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles bt_addSche.LinkClicked
        If Not isCanAddData() Then
            MsgBox("現在選択されている日時に、スケジュールを追加できません。" & vbCrLf & "スケジュールを追加するには、現在から1時間以後である必要があります。")
            Exit Sub
        End If

        '過去の場合、現在時刻から登録可能日を求め頭へ60分+10分（点検処理）足す
        Dim td As DateTime = _selectedDateTime
        ' Example: selected 10:00 and now 9:30 gives tn = 10:40, so the schedule is created at
        ' 10:40. If 10:00 were still later than tn, it would be kept.
        Dim tn As DateTime = DateAdd(DateInterval.Minute, 70, Now)
        If td < tn Then td = tn

        '期間が変更不能日時を含んでいた場合、メッセージを表示して終了する
        Dim returnArray As String() = _cli_autoFtp.isKikanOk(td)
        ' Element 0 is a Boolean string, and elements 1 and 2 are the start and end of the blocked
        ' period. Element 3 is the reason; all three are shown in the message.
        If Not CBool(returnArray(0)) Then
            MsgBox("新規スケジュールの登録に失敗しました。" & vbCrLf & vbCrLf & "この日付は登録できません" & vbCrLf & vbCrLf & CDate(returnArray(1)).ToString("f") & "～" & CDate(returnArray(2)).ToString("f") & vbCrLf & vbCrLf & "理由：" & returnArray(3))
            Exit Sub
        End If

        ' A connection object is created for this insert alone and disposed right after it.
        Dim db As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
        ' The schedule is created under the main form's connected server code, with a default name
        ' and the adjusted time td.
        Dim sche As String = CStr(_cli_autoFtp.creEnptySche(db, CStr(_mainFrom.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)), "名称未設定スケジュール", td, True, True))
        db.Dispose()

        _scheCodeArray = _mainFrom.dg_calender.getDispDataArray
        updWindow(False)
        _mainFrom.updCalnder(True)
    End Sub

    ''' <summary>
    ''' スケジュールを削除する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_delSche_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles bt_delSche.LinkClicked
        If IsNothing(dg_scheList.CurrentRow) Then Exit Sub

        '実行されたスケジュールは削除できない
        If CBool(dg_scheList.CurrentRow.Cells(e_dgScheListCol.有効フラグ).Value) AndAlso Now <= CDate(dg_scheList.CurrentRow.Cells(e_dgScheListCol.実行日時).Value) Then
        Else
            ' Reached when the enabled flag is False or the run time has passed. For example, a
            ' schedule due at 10:00 cannot be deleted at 10:01.
            MsgBox("実行されたスケジュールは削除出来ません。")
            Exit Sub
        End If

        Dim tmpDig As MsgBoxResult = MsgBox("選択しているスケジュールを削除しますか？", MsgBoxStyle.OkCancel)
        If tmpDig = MsgBoxResult.Cancel Then Exit Sub

        Dim db As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
        _cli_autoFtp.delSchedule(db, CStr(dg_scheList.CurrentRow.Cells(e_dgScheListCol.スケジュールコード).Value))
        db.Dispose()
        ' Only the grid row is removed, so _scheCodeArray still holds the deleted record until the
        ' next reload.
        dg_scheList.Rows.Remove(dg_scheList.CurrentRow)
        _mainFrom.updCalnder(True)

        _cli_autoFtp.setAccDataText()

    End Sub
#End Region

End Class
