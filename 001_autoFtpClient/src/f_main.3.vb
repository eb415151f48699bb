' Main form code that forwards menu clicks to toolbar buttons and opens the schedule manager,
' settings, about and update-check windows. It also builds the calendar grid and fills it from the
' log and plan schedule arrays of the auto-FTP client. iniCalendr sets the grid up once and links
' the arrays. After that, date changes, resizes and view buttons call updCalnder or a view
' handler: each lays the grid out for the mode in _selectDispMode and the date in dtp_ditDay, then
' calls updDgCalBySche to write the entries. _calSafeFlag and _dispModeChangingFlag suppress these
' refreshes while they are set.
Imports hs_lib
Partial Public Class f_main
    Inherits System.Windows.Forms.Form

    Private Sub ts_autoftp_autoftpMode_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_autoftpMode.Click
        ' Works only in FTP view; after the client switches mode, setButtoms refreshes the toolbar
        ' so its buttons match the new mode.
        If _visMode <> e_visMode.FTP Then
            Exit Sub
        End If
        cli_autoftp.swithAutoFtpMode()
        Call setButtoms()
    End Sub


    Private Sub ToolStripContainer1_TopToolStripPanel_Click(sender As System.Object, e As System.EventArgs) Handles tsc_main.Click

    End Sub

    Private Sub ts_autoftp_manag_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_manag.Click
        ' This is a toggle keyed on f_scheManagerWindow. The first click builds a new manager and
        ' docks it to the right. The next click disposes it and clears the field, so the click
        ' after that builds a fresh window.
        If IsNothing(f_scheManagerWindow) = True Then
            Dim mangWindow As New f_scheManager
            f_scheManagerWindow = mangWindow

            Dim sc As Rectangle = Screen.PrimaryScreen.Bounds
            Dim w As Integer = sc.Width

            ' Makes room for the 440 px manager. With a 1920 px screen and a 1600 px form,
            ' 1600+440 > 1920. A normal window is then narrowed to 1480. A maximized one is
            ' restored at (10,10), 1450 wide and 20 px shorter.
            If Me.Width + 440 > w Then
                If WindowState = FormWindowState.Maximized Then
                    With Me
                        Dim h As Integer = .Height
                        .WindowState = FormWindowState.Normal
                        .Top = 10
                        .Left = 10
                        .Width = w - 470
                        .Height = h - 20
                    End With
                Else
                    Me.Width = w - 440
                End If
            End If


            With mangWindow
                ' The manager sits at the form's right edge with the same top and height. It gets
                ' the same client objects and this form, so both windows work on shared state.
                ._h = Me.Height
                ._l = Me.Left + Me.Width
                ._t = Me.Top
                ._w = 440


                ._cli_autoftp = cli_autoftp
                ._cli_con = cli_con
                ._ROOTDATA = ROOTDATE
                ._mainFroem = Me

                ' The server code is handed over only when a server is connected and its code
                ' converts by CInt to 0 or more; otherwise the manager's field is left as it is.
                If IsNothing(cli_con._conedServerData) = False AndAlso CInt(cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)) >= 0 Then
                    ._logindServerCode = cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
                End If
                .Show()

            End With
        Else
            f_scheManagerWindow.Dispose()
            f_scheManagerWindow = Nothing
        End If
    End Sub



    '■□■□－－－メニューのイベント－－－■□■□
    Private Sub tsm_con_connect_Click(sender As System.Object, e As System.EventArgs) Handles tsm_con_connect.Click
        ' Each menu handler forwards to its toolbar button with PerformClick, so menu and toolbar
        ' run the same handler and its checks.
        ts_connect_cnn.PerformClick()
    End Sub

    Private Sub tsm_con_unconnect_Click(sender As System.Object, e As System.EventArgs) Handles tsm_con_unconnect.Click
        ts_connect_cut.PerformClick()
    End Sub

    Private Sub tsm_con_servSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsm_con_servSetting.Click
        ts_connect_manag.PerformClick()
    End Sub


    Private Sub tsm_opr_maekDir_Click(sender As System.Object, e As System.EventArgs) Handles tsm_opr_maekDir.Click
        ts_opre_creDir.PerformClick()
    End Sub

    Private Sub tsm_opr_del_Click(sender As System.Object, e As System.EventArgs) Handles tsm_opr_del.Click
        ts_opre_del.PerformClick()

    End Sub



    Private Sub tsm_bookmaerk_addRim_Click(sender As System.Object, e As System.EventArgs) Handles tsm_bookmaerk_addRim.Click
        ts_bookmark_addRem.PerformClick()
    End Sub

    Private Sub tsm_bookmaerk_addLocal_Click(sender As System.Object, e As System.EventArgs) Handles tsm_bookmaerk_addLocal.Click
        ts_bookmark_addLocal.PerformClick()
    End Sub

    Private Sub tsm_bookmaerk_addDuble_Click(sender As System.Object, e As System.EventArgs) Handles tsm_bookmaerk_addDuble.Click
        ts_bookmark_addDubl.PerformClick()
    End Sub

    Private Sub tsm_bookmaerk_manag_Click(sender As System.Object, e As System.EventArgs) Handles tsm_bookmaerk_manag.Click
        ts_bookmark_manag.PerformClick()
    End Sub

    Private Sub tsm_trf_auto_Click(sender As System.Object, e As System.EventArgs) Handles tsm_trf_auto.Click
        ts_trf_auto.PerformClick()
    End Sub

    Private Sub tsm_trf_bynary_Click(sender As System.Object, e As System.EventArgs) Handles tsm_trf_bynary.Click
        ts_trf_bynary.PerformClick()
    End Sub

    Private Sub tsm_trf_ascii_Click(sender As System.Object, e As System.EventArgs) Handles tsm_trf_ascii.Click
        ts_trf_ascii.PerformClick()
    End Sub


    Private Sub tsm_autoftp_login_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_login.Click
        ts_autoftp_login.PerformClick()
    End Sub

    Private Sub tsm_autoftp_logout_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_logout.Click
        ts_autoftp_logout.PerformClick()
    End Sub

    Private Sub tsm_autoftp_accDate_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_accDate.Click
        ts_autoftp_info.PerformClick()
    End Sub

    Private Sub tsm_autoftp_accCheang_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_accCheang.Click
        ts_autoftp_accUp.PerformClick()
    End Sub

    Private Sub tsm_autoftp_addIndNum_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_addIndNum.Click
        ts_autoftp_addNum.PerformClick()
    End Sub

    Private Sub tsm_autoftp_autoftpMode_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_autoftpMode.Click
        ' Goes through the toolbar handler, so its FTP-view check applies to the menu item as
        ' well.
        ts_autoftp_autoftpMode.PerformClick()
    End Sub

    Private Sub tsm_autoftp_scheManag_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_scheManag.Click
        ts_autoftp_manag.PerformClick()
    End Sub

    Private Sub tsm_setting_setting_Click(sender As System.Object, e As System.EventArgs) Handles tsm_setting_setting.Click
        ' The settings dialog opens modally at this form's top-left with the shared root data and
        ' settings client. It is disposed explicitly, because ShowDialog does not dispose a form
        ' when it closes.
        Dim setfrom As New f_setting

        setfrom._t = Me.Top
        setfrom._l = Me.Left
        setfrom._ROOTDATA = ROOTDATE
        setfrom._mainFroem = Me

        setfrom._cli_setting = cli_setting

        setfrom.ShowDialog()
        setfrom.Dispose()
    End Sub

    Private Sub tsm_help_about_Click(sender As System.Object, e As System.EventArgs) Handles tsm_help_about.Click
        ' Same pattern as settings: placed at the form's top-left, shown modally, then disposed.
        Dim aboutFrom As New f_aboutBox
        aboutFrom._t = Me.Top
        aboutFrom._l = Me.Left
        aboutFrom.ShowDialog()
        aboutFrom.Dispose()
    End Sub

    Private Sub cm_list_rClick_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cm_list_rClick.Opening

        ' While remote directory selection mode is on, the context menu is cancelled and never
        ' opens.
        If ROOTDATE._isRemDirSelectMode = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Any selection in either list shows only delete; no selection shows only create. For
        ' example, two remote items and zero local items selected gives delete.
        If lv_rem.SelectedItems.Count <> 0 OrElse lv_local.SelectedItems.Count <> 0 Then
            cm_cre.Visible = False
            cm_del.Visible = True
        Else
            cm_cre.Visible = True
            cm_del.Visible = False
        End If
    End Sub

    Private Sub cm_del_Click(sender As System.Object, e As System.EventArgs) Handles cm_del.Click
        ' The operation client acts on the current list selection, so the menu's visibility rule
        ' above decides which of these two can be reached.
        Call cli_ope.delSelectItem()

    End Sub

    Private Sub cm_cre_Click(sender As System.Object, e As System.EventArgs) Handles cm_cre.Click
        Call cli_ope.creDir()
    End Sub

    Private Sub tsm_help_verChack_Click(sender As System.Object, e As System.EventArgs) Handles tsm_help_verChack.Click
        Try
            ' Update checks work only for network-deployed (ClickOnce) installs; other installs
            ' return without any message.
            If Not System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then Exit Sub

            Dim updateInfo As System.Deployment.Application.ApplicationDeployment = System.Deployment.Application.ApplicationDeployment.CurrentDeployment
            If updateInfo.CheckForUpdate Then
                ' Answering No exits before the restart line, so the application restarts only
                ' after Yes and the update.
                Select Case MsgBox("最新版が利用可能です。更新しますか？" & vbNewLine & "更新後再起動します。（ソフトウエアのみ）", MsgBoxStyle.YesNo)
                    Case MsgBoxResult.Yes

                        ' The setting is cleared and saved before Update, so its false value is
                        ' already stored when the restarted application reads it.
                        My.Settings.conStringCheackd = False
                        My.Settings.Save()

                        updateInfo.Update()
                    Case MsgBoxResult.No
                        Exit Sub

                End Select
                System.Windows.Forms.Application.Restart()

            Else
                MsgBox("最新バージョンです。")
            End If

        Catch ex As Exception
            ' Any failure in checking, updating or restarting ends here with the exception message
            ' and no restart.
            MessageBox.Show("更新確認に失敗しました。" & vbNewLine & ex.Message)

        End Try

    End Sub

    Private Sub tsm_help_manual_Click(sender As System.Object, e As System.EventArgs) Handles tsm_help_manual.Click
        ' Opens the manual through the shell's default handler for the address.
        System.Diagnostics.Process.Start("http://www.autoftp-manual.example/autoFTP_advert/manu.pdf")
    End Sub

    '＝＝＝＝＝－－－カレンダー－－－
    Public Sub updDgCalBySche()
        ' The calendar is filled only in calendar view, with the schedules of the connected server.
        If _visMode <> e_visMode.CALENDER OrElse IsNothing(cli_con._conedServerData) Then Exit Sub

        Dim hourRow As Integer = 0
        ' Filled below with two values: the start and end of the shown range, which the loops use
        ' as inclusive bounds.
        Dim targItm() As DateTime = Nothing
        Dim col As Integer = 0

        Dim targSche As List(Of String)
        targSche = New List(Of String)
        Dim calCell As hs_calendarDg.hs_CalendarDg.hs_CalendarDgCell
        Dim ii As Integer = 0
        Dim dispCol As String = ""
        Dim calDirtFromExFlag As Boolean = False

        ' The week range starts at the picked date, not at a week start. Picking the 10th covers
        ' the start of the 10th through the end of the 16th.
        Select Case _selectDispMode
            Case e_dipMode.日
                targItm = hs_day.getDayStartEndBySmallDateTime(dtp_ditDay.Value)
            Case e_dipMode.週
                ReDim targItm(1)
                targItm(0) = hs_day.getDayStartEndBySmallDateTime(dtp_ditDay.Value)(0)
                targItm(1) = hs_day.getDayStartEndBySmallDateTime(DateAdd(DateInterval.Day, 6, dtp_ditDay.Value))(1)
            Case e_dipMode.月
                targItm = hs_day.getFdateLdate_smallDataTime(dtp_ditDay.Value)
        End Select


        ' Log and plan arrays are indexed (field, record) by e_schMasCol; a deleted record is
        ' hidden. A value of "can" in (0,0) marks an empty set, so the loop is skipped.
        If _cli_autoftp._log_scheData(0, 0) <> "can" Then

            For kk = 0 To _cli_autoftp._log_scheData.GetUpperBound(1)
                ' The code is recorded before the delete and range checks. So a plan entry with
                ' the same code is skipped in the plan pass even when its log entry is deleted or
                ' out of range.
                targSche.Add(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_スケジュールコード, kk))

                If CBool(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_削除フラグ, kk)) = True Then Continue For

                ' Skips entries outside the range or belonging to a server other than the
                ' connected one.
                If CBool(CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) < targItm(0) OrElse
                         CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) > targItm(1) OrElse
                         Not _cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_サーバーコード, kk) = cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)) = True Then Continue For

                Select Case _selectDispMode
                    Case e_dipMode.日
                        ' Hours map to rows shifted by 2. An entry at 14:30 lands in row 16 of
                        ' column 1, leaving rows 0 and 1 above hour 0.
                        hourRow = Hour(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) + 2
                        dispCol = CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("HH:mm") & " ： " & _cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_スケジュール名, kk)

                        '　セルに書き込む
                        Dim m As DataGridViewCell = dg_calender.Item(1, hourRow)
                        Dim logValue As String = m.Value
                        ' The cell's current text goes to the helper with the new line and
                        ' vbNewLine as the delimiter, and the result in logValue is written back.
                        ' Several entries can therefore share one hour cell.
                        hs_var.cnvDelimString(logValue, dispCol, vbNewLine)
                        m.Value = logValue

                    Case e_dipMode.週
                        hourRow = Hour(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) + 2
                        ' The column is the date-only day difference from the picked date plus
                        ' one. Picked 10th, entry on the 12th at 09:00 gives column 3, row 11.
                        Dim dfday As Integer = DateDiff(DateInterval.Day, CDate(dtp_ditDay.Value.ToString("d")), CDate(CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("d")), _
                                                        FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                        col = dfday
                        dispCol = CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("HH:mm") & " ： " & _cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_スケジュール名, kk)

                        ' Week and month entries pass through getEcliString with 15; day-view
                        ' entries do not.
                        dispCol = hs_string.getEcliString(dispCol, 15)

                        '　セルに書き込む
                        Dim m As DataGridViewCell = dg_calender.Item(col, hourRow)
                        Dim logValue As String = m.Value
                        hs_var.cnvDelimString(logValue, dispCol, vbNewLine)
                        m.Value = logValue

                    Case e_dipMode.月
                        calDirtFromExFlag = False
                        ' Searches from row 1 across all columns for the cell whose _cellDate
                        ' string equals the entry's short date. It writes into the first match
                        ' only, then leaves both loops.
                        For ii = 1 To dg_calender.Rows.Count - 1 'row

                            For i = 0 To dg_calender.Columns.Count - 1 'col
                                calCell = dg_calender.Item(i, ii)
                                If calCell._cellDate = CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("d") Then
                                    dispCol = Format(CDate(_cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, kk)), "HH:mm") & " ： " & _cli_autoftp._log_scheData(cl_rootData.e_schMasCol.c_スケジュール名, kk)

                                    dispCol = hs_string.getEcliString(dispCol, 15)

                                    Dim logValue As String = calCell.Value
                                    hs_var.cnvDelimString(logValue, dispCol, vbNewLine)
                                    calCell.Value = logValue

                                    calDirtFromExFlag = True
                                End If
                                If calDirtFromExFlag = True Then
                                    Exit For
                                End If

                            Next
                            If calDirtFromExFlag = True Then Exit For
                        Next


                End Select
            Next
        End If

        ' The plan pass has the same filters, plus it skips codes already seen in the log pass, so
        ' a logged entry replaces its plan.
        If _cli_autoftp._scheData(0, 0) <> "can" Then

            For kk = 0 To _cli_autoftp._scheData.GetUpperBound(1)
                If targSche.Contains(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_スケジュールコード, kk)) = True Then Continue For
                If CBool(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_削除フラグ, kk)) = True Then Continue For

                If CBool(CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) < targItm(0) OrElse
                         CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) > targItm(1) OrElse
                         Not _cli_autoftp._scheData(cl_rootData.e_schMasCol.c_サーバーコード, kk) = cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)) = True Then Continue For

                Select Case _selectDispMode
                    Case e_dipMode.日
                        hourRow = Hour(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) + 2
                        ' Plan entries in day view are joined with ":", unlike the " ： " used
                        ' elsewhere.
                        dispCol = CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("HH:mm") & ":" & _cli_autoftp._scheData(cl_rootData.e_schMasCol.c_スケジュール名, kk)
                        Dim m As DataGridViewCell = dg_calender.Item(1, hourRow)
                        Dim logValue As String = m.Value
                        hs_var.cnvDelimString(logValue, dispCol, vbNewLine)
                        m.Value = logValue

                    Case e_dipMode.週
                        hourRow = Hour(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)) + 2
                        Dim dfday As Integer = DateDiff(DateInterval.Day, CDate(dtp_ditDay.Value.ToString("d")), CDate(CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("d")), _
                                                        FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                        col = dfday

                        dispCol = CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("HH:mm") & " ： " & _cli_autoftp._scheData(cl_rootData.e_schMasCol.c_スケジュール名, kk)
                        dispCol = hs_string.getEcliString(dispCol, 15)

                        '　セルに書き込む
                        Dim m As DataGridViewCell = dg_calender.Item(col, hourRow)
                        Dim logValue As String = m.Value
                        hs_var.cnvDelimString(logValue, dispCol, vbNewLine)
                        m.Value = logValue

                    Case e_dipMode.月
                        calDirtFromExFlag = False
                        For ii = 1 To dg_calender.Rows.Count - 1 'row

                            For i = 0 To dg_calender.Columns.Count - 1 'col
                                calCell = dg_calender.Item(i, ii)
                                If calCell._cellDate = CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("d") Then

                                    ' Plan entries in month view show the long time pattern "T"
                                    ' instead of HH:mm before shortening.
                                    dispCol = CDate(_cli_autoftp._scheData(cl_rootData.e_schMasCol.c_実行日時, kk)).ToString("T") & " ： " & _cli_autoftp._scheData(cl_rootData.e_schMasCol.c_スケジュール名, kk)
                                    dispCol = hs_string.getEcliString(dispCol, 15)

                                    Dim logValue As String = calCell.Value
                                    hs_var.cnvDelimString(logValue, dispCol, vbNewLine)
                                    calCell.Value = logValue


                                    calDirtFromExFlag = True
                                End If
                                If calDirtFromExFlag = True Then
                                    Exit For
                                End If

                            Next
                            If calDirtFromExFlag = True Then Exit For
                        Next

                End Select

            Next
        End If

    End Sub

    Sub iniCalendr(ByRef sqlClient As hs_lib.hs_sql_ins_var)

        ' Log data is loaded only when logged in; the SQL client passes through by reference to
        ' setLogdate.
        If cli_autoftp._isLogin = True Then
            Call cli_autoftp.setLogdate(sqlClient)
        End If

        'カレンダー作成
        dg_calender.Name = "dg_calender"
        ' The grid is read-only, wraps text and sizes rows itself, so several accumulated entries
        ' stay visible in one cell.
        dg_calender.ReadOnly = True
        dg_calender.BackgroundColor = Color.White
        dg_calender.DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dg_calender._inputCrLf = True

        dg_calender._dispIni_mounthSteiiing_todayColor = Color.LightBlue


        dg_calender._nowMode = e_calender.月

        ' The grid is placed inside SplitContainer5.Panel2 and fills it; updCalnder later checks
        ' Panel1Collapsed of the same container.
        SplitContainer5.Panel2.Controls.Add(dg_calender)
        dg_calender._autoRowHeight = True
        dg_calender.Dock = DockStyle.Fill

        'ditfrom setup

        dg_calender._dgCalender_dataMas = _cli_autoftp._scheData   '予定
        dg_calender._dgCalender_logDataMas = _cli_autoftp._log_scheData ' ログ化予定

        _ditFrom.Owner = Me
        ' The slot window is owned by this form and shared through the grid, so the view buttons
        ' can hide it.
        dg_calender._dgCalender_ditFrom = _ditFrom
        _ditFrom._cli_rootData = ROOTDATE
        ' Setting the picker to today can raise ValueChanged, which refreshes the calendar unless
        ' _calSafeFlag is set.
        dtp_ditDay.Value = Today

    End Sub

    Sub updCalnder(Optional retSelectin As Boolean = False)
        ' Refresh is skipped before initialisation, without a grid, or while Panel1 of
        ' SplitContainer5 is collapsed.
        If _isInitiald = False OrElse IsNothing(dg_calender) = True Then Exit Sub
        If SplitContainer5.Panel1Collapsed = True Then Exit Sub

        ' -1 marks "no selection saved"; the indices are read only when retSelectin is True.
        Dim x As Integer = -1
        Dim y As Integer = -1

        If retSelectin = True Then
            ' The current cell's position is taken before the layout is rebuilt, because
            ' rebuilding replaces the cell contents.
            y = dg_calender.CurrentCell.RowIndex
            x = dg_calender.CurrentCell.ColumnIndex
        End If

        Select Case _selectDispMode
            Case e_dipMode.日
                dg_calender._baseDay = dtp_ditDay.Value
                dg_calender.dispIni_day()
            Case e_dipMode.週
                dg_calender._baseDay = dtp_ditDay.Value
                dg_calender.dispIni_week()
            Case e_dipMode.月
                dg_calender._baseDay = dtp_ditDay.Value
                dg_calender.dispIni_mounth_onlyDisp()
        End Select

        ' The layout must be rebuilt before entries are written, since updDgCalBySche adds to the
        ' existing cell text.
        Call updDgCalBySche()

        If retSelectin = True AndAlso y <> -1 AndAlso x <> -1 Then
            ' The cell is made current again, as the slot window reads its list from the current cell.
            dg_calender.CurrentCell = dg_calender.Item(x, y)

        End If
    End Sub

    Sub moveRemDirControls()
        ' The selection window is created once and reused across calls.
        If IsNothing(_remDirWindow) = True Then
            _remDirWindow = New f_kobetu_selectDir
        End If

        _remDirWindow._spcIns = SplitContainer2
        _remDirWindow._mainForm = Me
        ' Adding SplitContainer2 to the window's panel takes it out of this form, because a
        ' WinForms control has a single parent. _spcIns keeps the reference so
        ' reMoveRemDirControls can return it.
        _remDirWindow.SplitContainer1.Panel1.Controls.Add(SplitContainer2)
    End Sub

    Sub reMoveRemDirControls()
        If IsNothing(_remDirWindow) = False Then
            ' Puts the moved container back under SplitContainer4.Panel2; this does nothing if
            ' moveRemDirControls never created the window.
            SplitContainer4.Panel2.Controls.Add(_remDirWindow._spcIns)
        End If
    End Sub

    Private Sub bt_incrDay_Click(sender As System.Object, e As System.EventArgs) Handles bt_incrDay.Click
        ' Steps the picker one day forward; the resulting ValueChanged refreshes the calendar.
        hs_contorol.datetimepicker_d(dtp_ditDay, 1)
    End Sub
    Private Sub bt_decrDay_Click(sender As System.Object, e As System.EventArgs) Handles bt_decrDay.Click
        hs_contorol.datetimepicker_d(dtp_ditDay, -1)
    End Sub

    Private Sub dtp_ditDay_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dtp_ditDay.ValueChanged
        ' While _calSafeFlag is set, date changes do not rebuild the calendar.
        If _calSafeFlag = True Then Exit Sub

        '～～～カレンダーの計算～～～
        Call updCalnder()

    End Sub

    Private Sub bt_disp_oneDayry_Click(sender As System.Object, e As System.EventArgs) Handles bt_disp_oneDayry.Click
        ' Each view button follows the same order: hide the slot window if it is showing, set mode
        ' and base day, rebuild the layout, record the mode, then fill the entries.
        If dg_calender._dgCalender_ditFrom.Visible = True Then
            dg_calender._dgCalender_ditFrom.Hide()
        End If

        dg_calender._nowMode = e_calender.一日
        dg_calender._baseDay = dtp_ditDay.Value
        dg_calender._dispIni_daySteiiing_rowHeight = 27

        dg_calender.dispIni_day()
        ' _selectDispMode must be set before updDgCalBySche, because that method picks the date
        ' range and target cells from it.
        _selectDispMode = e_dipMode.日
        Call updDgCalBySche()

    End Sub

    Private Sub bt_disp_weekry_Click(sender As System.Object, e As System.EventArgs) Handles bt_disp_weekry.Click
        If dg_calender._dgCalender_ditFrom.Visible = True Then
            dg_calender._dgCalender_ditFrom.Hide()
        End If

        dg_calender._nowMode = e_calender.一週
        dg_calender._baseDay = dtp_ditDay.Value
        ' Week view uses the same fixed 27 px row height as day view; month view sets none here.
        dg_calender._dispIni_weekSteiiing_rowHeight = 27

        dg_calender.dispIni_week()
        _selectDispMode = e_dipMode.週
        Call updDgCalBySche()
    End Sub

    Private Sub bt_monthry_Click(sender As System.Object, e As System.EventArgs) Handles bt_monthry.Click
        If dg_calender._dgCalender_ditFrom.Visible = True Then
            dg_calender._dgCalender_ditFrom.Hide()
        End If
        dg_calender._nowMode = e_calender.月
        dg_calender._baseDay = dtp_ditDay.Value

        dg_calender.dispIni_mounth_onlyDisp()
        _selectDispMode = e_dipMode.月
        Call updDgCalBySche()
    End Sub

    Private Sub f_calendarManag_MouseWheel(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Wheel up moves the date one day forward; wheel down, or a zero delta, moves it one day
        ' back.
        If e.Delta > 0 Then

            hs_contorol.datetimepicker_d(dtp_ditDay, 1)
        Else
            hs_contorol.datetimepicker_d(dtp_ditDay, -1)

        End If
    End Sub

    Private Sub f_main_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' Resizes and splitter moves rebuild the calendar unless a display-mode change is in
        ' progress.
        If _dispModeChangingFlag = True Then Exit Sub

        Call updCalnder()
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        If _dispModeChangingFlag = True Then Exit Sub
        Call updCalnder()
    End Sub

    Private Sub bt_today_Click(sender As System.Object, e As System.EventArgs) Handles bt_today.Click
        ' Refreshes through ValueChanged only when the date actually changes.
        dtp_ditDay.Value = Today

    End Sub

    Private Sub lv_rem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lv_rem.SelectedIndexChanged

    End Sub

    Partial Public Class dg_culender
        Inherits hs_calendarDg.hs_CalendarDg
        ''' <summary>
        ''' Grid subclass that keeps links to the slot window, the plan and log arrays, the main
        ''' form and the clients given to its constructor.
        ''' </summary>
        Public _dgCalender_ditFrom As f_scheFrotWindow
        Public _dgCalender_logDataMas(,) As String ' ログ化予定
        Public _dgCalender_dataMas(,) As String '予定
        ''' <summary>
        ''' -1 until the form assigns one of the e_calender modes.
        ''' </summary>
        Public _nowMode As Integer = -1
        Public _mainFrom As f_main
        Public _cli_rootData As cl_rootData
        Public _cli_autoFtp As cl_autoftp
        Sub New(ByRef mainFrom As f_main, ByRef cli_rootData As cl_rootData, ByRef cli_autoFtp As cl_autoftp)
            _mainFrom = mainFrom
            _cli_rootData = cli_rootData
            _cli_autoFtp = cli_autoFtp
            ' Drops are accepted on the grid from construction onward.
            Me.AllowDrop = True
        End Sub

        Private colord As Color

        Public Overrides Sub userMath_oneDay()
            MyBase.userMath_oneDay()
            ' After the base day layout, row 1 is hidden, so only row 0 and the hour rows from row
            ' 2 remain visible.
            Me.Rows(1).Visible = False

        End Sub
        Public Overrides Sub userMath_week()
            MyBase.userMath_week()
            Me.Rows(1).Visible = False
        End Sub
        ''' <summary>
        ''' After the base month layout, every cell's background is reset to white.
        ''' </summary>
        Public Overrides Sub userMath_mounth_onlyDisp()

            MyBase.userMath_mounth_onlyDisp()

            Dim iC As Integer = 0
            Dim jC As Integer = 0

            For iC = 0 To Me.Columns.Count - 1
                For jC = 0 To Me.Rows.Count - 1
                    Me.Item(iC, jC).Style.BackColor = Color.White
                Next
            Next

        End Sub
        Private isDragindg As Boolean = False
        Private nowX As Integer = -1
        Private nowY As Integer = -1

    End Class


End Class
