Imports hs_lib

''' <summary>
''' Form for switching the user to a higher-ranked license: it lists the eligible licenses, applies
''' at most one coupon typed by the user, shows the tax-included price, and on purchase writes a
''' change-log row and updates the user's license and expiry.
''' </summary>
Public Class f_authUp
    Public _cli_autoftp As cl_autoftp
    Public _cli_con As cl_con
    Public _ROOTDATA As cl_rootData
    Public _mainFroem As f_main
    Public _indPlice As Integer = 0
    Public _t As Integer
    Public _l As Integer
    ''' <summary>
    ''' Fixed amount taken off the yearly price; setPlice treats both -1 and 0 as "no discount".
    ''' </summary>
    Public _downPlice As Integer = -1
    ''' <summary>
    ''' Fixed price that replaces the discounted price when set; -1 or 0 means unset.
    ''' </summary>
    Public _siteiPlice As Integer = -1
    ''' <summary>
    ''' Percentage of the price to charge, not to take off: 80 turns 10000 into 8000. -1 or 0 means
    ''' unset.
    ''' </summary>
    Public _persentDown As Integer = -1
    ''' <summary>
    ''' Coupon rows as a column-major array: the first index is the column and the second is the
    ''' row.
    ''' </summary>
    Public _kuponTable As String(,)
    ''' <summary>
    ''' Last price shown by setPlice; bt_buy_Click writes this value into the log, so it reflects
    ''' whatever was on screen.
    ''' </summary>
    Private buyPliceTmp As Integer
    ''' <summary>
    ''' Maps each offered license code to its combo box index (as a string), so setKupon can select
    ''' a coupon's target license and reject coupons whose target is not offered.
    ''' </summary>
    Private canSelectAuthCode As New Hashtable
    ''' <summary>
    ''' Code of the applied coupon, or empty when none matched; logged on purchase.
    ''' </summary>
    Private useKuponCode As String = ""
    ''' <summary>
    ''' Network time taken once at load; used for the coupon validity filter, the unused-count
    ''' deduction and the new expiry date.
    ''' </summary>
    Private today_glo As Date

    Private Sub f_authUp_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Must be fetched before the coupon query, which compares validity dates against it.
        today_glo = hs_lib.hs_getGloTime.DoSocketNTPTime

        '----------------------------------------------------
        '有効なクーポンを全件取得
        '----------------------------------------------------
        _kuponTable = hs_sql.sql_dr_return(My.Settings.autoFtpConnetionString, _
                                     "t_クーポンマスタ", _
                                     [Enum].GetNames(GetType(cl_rootData.e_kuponMasCol)), _
                                     "c_削除フラグ='false'" & _
                                     " and c_権限変更フラグ='true'" & _
                                     " and c_有効期限開始日<='" & today_glo & "'" & _
                                     " and c_有効期限終了日>='" & today_glo & "'")

        ' Position comes from _t and _l, which the caller sets before showing the form.
        Top = _t
        Left = _l
        '▼変更可能なライセンス選択肢を生成
        If Not _ROOTDATA.mp_auth(cl_rootData.e_authCol.c_順位.ToString) = "0" Then

            Dim nowAuth As Integer = CInt(_ROOTDATA.mp_auth(cl_rootData.e_authCol.c_順位.ToString))
            Dim ind As Integer
            Dim dt As hs_lib.hs_structure.valAndDispValItem

            For ind = 0 To _cli_autoftp._authTable.GetUpperBound(1)

                ' Row 5 of the license table is the rank and row 6 an enable flag: with current
                ' rank 2, a rank-2 license is skipped and a rank-3 one is offered if enabled.
                If nowAuth >= CInt(_cli_autoftp._authTable(5, ind)) OrElse Not CBool(_cli_autoftp._authTable(6, ind)) Then
                    Continue For
                End If
                dt = New hs_lib.hs_structure.valAndDispValItem(_cli_autoftp._authTable(0, ind), _cli_autoftp._authTable(1, ind))
                cb_canCangeAuth.Items.Add(dt)

                ' Index stored right after Add, so it equals the new item's position.
                canSelectAuthCode(_cli_autoftp._authTable(0, ind)) = (cb_canCangeAuth.Items.Count - 1).ToString

            Next ind

        End If

        la_view.Text = "現在のライセンス：" & _ROOTDATA.mp_auth(cl_rootData.e_authCol.c_権限名.ToString)

        ' With nothing selected yet this shows the placeholder price.
        setPlice()

    End Sub

    ''' <summary>
    ''' 「必要料金」「割引率」「指定額」「無効日時の日割り額」から請求金額を出して表示します。
    ''' 基本的にコンボボックス変更時、クーポンコードの継続して入力が無いが無くなった時、有効クーポンコードが入力されたときの
    ''' 3タイミングでコールされます。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setPlice()

        If Not IsNothing(cb_canCangeAuth.SelectedItem) Then

            Dim canchangeAuth As hs_structure.valAndDispValItem = cb_canCangeAuth.SelectedItem
            Dim authcode As String = canchangeAuth.Id
            Dim indCanCh As Integer

            Dim plice As Integer = 0
            Dim yearPlice As Integer = 0

            For indCanCh = 0 To _cli_autoftp._authTable.GetUpperBound(1)

                If authcode = _cli_autoftp._authTable(0, indCanCh) Then

                    ' Row 3 is a monthly price turned into a yearly one; row 2 is a fee added at
                    ' the end. If no row matches, both stay 0.
                    yearPlice = CInt(_cli_autoftp._authTable(3, indCanCh)) * 12
                    plice = CInt(_cli_autoftp._authTable(2, indCanCh))

                End If

            Next indCanCh

            buyPliceTmp = yearPlice

            '値引き額計算
            If _downPlice <> -1 AndAlso _downPlice <> 0 Then
                ' Order matters: amount off first, then the percentage, then a fixed price
                ' overrides both. Yearly 12000 with 2000 off and 80% gives 8000.
                buyPliceTmp = hs_math.ToHalfAdjust(buyPliceTmp - _downPlice, 0)
            End If

            '割引率計算
            If _persentDown <> -1 AndAlso _persentDown <> 0 Then
                buyPliceTmp = hs_math.ToHalfAdjust(buyPliceTmp * (_persentDown / 100), 0)
            End If

            '指定額計算
            If _siteiPlice <> -1 AndAlso _siteiPlice <> 0 Then
                buyPliceTmp = _siteiPlice
            End If

            ' Clamped so a large discount cannot produce a negative price.
            If buyPliceTmp < 0 Then buyPliceTmp = 0

            '日割り額(1回分)
            Dim dailyMonPlice As Integer = 0
            ' Per-use value of the current license: monthly fee divided by its maximum count, e.g.
            ' 3000 / 30 = 100. Skipped when the fee is 0.
            If CInt(_ROOTDATA.mp_auth(cl_rootData.e_authCol.c_月額費用.ToString)) <> 0 Then
                dailyMonPlice = hs_math.ToHalfAdjust(CInt(_ROOTDATA.mp_auth(cl_rootData.e_authCol.c_月額費用.ToString)) / CInt(_ROOTDATA.mp_auth(cl_rootData.e_authCol.c_最大回数.ToString)), 0)
            End If

            '無効日で日割り額減少計算
            buyPliceTmp = buyPliceTmp - (_ROOTDATA.getTotallUseNum(today_glo) * dailyMonPlice)
            ' getTotallUseNum times the per-use value is deducted, e.g. 5 × 100 = 500, then
            ' clamped again.
            If buyPliceTmp < 0 Then buyPliceTmp = 0

            ' The fee is added after both clamps, so it is charged even when the rest reaches 0.
            buyPliceTmp = buyPliceTmp + plice '手数料加算

            '消費税(5%課税)
            buyPliceTmp = hs_math.ToHalfAdjust(buyPliceTmp * 1.05, 0)

            ' 5% tax was applied just above, e.g. 8000 becomes 8400; "c" formats with the current
            ' culture's currency.
            la_plice.Text = Format(buyPliceTmp, "c") + "円(税込)"

        Else

            la_plice.Text = "------円"

        End If

    End Sub

    Public Sub setKupon()

        Dim ind As Integer = 0

        ' Matching is skipped entirely when the first cell holds "can".
        If _kuponTable(0, 0) <> "can" Then

            Dim kuponArgs As String()

            For ind = 0 To _kuponTable.GetUpperBound(1)

                ' Column 1 is the code the user types; only an exact match applies.
                If tb_kuponCode.Text = _kuponTable(1, ind) Then

                    ' An empty column 5 means the coupon fits any license; the textbox is locked
                    ' so the coupon cannot change afterwards.
                    If _kuponTable(5, ind) = "" Then

                        tb_kuponCode.Enabled = False
                        la_kuponCont.Text = _kuponTable(11, ind)
                        useKuponCode = _kuponTable(0, ind)
                        ' Empty cells keep the earlier value; non-empty ones are converted from
                        ' string implicitly.
                        If _kuponTable(2, ind) <> "" Then _downPlice = _kuponTable(2, ind)
                        If _kuponTable(3, ind) <> "" Then _siteiPlice = _kuponTable(3, ind)
                        If _kuponTable(4, ind) <> "" Then _persentDown = _kuponTable(4, ind)

                        Exit For

                    Else

                        ' Column 5 is "current license code,target license code"; the coupon
                        ' applies only when the user's license equals the first and the target is
                        ' offered.
                        kuponArgs = Split(_kuponTable(5, ind), ",")

                        If Not kuponArgs(0) = _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_権限コード.ToString) OrElse _
                            Not canSelectAuthCode.ContainsKey(kuponArgs(1)) Then
                            Continue For
                        End If

                        tb_kuponCode.Enabled = False
                        ' Setting SelectedIndex raises SelectedIndexChanged, which also calls
                        ' setPlice; the combo box is then locked to the target.
                        cb_canCangeAuth.SelectedIndex = canSelectAuthCode(kuponArgs(1))
                        cb_canCangeAuth.Enabled = False
                        ' Unlike the first branch there is no Exit For, so a later matching row
                        ' overwrites these values.
                        useKuponCode = _kuponTable(0, ind)
                        la_kuponCont.Text = _kuponTable(11, ind)
                        If _kuponTable(2, ind) <> "" Then _downPlice = _kuponTable(2, ind)
                        If _kuponTable(3, ind) <> "" Then _siteiPlice = _kuponTable(3, ind)
                        If _kuponTable(4, ind) <> "" Then _persentDown = _kuponTable(4, ind)

                    End If

                End If

            Next ind

        End If

        ' Always recomputed, even when nothing matched.
        setPlice()

    End Sub


    ''' <summary>
    ''' Runs on each keystroke; partial codes match nothing, and a match disables further typing.
    ''' </summary>
    Private Sub tb_kuponCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_kuponCode.TextChanged

        setKupon()

    End Sub

    Private Sub cb_canCangeAuth_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_canCangeAuth.SelectedIndexChanged

        setPlice()

    End Sub

    Private Sub bt_buy_Click(sender As System.Object, e As System.EventArgs) Handles bt_buy.Click

        Select Case MsgBox("ライセンス処理を行います。よろしいですか？", MsgBoxStyle.OkCancel)

            Case MsgBoxResult.Cancel

                Exit Sub

        End Select

        Try

            Dim hssqlvar As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)

            Dim selectedAuth As hs_structure.valAndDispValItem = cb_canCangeAuth.SelectedItem
            Dim selectedAuthCode As String = selectedAuth.Id

            ' Row 0 holds column names and row 1 SQL literals already wrapped in quotes, for eight
            ' log columns.
            Dim addProcCols(1, 7) As String

            addProcCols(0, 0) = cl_rootData.e_authCheangLog.c_クーポンマスタコード.ToString
            addProcCols(1, 0) = "'" + useKuponCode + "'"
            addProcCols(0, 1) = cl_rootData.e_authCheangLog.c_ユーザーコード.ToString
            addProcCols(1, 1) = "'" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString) & "'"
            addProcCols(0, 2) = cl_rootData.e_authCheangLog.c_案内メール送信フラグ.ToString
            addProcCols(1, 2) = "'false'"
            addProcCols(0, 3) = cl_rootData.e_authCheangLog.c_案内金額.ToString
            addProcCols(1, 3) = "'" & buyPliceTmp & "'"
            addProcCols(0, 4) = cl_rootData.e_authCheangLog.c_旧権限コード.ToString
            addProcCols(1, 4) = "'" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_権限コード.ToString) & "'"
            addProcCols(0, 5) = cl_rootData.e_authCheangLog.c_支払い済みフラグ.ToString
            addProcCols(1, 5) = "'" + "false" + "'"
            addProcCols(0, 6) = cl_rootData.e_authCheangLog.c_新権限コード.ToString
            addProcCols(1, 6) = "'" + selectedAuthCode + "'"
            addProcCols(0, 7) = cl_rootData.e_authCheangLog.c_変更日時.ToString
            addProcCols(1, 7) = "'" + Now.ToString("g") + "'"

            hssqlvar.addNewRow("t_権限変更ログ", _
                               "c_権限変更ログコード", _
                               addProcCols, 1)

            Dim updateArry(1, 1) As String

            updateArry(0, 0) = cl_rootData.e_userMasCol.c_有効期限.ToString
            ' The new expiry comes from getEndDay on the network time.
            updateArry(1, 0) = _ROOTDATA.getEndDay(today_glo).ToString("g")
            updateArry(0, 1) = cl_rootData.e_userMasCol.c_権限コード.ToString
            updateArry(1, 1) = selectedAuthCode

            hssqlvar.upDateRow("t_ユーザーマスタ", _
                               "c_ユーザーコード", _
                               _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString), updateArry)

            ' The in-memory user data is updated to match the database and the license table is
            ' rebuilt, so the rest of the program sees the new license.
            _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_有効期限.ToString) = _ROOTDATA.getEndDay(Today).ToString("g")
            _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_権限コード.ToString) = selectedAuthCode
            _ROOTDATA.setAuthTable()

            hssqlvar.Dispose()

            MsgBox("変更処理が正常に完了しました。" + vbCrLf + vbCrLf + _
                   "いつもautoFTPをご利用いただきありがとうございます。" + vbCrLf + _
                   "支払方法等につきましては、後ほど送信いたします案内メールをご覧ください。")

            Close()

        Catch ex As Exception

            ' Any exception from either database write ends here with a generic message and the
            ' form stays open.
            MsgBox("購入処理に失敗しました。" + vbCrLf + _
                   "再度操作を繰り返し、正常に完了しない場合はお問い合わせ下さい。")

        End Try

    End Sub

    Private Sub la_pliceTable_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles la_pliceTable.LinkClicked

        ' Marks the link visited, then opens the price page in the default browser.
        la_pliceTable.LinkVisited = True
        System.Diagnostics.Process.Start("http://www.rendarix-design.example/theme53.html")

    End Sub
End Class
