''' <summary>
''' Attaches one pending FTP operation (_syori with _path) to a schedule, either an existing one
''' picked from the combo or a new one created here, or, in schedule mode, only creates an empty
''' schedule. The caller fills the public fields before showing the form. Load positions the form,
''' fills the combo and may click a button itself. Both attach paths go through setDataBase, which
''' first passes cheackNum and then hands the operation to _cli_autoFtp. New schedules are inserted
''' into t_スケジュール and appended to _scheData and _log_scheData. After closing, the caller can read
''' _sameFlag and _sameServerCode.
''' </summary>
Public Class f_scheSetting
    ''' <summary>
    ''' Operation code: "df", "dd" and "cd" carry one path in _path, while "ul" carries two parts
    ''' joined by "?,".
    ''' </summary>
    Public _syori As String
    Public _path As String
    Public _ROOTDATA As cl_rootData
    Public _cli_autoFtp As cl_autoftp
    Public _cli_con As cl_con
    Public _sqlClient As hs_lib.hs_sql_ins_var
    ''' <summary>
    ''' _t and _l are copied to Top and Left in Load.
    ''' </summary>
    Public _t As Integer
    Public _l As Integer
    ''' <summary>
    ''' Set only when the matching "same operation" box is checked, and _sameServerCode then holds
    ''' the chosen schedule's code.
    ''' </summary>
    Public _sameFlag As Boolean = False
    Public _sameServerCode As Integer
    ''' <summary>
    ''' In schedule mode no operation is attached: the existing-schedule controls are disabled and
    ''' bt_newSche_Click calls creEnptySche for _scheModeServerCode.
    ''' </summary>
    Public _isScheMode As Boolean = False
    Public _scheModeServerCode As Integer = 0
    Private Sub f_scheSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including Button1 and the Close calls after registration.
        _cli_autoFtp.setAccDataText()
    End Sub

    Private Sub f_scheSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = _t
        Me.Left = _l
        If _isScheMode Then
            cm_sche.Enabled = False
            bt_addSche.Enabled = False
            cb_sameOpe.Enabled = False
        End If
        ' The 65-minute default stays above the one-hour minimum that bt_newSche_Click checks: at
        ' 10:00 the pickers show 11:05.
        Dim sd As Date = DateAdd(DateInterval.Minute, 65, Now)
        dp_day.Value = sd
        nu_hour.Value = Hour(sd)
        nu_minits.Value = Minute(sd)
        tb_newScheName.Text = "名称未設定スケジュール"
        setScheCb()
        view()
        ' Preselects the schedule with the given code and clicks add, which closes the form at
        ' once. If no item matches, SelectedItem stays empty and add only shows its message.
        If _ROOTDATA._isOneScheMode AndAlso _ROOTDATA._isOneScheModeCode <> -1 Then
            For Each d1 As hs_lib.hs_structure.valAndDispValItem In cm_sche.Items
                If d1.Id = _ROOTDATA._isOneScheModeCode Then
                    cm_sche.SelectedItem = d1
                    Exit For
                End If
            Next
            cb_sameOpe.Checked = True
            bt_addSche.PerformClick()
        Else
            GroupBox2.Enabled = True
            cm_sche.Enabled = True
        End If

        ' A date dropped from a cell creates a new schedule at that exact time with both
        ' notification flags and the same-operation flag checked.
        If _ROOTDATA._isRemDirSelectMode AndAlso Not IsNothing(_ROOTDATA._dropCellDate) Then
            cb_repAftreFlag.Checked = True
            cb_repJizenFlag.Checked = True
            cb_sameOpe_newSche.Checked = True
            dp_day.Value = _ROOTDATA._dropCellDate
            nu_hour.Value = Hour(_ROOTDATA._dropCellDate)
            nu_minits.Value = Minute(_ROOTDATA._dropCellDate)
            bt_newSche.PerformClick()
        End If
    End Sub

    Private Sub view()
        If _isScheMode Then
            la_view.Text = "スケジュールを登録します"
            Exit Sub
        End If

        Select Case _syori
            Case "df"
                la_view.Text = "ファイルの削除：" & vbNewLine & _path
            Case "dd"
                la_view.Text = "ディレクトリの削除：" & vbNewLine & _path
            Case "cd"
                la_view.Text = "ディレクトリの作成：" & vbNewLine & _path
            Case "ul"
                ' The "?," separator becomes newline, arrow, newline, so the two upload parts show
                ' on separate lines.
                la_view.Text = "ファイルのアップロード：" & vbNewLine & Replace(_path, "?,", vbNewLine & "↓" & vbNewLine)
        End Select
    End Sub

    Private Sub setScheCb()
        If _isScheMode Then
            Exit Sub
        End If

        cm_sche.Items.Clear()
        ' A first cell of "can" is treated as having no schedule data.
        If IsNothing(_cli_autoFtp._scheData) OrElse _cli_autoFtp._scheData.Length = 0 OrElse _cli_autoFtp._scheData(0, 0) = "can" Then
            Return
        End If

        ' Each filter column is one condition: row 0 is a column index of _scheData (1 user, 4
        ' date, 5 valid flag, 8 delete flag, 2 server, as laid out in nd below), row 1 a
        ' comparison code for getArrayRowsFull, and row 2 the value.
        Dim filter(2, 4) As String
        filter(0, 0) = 1
        filter(1, 0) = 0
        filter(2, 0) = _ROOTDATA.mp_userData("c_ユーザーコード")
        filter(0, 1) = 4
        filter(1, 1) = 5
        filter(2, 1) = DateAdd(DateInterval.Minute, 60, Now).ToString
        filter(0, 2) = 5
        filter(1, 2) = 7
        filter(2, 2) = "true"
        filter(0, 3) = 8
        filter(1, 3) = 7
        filter(2, 3) = "false"
        filter(0, 4) = 2
        filter(1, 4) = 0
        filter(2, 4) = _cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
        Dim arr(,) As String = hs_lib.hs_var.getArrayRowsFull(_cli_autoFtp._scheData, filter)
        If arr.Length = 0 Then
            Exit Sub
        End If
        ' Records run along dimension 1. Each item keeps the schedule code as Id and shows the
        ' formatted date and the name.
        For i = 0 To arr.GetUpperBound(1)
            Dim dd As hs_lib.hs_structure.valAndDispValItem
            dd = New hs_lib.hs_structure.valAndDispValItem(arr(0, i), CDate(arr(4, i)).ToString("f") & ": " & arr(3, i))
            cm_sche.Items.Add(dd)
        Next
    End Sub


    Private Sub bt_addSche_Click(sender As Object, e As EventArgs) Handles bt_addSche.Click
        If Not IsNothing(cm_sche.SelectedItem) AndAlso cm_sche.SelectedItem.ToString <> "" Then
        Else : MsgBox("処理を追加するスケジュールを選択して下さい。", MsgBoxStyle.OkOnly) : Exit Sub
        End If
        Dim d As hs_lib.hs_structure.valAndDispValItem = cm_sche.SelectedItem
        ' The schedule's execution date from getJIkkouNitiji is the day that cheackNum checks.
        setDataBase(d.Id, _cli_autoFtp.getJIkkouNitiji(d.Id))
        If cb_sameOpe.Checked Then
            _sameFlag = True : _sameServerCode = d.Id
        End If
        Me.Close()
    End Sub

    Private Sub bt_newSche_Click(sender As Object, e As EventArgs) Handles bt_newSche.Click
        ' Only the date part of the picker is joined with the spinners, as in f_scheDit: Load sets a time too.
        Dim sd As Date = CDate(hs_lib.hs_day.delTime(dp_day.Value) & " " & nu_hour.Value & "時" & nu_minits.Value & "分")
        Dim tiiki() As String
        ' The one-hour rule uses network time, not the local clock. At 10:30, 11:29 is rejected
        ' and 11:30 is accepted, because only a strictly later limit fails.
        Dim n As Date = hs_lib.hs_getGloTime.DoSocketNTPTime
        If tb_newScheName.Text = "" Then
            MsgBox("スケジュール名を入力して下さい")
        ElseIf DateAdd(DateInterval.Hour, 1, n) > sd Then
            MsgBox("新規スケジュールの登録に失敗しました。" & vbNewLine & vbNewLine & "登録できるスケジュールの実行日時は、現在時刻より1時間後からです。")
        Else
            ' The result holds the allowed flag in (0), the blocked period's start and end in (1)
            ' and (2), and the reason in (3).
            tiiki = _cli_autoFtp.isKikanOk(sd)

            If Not CBool(tiiki(0)) Then
                MsgBox("新規スケジュールの登録に失敗しました。" & vbNewLine & vbNewLine & _
                       "この日付は登録できません" & vbNewLine & vbNewLine & CDate(tiiki(1)).ToString("f") & "～" & CDate(tiiki(2)).ToString("f") & vbNewLine & vbNewLine & "理由：" & tiiki(3))
                Exit Sub
            End If

            If _isScheMode Then
                ' Only an empty schedule is created, so setDataBase is not called and no count is
                ' consumed.
                _cli_autoFtp.creEnptySche(_sqlClient, _scheModeServerCode.ToString, tb_newScheName.Text, sd, cb_repJizenFlag.Checked, cb_repAftreFlag.Checked)
            Else
                ' Row 0 holds column names and row 1 holds SQL literals. The name has its single
                ' quotes doubled before quoting.
                Dim arr(1, 7) As String
                arr(0, 0) = cl_rootData.e_schMasCol.c_ユーザーコード.ToString
                arr(1, 0) = "'" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString) & "'"
                arr(0, 1) = cl_rootData.e_schMasCol.c_サーバーコード.ToString
                arr(1, 1) = "'" & _cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString) & "'"
                arr(0, 2) = cl_rootData.e_schMasCol.c_スケジュール名.ToString
                arr(1, 2) = "'" & Replace(tb_newScheName.Text, "'", "''") & "'"
                arr(0, 3) = cl_rootData.e_schMasCol.c_実行日時.ToString
                arr(1, 3) = "'" & sd.ToString("g") & "'"
                arr(0, 4) = cl_rootData.e_schMasCol.c_有効フラグ.ToString
                arr(1, 4) = "'true'"
                arr(0, 5) = cl_rootData.e_schMasCol.c_事前通知フラグ.ToString
                arr(1, 5) = "'" & cb_repJizenFlag.Checked.ToString & "'"
                arr(0, 6) = cl_rootData.e_schMasCol.c_完了通知フラグ.ToString
                arr(1, 6) = "'" & cb_repAftreFlag.Checked.ToString & "'"
                arr(0, 7) = cl_rootData.e_schMasCol.c_削除フラグ.ToString
                arr(1, 7) = "'false'"

                ' The first returned key is used as the new schedule code.
                Dim nc As Integer = _sqlClient.addNewRow("t_スケジュール", "c_スケジュールコード", arr, 1)(0)

                ' One record in the _scheData layout: 0 code, 1 user, 2 server, 3 name, 4 date, 5
                ' valid, 6 prior notice, 7 completion notice, 8 delete flag. This order lets
                ' setScheCb's filter match it.
                Dim nd(8, 0) As String
                nd(2, 0) = _cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)

                nd(0, 0) = nc
                nd(3, 0) = tb_newScheName.Text
                nd(1, 0) = _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString)
                nd(7, 0) = cb_repAftreFlag.Checked.ToString
                nd(8, 0) = "false"
                nd(6, 0) = cb_repJizenFlag.Checked.ToString
                nd(4, 0) = sd.ToString("g")
                nd(5, 0) = "true"

                ' Appending the record to both caches makes the new schedule usable without a
                ' reload. An empty or "can" cache is replaced by nd.
                If IsNothing(_cli_autoFtp._scheData) OrElse _cli_autoFtp._scheData(0, 0) = "can" Then
                    _cli_autoFtp._scheData = nd
                Else

                    Dim scheList As New List(Of String(,))
                    scheList.Clear()
                    scheList.Add(_cli_autoFtp._scheData)
                    scheList.Add(nd)
                    _cli_autoFtp._scheData = hs_lib.hs_var.joinD2arrayToD2arrayRow(scheList)
                End If
                If IsNothing(_cli_autoFtp._log_scheData) OrElse _cli_autoFtp._log_scheData(0, 0) = "can" Then
                    _cli_autoFtp._log_scheData = nd
                Else

                    Dim scheList As New List(Of String(,))
                    scheList.Clear()
                    scheList.Add(_cli_autoFtp._log_scheData)
                    scheList.Add(nd)
                    _cli_autoFtp._log_scheData = hs_lib.hs_var.joinD2arrayToD2arrayRow(scheList)
                End If

                If cb_sameOpe_newSche.Checked Then
                    _sameFlag = True : _sameServerCode = nc
                End If
                ' The row is already inserted here even if setDataBase then stops at cheackNum.
                setDataBase(nc, sd)
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passes with no change while getStandardNum for the day is above zero. Otherwise it takes one
    ''' from _IndNum and stores the new value in t_個別回数 for the user: 3 becomes 2. When _IndNum is
    ''' zero it shows the shortage message and returns False.
    ''' </summary>
    Public Function cheackNum(ByVal inputDay As Date) As Boolean
        If _cli_autoFtp.getStandardNum(inputDay) <= 0 Then
            If _cli_autoFtp._IndNum > 0 Then
                Dim res As MsgBoxResult = MsgBoxResult.Ok
                Select Case res
                    Case MsgBoxResult.Ok
                        _cli_autoFtp._IndNum -= 1
                        Dim updata(1, 0) As String
                        updata(0, 0) = "c_回数"
                        updata(1, 0) = _cli_autoFtp._IndNum

                        _sqlClient.upDateRow("t_個別回数", "c_ユーザーコード", _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString), updata)
                        Return True
                    Case MsgBoxResult.Cancel
                        Return False
                End Select
            End If
            MsgBox("使用回数が不足しています。使用回数の個別購入が必要です。")
            Return False
        End If
        Return True
    End Function

    Public Sub setDataBase(ByVal scheCode As String, ByVal day As Date)
        ' On failure nothing is attached, but the calling handlers still close the form and may
        ' set _sameFlag.
        If Not cheackNum(day) Then Exit Sub '早期リターン？
        ' Collapses doubled slashes in one pass: "/a//b" becomes "/a/b", while "///" becomes "//".
        _path = Replace(_path, "//", "/")

        Select Case _syori
            Case "df", "dd", "cd"
                ' Stored as code and path joined by a comma, for example "dd,/www/old".
                _cli_autoFtp.inOpreToSche(scheCode, _syori & "," & _path, _sqlClient)
            Case "ul"
                ' The limit of 2 splits only at the first "?,", so any later separators stay in
                ' the second argument.
                Dim s() As String = Split(_path, "?,", 2)
                _cli_autoFtp.inFileToSche(scheCode, s(0), s(1), _sqlClient)
        End Select
    End Sub

    ''' <summary>
    ''' Closes without attaching anything, though FormClosing still calls setAccDataText.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
