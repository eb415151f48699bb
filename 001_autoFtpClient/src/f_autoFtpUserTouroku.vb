' Shows a form that either registers a new user or edits the logged-in user's record, with _isNew
' choosing the mode. Load reads _isNew, ROOTDATA and the _t/_l position, so these are set before
' the form is shown. Load places the form and, in edit mode, fills the text boxes from
' ROOTDATA.mp_userData. The register button runs isOk first. It then either inserts a t_ユーザーマスタ
' row plus a linked t_個別回数 row, or updates the existing user row and copies the new values back
' into mp_userData. Each successful path closes the form, while a failed check leaves it open with
' a message.
Imports hs_lib

Imports System.Text.RegularExpressions

Public Class f_autoFtpUserTouroku
    ''' <summary>
    ''' Defaults to True, so the form opens in registration mode unless the caller sets it to False
    ''' for editing.
    ''' </summary>
    Public _isNew As Boolean = True
    ''' <summary>
    ''' Supplies the password encryptor and the in-memory user record that edit mode reads and
    ''' writes.
    ''' </summary>
    Public ROOTDATA As cl_rootData
    ''' <summary>
    ''' Only used in registration mode, where isOk calls it for the duplicate mail address check.
    ''' </summary>
    Public cli_autoFtp As cl_autoftp
    ''' <summary>
    ''' Top coordinate copied onto the form in Load; _l below is the matching left coordinate.
    ''' </summary>
    Public _t As Integer
    Public _l As Integer


    ''' <summary>
    ''' Opens the terms text so the user can read it before ticking cb_doui, which isOk requires for
    ''' new registrations.
    ''' </summary>
    Private Sub bt_kiyaku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_kiyaku.Click
        ' The terms file is read from the program's folder and decoded as Shift_JIS.
        Dim wind As New hs_window_report(hs_string.textIn(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AUTOFTPTerms.txt"), "shift_jis"), 50, 50, 600, 700)
        ' Modal, so the registration form waits until the terms window is closed.
        wind.showDialog()

    End Sub


    Private Sub bt_touroku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_touroku.Click
        ' isOk shows its own message box on failure, so nothing more is reported here.
        If isOk = False Then
            Exit Sub
        End If

        If _isNew = True Then
            ' Row 0 holds column names and row 1 holds SQL literal values, already quoted. The
            ' slots are not in column order (for example, the second address line is at 21), but
            ' all 24 slots from 0 to 23 are filled.
            Dim t_user(1, 23) As String

            t_user(0, 0) = "c_パスワード"
            ' The password text is escaped first, then encrypted, then wrapped in quotes.
            t_user(1, 0) = "'" & ROOTDATA.mc_auth_loginPass.encryptCode(hs_lib.hs_sql.getSqlString(tb_pass.Text)) & "'"

            t_user(0, 1) = "c_氏"
            t_user(1, 1) = "'" & hs_lib.hs_sql.getSqlString(tb_si.Text) & "'"

            t_user(0, 2) = "c_名"
            t_user(1, 2) = "'" & hs_lib.hs_sql.getSqlString(tb_mei.Text) & "'"

            t_user(0, 3) = "c_氏ふりがな"
            t_user(1, 3) = "'" & hs_lib.hs_sql.getSqlString(tb_si_hurigana.Text) & "'"

            t_user(0, 4) = "c_名ふりがな"
            t_user(1, 4) = "'" & hs_lib.hs_sql.getSqlString(tb_mei_hurigana.Text) & "'"

            t_user(0, 5) = "c_組織名"
            t_user(1, 5) = "'" & hs_lib.hs_sql.getSqlString(tb_houjinmei.Text) & "'"

            t_user(0, 6) = "c_郵便番号"
            t_user(1, 6) = "'" & hs_lib.hs_sql.getSqlString(tb_zipCode.Text) & "'"


            t_user(0, 7) = "c_住所"
            t_user(1, 7) = "'" & hs_lib.hs_sql.getSqlString(tb_jyusyo1.Text) & "'"

            t_user(0, 21) = "c_住所2"
            t_user(1, 21) = "'" & hs_lib.hs_sql.getSqlString(tb_jyusyo2.Text) & "'"

            t_user(0, 8) = "c_電話番号"
            t_user(1, 8) = "'" & hs_lib.hs_sql.getSqlString(tb_tel.Text) & "'"

            t_user(0, 9) = "c_連絡用電話番号"
            t_user(1, 9) = "'" & hs_lib.hs_sql.getSqlString(tb_renrakusakiTel.Text) & "'"

            t_user(0, 10) = "c_ファクシミリ"
            t_user(1, 10) = "'" & hs_lib.hs_sql.getSqlString(tb_fax.Text) & "'"

            t_user(0, 11) = "c_メールアドレス"
            t_user(1, 11) = "'" & hs_lib.hs_sql.getSqlString(tb_mail.Text) & "'"

            t_user(0, 12) = "c_備考"
            t_user(1, 12) = "''"

            t_user(0, 13) = "c_登録日"
            ' Now.ToString uses the current culture's date format, so the stored text depends on
            ' the machine's settings.
            t_user(1, 13) = "'" & Now.ToString & "'"

            t_user(0, 14) = "c_有効期限"
            t_user(1, 14) = "''"

            t_user(0, 15) = "c_有効フラグ"
            t_user(1, 15) = "'true'"

            t_user(0, 16) = "c_解約待ちフラグ"
            t_user(1, 16) = "'false'"

            t_user(0, 17) = "c_解約フラグ"
            t_user(1, 17) = "'false'"

            t_user(0, 18) = "c_仮有効フラグ"
            t_user(1, 18) = "'true'"

            ' Exactly one of the two flags is stored as true, chosen by which radio button is
            ' checked.
            If rb_kojin.Checked = True Then
                t_user(0, 19) = "c_個人フラグ"
                t_user(1, 19) = "'true'"

                t_user(0, 20) = "c_法人フラグ"
                t_user(1, 20) = "'false'"
            Else
                t_user(0, 19) = "c_個人フラグ"
                t_user(1, 19) = "'false'"

                t_user(0, 20) = "c_法人フラグ"
                t_user(1, 20) = "'true'"

            End If

            t_user(0, 23) = "c_権限コード"
            t_user(1, 23) = "'" & "1" & "'"

            t_user(0, 22) = "c_認証メール送信済みフラグ"
            t_user(1, 22) = "'false'"

            ' The first element of addNewRow's result is taken as the user code of the inserted
            ' row. That code is what links the next insert to this user.
            Dim newUserCode As Integer = hs_lib.hs_sql.addNewRow(My.Settings.autoFtpConnetionString, "t_ユーザーマスタ", "c_ユーザーコード", t_user, 1)(0)


            ' Creates the user's t_個別回数 row, keyed by the new user code, with c_回数 starting at 10.
            Dim t_kobetsu(1, 1) As String

            t_kobetsu(0, 0) = "c_ユーザーコード"
            t_kobetsu(1, 0) = "'" & newUserCode & "'"

            t_kobetsu(0, 1) = "c_回数"
            t_kobetsu(1, 1) = "'" & "10" & "'"

            Call hs_lib.hs_sql.addNewRow(My.Settings.autoFtpConnetionString, "t_個別回数", "c_個別回数コード", t_kobetsu, 1)

            MsgBox("登録が正常に完了しました。" + vbCrLf + "autoFTPへようこそ。" + vbCrLf + vbCrLf + _
                   "ご使用前にメールアドレスの認証が必要です。" + vbCrLf + _
                   "録頂いたメールアドレスに、メールアドレス認証の案内を送信致しましたので" + vbCrLf + _
                   "案内に記載されている手順に従って認証して下さい。" + vbCrLf + vbCrLf + _
                   "5分以上経過してメールが届かない場合は、お問い合わせ下さい。")

            Me.Close()

        Else
            ' Unlike the insert branch, these values are raw text without surrounding quotes. Slot
            ' 0 holds the encrypted password, and slots 1 to 14 hold the editable profile columns.
            Dim t_user(1, 14) As String

            t_user(0, 0) = "c_パスワード"
            t_user(1, 0) = ROOTDATA.mc_auth_loginPass.encryptCode(hs_lib.hs_sql.getSqlString(tb_pass.Text))

            t_user(0, 1) = "c_氏"
            t_user(1, 1) = tb_si.Text

            t_user(0, 2) = "c_名"
            t_user(1, 2) = tb_mei.Text

            t_user(0, 3) = "c_氏ふりがな"
            t_user(1, 3) = tb_si_hurigana.Text

            t_user(0, 4) = "c_名ふりがな"
            t_user(1, 4) = tb_mei_hurigana.Text

            t_user(0, 5) = "c_組織名"
            t_user(1, 5) = tb_houjinmei.Text

            t_user(0, 6) = "c_郵便番号"
            t_user(1, 6) = tb_zipCode.Text

            t_user(0, 7) = "c_住所"
            t_user(1, 7) = tb_jyusyo1.Text

            t_user(0, 14) = "c_住所2"
            t_user(1, 14) = tb_jyusyo2.Text

            t_user(0, 8) = "c_電話番号"
            t_user(1, 8) = tb_tel.Text

            t_user(0, 9) = "c_連絡用電話番号"
            t_user(1, 9) = tb_renrakusakiTel.Text

            t_user(0, 10) = "c_ファクシミリ"
            t_user(1, 10) = tb_fax.Text

            t_user(0, 11) = "c_メールアドレス"
            t_user(1, 11) = tb_mail.Text

            If rb_kojin.Checked = True Then
                t_user(0, 12) = "c_個人フラグ"
                t_user(1, 12) = "true"

                t_user(0, 13) = "c_法人フラグ"
                t_user(1, 13) = "false"
            Else
                t_user(0, 12) = "c_個人フラグ"
                t_user(1, 12) = "false"

                t_user(0, 13) = "c_法人フラグ"
                t_user(1, 13) = "true"

            End If

            ' The row to update is found by the user code already held in mp_userData, so this
            ' branch relies on a logged-in user's data being present.
            Call hs_lib.hs_sql.upDateRow(My.Settings.autoFtpConnetionString, "t_ユーザーマスタ", "c_ユーザーコード", _
                                         CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString)), t_user)
            ' The logged-in user's data held in memory takes the new values, so the form shows them next time.
            For i = 1 To 14
                ROOTDATA.mp_userData(t_user(0, i)) = t_user(1, i)
            Next
            ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_パスワード.ToString) = tb_pass.Text

            MsgBox("更新が完了しました")

            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' In edit mode the agreement checkbox and terms button are hidden, since isOk only checks the
    ''' agreement for new registrations.
    ''' </summary>
    Private Sub f_autoFtpUserTouroku_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = _t
        Me.Left = _l

        If _isNew = False Then
            Me.Label1.Text = "ユーザー情報変更"

            cb_doui.Visible = False
            bt_kiyaku.Visible = False

            Me.Text = "契約情報"
            bt_touroku.Text = "変更"

            tb_si.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_氏.ToString))
            tb_mei.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_名.ToString))
            tb_si_hurigana.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_氏ふりがな.ToString))
            tb_mei_hurigana.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_名ふりがな.ToString))
            tb_houjinmei.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_組織名.ToString))

            tb_zipCode.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_郵便番号.ToString))
            tb_jyusyo1.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_住所.ToString))
            tb_jyusyo2.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_住所2.ToString))

            tb_tel.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_電話番号.ToString))
            tb_renrakusakiTel.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_連絡用電話番号.ToString))
            tb_fax.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ファクシミリ.ToString))

            tb_mail.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_メールアドレス.ToString))

            tb_pass.Text = CStr(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_パスワード.ToString))

            ' Only switches to rb_houjin when the stored flag is true; otherwise the radio buttons
            ' keep their designer state.
            If CBool(ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_法人フラグ.ToString)) = True Then
                rb_houjin.Checked = True
            End If
        End If


    End Sub


    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, showing one message and
    ''' returning False. The order is: required fields, mail format, password characters, password
    ''' length, then (new users only) duplicate mail and agreement.
    ''' </summary>
    Public Function isOk() As Boolean
        Dim isLossMojiari As Boolean = False
        ' The surname and given name, both furigana fields, the mail address and the password are
        ' required in both modes.
        If tb_si.Text = "" OrElse tb_mei.Text = "" Then
            isLossMojiari = True
        ElseIf tb_si_hurigana.Text = "" OrElse tb_mei_hurigana.Text = "" Then
            isLossMojiari = True
        ElseIf tb_mail.Text = "" OrElse tb_pass.Text = "" Then
            isLossMojiari = True
        End If


        ' The organisation name is only required when rb_houjin is chosen.
        If rb_houjin.Checked = True AndAlso tb_houjinmei.Text = "" Then
            isLossMojiari = True
        End If

        If isLossMojiari = True Then
            MsgBox("必須項目が入力されていません")
            Return False
        End If


        If hs_lib.hs_check.e_mail_check(tb_mail.Text) = False Then
            MsgBox("メールアドレスが正しくありません")
            Return False
        End If

        ' The pattern allows only ASCII letters and digits, with at least one character, so an
        ' empty password or one with symbols or full-width characters fails here.
        Dim RegexPW As New Regex("^[a-zA-Z0-9]+$")
        If RegexPW.IsMatch(tb_pass.Text) = False Then
            MsgBox("パスワードが正しくありません")
            Return False
        End If

        ' The LenB result must be between 4 and 8 inclusive, so a result of 3 or 9 is rejected.
        If hs_lib.hs_string.LenB(tb_pass.Text) < 4 OrElse hs_lib.hs_string.LenB(tb_pass.Text) > 8 Then
            MsgBox("パスワードの文字数が正しくありません")
            Return False
        End If

        If _isNew = True Then
            '既存チェック
            If cli_autoFtp.m_authMailAdrr(tb_mail.Text) = False Then
                MsgBox("このメールアドレスは既に登録されています")
                Return False
            End If

            If cb_doui.Checked = False Then
                MsgBox("利用規約に同意されない方は登録できません。")
                Return False
            End If

        End If

        Return True

    End Function

End Class
