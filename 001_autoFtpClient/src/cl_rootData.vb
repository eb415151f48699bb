''' <summary>
''' Holds the signed-in user's data, permission row, server list and settings for the main form, and
''' uses the column enums as keys and indexes into them. m_setUserData must run first, because
''' setAuthTable and m_setServerMas read the user and permission codes from mp_userData.
''' getTotallUseNum then needs both mp_userData and mp_auth. m_setServerMas builds mp_serverMas, a
''' column-by-row table, from the database when logged in and from a local text file, and
''' getServerDate and getServerMasIndex search it by server code. The shared err routine shows an
''' error dialog and can mail the error details.
''' </summary>
Public Class cl_rootData
    ''' <summary>
    ''' Positions in the comma-separated AppSetting string and in cl_setting.iniSettingVal, whose
    ''' length is this member count. A new member needs a default in cl_setting.readIniSetting,
    ''' which getSetting uses to pad shorter saved strings.
    ''' </summary>
    Public Enum e_settingArrayCol
        広告表示
        カレンダー時の縦幅
        カレンダー時の横幅
        カレンダー時のパネル幅
        FTP時の縦幅
        FTP時の横幅
        FTP時のパネル幅
        最終ディレクトリの記録
    End Enum
    Public Enum e_authCheangLog
        c_権限変更ログコード
        c_旧権限コード
        c_新権限コード
        c_ユーザーコード
        c_変更日時
        c_案内メール送信フラグ
        c_案内金額
        c_支払い済みフラグ
        c_クーポンマスタコード
    End Enum
    ''' <summary>
    ''' Names key mp_auth, and setAuthTable reads the permission table by column numbers 0 to 6,
    ''' which follow this order.
    ''' </summary>
    Public Enum e_authCol
        c_権限コード
        c_権限名
        c_初期費用
        c_月額費用
        c_最大回数
        c_順位
        c_アップデート対象
    End Enum
    Public Enum e_dirSetMasCol
        c_ディレクトリセットコード
        c_サーバーコード
        c_ディレクトリ
    End Enum
    Public Enum e_fileMasCol
        c_ファイルコード
        c_スケジュールコード
        c_ファイル名
        c_更新日時
        c_アップデートパス
        c_復号名
        c_復号フラグ
        c_完了フラグ
        c_削除フラグ
    End Enum
    Public Enum e_kaisuLog
        c_回数変更ログコード
        c_ユーザーコード
        c_変更数
        c_変更日時
        c_案内メール送信済みフラグ
        c_案内金額
        c_支払い済みフラグ
        c_一回単価
        c_クーポンマスタコード
    End Enum

    Public Enum e_kinsiKikanCol
        c_スケジュール禁止期間コード
        c_開始日
        c_終了日
        c_理由
    End Enum
    Public Enum e_kuponMasCol
        c_クーポンマスタコード
        c_クーポンコード
        c_割引金額
        c_金額指定
        c_割合
        c_対象範囲
        c_作成者
        c_作成日時
        c_削除フラグ
        c_有効期限開始日
        c_有効期限終了日
        c_説明
        c_回数購入フラグ
        c_権限変更フラグ
    End Enum
    Public Enum e_proMasCol
        c_処理コード
        c_スケジュールコード
        c_処理内容
        c_完了フラグ
        c_削除フラグ
    End Enum
    Public Enum e_schMasCol
        c_スケジュールコード
        c_ユーザーコード
        c_サーバーコード
        c_スケジュール名
        c_実行日時
        c_有効フラグ
        c_事前通知フラグ
        c_完了通知フラグ
        c_削除フラグ
    End Enum
    ''' <summary>
    ''' GetNames of this enum is passed as the column list for t_サーバーマスタ, so each name must be a
    ''' column there.
    ''' </summary>
    Public Enum e_servserMasCol
        ''' <summary>
        ''' Each value is the first index into mp_serverMas, and value 0 is the column compared with
        ''' the requested server code. Lines in the local server file must therefore list their
        ''' fields in this order.
        ''' </summary>
        c_サーバーコード
        c_サーバー名
        c_ユーザーコード
        c_ログインid
        c_パスワード
        c_サーバー
        c_ポート
        c_anonymousフラグ
        c_pasvフラグ
        c_削除フラグ
        c_リモート初期位置
        c_ローカル初期位置
    End Enum
    ''' <summary>
    ''' Names key mp_userData, and each value is the row of userData that m_setUserData reads.
    ''' </summary>
    Public Enum e_userMasCol
        c_ユーザーコード
        c_権限コード
        c_パスワード
        c_氏
        c_名
        c_氏ふりがな
        c_名ふりがな
        c_組織名
        c_郵便番号
        c_住所
        c_住所2
        c_電話番号
        c_連絡用電話番号
        c_ファクシミリ
        c_メールアドレス
        c_備考
        c_登録日
        c_有効期限
        c_有効フラグ
        c_解約待ちフラグ
        c_解約フラグ
        c_仮有効フラグ
        c_個人フラグ
        c_法人フラグ
        c_認証メール送信済みフラグ
        c_認証文字列
    End Enum
    ''' <summary>
    ''' Field positions within one line of My.Settings.windowSetting.
    ''' </summary>
    Public Enum e_windowSet_col
        表示フラグ
        top
        left
        上部コンテナフラグ
    End Enum
    ''' <summary>
    ''' Line order of windowSetting, by which getWindowSetting picks the main window and each toolbar.
    ''' </summary>
    Public Enum e_windowSet_row
        メイン
        接続
        AUTOFTP
        ブックマーク
        操作
        転送モード
    End Enum
    ''' <summary>
    ''' Kind of a row in the server list: a database server or a server from the local file.
    ''' </summary>
    Public Enum e_type
        s_server
        s_local
    End Enum

    Private _mainFroem As f_main

    Public mc_auth_loginPass As New hs_lib.hs_SecretCode("LOGIN_PASS_KEY_PLACEHOLDER", True, 16)
    Public mp_userData As New Collections.Hashtable
    ''' <summary>
    ''' Indexed (column, row). It stays Nothing when neither the database nor the local file
    ''' supplies rows.
    ''' </summary>
    Public mp_serverMas(,) As String
    Public mp_serverMasHt As New Collections.Hashtable
    Public mp_auth As New Collections.Hashtable
    Public mc_auth_ftpLoginId As New hs_lib.hs_SecretCode("FTP_LOGIN_ID_KEY_PLACEHOLDER", True, 16)
    Public mc_auth_ftpPass As New hs_lib.hs_SecretCode("FTP_PASS_KEY_PLACEHOLDER", True, 16)
    ''' <summary>
    ''' Setting values in e_settingArrayCol order, filled by cl_setting.getSetting and joined back
    ''' into AppSetting by setSetting.
    ''' </summary>
    Public mp_settingArray() As String
    Public _isOneScheMode As Boolean = False
    Public _isOneScheModeCode As Integer = -1
    Public _isRemDirSelectMode As Boolean = False
    Public _dropData As Windows.Forms.DragEventArgs
    Public _dropCellDate As Date = Nothing
    Public Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub
    ''' <summary>
    ''' For each enum member, row 0 of the enum table gives the key and row 1, as an integer, gives
    ''' the row of userData to read. Only column 0 of userData is used.
    ''' </summary>
    Sub m_setUserData(userData(,) As String)
        mp_userData.Clear()
        Dim pt_enum As String(,) = hs_lib.hs_enum.getEnumTable(GetType(e_userMasCol))

        For i = 0 To pt_enum.GetUpperBound(1)
            mp_userData(pt_enum(0, i)) = userData(CInt(pt_enum(1, i)), 0)
        Next
    End Sub

    Sub m_setServerMas()
        ' Reset first, so a user who is not logged in, or whose query is rejected, gets only the
        ' local-file rows.
        mp_serverMas = Nothing
        If _mainFroem.cli_autoftp._isLogin = True Then
            ' The filter needs the user code, so mp_userData must already be filled, and rows
            ' flagged deleted are left out.
            Dim pt_ret = hs_lib.hs_sql.sql_dr_return_with_ht(My.Settings.autoFtpConnetionString, "t_サーバーマスタ", [Enum].GetNames(GetType(e_servserMasCol)), 0, mp_serverMasHt, "c_削除フラグ='false' and c_ユーザーコード=" & mp_userData(e_userMasCol.c_ユーザーコード.ToString).ToString)
            ' When the first cell is "can", the result is discarded.
            If pt_ret(0, 0) <> "can" Then
                For i = 0 To pt_ret.GetUpperBound(1)
                    ' The login id and password are decrypted in place, so the table holds the plain
                    ' values from here on.
                    pt_ret(e_servserMasCol.c_ログインid, i) = mc_auth_ftpLoginId.dncryptCode(pt_ret(e_servserMasCol.c_ログインid, i))
                    pt_ret(e_servserMasCol.c_パスワード, i) = mc_auth_ftpPass.dncryptCode(pt_ret(e_servserMasCol.c_パスワード, i))
                Next
                mp_serverMas = pt_ret
            End If
        End If

        ' The file is read as Shift_JIS. Each line is split on the literal string "[@,]",
        ' converted by cnvD1ToD2Array and joined onto mp_serverMas.
        Dim pt_localServerData As String = hs_lib.hs_string.textIn("c:\autoFTPClientSettings\localServerData", "shift_jis")
        If pt_localServerData <> "" Then
            Dim pt_localServerDataSplit() As String = Split(pt_localServerData, vbCrLf)
            Dim pt_row As New List(Of String(,))
            For Each serverData In pt_localServerDataSplit
                ' Cleared on each pass, so only the current table and the new line are joined.
                pt_row.Clear()
                If IsNothing(mp_serverMas) = True Then
                    mp_serverMas = hs_lib.hs_var.cnvD1ToD2Array(Split(serverData, "[@,]"))
                Else
                    pt_row.Add(mp_serverMas)
                    pt_row.Add(hs_lib.hs_var.cnvD1ToD2Array(Split(serverData, "[@,]")))
                    mp_serverMas = hs_lib.hs_var.joinD2arrayToD2arrayRow(pt_row)
                End If
            Next
        End If
    End Sub
    Function getServerDate(serCode As String) As Collections.Hashtable
        Dim pt_isFind As Boolean = False
        Dim rowNum As Integer
        ' A linear search on column 0. The flag is needed because a loop that finds nothing leaves
        ' rowNum one past the last row.
        For rowNum = 0 To mp_serverMas.GetUpperBound(1)
            If serCode = mp_serverMas(0, rowNum) Then
                pt_isFind = True
                Exit For
            End If
        Next
        If pt_isFind = False Then Return Nothing

        ' Copies all twelve e_servserMasCol columns of the matching row into a Hashtable keyed by
        ' the enum names. Login id and password are already plain text for database rows.
        Dim pt_retHt As New Collections.Hashtable
        pt_retHt(e_servserMasCol.c_anonymousフラグ.ToString) = mp_serverMas(e_servserMasCol.c_anonymousフラグ, rowNum)
        pt_retHt(e_servserMasCol.c_pasvフラグ.ToString) = mp_serverMas(e_servserMasCol.c_pasvフラグ, rowNum)
        pt_retHt(e_servserMasCol.c_サーバー.ToString) = mp_serverMas(e_servserMasCol.c_サーバー, rowNum)
        pt_retHt(e_servserMasCol.c_サーバーコード.ToString) = mp_serverMas(e_servserMasCol.c_サーバーコード, rowNum)
        pt_retHt(e_servserMasCol.c_サーバー名.ToString) = mp_serverMas(e_servserMasCol.c_サーバー名, rowNum)
        pt_retHt(e_servserMasCol.c_パスワード.ToString) = mp_serverMas(e_servserMasCol.c_パスワード, rowNum)
        pt_retHt(e_servserMasCol.c_ポート.ToString) = mp_serverMas(e_servserMasCol.c_ポート, rowNum)
        pt_retHt(e_servserMasCol.c_ユーザーコード.ToString) = mp_serverMas(e_servserMasCol.c_ユーザーコード, rowNum)
        pt_retHt(e_servserMasCol.c_リモート初期位置.ToString) = mp_serverMas(e_servserMasCol.c_リモート初期位置, rowNum)
        pt_retHt(e_servserMasCol.c_ローカル初期位置.ToString) = mp_serverMas(e_servserMasCol.c_ローカル初期位置, rowNum)
        pt_retHt(e_servserMasCol.c_ログインid.ToString) = mp_serverMas(e_servserMasCol.c_ログインid, rowNum)
        pt_retHt(e_servserMasCol.c_削除フラグ.ToString) = mp_serverMas(e_servserMasCol.c_削除フラグ, rowNum)

        Return pt_retHt
    End Function

    ''' <summary>
    ''' Returns the first row whose column 0 equals serCode, or -1 when there is none. For example,
    ''' a match in the third row gives 2.
    ''' </summary>
    Function getServerMasIndex(serCode As String) As Integer
        Dim i As Integer = -1
        Dim ret_row As Integer = -1
        For i = 0 To mp_serverMas.GetUpperBound(1)
            If serCode = mp_serverMas(0, i) Then
                ret_row = i
                Exit For
            End If
        Next

        Return ret_row
    End Function

    ''' <summary>
    ''' Uses the first row of the permission table whose column 0 equals the user's permission code
    ''' from mp_userData.
    ''' </summary>
    Sub setAuthTable()
        mp_auth.Clear()
        Dim pt_authTablea As String(,) = _mainFroem.cli_autoftp._authTable
        Dim i As Integer
        For i = 0 To pt_authTablea.GetUpperBound(1)
            If pt_authTablea(0, i) = mp_userData(e_userMasCol.c_権限コード.ToString) Then
                Exit For
            End If
        Next

        ' The column numbers equal the e_authCol values of the keys they fill.
        mp_auth(e_authCol.c_月額費用.ToString) = pt_authTablea(3, i)
        mp_auth(e_authCol.c_権限コード.ToString) = pt_authTablea(0, i)
        mp_auth(e_authCol.c_権限名.ToString) = pt_authTablea(1, i)
        mp_auth(e_authCol.c_最大回数.ToString) = pt_authTablea(4, i)
        mp_auth(e_authCol.c_初期費用.ToString) = pt_authTablea(2, i)
        mp_auth(e_authCol.c_アップデート対象.ToString) = pt_authTablea(6, i)
        mp_auth(e_authCol.c_順位.ToString) = pt_authTablea(5, i)

    End Sub

    ''' <summary>
    ''' Takes the second date that getFdateLdate returns for stertDay and moves it one year later.
    ''' </summary>
    Function getEndDay(stertDay As Date) As Date
        Dim pt_fdateLdate As Date() = hs_lib.hs_day.getFdateLdate(stertDay)
        Dim pt_ret As Date = DateAdd(DateInterval.Year, 1, pt_fdateLdate(1))
        Return pt_ret
    End Function

    ''' <summary>
    ''' Returns 0 when no expiry is set. Otherwise it multiplies 最大回数 by the month boundaries from
    ''' today to the expiry plus one, subtracts 最大回数 minus getStandardNum(today), and caps the
    ''' result at 12 times 最大回数. Example: with 最大回数 10, an expiry three months on and getStandardNum
    ''' 4, the result is (3+1)*10 - 6 = 34, under the cap of 120. This needs mp_auth from
    ''' setAuthTable.
    ''' </summary>
    Function getTotallUseNum(today As Date) As Integer
        If mp_userData(e_userMasCol.c_有効期限.ToString) = "" Then Return 0
        Dim pt_userCode As String = CStr(mp_userData(e_userMasCol.c_ユーザーコード.ToString))
        Dim pt_maxKaisu As Integer = CInt(mp_auth(e_authCol.c_最大回数.ToString)) * 12
        Dim actuallyKauntabiriKaisu As Integer = CInt((DateDiff(DateInterval.Month, today, CDate(mp_userData(e_userMasCol.c_有効期限.ToString)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) * CInt(mp_auth(e_authCol.c_最大回数.ToString)))
        Dim pt_standard As Integer = CInt(mp_auth(e_authCol.c_最大回数.ToString)) - _mainFroem.cli_autoftp.getStandardNum(today)
        Dim pt_ret As Integer = 0

        ' With an expiry twelve months on in the same example, 130 - 6 = 124 exceeds 120, so 120
        ' is returned.
        If actuallyKauntabiriKaisu - pt_standard > pt_maxKaisu Then
            pt_ret = pt_maxKaisu
        Else
            pt_ret = actuallyKauntabiriKaisu - pt_standard
        End If

        Return pt_ret
    End Function

    ''' <summary>
    ''' Shared, so it can be called without an instance. reMas and reSwitch are read after
    ''' ShowDialog returns and before Dispose, and only a reSwitch of 1 sends a report.
    ''' </summary>
    Shared Sub err(ex As Exception)
        Dim RetDialogRelust As Integer = 2
        Dim pt_msg As String = "予期しないエラーが発生しました。" & vbCrLf & vbCrLf & ex.GetType.ToString & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & "エラー情報を送信しますか？" & vbCrLf & vbCrLf & "(送信は専用サーバーを介しエラー情報以外は一切送信されません。)"
        Dim pt_errDialog As New f_errDialog
        pt_errDialog.msg = pt_msg
        pt_errDialog.ShowDialog()
        Dim pt_reMsg As String = pt_errDialog.reMas
        RetDialogRelust = pt_errDialog.reSwitch
        pt_errDialog.Dispose()
        Select Case RetDialogRelust
            Case 1
                err_send(ex, pt_reMsg)
            Case 2
        End Select

    End Sub

    ''' <summary>
    ''' Sends the host name, exception type, message, stack trace and the user's text, separated by
    ''' blank lines.
    ''' </summary>
    Private Shared Sub err_send(ex As Exception, msg As String)
        Dim pt_sendMsg As String = System.Net.Dns.GetHostName & vbCrLf & vbCrLf & ex.GetType.ToString & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf & msg
        hs_lib.hs_mail.sendMail(pt_sendMsg)
    End Sub
End Class
