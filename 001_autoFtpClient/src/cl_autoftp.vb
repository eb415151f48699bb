Imports System.Data.SqlClient
Imports hs_lib

Public Class cl_autoftp
    Private _ROOTDATA As cl_rootData
    Private _mainFroem As f_main
    Private _cli_con As cl_con
    Public _isAutoFtpMode As Boolean = False
    Public _isLogin As Boolean = False

    Public _IndNum As Integer
    ''' <summary>
    ''' Like the other schedule-related arrays, _scheData is indexed column first and row second, as
    ''' in _scheData(column, row), with columns numbered by cl_rootData.e_schMasCol; a value of
    ''' "can" in (0,0) is read throughout as "no rows".
    ''' </summary>
    Public _scheData As String(,)
    Public _fileData As String(,)
    Public _opeData As String(,)
    Public _authTable As String(,)
    Public _KinsiKikan As String(,)

    ''' <summary>
    ''' The _log_ arrays hold the user's wider set of non-deleted rows, loaded by setLogdate
    ''' whatever the execution time; the add and delete methods below keep them in step with the
    ''' live arrays.
    ''' </summary>
    Public _log_scheData As String(,) = Nothing
    Public _log_fileData As String(,) = Nothing
    Public _log_opeData As String(,) = Nothing

    '各種イベント等
    Public Event ev_login(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ev_logout(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Only stores the references it is given; nothing is loaded until m_login runs.
    ''' </summary>
    Sub New(ByRef patFrom As f_main, ByRef rootData As cl_rootData, ByRef _cl_con As cl_con)
        _mainFroem = patFrom
        _ROOTDATA = rootData
        _cli_con = _cl_con
    End Sub

    ''' <summary>
    ''' Loads the session in a fixed order: user data, the individual count, authority tables, mode
    ''' toggle, schedules, status-bar text, blocked periods, then log data. The ev_login event fires
    ''' only after all of these have run.
    ''' </summary>
    Function m_login(ByRef sqlClient As hs_sql_ins_var, ByVal id As String, ByVal pass As String) As Boolean
        Dim auth As String(,) = m_auth(sqlClient, id, pass)
        If IsNothing(auth) Then
            Return False
        Else
            ' Column 2 of the user row holds the password; it is decrypted here before the row is
            ' handed to m_setUserData.
            auth(2, 0) = _ROOTDATA.mc_auth_loginPass.dncryptCode(auth(2, 0))

            _mainFroem.ROOTDATE.m_setUserData(auth)
            ' Reads c_回数 from t_個別回数 for this user code into _IndNum, which delFileData and
            ' delProData later increase.
            _IndNum = sqlClient.sql_return("c_ユーザーコード", _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString), "t_個別回数", "c_回数")
            setAuthTable(sqlClient)
            _ROOTDATA.setAuthTable()

            ' _isLogin must be True before swithAutoFtpMode, so the toggle branch runs instead of
            ' forcing the mode off, and before setScheData, which exits while logged out.
            _isLogin = True
            swithAutoFtpMode()
            setScheData(sqlClient)
            ' Runs after setScheData because its count comes from getStandardNum, which reads
            ' _scheData, _fileData and _opeData.
            setAccDataText()
            setKinsiKikan(sqlClient)
            setLogdate(sqlClient)
            RaiseEvent ev_login(Nothing, New System.EventArgs())

            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns the whole user row on success, or Nothing when no valid row exists or the password
    ''' does not match; m_login treats Nothing as a failed login.
    ''' </summary>
    Private Function m_auth(ByRef sqlClient As hs_sql_ins_var, ByVal id As String, ByVal pass As String) As String(,)
        Dim passdnc As String
        Dim ret As String(,) = Nothing
        ' Only rows whose provisional flag is 'false' and whose valid flag is 'true' can match,
        ' and single quotes in the id are doubled before it goes into the SQL text.
        Dim userData As String(,) = sqlClient.sql_dr_return("t_ユーザーマスタ", [Enum].GetNames(GetType(cl_rootData.e_userMasCol)), "c_仮有効フラグ='false'and c_有効フラグ='true' and c_メールアドレス='" & Replace(id, "'", "''") & "'")

        If userData(0, 0) = "can" Then
            Return ret
        End If
        ' The stored password is decrypted and compared as plain text with the value the user
        ' typed.
        passdnc = _mainFroem.ROOTDATE.mc_auth_loginPass.dncryptCode(userData(2, 0))
        If Not passdnc = pass Then
            Return ret
        Else
            ret = userData
            Return ret
        End If

    End Function

    ''' <summary>
    ''' Returns True when no user row has this address, so True means the address is still free,
    ''' whether or not the account is valid.
    ''' </summary>
    Function m_authMailAdrr(ByVal mailAdrr As String) As Boolean
        Dim haveCou As String = hs_sql.sql_count(My.Settings.autoFtpConnetionString, "t_ユーザーマスタ", "c_メールアドレス='" & Replace(mailAdrr, "'", "''") & "'")
        If haveCou = 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Clears the user data and the three live arrays and sets _isLogin to False before the UI
    ''' refresh, so setAccDataText blanks the labels and swithAutoFtpMode takes its forced-off
    ''' branch.
    ''' </summary>
    Sub m_logOut()
        _ROOTDATA.mp_userData.Clear()
        _scheData = Nothing
        _fileData = Nothing
        _opeData = Nothing
        _isLogin = False

        setAccDataText()
        _ROOTDATA.m_setServerMas()
        swithAutoFtpMode()

        ' The connection is closed only when the current connection is flagged as an autoFtp
        ' server.
        If _cli_con._isAutoFtpServer Then
            _cli_con.unConServer()
        End If

        RaiseEvent ev_logout(Nothing, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Does not simply toggle: a connected server with a negative server code forces the mode off,
    ''' a logged-in user flips the current state, and a logged-out user forces it off.
    ''' </summary>
    Sub swithAutoFtpMode()
        ' The negative-code branch clears the colours but leaves tsm_autoftp_autoftpMode.Checked
        ' as it was.
        If Not IsNothing(_cli_con._conedServerData) AndAlso _cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString) < 0 Then
            _isAutoFtpMode = False
            _mainFroem.ts_autoftp_autoftpMode.BackColor = System.Drawing.SystemColors.Control
            _mainFroem.lv_rem.BackColor = Color.White
        ElseIf _isLogin Then
            _isAutoFtpMode = Not _isAutoFtpMode
            If _isAutoFtpMode Then
                _mainFroem.ts_autoftp_autoftpMode.BackColor = System.Drawing.SystemColors.ActiveCaption
                _mainFroem.tsm_autoftp_autoftpMode.Checked = True
                _mainFroem.lv_rem.BackColor = Color.LightCyan
            Else
                _mainFroem.ts_autoftp_autoftpMode.BackColor = System.Drawing.SystemColors.Control
                _mainFroem.tsm_autoftp_autoftpMode.Checked = False
                _mainFroem.lv_rem.BackColor = Color.White
            End If
        Else
            _isAutoFtpMode = False
            _mainFroem.ts_autoftp_autoftpMode.BackColor = System.Drawing.SystemColors.Control
            _mainFroem.tsm_autoftp_autoftpMode.Checked = False
            _mainFroem.lv_rem.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' LocalPath holds one entry per column, with row 0 for the processing kind and row 1 for the
    ''' path; a single f_scheSetting instance is reused for every entry and disposed at the end.
    ''' </summary>
    Sub setSchedule(ByVal LocalPath As String(,), ByVal sqlClient As hs_sql_ins_var)

        Dim t_スケジュール設定 As New f_scheSetting
        Dim matchFlag As Boolean
        Dim matchSerCode As Integer

        For i As Integer = 0 To LocalPath.GetUpperBound(1)
            ' After the first dialog, a True _sameFlag makes every later entry go straight to
            ' setDataBase with the server code and execution time chosen in that dialog, with no
            ' further dialog. For example, with three paths and _sameFlag True after the first,
            ' only one dialog appears.
            If matchFlag Then
                t_スケジュール設定._ROOTDATA = _ROOTDATA
                t_スケジュール設定._cli_autoFtp = Me
                t_スケジュール設定._syori = LocalPath(0, i)
                t_スケジュール設定._path = LocalPath(1, i)
                t_スケジュール設定._sqlClient = sqlClient
                t_スケジュール設定._cli_con = _cli_con
                t_スケジュール設定._t = _mainFroem.Top
                t_スケジュール設定._l = _mainFroem.Left
                t_スケジュール設定.setDataBase(matchSerCode, getJIkkouNitiji(matchSerCode))
            Else
                t_スケジュール設定._ROOTDATA = _ROOTDATA
                t_スケジュール設定._cli_autoFtp = Me
                t_スケジュール設定._syori = LocalPath(0, i)
                t_スケジュール設定._path = LocalPath(1, i)
                t_スケジュール設定._sqlClient = sqlClient
                t_スケジュール設定._cli_con = _cli_con
                t_スケジュール設定._t = _mainFroem.Top
                t_スケジュール設定._l = _mainFroem.Left
                t_スケジュール設定.ShowDialog()
                ' These two values are read again after each dialog shown, so the user can switch
                ' to the no-dialog path at any point in the loop.
                matchFlag = t_スケジュール設定._sameFlag
                matchSerCode = t_スケジュール設定._sameServerCode
            End If
        Next
        t_スケジュール設定.Dispose()

    End Sub

    ''' <summary>
    ''' Soft-deletes every non-deleted file and processing row of the schedule through delFileData
    ''' and delProData, then flags the schedule itself in the database, in _scheData and in
    ''' _log_scheData.
    ''' </summary>
    Sub delSchedule(ByRef sqlClient As hs_sql_ins_var, ByVal schCode As String)
        Dim i As Integer
        Dim setD2Array As String(,)
        Dim setIndex As Dictionary(Of Integer, String)

        ' A "can" marker means the cached array has no rows, so there is nothing to cascade.
        If Not _fileData(0, 0) = "can" Then
            ' Each column of getCond is one condition: row 0 holds the column index, row 1 the
            ' comparison and row 2 the value. Here the conditions are schedule code equal to
            ' schCode and delete flag equal to "false", ignoring case.
            Dim getCond(2, 1) As String
            getCond(0, 0) = cl_rootData.e_fileMasCol.c_スケジュールコード
            getCond(1, 0) = hs_cond_Comp.equal
            getCond(2, 0) = schCode
            getCond(0, 1) = cl_rootData.e_fileMasCol.c_削除フラグ
            getCond(1, 1) = hs_cond_Comp.equal_ignoreCase
            getCond(2, 1) = "false"
            Dim delFileData As String(,) = hs_var.getArrayRowsFull(_fileData, getCond)

            For i = 0 To delFileData.GetUpperBound(1)
                Me.delFileData(delFileData(cl_rootData.e_fileMasCol.c_ファイルコード, i), sqlClient)
            Next
        End If

        If Not _opeData(0, 0) = "can" Then
            Dim getCond(2, 1) As String
            getCond(0, 0) = cl_rootData.e_proMasCol.c_スケジュールコード
            getCond(1, 0) = hs_cond_Comp.equal
            getCond(2, 0) = schCode
            getCond(0, 1) = cl_rootData.e_proMasCol.c_削除フラグ
            getCond(1, 1) = hs_cond_Comp.equal_ignoreCase
            getCond(2, 1) = "false"
            Dim delProData As String(,) = hs_var.getArrayRowsFull(_opeData, getCond)

            For i = 0 To delProData.GetUpperBound(1)
                Me.delProData(delProData(cl_rootData.e_proMasCol.c_処理コード, i), sqlClient)
            Next
        End If

        sqlClient.delRowByFlag("t_スケジュール", "c_スケジュールコード", {schCode}, cl_rootData.e_schMasCol.c_削除フラグ.ToString)

        For i = 0 To _scheData.GetUpperBound(1)
            If _scheData(cl_rootData.e_schMasCol.c_スケジュールコード, i) = schCode Then
                Exit For
            End If
        Next

        _scheData(cl_rootData.e_schMasCol.c_削除フラグ, i) = "true"
        ' setD2Array carries schCode in its third slot, and setIndex maps the delete-flag column
        ' to "true"; together they are passed to hs_var.editD2Array against _log_scheData.
        setIndex = New Dictionary(Of Integer, String)
        setD2Array = New String(2, 0) {}
        setD2Array(0, 0) = 0
        setD2Array(1, 0) = 0
        setD2Array(2, 0) = schCode
        setIndex.Add(cl_rootData.e_schMasCol.c_削除フラグ, "true")
        If Not _log_scheData(0, 0) = "can" Then
            hs_var.editD2Array(_log_scheData, setD2Array, setIndex)
        End If

    End Sub

    ''' <summary>
    ''' Returns how many runs remain in the month that contains day: the maximum count from mp_auth
    ''' minus the file rows and processing rows counted for this user's schedules dated within that
    ''' month.
    ''' </summary>
    Function getStandardNum(ByVal day As DateTime) As Integer
        ' With no cached schedules the method falls through to the end and returns the full
        ' maximum.
        If IsNothing(_scheData) OrElse _scheData(0, 0) = "can" Then
        Else
            Dim scheData As String(,)
            Dim i As Integer
            Dim delArray As New List(Of Integer)
            Dim fDlDate As Date()
            Dim authNum As Integer
            Dim scheCode As String
            Dim scheArray As String(,)

            ' getFdateLdate is expected to give the first and last date of day's month; the two
            ' bounds are used as the >= and <= conditions on the execution time.
            fDlDate = hs_day.getFdateLdate(day)
            Dim getCond(2, 2) As String
            getCond(0, 0) = cl_rootData.e_schMasCol.c_ユーザーコード
            getCond(1, 0) = hs_cond_Comp.equal
            getCond(2, 0) = _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString)
            getCond(0, 1) = cl_rootData.e_schMasCol.c_実行日時
            getCond(1, 1) = hs_cond_Comp.greater_equal
            getCond(2, 1) = fDlDate(0).ToString
            getCond(0, 2) = cl_rootData.e_schMasCol.c_実行日時
            getCond(1, 2) = hs_cond_Comp.less_equal
            getCond(2, 2) = fDlDate(1).ToString
            scheData = hs_var.getArrayRowsFull(_scheData, getCond)

            For i = 0 To scheData.GetUpperBound(1)
                ' The flag strings are converted to Boolean here, and rows whose valid and delete
                ' flags are both true are taken out of the set before any counting.
                If scheData(cl_rootData.e_schMasCol.c_有効フラグ, i) AndAlso scheData(cl_rootData.e_schMasCol.c_削除フラグ, i) Then
                    delArray.Add(i)
                End If
            Next
            scheArray = hs_var.delD2ArrayFromIndex(scheData, delArray)
            ' When no schedules remain, the full maximum is returned without looking at files or
            ' processing rows.
            If scheArray.Length = 0 Then
                Return _ROOTDATA.mp_auth(cl_rootData.e_authCol.c_最大回数.ToString)
            End If
            ' The remaining schedule codes are joined with commas and split again into a list, so
            ' file and processing rows can be picked by their schedule code.
            scheCode = hs_var.getArrayToString(scheArray, cl_rootData.e_schMasCol.c_スケジュールコード, ",")

            '個別オブジェクトの取得し完了した物を値を引く
            Dim scheAllCode As String() = Split(scheCode, ",")
            Dim getScheArray As New List(Of String)

            For Each line As String In scheAllCode
                getScheArray.Add(line)
            Next

            '個別ファイルを消費回数から引く
            Dim tmpFile As String(,)
            Dim fileNum As Integer
            If _fileData(0, 0) = "can" Then
                fileNum = 0
            Else
                tmpFile = hs_var.getArrayRows(_fileData, getScheArray, cl_rootData.e_fileMasCol.c_スケジュールコード)

                If Not IsNothing(tmpFile) Then
                    delArray.Clear()
                    For i = 0 To tmpFile.GetUpperBound(1)
                        ' Rows that are both incomplete and flagged deleted are removed; every
                        ' other row still counts toward the used total.
                        If Not CBool(tmpFile(cl_rootData.e_fileMasCol.c_完了フラグ, i)) AndAlso tmpFile(cl_rootData.e_fileMasCol.c_削除フラグ, i) Then
                            delArray.Add(i)
                        End If
                    Next
                    Dim delFile As String(,) = hs_var.delD2ArrayFromIndex(tmpFile, delArray)
                    fileNum = delFile.GetLength(1)
                Else
                    fileNum = 0
                End If

            End If

            '個別処理を消費回数から引く
            Dim tmpPro As String(,)
            Dim proNum As Integer
            If _opeData(0, 0) = "can" Then
                proNum = 0
            Else
                tmpPro = hs_var.getArrayRows(_opeData, getScheArray, cl_rootData.e_proMasCol.c_スケジュールコード)
                If Not IsNothing(tmpPro) Then

                    delArray.Clear()
                    For i = 0 To tmpPro.GetUpperBound(1)
                        If Not CBool(tmpPro(cl_rootData.e_proMasCol.c_完了フラグ, i)) AndAlso tmpPro(cl_rootData.e_proMasCol.c_削除フラグ, i) Then
                            delArray.Add(i)
                        End If
                    Next
                    Dim delFile As String(,) = hs_var.delD2ArrayFromIndex(tmpPro, delArray)
                    proNum = delFile.GetLength(1)
                Else
                    proNum = 0
                End If

            End If

            ' A count of -1 is clamped to 0 so it never adds to the remaining total.
            If fileNum = -1 Then
                fileNum = 0
            End If
            If proNum = -1 Then
                proNum = 0
            End If
            ' Example: a maximum of 10 with 3 counted files and 2 counted processing rows returns
            ' 10 - 3 - 2 = 5.
            Return CInt(_ROOTDATA.mp_auth(cl_rootData.e_authCol.c_最大回数.ToString)) - fileNum - proNum
        End If
        Return _ROOTDATA.mp_auth(cl_rootData.e_authCol.c_最大回数.ToString)
    End Function

    Sub setAccDataText()
        If _isLogin Then
            ' Shows the used amount as the maximum minus getStandardNum(Today). With a maximum of
            ' 10 and 5 remaining, the label reads the month number, then 月使用5/10.
            _mainFroem.ts_autoftp_la_num.Text = Month(Today) & "月使用" & (CInt(_ROOTDATA.mp_auth(cl_rootData.e_authCol.c_最大回数.ToString)) - getStandardNum(Today)) & "/" & _ROOTDATA.mp_auth(cl_rootData.e_authCol.c_最大回数.ToString)
            _mainFroem.ts_autoftp_la_indNum.Text = "使用回数" & _IndNum.ToString & "回"
        Else
            _mainFroem.ts_autoftp_la_num.Text = ""
            _mainFroem.ts_autoftp_la_indNum.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Loads the whole t_権限マスタ table with no filter, using the e_authCol names as the column list.
    ''' </summary>
    Sub setAuthTable(ByVal sqlClient As hs_sql_ins_var)
        _authTable = sqlClient.sql_dr_return("t_権限マスタ", [Enum].GetNames(GetType(cl_rootData.e_authCol)), "")
    End Sub

    ''' <summary>
    ''' Fills the three live arrays with only future work: schedules after the current time that are
    ''' valid and not deleted, plus the incomplete, non-deleted files and processing rows that
    ''' belong to them.
    ''' </summary>
    Sub setScheData(ByVal sqlClient As hs_sql_ins_var)
        If Not _isLogin Then
            Exit Sub
        End If
        Dim cond As String
        ' The cutoff comes from hs_getGloTime.DoSocketNTPTime, not from the local clock.
        Dim toDayDateTime As DateTime = hs_getGloTime.DoSocketNTPTime
        Dim userCode As String = _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString)


        cond = "c_スケジュールコード in (select c_スケジュールコード from t_スケジュール where c_ユーザーコード=" & userCode & " and c_実行日時>'" & toDayDateTime & "' and c_有効フラグ='true') and c_完了フラグ='false' and c_削除フラグ='false'"
        _fileData = sqlClient.sql_dr_return("t_ファイル", [Enum].GetNames(GetType(cl_rootData.e_fileMasCol)), cond)
        cond = "c_スケジュールコード in (select c_スケジュールコード from t_スケジュール where c_ユーザーコード=" & userCode & " and c_実行日時>'" & toDayDateTime & "' and c_有効フラグ='true') and c_完了フラグ='false' and c_削除フラグ='false'"
        _opeData = sqlClient.sql_dr_return("t_処理", [Enum].GetNames(GetType(cl_rootData.e_proMasCol)), cond)
        cond = "c_ユーザーコード=" & userCode & " and c_実行日時>'" & toDayDateTime & "' and c_有効フラグ='true' and c_削除フラグ='false'"
        _scheData = sqlClient.sql_dr_return("t_スケジュール", [Enum].GetNames(GetType(cl_rootData.e_schMasCol)), cond)

    End Sub

    ''' <summary>
    ''' Loads every blocked period with no filter; isKikanOk loads it on demand when this has not
    ''' run yet.
    ''' </summary>
    Sub setKinsiKikan(ByVal sqlClient As hs_sql_ins_var)
        _KinsiKikan = sqlClient.sql_dr_return("t_スケジュール禁止期間", [Enum].GetNames(GetType(cl_rootData.e_kinsiKikanCol)), "")
    End Sub

    ''' <summary>
    ''' Returns four strings: element 0 is "true" when day is outside every blocked period, or
    ''' "false" with elements 1 to 3 copied from the first period that contains day.
    ''' </summary>
    Function isKikanOk(ByVal day As Date) As String()
        Dim ret(3) As String
        ' When called before login, the method opens a short-lived connection just to load the
        ' periods, and disposes it afterwards.
        If IsNothing(_KinsiKikan) Then
            Dim _sqlClient As New hs_sql_ins_var(My.Settings.autoFtpConnetionString)
            setKinsiKikan(_sqlClient)
            _sqlClient.Dispose()
        End If
        If _KinsiKikan(0, 0) = "can" Then
            ret(0) = "true"
            Return ret
        End If
        For i As Integer = 0 To _KinsiKikan.GetUpperBound(1)
            ' Both ends are inclusive. For example, with a period from the 1st to the 5th, a day
            ' equal to the 5th at the same time of day returns "false".
            If CDate(_KinsiKikan(1, i)) <= day AndAlso CDate(_KinsiKikan(2, i)) >= day Then
                ret(0) = "false"
                ret(1) = _KinsiKikan(1, i)
                ret(2) = _KinsiKikan(2, i)
                ret(3) = _KinsiKikan(3, i)
                Return ret
            End If
        Next
        ret(0) = "true"
        Return ret
    End Function

    ''' <summary>
    ''' Matches on column 0 of _scheData; when no row matches, Nothing yields the default DateTime
    ''' value.
    ''' </summary>
    Function getJIkkouNitiji(ByVal scheCode As String) As DateTime
        For i As Integer = 0 To _scheData.GetUpperBound(1)
            If _scheData(0, i) = scheCode Then
                Return _scheData(cl_rootData.e_schMasCol.c_実行日時, i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Soft-deletes a file row in the database, in _log_fileData and in _fileData. The execution
    ''' time is looked up first, while the row is still cached, so it can be used in the count check
    ''' below.
    ''' </summary>
    Sub delFileData(ByVal fileCode As String, ByVal sqlClient As hs_sql_ins_var)
        Dim dtDate As DateTime = getJIkkouNitiji(getScheCodeFromFileCode(fileCode))
        Dim logFlag As Boolean = False
        sqlClient.delRowByFlag("t_ファイル", "c_ファイルコード", {fileCode}, cl_rootData.e_fileMasCol.c_削除フラグ.ToString)
        Dim setIndex As New Dictionary(Of Integer, String)
        Dim setD2Array As String(,)

        setD2Array = New String(2, 0) {}
        setD2Array(0, 0) = 0
        setD2Array(1, 0) = 0
        setD2Array(2, 0) = fileCode

        setIndex.Add(cl_rootData.e_fileMasCol.c_削除フラグ, "true")
        If Not _log_fileData(0, 0) = "can" Then
            hs_var.editD2Array(_log_fileData, setD2Array, setIndex)
        End If

        ' The delete flag is set before getStandardNum runs, so the count check sees the row
        ' already flagged.
        For i = 0 To _fileData.GetUpperBound(1)
            If _fileData(0, i) = fileCode Then
                _fileData(cl_rootData.e_fileMasCol.c_削除フラグ, i) = "true"
                'ログデータ用
                If getStandardNum(dtDate) <= 0 Then
                    _IndNum = _IndNum + 1
                    Dim update(1, 0) As String
                    update(0, 0) = "c_回数"
                    update(1, 0) = _IndNum
                    sqlClient.upDateRow("t_個別回数", "c_ユーザーコード", _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString), update)
                End If

                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same steps as delFileData, applied to processing rows, _opeData, _log_opeData and t_処理.
    ''' </summary>
    Sub delProData(ByVal proData As String, ByVal sqlClient As hs_sql_ins_var)
        Dim dtDate As DateTime = getJIkkouNitiji(getScheCodeFromProCode(proData))
        Dim logFlag As Boolean = False
        sqlClient.delRowByFlag("t_処理", "c_処理コード", {proData}, cl_rootData.e_proMasCol.c_削除フラグ.ToString)
        Dim setIndex As New Dictionary(Of Integer, String)
        Dim setD2Array As String(,)

        setD2Array = New String(2, 0) {}
        setD2Array(0, 0) = 0
        setD2Array(1, 0) = 0
        setD2Array(2, 0) = proData

        setIndex.Add(cl_rootData.e_proMasCol.c_削除フラグ, "true")
        If Not _log_opeData(0, 0) = "can" Then
            hs_var.editD2Array(_log_opeData, setD2Array, setIndex)
        End If

        For i = 0 To _opeData.GetUpperBound(1)
            If _opeData(0, i) = proData Then
                _opeData(cl_rootData.e_proMasCol.c_削除フラグ, i) = "true"
                'ログデータ用
                If getStandardNum(dtDate) <= 0 Then
                    _IndNum = _IndNum + 1
                    Dim update(1, 0) As String
                    update(0, 0) = "c_回数"
                    update(1, 0) = _IndNum
                    sqlClient.upDateRow("t_個別回数", "c_ユーザーコード", _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString), update)
                End If

                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the schedule code of the first cached file row with this code, or an empty string
    ''' when none matches.
    ''' </summary>
    Function getScheCodeFromFileCode(ByVal fileCode As String) As String
        For i = 0 To _fileData.GetUpperBound(1)
            If _fileData(cl_rootData.e_fileMasCol.c_ファイルコード, i) = fileCode Then
                Return _fileData(cl_rootData.e_fileMasCol.c_スケジュールコード, i)
            End If
        Next
        Return ""
    End Function

    Function getScheCodeFromProCode(ByVal proCode As String) As String
        For i = 0 To _opeData.GetUpperBound(1)
            If _opeData(cl_rootData.e_proMasCol.c_処理コード, i) = proCode Then
                Return _opeData(cl_rootData.e_proMasCol.c_スケジュールコード, i)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns False when some non-deleted processing row on the currently connected server is a
    ''' "cd" to exactly dir; otherwise it returns True, including when either cache is empty.
    ''' </summary>
    Function isInDir(ByVal dir As String) As Boolean
        Dim proCont As String()

        Dim ret As Boolean = True
        If IsNothing(_scheData) OrElse _scheData(0, 0) = "can" OrElse IsNothing(_opeData) OrElse _opeData(0, 0) = "can" Then
            Return True
        End If

        ' Maps each schedule code to its server code, so every processing row can be checked
        ' against the connected server.
        Dim schedata As New Hashtable
        For i As Integer = 0 To _scheData.GetUpperBound(1)
            schedata(_scheData(cl_rootData.e_schMasCol.c_スケジュールコード, i)) = _scheData(cl_rootData.e_schMasCol.c_サーバーコード, i)
        Next

        For i As Integer = 0 To _opeData.GetUpperBound(1)
            If Not schedata(_opeData(cl_rootData.e_proMasCol.c_スケジュールコード, i)) = _mainFroem.cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString) OrElse _
                CBool(_opeData(cl_rootData.e_proMasCol.c_削除フラグ, i)) = True Then
                Continue For
            End If
            ' Processing content is comma-separated with the command first. For example, "cd,/www"
            ' with dir "/www" makes the result False.
            proCont = Split(_opeData(cl_rootData.e_proMasCol.c_処理内容, i), ",")
            If Not proCont(0) = "cd" Then
                Continue For
            End If
            If proCont(1) = dir Then
                ret = False
            End If
        Next
        Return ret

    End Function

    ''' <summary>
    ''' Returns the schedule's name and execution time as a two-element array, or Nothing when the
    ''' cache is empty or the code is absent.
    ''' </summary>
    Function getScheNameAndDay(ByVal scheCode As String) As String()
        Dim tmpNum As Integer
        Dim reText(1) As String

        If IsNothing(_scheData) OrElse _scheData(0, 0) = "can" Then
            Return Nothing
        End If

        tmpNum = 0

        For tmpNum = 0 To _scheData.GetUpperBound(1)
            If scheCode = _scheData(cl_rootData.e_schMasCol.c_スケジュールコード, tmpNum) Then
                reText(0) = _scheData(cl_rootData.e_schMasCol.c_スケジュール名, tmpNum)
                reText(1) = _scheData(cl_rootData.e_schMasCol.c_実行日時, tmpNum)
                Return reText
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Starts the download on a background thread, so the call returns at once and the thread does
    ''' not keep the process alive on exit.
    ''' </summary>
    Sub getTmpFile(ByVal pathArray As String())
        Dim dlProcess As New Threading.Thread(AddressOf getTmpFile_Thred)
        dlProcess.IsBackground = True
        dlProcess.Start(pathArray)
    End Sub

    Sub getTmpFile_Thred(ByVal downFiles As Object)

        Dim pathArray As String() = downFiles
        ' Files are saved under autoftpTmp in the TEMP folder, each named after the part of the
        ' remote path that follows the last "/".
        Dim tmpPath As String = Environ("TEMP") & "\autoftpTmp"
        Dim tmpFileName As String = ""

        If Not hs_Directory.isInDir(tmpPath) Then
            hs_Directory.makeDirectory(tmpPath)
        End If

        For Each tmpLine As String In pathArray
            _cli_con._ftpClient.getFile(tmpLine, tmpPath & "\" & hs_file.getFileNameForFullPathNew(tmpLine, "/"))
        Next

    End Sub

    ''' <summary>
    ''' Loads all of the user's non-deleted schedules with no time filter, then the non-deleted
    ''' processing and file rows that belong to them.
    ''' </summary>
    Sub setLogdate(ByRef sqlClient As hs_sql_ins_var)
        Dim mainCold As String = "c_ユーザーコード=" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString) & _
            " and c_削除フラグ='false'"
        _log_scheData = sqlClient.sql_dr_return("t_スケジュール", [Enum].GetNames(GetType(cl_rootData.e_schMasCol)), mainCold)

        ' Column 0 of _log_scheData supplies the codes for the IN list; when it is "can", the
        ' method stops and leaves _log_opeData and _log_fileData unchanged.
        Dim scheList As String = hs_var.getStringFromArray(hs_var.arry2_arry1(_log_scheData, 0), ",")
        If scheList = "can" Then
            Exit Sub
        End If
        mainCold = "c_削除フラグ='false' and c_スケジュールコード in ( " & scheList & ")"
        _log_opeData = sqlClient.sql_dr_return("t_処理", [Enum].GetNames(GetType(cl_rootData.e_proMasCol)), mainCold)
        _log_fileData = sqlClient.sql_dr_return("t_ファイル", [Enum].GetNames(GetType(cl_rootData.e_fileMasCol)), mainCold)
    End Sub

    ''' <summary>
    ''' Inserts a schedule with no processing or files, appends a matching row to _scheData and
    ''' _log_scheData, and returns the new schedule code from the database.
    ''' </summary>
    Function creEnptySche(ByRef sqlClient As hs_sql_ins_var, _
                          ByVal serverCode As String, _
                          ByVal scheName As String, _
                          ByVal doDateTime As DateTime, _
                          ByVal jizenTuti As Boolean, _
                          ByVal kanryouTuti As Boolean) As Integer
        Dim newSche As String(,)
        Dim newScheCode As Integer

        'まず変なのスケジュールを作ります
        newSche = New String(1, 7) {}
        ' Row 0 holds the column names and row 1 the already-quoted SQL values; only the schedule
        ' name has its quotes doubled.
        newSche(0, 0) = cl_rootData.e_schMasCol.c_ユーザーコード.ToString
        newSche(1, 0) = "'" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString) & "'"
        newSche(0, 1) = cl_rootData.e_schMasCol.c_サーバーコード.ToString
        newSche(1, 1) = "'" & serverCode & "'"
        newSche(0, 2) = cl_rootData.e_schMasCol.c_スケジュール名.ToString
        newSche(1, 2) = "'" & Replace(scheName, "'", "''") & "'"
        newSche(0, 3) = cl_rootData.e_schMasCol.c_実行日時.ToString
        newSche(1, 3) = "'" & doDateTime.ToString("g") & "'"
        newSche(0, 4) = cl_rootData.e_schMasCol.c_有効フラグ.ToString
        newSche(1, 4) = "'true'"
        newSche(0, 5) = cl_rootData.e_schMasCol.c_事前通知フラグ.ToString
        newSche(1, 5) = "'" & jizenTuti.ToString & "'"
        newSche(0, 6) = cl_rootData.e_schMasCol.c_完了通知フラグ.ToString
        newSche(1, 6) = "'" & kanryouTuti.ToString & "'"
        newSche(0, 7) = cl_rootData.e_schMasCol.c_削除フラグ.ToString
        newSche(1, 7) = "'false'"

        ' addNewRow returns the generated keys, and element 0 is used as the new c_スケジュールコード.
        newScheCode = sqlClient.addNewRow("t_スケジュール", "c_スケジュールコード", newSche, 1)(0)

        'SQL上のIDを取得してセットしデータベースとメモリ上のは登録する
        newSche = New String(8, 0) {}
        ' The in-memory row uses the enum columns and the same "g" date text as the insert, so
        ' later string comparisons on c_実行日時 see matching values.
        newSche(cl_rootData.e_schMasCol.c_サーバーコード, 0) = serverCode
        '取得したスケジュールコードをセットする
        newSche(cl_rootData.e_schMasCol.c_スケジュールコード, 0) = newScheCode
        newSche(cl_rootData.e_schMasCol.c_スケジュール名, 0) = scheName
        '取得したユーザーコードをセットする
        newSche(cl_rootData.e_schMasCol.c_ユーザーコード, 0) = _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString)
        newSche(cl_rootData.e_schMasCol.c_完了通知フラグ, 0) = kanryouTuti.ToString
        newSche(cl_rootData.e_schMasCol.c_削除フラグ, 0) = "false"
        newSche(cl_rootData.e_schMasCol.c_事前通知フラグ, 0) = jizenTuti.ToString
        newSche(cl_rootData.e_schMasCol.c_実行日時, 0) = doDateTime.ToString("g")
        newSche(cl_rootData.e_schMasCol.c_有効フラグ, 0) = "true"

        ' An empty or "can" cache is replaced by the new row instead of joined, so the marker
        ' never stays in front of real data.
        If IsNothing(_scheData) OrElse _scheData(0, 0) = "can" Then
            _scheData = newSche
        Else
            Dim jionnD2AreReturn As New List(Of String(,))
            jionnD2AreReturn.Clear()
            jionnD2AreReturn.Add(_scheData)
            jionnD2AreReturn.Add(newSche)
            _scheData = hs_var.joinD2arrayToD2arrayRow(jionnD2AreReturn)
        End If

        If IsNothing(_log_scheData) OrElse _log_scheData(0, 0) = "can" Then
            _log_scheData = newSche
        Else
            Dim jionnD2AreReturn As New List(Of String(,))
            jionnD2AreReturn.Clear()
            jionnD2AreReturn.Add(_log_scheData)
            jionnD2AreReturn.Add(newSche)
            _log_scheData = hs_var.joinD2arrayToD2arrayRow(jionnD2AreReturn)
        End If
        Return newScheCode

    End Function

    ''' <summary>
    ''' Inserts a processing row for scheCode with the content cont, mirrors it into _opeData and
    ''' _log_opeData, and returns the new c_処理コード.
    ''' </summary>
    Function inOpreToSche(ByVal scheCode As String, ByVal cont As String, ByVal sqlClient As hs_sql_ins_var) As Integer
        Dim newSche As String(,)
        Dim returnCode As Integer
        Dim tmpList As New List(Of String(,))
        newSche = New String(1, 3) {}
        newSche(0, 0) = "c_スケジュールコード"
        newSche(1, 0) = "'" & scheCode & "'"
        newSche(0, 1) = "c_処理内容"
        newSche(1, 1) = "'" & Replace(cont, "'", "''") & "'"
        newSche(0, 2) = "c_完了フラグ"
        newSche(1, 2) = "'false'"
        newSche(0, 3) = "c_削除フラグ"
        newSche(1, 3) = "'false'"
        returnCode = sqlClient.addNewRow("t_処理", "c_処理コード", newSche, 1)(0)


        ' The cached row keeps cont unescaped, while the insert above doubled its single quotes.
        newSche = New String(4, 0) {}
        newSche(cl_rootData.e_proMasCol.c_スケジュールコード, 0) = scheCode
        newSche(cl_rootData.e_proMasCol.c_完了フラグ, 0) = "false"
        newSche(cl_rootData.e_proMasCol.c_削除フラグ, 0) = "false"
        newSche(cl_rootData.e_proMasCol.c_処理コード, 0) = returnCode.ToString
        newSche(cl_rootData.e_proMasCol.c_処理内容, 0) = cont

        If IsNothing(_opeData) OrElse _opeData(0, 0) = "can" Then
            _opeData = newSche
        Else
            tmpList.Clear()
            tmpList.Add(_opeData)
            tmpList.Add(newSche)
            _opeData = hs_var.joinD2arrayToD2arrayRow(tmpList)
        End If

        If IsNothing(_log_opeData) OrElse _log_opeData(0, 0) = "can" Then
            _log_opeData = newSche
        Else
            tmpList.Clear()
            tmpList.Add(_log_opeData)
            tmpList.Add(newSche)
            _log_opeData = hs_var.joinD2arrayToD2arrayRow(tmpList)
        End If

        Return returnCode

    End Function

    ''' <summary>
    ''' Stores the local file as Base64 in t_ファイル under the remote path's directory and file name,
    ''' mirrors a row without the content into _fileData and _log_fileData, and returns the new
    ''' c_ファイルコード.
    ''' </summary>
    Function inFileToSche(ByVal scheCode As String, ByVal localPath As String, ByVal remPath As String, ByRef sqlClient As hs_sql_ins_var) As Integer
        Dim newSche As String(,)
        Dim returnCode As Integer
        Dim tmpList As New List(Of String(,))


        newSche = New String(1, 8) {}
        newSche(0, 0) = "c_スケジュールコード"
        newSche(1, 0) = "'" & scheCode & "'"
        newSche(0, 1) = "c_ファイル名"
        newSche(1, 1) = "'" & hs_sql.getSqlString(hs_file.getFileNameForFullPathNew(remPath, "/")) & "'"
        newSche(0, 2) = "c_更新日時"
        newSche(1, 2) = "'" & Today.ToString & "'"
        newSche(0, 3) = "c_アップデートパス"
        newSche(1, 3) = "'" & hs_sql.getSqlString(hs_file.getDirForFullPath(remPath, "/")) & "'"

        ' When the local file cannot be read, a message is shown and -1 is returned before
        ' anything is inserted.
        Try
            newSche(0, 4) = "c_ファイル"
            newSche(1, 4) = "'" & hs_conv.convFaileToBase64(localPath) & "'"
        Catch ex As Exception
            MsgBox("アップデートファイル：" & localPath & "にアクセス出来ませんでした" & vbCrLf & "ファイルを確認して下さい。")
            Return -1
        End Try


        newSche(0, 5) = "c_復号名"
        newSche(1, 5) = "''"
        newSche(0, 6) = "c_復号フラグ"
        newSche(1, 6) = "'false'"
        newSche(0, 7) = "c_完了フラグ"
        newSche(1, 7) = "'false'"
        newSche(0, 8) = "c_削除フラグ"
        newSche(1, 8) = "'false'"
        returnCode = sqlClient.addNewRow("t_ファイル", "c_ファイルコード", newSche, 1)(0)

        ' The cached row leaves out the Base64 content and keeps the getSqlString-converted path
        ' and name strings.
        newSche = New String(8, 0) {}
        newSche(cl_rootData.e_fileMasCol.c_アップデートパス, 0) = hs_sql.getSqlString(hs_file.getDirForFullPath(remPath, "/"))
        newSche(cl_rootData.e_fileMasCol.c_スケジュールコード, 0) = scheCode
        newSche(cl_rootData.e_fileMasCol.c_ファイルコード, 0) = returnCode
        newSche(cl_rootData.e_fileMasCol.c_ファイル名, 0) = hs_sql.getSqlString(hs_file.getFileNameForFullPath(remPath, "/"))
        newSche(cl_rootData.e_fileMasCol.c_削除フラグ, 0) = "false"
        newSche(cl_rootData.e_fileMasCol.c_更新日時, 0) = Today.ToString
        newSche(cl_rootData.e_fileMasCol.c_完了フラグ, 0) = "false"
        newSche(cl_rootData.e_fileMasCol.c_復号フラグ, 0) = "false"
        newSche(cl_rootData.e_fileMasCol.c_復号名, 0) = ""
        ' Joining follows the same rule as the other add methods: a "can" or missing cache is
        ' replaced, and any other cache gets the new row appended.
        If IsNothing(_fileData) OrElse _fileData(0, 0) = "can" Then
            _fileData = newSche
        Else
            tmpList.Clear()
            tmpList.Add(_fileData)
            tmpList.Add(newSche)
            _fileData = hs_var.joinD2arrayToD2arrayRow(tmpList)
        End If


        If IsNothing(_log_fileData) OrElse _log_fileData(0, 0) = "can" Then
            _log_fileData = newSche
        Else
            tmpList.Clear()
            tmpList.Add(_log_fileData)
            tmpList.Add(newSche)
            _log_fileData = hs_var.joinD2arrayToD2arrayRow(tmpList)
        End If


        Return returnCode

    End Function

End Class
