Imports System.Reflection
Imports System.Windows.Forms
Imports autoFtpClient
Imports Xunit

' The UI tests share My.Settings, the local server file and Application.OpenForms: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The account jobs through f_main's buttons as the program joins them. Each test inserts what the
''' vendor's side would (an activated account, coupons, a ban period). Modal dialogs are answered by
''' a timer: message boxes are recorded and confirmed, other dialogs get the queued actions in turn.
''' </summary>
Public Class AccountJobsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own tag: "i12-" plus 10 hex
    ''' digits of a new GUID. The tag goes into the test's mails, coupon codes, server names and ban
    ''' reasons, so each test finds and deletes only its own rows.
    ''' </summary>
    Private ReadOnly mark As String = "i12-" & Guid.NewGuid.ToString("N").Substring(0, 10)
    Private ReadOnly main As New f_main
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' A Windows Forms timer ticks through the message loop. It keeps firing inside a modal
    ''' dialog's nested loop while the test thread is blocked in PerformClick. It looks for dialogs
    ''' every 50 ms.
    ''' </summary>
    Private WithEvents dialogTimer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Set by newAccount from the code the insert returns. Later queries and cleanups filter by it.
    ''' </summary>
    Private userCode As Integer

    Public Sub New()
        main.Show()
        dialogTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogTimer.Stop()
        ' Disposing the main window after each test leaves no form behind in Application.OpenForms
        ' for the next test.
        main.Dispose()
    End Sub

    Private Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        ' The loop runs over a copy, because answering closes forms and so changes
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            ' Only visible modal forms are handled, and each one only once: seen.Add returns False
            ' for a form met before, so a dialog still open after its answer is left alone. Forms
            ' reporting InvokeRequired are skipped.
            If Not f.Visible OrElse Not f.Modal OrElse f.InvokeRequired OrElse Not seen.Add(f) Then Continue For
            ' A form with a private msgbox_text field is taken as a message box. Its text is
            ' recorded and its first button pressed, which also confirms yes/no questions.
            Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Answers run from the message queue, not inside Tick (Mono fires no tick while one runs).
            If text IsNot Nothing Then
                messages.Add(text.GetValue(f))
                f.BeginInvoke(New Action(AddressOf CType(f.GetType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button())(0).PerformClick))
            Else
                ' Other dialogs take queued answers in the order they appear. With the queue empty
                ' the dialog is simply closed, as happens to the second terms window in the
                ' register test.
                Dim act As Action(Of Form) = If(answers.Count > 0, answers.Dequeue(), Sub(x) x.Close())
                f.BeginInvoke(Sub()
                                  Try
                                      act(f)
                                  Catch ex As Exception
                                      ' A failed cast or assertion inside an answer is recorded as
                                      ' a message and the dialog is closed. Its modal loop then
                                      ' ends, and the test fails on its messages instead of
                                      ' hanging.
                                      messages.Add(ex.ToString) : f.Close()
                                  End Try
                              End Sub)
            End If
        Next
    End Sub

    Private Sub answer(Of T As Form)(act As Action(Of T))
        ' The cast to T throws if dialogs open in a different order than their answers were
        ' queued, and the catch in Tick records that.
        answers.Enqueue(Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>An account activated as the vendor's side does, with 7 bought uses; returns its mail.</summary>
    Private Function newAccount(Optional auth As Integer = 1, Optional kigen As String = "") As String
        Dim mail As String = mark & "@example.test"
        ' The insert returns the new c_ユーザーコード. The password is stored through the program's own
        ' encryptCode, so logging in with "pw12" matches it. The account is active, not
        ' provisional and personal.
        userCode = sql("insert into t_ユーザーマスタ (c_権限コード,c_パスワード,c_氏,c_名,c_氏ふりがな,c_名ふりがな,c_メールアドレス,c_有効期限,c_有効フラグ,c_仮有効フラグ,c_個人フラグ) " &
                       "values (@p0,@p1,'山田','花子','やまだ','はなこ',@p2,@p3,true,false,true) returning c_ユーザーコード", auth, main.ROOTDATE.mc_auth_loginPass.encryptCode("pw12"), mail, kigen)
        ' These are the 7 bought uses that the login test reads back as 使用回数7回.
        sql("insert into t_個別回数 (c_ユーザーコード,c_回数) values (@p0,7)", userCode)
        Return mail
    End Function

    Private Sub login(mail As String)
        ' Logs in through m_login directly, without the dialog, and fails the test if the login is
        ' refused.
        Assert.True(main.cli_autoftp.m_login(New hs_lib.hs_sql_ins_var(conStr), mail, "pw12"))
    End Sub

    <Fact>
    Public Sub Register_ShowsTerms_ChecksConsentAndDuplicateMail_WritesUserAndFreeUses()
        Dim mail As String = mark & "@example.test"
        Dim terms As String = Nothing
        ' The same fill runs once for each registration form opened. Each form gets one register
        ' click before consent is checked and one after.
        Dim fill As Action(Of f_autoFtpUserTouroku) = Sub(f)
                                                          f.tb_si.Text = "山田" : f.tb_mei.Text = "花子" : f.tb_si_hurigana.Text = "やまだ" : f.tb_mei_hurigana.Text = "はなこ"
                                                          f.tb_mail.Text = mail : f.tb_pass.Text = "ab12" : f.tb_jyusyo2.Text = "二番地"
                                                          f.bt_kiyaku.PerformClick()
                                                          f.bt_touroku.PerformClick()
                                                          f.cb_doui.Checked = True
                                                          f.bt_touroku.PerformClick()
                                                          f.Close()
                                                      End Sub
        answer(Of f_login)(Sub(f)
                               ' Both clicks open a registration form for the same mail. The
                               ' second form meets a mail the first has already written.
                               f.bt_addNewUser.PerformClick()
                               f.bt_addNewUser.PerformClick()
                               f.Close()
                           End Sub)
        answer(fill)
        ' This answers the terms window opened by bt_kiyaku in the first form. Its text is kept
        ' for the 利用規約 check.
        answer(Of hs_lib.hs_window_report)(Sub(f)
                                               terms = f.Controls(0).Text
                                               f.Close()
                                           End Sub)
        ' This answers the second form. Its own terms window finds the queue empty and is just
        ' closed.
        answer(fill)
        main.ts_autoftp_login.PerformClick()

        Assert.Contains("利用規約", terms)
        ' messages(1) is the completion notice from the first form's consented click. Removing it
        ' leaves only the refusals, in order.
        Assert.StartsWith("登録が正常に完了しました。", messages(1))
        messages.RemoveAt(1)
        ' The first form is refused only for missing consent. The second is refused for the
        ' duplicate mail on both clicks, even before consent, so the mail check runs first.
        Assert.Equal({"利用規約に同意されない方は登録できません。", "このメールアドレスは既に登録されています", "このメールアドレスは既に登録されています"}, messages)
        ' The stored row holds address 2, authority code 1, both the active and provisional flags
        ' set, and 10 uses for the new user.
        Assert.Equal("二番地,1,t,t,10", sql("select concat_ws(',', c_住所2, c_権限コード, c_有効フラグ, c_仮有効フラグ, c_回数) from t_ユーザーマスタ join t_個別回数 using (c_ユーザーコード) where c_メールアドレス=@p0", mail))
    End Sub

    <Fact>
    Public Sub Login_RefusesProvisionalAndWrongPassword_LoadsAccount_KeepsLoginForNextStart_LogoutClears()
        Dim mail As String = newAccount()
        ' A second account, still provisional, with the same password. The first login attempt
        ' uses it.
        sql("insert into t_ユーザーマスタ (c_権限コード,c_パスワード,c_メールアドレス,c_有効フラグ,c_仮有効フラグ) values (1,@p0,@p1,true,true)", main.ROOTDATE.mc_auth_loginPass.encryptCode("pw12"), "new-" & mail)
        ' A ban period and a schedule 400 days ahead, both tagged with the test's mark. Logging in
        ' must load both.
        sql("insert into t_スケジュール禁止期間 (c_開始日,c_終了日,c_理由) values (now()+interval '400 days',now()+interval '401 days',@p0)", mark)
        sql("insert into t_スケジュール (c_ユーザーコード,c_サーバーコード,c_スケジュール名,c_実行日時,c_有効フラグ) values (@p0,0,@p1,now()+interval '400 days',true)", userCode, mark)
        answer(Of f_login)(Sub(f)
                               ' The provisional account and then a wrong password both get the
                               ' same wrong-login message. The third attempt logs in, with
                               ' save-login and keep-login on.
                               f.tb_mailAdrr.Text = "new-" & mail : f.tb_pass.Text = "pw12" : f.bt_login.PerformClick()
                               f.tb_mailAdrr.Text = mail : f.tb_pass.Text = "pw13" : f.bt_login.PerformClick()
                               f.tb_pass.Text = "pw12" : f.cb_isSaveLogin.Checked = True : f.cb_isKeepLogin.Checked = True
                               f.bt_login.PerformClick()
                           End Sub)
        Dim st = Global.autoFtpClient.My.MySettings.Default
        Try
            main.ts_autoftp_login.PerformClick()
            ' Exactly two messages are recorded, so the successful login shows no message box.
            Assert.Equal(Enumerable.Repeat("ログインID(メールアドレス)または、パスワードが違います", 2), messages)
            Assert.Equal("使用回数7回", main.ts_autoftp_la_indNum.Text)
            Assert.Equal(Month(Today) & "月使用0/5", main.ts_autoftp_la_num.Text)
            Assert.Equal("フリー", main.ROOTDATE.mp_auth("c_権限名"))
            ' Field 3 of the first schedule record holds the name written with the mark, and the
            ' log copy holds the same.
            Assert.Equal(mark, main.cli_autoftp._scheData(3, 0))
            Assert.Equal(mark, main.cli_autoftp._log_scheData(3, 0))
            Dim kinsi As String(,) = main.cli_autoftp._KinsiKikan
            ' Other ban periods may exist, so field 3 of every record is searched for the mark.
            Assert.Contains(mark, Enumerable.Range(0, kinsi.GetLength(1)).Select(Function(i) kinsi(3, i)))
            Assert.Equal({mail, "pw12"}, {st.loginID, st.pass})

            ' A second main window reads the same settings and, with keep-login on, starts already
            ' logged in.
            Using nextStart As New f_main
                nextStart.Show()
                Assert.True(nextStart.cli_autoftp._isLogin)
            End Using

            main.ts_autoftp_logout.PerformClick()
            Assert.False(main.cli_autoftp._isLogin)
            ' Logout clears the login flag, the loaded user data and the label showing the uses.
            Assert.Equal(0, main.ROOTDATE.mp_userData.Count)
            Assert.Equal("", main.ts_autoftp_la_indNum.Text)

            ' Keep-login unchecked at the next login: the stored password goes with it.
            answer(Of f_login)(Sub(f)
                                   f.cb_isKeepLogin.Checked = False
                                   f.Close()
                               End Sub)
            main.ts_autoftp_login.PerformClick()
            Assert.Equal("", st.pass)
        Finally
            ' My.Settings is shared by every test and saved to user.config through
            ' MySettingsProvider. The login fields are therefore reset and saved even when an
            ' assertion fails, and the test's ban row is deleted too.
            st.isKeepLogin = False : st.isSaveLoginID = False : st.loginID = "" : st.pass = "" : st.Save()
            sql("delete from t_スケジュール禁止期間 where c_理由=@p0", mark)
        End Try
    End Sub

    <Fact>
    Public Sub ContractInfo_ChangesPersonalDataAndPassword()
        Dim mail As String = newAccount()
        login(mail)
        Dim shown As String = Nothing
        answer(Of f_autoFtpUserTouroku)(Sub(f)
                                            ' The first opening shows the form titled 契約情報,
                                            ' holding the current mail and password.
                                            shown = f.Text & "," & f.tb_mail.Text & "," & f.tb_pass.Text
                                            ' The company name contains an apostrophe, which must
                                            ' reach the database unchanged.
                                            f.tb_mei.Text = "桜" : f.rb_houjin.Checked = True : f.tb_houjinmei.Text = "O'Neil商事" : f.tb_pass.Text = "new12"
                                            f.bt_touroku.PerformClick()
                                        End Sub)
        ' The second opening reads back what the first one saved.
        answer(Of f_autoFtpUserTouroku)(Sub(f)
                                            shown &= "|" & f.tb_mei.Text & "," & f.tb_pass.Text
                                            f.Close()
                                        End Sub)
        main.ts_autoftp_info.PerformClick()
        main.ts_autoftp_info.PerformClick()

        Assert.Equal("契約情報," & mail & ",pw12|桜,new12", shown)
        Assert.Equal({"更新が完了しました"}, messages)
        ' The given name, the organization name and the corporate flag, exactly as entered.
        Assert.Equal("桜,O'Neil商事,t", sql("select concat_ws(',', c_名, c_組織名, c_法人フラグ) from t_ユーザーマスタ where c_ユーザーコード=@p0", userCode))
        ' The new password passes the same login check the program uses.
        Assert.True(main.cli_autoftp.m_login(New hs_lib.hs_sql_ins_var(conStr), mail, "new12"))
    End Sub

    <Fact>
    Public Sub UseForAutoFtp_RegistersTestedServer_MovesBookmarks_RefusesTheSameServerAgain()
        login(newAccount())
        ' Another spelling of this machine's name, so that no other account holds this server.
        Dim host As String = "LocalHost"
        answer(Of f_serverManag)(Sub(f)
                                     ' The same entries are tried twice. The first registration
                                     ' for AUTOFTP must succeed; the second must be refused
                                     ' because the server is already held.
                                     For Each again In {False, True}
                                         f.bt_addNew.PerformClick()
                                         ' Selects the new last row through its 名称 cell, so the
                                         ' field edits go to that row.
                                         f.dg_serverList.CurrentCell = f.dg_serverList(f_serverManag.e_dgcol.名称, f.dg_serverList.Rows.Count - 1)
                                         f.tb_serverName.Text = mark : f.tb_serverAddr.Text = host : f.tb_id.Text = "tuser" : f.tb_pass.Text = "tpass123"
                                         ' Before the first registration only, a bookmark is
                                         ' placed on the new row's local server code. Registering
                                         ' must move it to the code the database gives.
                                         If Not again Then main.cli_bookmaerk._bmData = {{f.dg_serverList(f_serverManag.e_dgcol.サーバーコード, f.dg_serverList.CurrentRow.Index).Value.ToString}, {"/" & mark}}
                                         f.bt_autoFtpUse.PerformClick()
                                     Next
                                     ' Deletes the current row, the one whose registration was
                                     ' refused.
                                     f.bt_del.PerformClick()
                                     f.Close()
                                 End Sub)
        Try
            main.ts_connect_manag.PerformClick()

            ' The refusal of the second try is the first message recorded.
            Assert.Equal("サーバーをAUTOFTP用に登録できませんでした。接続用ユーザー名、もしくはパスワードが間違っている可能性があります。", messages(0))
            Dim code As Object = sql("select c_サーバーコード from t_サーバーマスタ where c_ユーザーコード=@p0 and c_サーバー=@p1 and c_サーバー名=@p2", userCode, host, mark)
            Assert.Equal(code.ToString, main.cli_bookmaerk._bmData(0, 0))
            ' The server name appears once in the combo, not once per try.
            Assert.Equal({mark}, main.ts_connect_cbServer.Items.Cast(Of Object).Select(Function(x) x.ToString).Where(Function(x) x = mark))
        Finally
            ' Deletes every server row of this user, even when an assertion fails.
            sql("delete from t_サーバーマスタ where c_ユーザーコード=@p0", userCode)
        End Try
    End Sub

    <Fact>
    Public Sub BuyUses_PricesByCountAndCoupon_RefusesOutOfDateCoupon_LogsUnpaid()
        login(newAccount())
        ' A 100-yen coupon for buying uses, valid from yesterday to tomorrow. Its code is returned
        ' for the log check.
        Dim kupon As Object = sql("insert into t_クーポンマスタ (c_クーポンコード,c_割引金額,c_有効期限開始日,c_有効期限終了日,c_説明,c_回数購入フラグ) " &
                                  "values (@p0,100,now()-interval '1 day',now()+interval '1 day','100円引き',true) returning c_クーポンマスタコード", mark)
        ' This coupon, mark & "old", ended yesterday, so it must be refused.
        sql("insert into t_クーポンマスタ (c_クーポンコード,c_割引金額,c_有効期限開始日,c_有効期限終了日,c_回数購入フラグ) values (@p0,500,now()-interval '9 days',now()-interval '1 day',true)", mark & "old")
        Dim prices As New List(Of String)
        answer(Of f_addUseNum)(Sub(f)
                                   ' The price is read after each change: 100 uses, then the
                                   ' expired coupon, then the valid one.
                                   f.tb_addNum.Value = 100 : prices.Add(f.la_plice.Text)
                                   f.tb_kuponCode.Text = mark & "old" : prices.Add(f.la_plice.Text & f.la_kuponCont.Text)
                                   f.tb_kuponCode.Text = mark : prices.Add(f.la_plice.Text & f.la_kuponCont.Text)
                                   f.bt_buy.PerformClick()
                               End Sub)
        main.ts_autoftp_addNum.PerformClick()

        ' 100 uses at the logged unit price of 10 yen cost 1000 yen, or 1050 with 5 % tax. The
        ' expired coupon changes nothing. The valid one gives (1000 − 100) × 1.05 = 945.
        Assert.Equal({Format(1050, "c") & "円", Format(1050, "c") & "円", Format(945, "c") & "円100円引き"}, prices)
        ' messages(1), the message after the first one recorded, is the completion notice.
        Assert.StartsWith("購入処理が正常に完了しました。", messages(1))
        ' The log row holds 100 uses, 945 yen asked, not yet paid, a unit price of 10 and the
        ' coupon's code.
        Assert.Equal("100,945,f,10," & kupon.ToString, sql("select concat_ws(',', c_変更数, c_案内金額, c_支払い済みフラグ, c_一回単価, c_クーポンマスタコード) from t_回数変更ログ where c_ユーザーコード=@p0", userCode))
    End Sub

    <Fact>
    Public Sub PlanChange_OffersHigherPlan_PricesWithCouponAndCredit_LogsUnpaidAndApplies()
        ' A paid plan below スタンダード: 500 yen a month for 10 uses, so each unused use is worth 50 yen.
        sql("insert into t_権限マスタ values (9912,'i12テスト',0,500,10,1,false) on conflict do nothing")
        ' The plan row inserted above is removed in Finally whatever happens. The on conflict
        ' clause lets a leftover row from an earlier run pass.
        Try
            ' A user of plan 9912, with an expiry two months from today written in the short date
            ' form.
            login(newAccount(9912, DateAdd(DateInterval.Month, 2, Today).ToString("d")))
            Dim kupon As Object = sql("insert into t_クーポンマスタ (c_クーポンコード,c_割合,c_対象範囲,c_有効期限開始日,c_有効期限終了日,c_説明,c_権限変更フラグ) " &
                                      "values (@p0,80,'9912,2',now()-interval '1 day',now()+interval '1 day','2割引き',true) returning c_クーポンマスタコード", mark)
            Dim shown As New List(Of String)
            answer(Of f_authUp)(Sub(f)
                                    ' The plans offered, joined with commas; only スタンダード is
                                    ' expected.
                                    shown.Add(String.Join(",", f.cb_canCangeAuth.Items.Cast(Of Object)))
                                    f.tb_kuponCode.Text = mark
                                    ' After the coupon is typed, this records the chosen plan,
                                    ' whether the combo can still change, and the price.
                                    shown.Add(f.cb_canCangeAuth.Text & "," & f.cb_canCangeAuth.Enabled & "," & f.la_plice.Text)
                                    f.bt_buy.PerformClick()
                                End Sub)
            ' The button is hidden in the designer: the job is reached through its handler.
            main.ts_autoftp_accUp.Visible = True
            main.ts_autoftp_accUp.PerformClick()

            ' 12 months of スタンダード less 20 %, less 3 months x 10 unused uses x 50 yen, plus its initial fee, plus 5 % tax.
            Assert.Equal({"スタンダード", "スタンダード,False," & Format(CInt((12000 * 0.8 - 1500 + 100) * 1.05), "c") & "円(税込)"}, shown)
            Assert.StartsWith("変更処理が正常に完了しました。", messages(1))
            ' 8610 is the price traced above: (9600 − 1500 + 100) × 1.05 = 8200 × 1.05. The log
            ' also holds the old code 9912, the new code 2, not paid, and the coupon.
            Assert.Equal("9912,2,8610,f," & kupon.ToString, sql("select concat_ws(',', c_旧権限コード, c_新権限コード, c_案内金額, c_支払い済みフラグ, c_クーポンマスタコード) from t_権限変更ログ where c_ユーザーコード=@p0", userCode))
            ' The account moves to code 2 at once, with its expiry set to getEndDay(Today).
            Assert.Equal("2," & main.ROOTDATE.getEndDay(Today).ToString("g"), sql("select concat_ws(',', c_権限コード, c_有効期限) from t_ユーザーマスタ where c_ユーザーコード=@p0", userCode))
            Assert.Equal("スタンダード", main.ROOTDATE.mp_auth("c_権限名"))
        Finally
            sql("delete from t_権限マスタ where c_権限コード=9912")
        End Try
    End Sub

    <Fact>
    Public Sub ErrorReport_SendMailsTheReport_DoNotSendMailsNothing()
        ' The maildir of the FTP test user. It lies under SRV_RUN, or under /var/tmp/srv-run when
        ' that variable is unset.
        Dim maildir As String = If(Environment.GetEnvironmentVariable("SRV_RUN"), "/var/tmp/srv-run") & "/home/tuser/Maildir"
        Dim shown As String = Nothing
        ' The two err calls below meet these answers in order: the first report is declined, the
        ' second sent with a note.
        answer(Of f_errDialog)(Sub(f) f.bt_nonSend.PerformClick())
        answer(Of f_errDialog)(Sub(f)
                                   shown = f.la_errTex.Text
                                   f.tb_msg.Text = mark & "-note" : f.bt_send.PerformClick()
                               End Sub)
        ' Calls the same handler the unhandled-exception event uses, but directly.
        cl_rootData.err(New InvalidOperationException(mark & "-kept"))
        cl_rootData.err(New InvalidOperationException(mark & "-sent"))

        ' Collects the mail files that hold the mark. A file that vanishes between listing and
        ' reading counts as empty.
        Dim mails = Function() IO.Directory.GetFiles(maildir, "*", IO.SearchOption.AllDirectories).Select(
                        Function(p) If(IO.File.Exists(p), IO.File.ReadAllText(p), "")).Where(Function(t) t.Contains(mark)).ToList
        ' Waits up to 60 × 500 ms = 30 s for delivery, and stops at the first matching mail.
        For i = 1 To 60
            If mails().Count > 0 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Contains("予期しないエラーが発生しました。", shown)
        ' Exactly one mail arrives, so the declined report sent nothing.
        Dim sent As String = Assert.Single(mails())
        Assert.Contains(mark & "-sent", sent)
        Assert.Contains("System.InvalidOperationException", sent)
        Assert.Contains(mark & "-note", sent)
    End Sub
End Class
