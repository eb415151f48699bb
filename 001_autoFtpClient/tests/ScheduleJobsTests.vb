Imports System.Reflection
Imports System.Windows.Forms
Imports autoFtpClient
Imports Xunit

''' <summary>
''' The autoFTP schedule jobs, run through f_main as the program joins them: each test inserts its
''' own activated account, its t_個別回数 row and a t_サーバーマスタ server for the local vsftpd, logs
''' in and connects. Modal dialogs are answered by a timer: message boxes are recorded and confirmed,
''' other dialogs get the queued answers in turn.
''' </summary>
Public Class ScheduleJobsTests
    Implements IDisposable

    Private ReadOnly srvRun As String = If(Environment.GetEnvironmentVariable("SRV_RUN"), "/var/tmp/srv-run")
    Private ReadOnly main As New f_main
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly handled As New Dictionary(Of Form, Date)
    Private WithEvents dialogTimer As New Timer With {.Interval = 50}
    Private userCode, serverCode As Integer
    Private remDir, localDir As String

    Public Sub New()
        dialogTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogTimer.Stop()
        main.Dispose()
        For Each d As String In {localDir, remDir}
            If Not IsNothing(d) AndAlso IO.Directory.Exists(d) Then IO.Directory.Delete(d, True)
        Next
    End Sub

    Private Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Visible OrElse Not f.Modal Then Continue For
            ' A dialog still open 15 s after its answer is closed, so a fault fails the test, not the run.
            If handled.ContainsKey(f) Then
                If Now > handled(f).AddSeconds(15) Then messages.Add("stuck " & f.GetType.Name) : f.Close()
                Continue For
            End If
            handled(f) = Now
            AddHandler f.VisibleChanged, Sub() If Not f.Visible Then handled.Remove(f)
            Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Answers run from the message queue, not inside Tick: Mono fires no tick while one runs.
            If TypeOf f Is f_errDialog Then
                messages.Add(CType(f, f_errDialog).msg) : f.BeginInvoke(New Action(AddressOf f.Close))
            ElseIf text IsNot Nothing Then
                messages.Add(text.GetValue(f))
                f.BeginInvoke(New Action(AddressOf CType(f.GetType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button())(0).PerformClick))
            ElseIf answers.Count > 0 Then
                Dim act As Action(Of Form) = answers.Dequeue()
                f.BeginInvoke(Sub()
                                  Try
                                      act(f)
                                  Catch ex As Exception
                                      messages.Add(ex.ToString) : f.Close()
                                  End Try
                              End Sub)
            Else
                messages.Add("unexpected " & f.GetType.Name) : f.Close()
            End If
        Next
    End Sub

    Private Sub answer(Of T As Form)(act As Action(Of T))
        answers.Enqueue(Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>An activated account with the given bought uses, its server and its folders.</summary>
    Private mail As String

    Private Sub newAccount(indNum As Integer)
        Dim mark As String = "i13-" & Guid.NewGuid.ToString("N").Substring(0, 12)
        mail = mark & "@example.test"
        userCode = sql("insert into t_ユーザーマスタ (c_権限コード,c_パスワード,c_メールアドレス,c_有効期限,c_有効フラグ,c_仮有効フラグ) values (1,@p0,@p1,'',true,false) returning c_ユーザーコード",
                       main.ROOTDATE.mc_auth_loginPass.encryptCode("pw13"), mail)
        sql("insert into t_個別回数 (c_ユーザーコード,c_回数) values (@p0,@p1)", userCode, indNum)
        remDir = srvRun & "/ftproot/" & mark
        localDir = IO.Path.Combine(IO.Path.GetTempPath, mark)
        IO.Directory.CreateDirectory(remDir)
        IO.File.WriteAllText(remDir & "/old.txt", "old")
        IO.Directory.CreateDirectory(localDir & "/dirA")
        IO.File.WriteAllText(localDir & "/a.txt", "aaa")
        IO.File.WriteAllText(localDir & "/dirA/b.txt", "bbb")
        serverCode = sql("insert into t_サーバーマスタ (c_サーバー名,c_ユーザーコード,c_ログインid,c_パスワード,c_サーバー,c_ポート,c_anonymousフラグ,c_pasvフラグ,c_削除フラグ,c_リモート初期位置,c_ローカル初期位置) values (@p0,@p1,@p2,@p3,'127.0.0.1',21,false,true,false,@p4,@p5) returning c_サーバーコード",
                         mark, userCode, main.ROOTDATE.mc_auth_ftpLoginId.encryptCode("tuser"), main.ROOTDATE.mc_auth_ftpPass.encryptCode("tpass123"), remDir, localDir)
    End Sub

    Private Sub connect()
        main.Show()
        Application.DoEvents()
        Assert.True(main.cli_autoftp.m_login(New hs_lib.hs_sql_ins_var(conStr), mail, "pw13"))
        main.ts_connect_cbServer.SelectedItem = main.ts_connect_cbServer.Items.Cast(Of hs_lib.hs_structure.valAndDispValItem).First(Function(x) x.Id = serverCode.ToString)
        main.ts_connect_cnn.PerformClick()
        Assert.True(main.cli_con._isAutoFtpServer)
    End Sub

    ''' <summary>Step texts of the user's pending steps (t_処理) and uploads (t_ファイル), in order.</summary>
    Private Function steps() As String
        Return CStr(sql("select coalesce(string_agg(x, '|' order by k), '') from (select p.c_処理コード k, p.c_処理内容 x from t_処理 p join t_スケジュール s using (c_スケジュールコード) where s.c_ユーザーコード=@p0 and not p.c_削除フラグ " &
                        "union all select f.c_ファイルコード + 100000000, 'ul,' || f.c_アップデートパス || f.c_ファイル名 from t_ファイル f join t_スケジュール s using (c_スケジュールコード) where s.c_ユーザーコード=@p0 and not f.c_削除フラグ) q", userCode))
    End Function

    Private Function remItem(name As String) As listViewItemForAutoFtp
        Return main.lv_rem.Items.Cast(Of listViewItemForAutoFtp).FirstOrDefault(Function(x) x.Text = name)
    End Function

    Private Shared Sub raise(target As Control, method As String, args As EventArgs)
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>Drops local list items on a control at a point given in its client coordinates.</summary>
    Private Sub dropLocal(target As Control, p As Drawing.Point, ParamArray names() As String)
        Dim items As ListViewItem() = main.lv_local.Items.Cast(Of ListViewItem).Where(Function(x) names.Contains(x.Text)).ToArray
        Dim s As Drawing.Point = target.PointToScreen(p)
        raise(target, "OnDragDrop", New DragEventArgs(New DataObject(items), 0, s.X, s.Y, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>
    ''' Job 1: in autoFTP mode creating a folder, uploading and deleting on the remote side queue
    ''' steps through f_scheSetting, and the remote list shows the pending items.
    ''' </summary>
    <Fact>
    Public Sub AutoFtpMode_QueuesFolderUploadAndDeleteAsSteps()
        newAccount(0)
        connect()
        Assert.True(main.cli_autoftp._isAutoFtpMode)
        answer(Of Form)(Sub(f)
                            f.Controls.OfType(Of TextBox).First.Text = "newdir"
                            f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                        End Sub)
        answer(Of f_scheSetting)(Sub(f)
                                     f.tb_newScheName.Text = "s13"
                                     f.bt_newSche.PerformClick()
                                 End Sub)
        main.Activate() : main.lv_rem.Focus()
        main.ts_opre_creDir.PerformClick()
        Assert.Equal("cd," & remDir & "/newdir", steps)
        Assert.Equal(listViewItemForAutoFtp.e_itemType.diroprOfFileMas, remItem("newdir")._itemType)

        For i = 1 To 2
            answer(Of f_scheSetting)(Sub(f)
                                         f.cm_sche.SelectedIndex = 0
                                         f.bt_addSche.PerformClick()
                                     End Sub)
        Next
        dropLocal(main.lv_rem, New Drawing.Point(5, 5), "a.txt")
        Assert.Equal("cd," & remDir & "/newdir|ul," & remDir & "/a.txt", steps)
        Assert.Equal(listViewItemForAutoFtp.e_itemType.fileOfFileMas, remItem("a.txt")._itemType)
        main.lv_rem.Focus()
        remItem("old.txt").Selected = True
        main.ts_opre_del.PerformClick()
        Assert.Equal("cd," & remDir & "/newdir|df," & remDir & "/old.txt|ul," & remDir & "/a.txt", steps)
        Assert.Equal(listViewItemForAutoFtp.e_itemType.fileOfSchedule, remItem("old.txt")._itemType)
        Assert.Empty(messages)
    End Sub

    ''' <summary>
    ''' Job 2: the schedule manager lists a server's schedules and their steps, adds a schedule, deletes
    ''' a step (the bought use spent on it is refunded), deletes a schedule, and shows the log by month.
    ''' </summary>
    <Fact>
    Public Sub ScheduleManager_ListsAddsDeletesAndShowsLog()
        newAccount(1)
        Dim day As Date = Today.AddDays(5).AddHours(10)
        Dim sche As Integer = sql("insert into t_スケジュール (c_ユーザーコード,c_サーバーコード,c_スケジュール名,c_実行日時,c_有効フラグ,c_削除フラグ) values (@p0,@p1,'pre',@p2,true,false) returning c_スケジュールコード", userCode, serverCode, day)
        For i = 1 To 5
            sql("insert into t_処理 (c_スケジュールコード,c_処理内容) values (@p0,@p1)", sche, "cd," & remDir & "/d" & i)
        Next
        Dim file As Integer = sql("insert into t_ファイル (c_スケジュールコード,c_ファイル名,c_更新日時,c_アップデートパス,c_復号名) values (@p0,'f.txt',now(),@p1,'') returning c_ファイルコード", sche, remDir & "/")
        connect()
        main.ts_autoftp_manag.PerformClick()
        Dim m As f_scheManager = main.f_scheManagerWindow
        m.cb_server.SelectedItem = m.cb_server.Items.Cast(Of hs_lib.hs_structure.valAndDispValItem).First(Function(x) x.Id = serverCode.ToString)
        Assert.Equal({"pre"}, m.dg_scheList.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
        Assert.Equal(6, m.dg_opeList.Rows.Count)

        answer(Of f_scheSetting)(Sub(f)
                                     f.tb_newScheName.Text = "added"
                                     f.cb_repJizenFlag.Checked = False
                                     f.cb_repAftreFlag.Checked = True
                                     f.bt_newSche.PerformClick()
                                 End Sub)
        m.bt_newSche.PerformClick()
        Dim added As DataGridViewRow = m.dg_scheList.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(1).Value = "added")
        Assert.Equal({False, True}, {added.Cells(4).Value, added.Cells(5).Value})

        m.dg_opeList.CurrentCell = m.dg_opeList.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(5).Value = "f.txt").Cells(3)
        m.bt_delOpe.PerformClick()
        Assert.Equal({True, 2}, {sql("select c_削除フラグ from t_ファイル where c_ファイルコード=@p0", file), sql("select c_回数 from t_個別回数 where c_ユーザーコード=@p0", userCode)})
        Assert.Equal(5, m.dg_opeList.Rows.Count)

        m.dg_scheList.CurrentCell = added.Cells(1)
        m.bt_delSche.PerformClick()
        Assert.Equal(1L, sql("select count(*) from t_スケジュール where c_ユーザーコード=@p0 and not c_削除フラグ", userCode))
        m.bt_logModeOn.PerformClick()
        m.tb_year.Text = day.Year.ToString
        m.tb_month.Text = day.Month.ToString
        Assert.Equal({"pre"}, m.dg_scheList.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
        m.tb_month.Text = "13"
        Assert.Equal(0, m.dg_scheList.Rows.Count)
        Assert.Empty(messages)
    End Sub

    Private Shared Sub link(l As LinkLabel)
        raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(l.Links(0)))
    End Sub

    Private Function cellText(col As Integer, row As Integer) As String
        Return main.dg_calender.Item(col, row).Value & ""
    End Function

    ''' <summary>
    ''' Job 3: the calendar's views and day moves write the schedules into the cells; a click on a
    ''' cell opens f_scheFrotWindow, which adds a schedule at the slot, edits it in f_scheDit (rename,
    ''' new time, a step added through the remote pane and deleted) and deletes it.
    ''' </summary>
    <Fact>
    Public Sub Calendar_ViewsAndCellWindowAddEditDelete()
        newAccount(0)
        connect()
        Dim day As Date = Today.AddDays(1)
        main.ts_autoftp_manag_cale.PerformClick()
        Assert.Equal(f_main.e_visMode.CALENDER, main._visMode)
        main.bt_disp_oneDayry.PerformClick()
        main.dtp_ditDay.Value = day
        Dim w As f_scheFrotWindow = main.dg_calender._dgCalender_ditFrom
        main.dg_calender.CurrentCell = main.dg_calender.Item(1, 9 + 2)
        raise(main.dg_calender, "OnClick", EventArgs.Empty)
        Assert.True(w.Visible)
        Assert.Equal(day.AddHours(9), w._selectedDateTime)
        link(w.bt_addSche)
        Assert.Equal("名称未設定スケジュール", sql("select c_スケジュール名 from t_スケジュール where c_ユーザーコード=@p0 and c_実行日時=@p1", userCode, day.AddHours(9)))
        Assert.Equal("09:00 ： 名称未設定スケジュール", cellText(1, 11))

        main.bt_incrDay.PerformClick()
        Assert.Equal("", cellText(1, 11))
        raise(main, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
        Assert.Equal("09:00 ： 名称未設定スケジュール", cellText(1, 11))
        main.bt_today.PerformClick()
        main.bt_disp_weekry.PerformClick()
        Assert.Contains("09:00 ： 名称未", cellText(2, 11))
        main.bt_monthry.PerformClick()
        main.dtp_ditDay.Value = day
        Dim dayCell = main.dg_calender.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of hs_calendarDg.hs_CalendarDg.hs_CalendarDgCell)).First(Function(c) c._cellDate = day)
        Assert.Contains("09:00 ： 名称未", CStr(dayCell.Value))

        main.bt_disp_oneDayry.PerformClick()
        main.dtp_ditDay.Value = day
        main.dg_calender.CurrentCell = main.dg_calender.Item(1, 11)
        raise(main.dg_calender, "OnClick", EventArgs.Empty)
        answer(Of f_scheDit)(Sub(f)
                                 f.tb_scheName.Text = "renamed"
                                 f.nu_minits.Value = 30
                                 f.bt_update.PerformClick()
                             End Sub)
        link(w.bt_editSche)
        Assert.Equal(day.AddHours(9.5), sql("select c_実行日時 from t_スケジュール where c_ユーザーコード=@p0 and c_スケジュール名='renamed'", userCode))

        Dim added As String = ""
        answer(Of f_scheDit)(Sub(f)
                                 f.bt_addOpre.PerformClick()
                                 f.BeginInvoke(Sub()
                                                   added = steps() & " " & f.dg_opretList.Rows(0).Cells(3).Value
                                                   f.dg_opretList.CurrentCell = f.dg_opretList.Rows(0).Cells(3)
                                                   f.bt_delOpre.PerformClick()
                                                   f.bt_cancel.PerformClick()
                                               End Sub)
                             End Sub)
        answer(Of f_kobetu_selectDir)(Sub(f)
                                          dropLocal(main.lv_rem, New Drawing.Point(5, 5), "a.txt")
                                          f.Close()
                                      End Sub)
        link(w.bt_editSche)
        Assert.Equal("ul," & remDir & "/a.txt アップロード : " & remDir & "/a.txt", added)
        Assert.Equal("", steps)

        link(w.bt_delSche)
        Assert.Equal(0L, sql("select count(*) from t_スケジュール where c_ユーザーコード=@p0 and not c_削除フラグ", userCode))
        Assert.Empty(messages.Where(Function(x) Not x.StartsWith("選択している")))
    End Sub

    ''' <summary>Drops local items on a calendar cell of the day view of the given day.</summary>
    Private Sub dropOnCalendar(day As Date, hour As Integer, ParamArray names() As String)
        main.dtp_ditDay.Value = day
        main.dg_calender.FirstDisplayedScrollingRowIndex = hour + 2
        Dim r As Drawing.Rectangle = main.dg_calender.GetCellDisplayRectangle(1, hour + 2, False)
        dropLocal(main.dg_calender, New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), names)
    End Sub

    ''' <summary>
    ''' Job 4: local items dropped on a calendar cell are checked (a past slot and a ban period are
    ''' refused), f_kobetu_selectDir picks the remote folder, and the
    ''' schedule at the slot is created with the uploads (a folder gives "cd" and its files).
    ''' </summary>
    <Fact>
    Public Sub CalendarDrop_ChecksSlotPicksFolderAndCreatesScheduleWithUploads()
        newAccount(0)
        Dim day As Date = Today.AddDays(1)
        sql("insert into t_スケジュール禁止期間 (c_開始日,c_終了日,c_理由) values (@p0,@p1,@p2)", day.AddDays(1), day.AddDays(2), mail)
        Try
            connect()
            main.ts_autoftp_manag_cale.PerformClick()
            main.bt_disp_oneDayry.PerformClick()
            dropOnCalendar(Today.AddDays(-1), 10, "a.txt")
            dropOnCalendar(day.AddDays(1), 10, "a.txt")
            Assert.Equal(2, messages.Count)
            Assert.StartsWith("現在選択されている日時に、スケジュールを追加できません。", messages(0))
            Assert.EndsWith("理由：" & mail, messages(1))

            answer(Of f_kobetu_selectDir)(Sub(f) f.bt_update.PerformClick())
            dropOnCalendar(day, 10, "a.txt", "dirA")
            Assert.Equal("名称未設定スケジュール,t,t", sql("select concat_ws(',', c_スケジュール名, c_事前通知フラグ, c_完了通知フラグ) from t_スケジュール where c_ユーザーコード=@p0 and c_実行日時=@p1", userCode, day.AddHours(10)))
            Assert.Equal("cd," & remDir & "/dirA|ul," & remDir & "/dirA/b.txt|ul," & remDir & "/a.txt", steps)
            Assert.Contains("10:00 ： 名称未設定スケジュール", cellText(1, 12))
            Assert.Equal(2, messages.Count)
        Finally
            sql("delete from t_スケジュール禁止期間 where c_理由=@p0", mail)
        End Try
    End Sub

    ''' <summary>
    ''' The checks of a new schedule in f_scheSetting: a time less than an hour ahead and a time in a
    ''' ban period are refused; the steps then use the monthly allowance (5 on plan 1), then the bought
    ''' use, and the next step is refused with the code's message.
    ''' </summary>
    <Fact>
    Public Sub ScheduleSetting_RefusesTooSoonBanPeriodAndUsedUpQuota()
        newAccount(1)
        For i = 1 To 5
            IO.File.WriteAllText(localDir & "/dirA/c" & i & ".txt", "c")
        Next
        Dim day As Date = Today.AddDays(3)
        sql("insert into t_スケジュール禁止期間 (c_開始日,c_終了日,c_理由) values (@p0,@p1,@p2)", day, day.AddDays(1), mail)
        Try
            connect()
            answer(Of f_scheSetting)(Sub(f)
                                         For Each d As Date In {Now.AddMinutes(30), day.AddHours(12), day.AddDays(1).AddHours(12)}
                                             f.dp_day.Value = d : f.nu_hour.Value = d.Hour : f.nu_minits.Value = d.Minute
                                             f.cb_sameOpe_newSche.Checked = True
                                             f.bt_newSche.PerformClick()
                                         Next
                                     End Sub)
            dropLocal(main.lv_rem, New Drawing.Point(5, 5), "dirA")
            Assert.Equal(3, messages.Count)
            Assert.EndsWith("登録できるスケジュールの実行日時は、現在時刻より1時間後からです。", messages(0))
            Assert.EndsWith("理由：" & mail, messages(1))
            Assert.Equal("使用回数が不足しています。使用回数の個別購入が必要です。", messages(2))
            Assert.Equal(6, steps.Split("|"c).Length)
            Assert.Equal("1,0", sql("select concat_ws(',', count(*), max(c_回数)) from t_スケジュール join t_個別回数 using (c_ユーザーコード) where c_ユーザーコード=@p0", userCode))
        Finally
            sql("delete from t_スケジュール禁止期間 where c_理由=@p0", mail)
        End Try
    End Sub
    Private Function openManager() As f_scheManager
        main.ts_autoftp_manag.PerformClick()
        Dim m As f_scheManager = main.f_scheManagerWindow
        m.cb_server.SelectedItem = m.cb_server.Items.Cast(Of hs_lib.hs_structure.valAndDispValItem).First(Function(x) x.Id = serverCode.ToString)
        Return m
    End Function

    ''' <summary>The manager's log mode for a user without schedules lists nothing for a month.</summary>
    <Fact>
    Public Sub ScheduleManager_LogModeWithoutSchedules()
        newAccount(0)
        connect()
        Dim m As f_scheManager = openManager()
        m.bt_logModeOn.PerformClick()
        m.tb_year.Text = Today.Year.ToString
        m.tb_month.Text = Today.Month.ToString
        Assert.Equal(0, m.dg_scheList.Rows.Count)
        Assert.Empty(messages)
    End Sub

    ''' <summary>Deleting a schedule in the manager deletes the step queued for it in this session.</summary>
    <Fact>
    Public Sub ScheduleManager_DeletingScheduleDeletesItsSteps()
        newAccount(0)
        connect()
        answer(Of Form)(Sub(f)
                            f.Controls.OfType(Of TextBox).First.Text = "newdir"
                            f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                        End Sub)
        answer(Of f_scheSetting)(Sub(f) f.bt_newSche.PerformClick())
        main.Activate() : main.lv_rem.Focus()
        main.ts_opre_creDir.PerformClick()
        Assert.Equal("cd," & remDir & "/newdir", steps)
        openManager().bt_delSche.PerformClick()
        Assert.Equal("", steps)
        Assert.Empty(messages)
    End Sub

    ''' <summary>
    ''' The calendar: a click after the slot window was closed opens a new one listing the slot; a drop
    ''' below the day view's cells (a tall window) adds nothing; a logout, which leaves the calendar,
    ''' hides the slot window (its edit then failed without a connected server).
    ''' </summary>
    <Fact>
    Public Sub Calendar_ClosedSlotWindowDropOutsideCellsAndLogout()
        newAccount(0)
        Dim day As Date = Today.AddDays(2)
        sql("insert into t_スケジュール (c_ユーザーコード,c_サーバーコード,c_スケジュール名,c_実行日時,c_有効フラグ,c_削除フラグ) values (@p0,@p1,'pre',@p2,true,false)", userCode, serverCode, day.AddHours(10))
        connect()
        main.ts_autoftp_manag_cale.PerformClick()
        main.bt_disp_oneDayry.PerformClick()
        main.dtp_ditDay.Value = day
        main.dg_calender.CurrentCell = main.dg_calender.Item(1, 12)
        raise(main.dg_calender, "OnClick", EventArgs.Empty)
        main.dg_calender._dgCalender_ditFrom.Close()
        raise(main.dg_calender, "OnClick", EventArgs.Empty)
        Dim w As f_scheFrotWindow = main.dg_calender._dgCalender_ditFrom
        Assert.Equal(1, w.dg_scheList.Rows.Count)

        main.Height = 1000
        dropLocal(main.dg_calender, New Drawing.Point(5, main.dg_calender.ClientSize.Height - 5), "a.txt")
        Assert.Equal("", steps)

        main.ts_autoftp_logout.PerformClick()
        Assert.False(w.Visible)
        Assert.Empty(messages)
    End Sub
End Class
