' Lists the schedules stored for a chosen server and, for the selected schedule, the operations
' and file uploads attached to it, in two grids. Normal mode filters the in-memory arrays held by
' _cli_autoftp, while log mode filters a per-user snapshot that setLogdate reads from the database
' once and then narrows to a typed year and month. Control flows from Load to setCmServer, then
' from a server choice to setSche, which ends by calling setOper; the grid's selection changes
' also call setOper. The caller must set _cli_autoftp, _ROOTDATA, _mainFroem and the four geometry
' fields before showing the form, because Load reads them.
Imports hs_lib.hs_var
Imports hs_lib
Imports hs_calendarDg
Public Class f_scheManager

    '特定リスト用
    Enum e_dg_scheListCol
        スケジュールコード
        スケジュール名
        実施日時
        完了フラグ
        事前通知フラグ
        完了通知フラグ
    End Enum

    ''' <summary>
    ''' Each member is a column index of dg_opeList. The テーブル column records which table a row came
    ''' from, so the delete button can route it.
    ''' </summary>
    Enum e_dg_opeListCol
        コード
        テーブル
        ローカルファイル
        処理
        対象
        内容
        完了
    End Enum

    ' 他クラス入力変数
    Public _cli_autoftp As cl_autoftp
    Public _cli_con As cl_con
    Public _ROOTDATA As cl_rootData
    Public _mainFroem As f_main
    ''' <summary>
    ''' The data arrays are indexed (column, row) and are assigned from _cli_autoftp in Load.
    ''' setSche and setOper read _cli_autoftp's fields directly rather than these copies.
    ''' </summary>
    Private _scheData(,) As String
    Private _fileData(,) As String
    Private _opeData(,) As String
    ''' <summary>
    ''' Row 0 holds the server code and row 1 the display name. Each column of the second dimension
    ''' is one server.
    ''' </summary>
    Private _serverMas(,) As String

    ' 入力変数
    Public _h As Integer
    Public _w As Integer
    Public _t As Integer
    Public _l As Integer

    Public _logindServerCode As String = ""

    ' 画面変数
    Private _isLogMode As Boolean = False

    ''' <summary>
    ''' These are filled by setLogdate, laid out (column, row) in enum order. A first cell of "can"
    ''' marks a result with no rows.
    ''' </summary>
    Public _log_scheData_thisFunc(,) As String = Nothing
    Public _log_fileData_thisFunc(,) As String = Nothing
    Public _log_opeData_thisFunc(,) As String = Nothing

    ''' <summary>
    ''' Makes setLogdate run only on the first switch into log mode, so later switches reuse the
    ''' same snapshot.
    ''' </summary>
    Public _islogDataLoded As Boolean = False

    ''' <summary>
    ''' Clears the main form's reference, so the main form can tell that this window is gone.
    ''' </summary>
    Private Sub f_scheManager_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _mainFroem.f_scheManagerWindow.Dispose()
        _mainFroem.f_scheManagerWindow = Nothing
    End Sub

    Private Sub f_scheManager_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' The arrays and server list are read before setCmServer needs them.
    ''' </summary>
    Private Sub f_scheManager_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        _scheData = _cli_autoftp._scheData
        _fileData = _cli_autoftp._fileData
        _opeData = _cli_autoftp._opeData
        _serverMas = _ROOTDATA.mp_serverMas
        ' Mono sizes an empty tool bar text box by its text (0 wide): the year and month boxes get their designed width.
        tb_year.TextBox.MinimumSize = New Size(60, 0) : tb_month.TextBox.MinimumSize = New Size(60, 0)

        With Me
            .Height = _h
            .Width = _w
            .Top = _t
            .Left = _l
        End With

        '描画
        setCmServer()
    End Sub

    Public Sub setCmServer()

        cb_server.Items.Clear()

        Dim i As Integer
        Dim tmpValAndDisp As hs_structure.valAndDispValItem

        ' Iterates servers along dimension 1, from column 0 to the last column.
        For i = 0 To _serverMas.GetUpperBound(1)
            ' CInt requires a numeric code in row 0. Servers with a negative code are not offered
            ' in the combo box.
            If CInt(_serverMas(0, i)) < 0 Then

            Else
                ' The item carries the code as Id and the display name as its shown text; setSche
                ' and bt_newSche_Click later read Id.
                tmpValAndDisp = New hs_structure.valAndDispValItem(_serverMas(0, i), _serverMas(1, i))
                cb_server.Items.Add(tmpValAndDisp)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears dg_scheList first, so every early exit leaves the grid empty; those exits also return
    ''' before setOper is called.
    ''' </summary>
    Public Sub setSche()

        dg_scheList.Rows.Clear()

        ''''''''''''''''''''
        '　変数宣言
        Dim i As Integer
        Dim tmpDate() As Date
        Dim tmpRow As DataGridViewRow
        Dim tmpRowL As List(Of DataGridViewRow)
        Dim tmpRows() As DataGridViewRow
        Dim tmpValAndDisp As hs_structure.valAndDispValItem
        ''''''''''''''''''''
        '　エラーチェック

        If IsNothing(cb_server.SelectedItem) = True Then
            Exit Sub
        End If

        tmpValAndDisp = cb_server.SelectedItem

        ''''''''''''''''''''
        '　画面表示制御
        '　MAIN

        Dim accServerCode As String
        ' The Id holds the server code that is compared against each schedule's server code.
        accServerCode = tmpValAndDisp.Id

        If _isLogMode = True Then

            '年月チェック
            If IsNumeric(tb_year.Text) = False OrElse _
                IsNumeric(tb_month.Text) = False OrElse _
                IsDate(tb_year.Text & "年" & tb_month.Text & "月") = False Then
                Exit Sub
            End If

            tmpRowL = New List(Of DataGridViewRow)
            ' tmpDate(0) and tmpDate(1) are passed to period_day as the lower and upper bounds for
            ' each schedule's execution date.
            tmpDate = hs_lib.hs_day.getFdateLdate(CDate(tb_year.Text & "年" & tb_month.Text & "月"))

            ' As in normal mode, a first cell of "can" marks a user without schedules.
            If _log_scheData_thisFunc(0, 0) = "can" Then
                Exit Sub
            End If

            For i = 0 To _log_scheData_thisFunc.GetUpperBound(1)

                ' A row is kept only when its date falls in the period and its server code matches
                ' the selection.
                If hs_lib.hs_comparison.period_day(tmpDate(0), _
                                                   tmpDate(1), _
                                                   CDate(_log_scheData_thisFunc(cl_rootData.e_schMasCol.c_実行日時, i))) = True _
                                           AndAlso _log_scheData_thisFunc(cl_rootData.e_schMasCol.c_サーバーコード, i) = accServerCode Then

                Else
                    Continue For
                End If

                ' CreateCells builds one cell per dg_scheList column. The row stays detached until
                ' the AddRange call.
                tmpRow = New DataGridViewRow()
                tmpRow.CreateCells(dg_scheList)
                tmpRow.Height = dg_scheList.RowTemplate.Height

                tmpRow.Cells(e_dg_scheListCol.スケジュールコード).Value = _log_scheData_thisFunc(cl_rootData.e_schMasCol.c_スケジュールコード, i) 'スケジュールコード
                tmpRow.Cells(e_dg_scheListCol.スケジュール名).Value = _log_scheData_thisFunc(cl_rootData.e_schMasCol.c_スケジュール名, i) '処理種類
                ' The grid shows the negation of the stored enabled flag. Normal mode applies
                ' the same inversion, so both modes display alike.
                tmpRow.Cells(e_dg_scheListCol.完了フラグ).Value = Not CBool(_log_scheData_thisFunc(cl_rootData.e_schMasCol.c_有効フラグ, i))
                tmpRow.Cells(e_dg_scheListCol.完了通知フラグ).Value = CBool(_log_scheData_thisFunc(cl_rootData.e_schMasCol.c_完了通知フラグ, i))
                tmpRow.Cells(e_dg_scheListCol.事前通知フラグ).Value = CBool(_log_scheData_thisFunc(cl_rootData.e_schMasCol.c_事前通知フラグ, i))
                tmpRow.Cells(e_dg_scheListCol.実施日時).Value = _log_scheData_thisFunc(cl_rootData.e_schMasCol.c_実行日時, i) '日時
                tmpRowL.Add(tmpRow)
            Next

            ' All matching rows are added in a single AddRange call, not one at a time.
            dg_scheList.Rows.AddRange(tmpRowL.ToArray)

            ' 通常モードの場合
        Else

            ' Skips the build when the live array is missing, empty, or holds the "can" marker.
            If IsNothing(_cli_autoftp._scheData) = True OrElse _cli_autoftp._scheData.Length = 0 _
               OrElse _cli_autoftp._scheData(0, 0) = "can" Then
                Exit Sub
            End If

            ' Holds one filter condition per column of the array. Row 0 is the data column index,
            ' row 1 the value type, and row 2 the value to match.
            Dim setWhere(2, 1) As String
            Dim setFindWhere(,) As String

            ' 検索するデータセット
            setWhere(0, 0) = 2
            ' Condition 0 matches accServerCode against column 2 as a varchar.
            setWhere(1, 0) = typeSQL.varchar
            setWhere(2, 0) = accServerCode

            ' Condition 1 keeps only rows whose delete flag is "false".
            setWhere(0, 1) = cl_rootData.e_schMasCol.c_削除フラグ
            setWhere(1, 1) = typeSQL.boolean
            setWhere(2, 1) = "false"

            ' Returns the matching schedule columns in the same (column, row) layout, so the
            ' e_schMasCol indexes still apply.
            setFindWhere = getArrayRowsFull(_cli_autoftp._scheData, setWhere)

            'データセット 
            tmpRows = New DataGridViewRow(setFindWhere.GetUpperBound(1)) {}

            For i = 0 To setFindWhere.GetUpperBound(1)
                tmpRows(i) = New DataGridViewRow()
                tmpRows(i).CreateCells(dg_scheList)
                tmpRows(i).Height = dg_scheList.RowTemplate.Height

                tmpRows(i).Cells(e_dg_scheListCol.スケジュールコード).Value = setFindWhere(cl_rootData.e_schMasCol.c_スケジュールコード, i) 'スケジュールコード
                tmpRows(i).Cells(e_dg_scheListCol.スケジュール名).Value = setFindWhere(cl_rootData.e_schMasCol.c_スケジュール名, i) '処理種類
                ' Applies the same inversion of the enabled flag as log mode.
                tmpRows(i).Cells(e_dg_scheListCol.完了フラグ).Value = Not CBool(setFindWhere(cl_rootData.e_schMasCol.c_有効フラグ, i))
                tmpRows(i).Cells(e_dg_scheListCol.完了通知フラグ).Value = CBool(setFindWhere(cl_rootData.e_schMasCol.c_完了通知フラグ, i))
                tmpRows(i).Cells(e_dg_scheListCol.事前通知フラグ).Value = CBool(setFindWhere(cl_rootData.e_schMasCol.c_事前通知フラグ, i))
                tmpRows(i).Cells(e_dg_scheListCol.実施日時).Value = setFindWhere(cl_rootData.e_schMasCol.c_実行日時, i) '日時
            Next

            dg_scheList.Rows.AddRange(tmpRows)

        End If

        ' Refreshes the operation grid for whichever schedule row is current after the rebuild.
        setOper()
    End Sub

    ''' <summary>
    ''' Shows rows from two tables in one grid: t_処理 operations, then t_ファイル uploads, for the
    ''' schedule code in the current dg_scheList row.
    ''' </summary>
    Public Sub setOper()

        dg_opeList.Rows.Clear()

        ''''''''''''''''''''
        '　変数宣言
        Dim keyCode As String
        Dim i As Integer
        Dim registData() As String


        Dim tmpRow As DataGridViewRow
        Dim tmpRowL As List(Of DataGridViewRow)
        Dim tmpRows() As DataGridViewRow

        Dim tmpOpStr() As String

        ''''''''''''''''''''
        '　エラーチェック
        If IsNothing(dg_scheList.CurrentRow) = True Then
            Exit Sub
        End If

        ' keyCode is the schedule code of the selected row and is matched against both tables.
        keyCode = dg_scheList.Item(e_dg_scheListCol.スケジュールコード, dg_scheList.CurrentRow.Index).Value

        ''''''''''''''''''''
        '　画面表示制御

        If _isLogMode = True Then

            tmpRowL = New List(Of DataGridViewRow)

            Dim tmpCmRecord As String

            tmpCmRecord = ""

            ' The operation and file blocks each check their own "can" marker, so either block can
            ' be empty while the other is shown.
            If _log_opeData_thisFunc(0, 0) <> "can" Then

                For i = 0 To _log_opeData_thisFunc.GetUpperBound(1)
                    ' Rows of other schedules are skipped, as are deleted rows.
                    If Not _log_opeData_thisFunc(cl_rootData.e_proMasCol.c_スケジュールコード, i) = keyCode OrElse _
                       CBool(_log_opeData_thisFunc(cl_rootData.e_proMasCol.c_削除フラグ, i)) = True Then

                        Continue For
                    End If

                    tmpRow = New DataGridViewRow
                    tmpRow.CreateCells(dg_opeList)
                    tmpRow.Height = dg_opeList.RowTemplate.Height

                    '収納データの作成
                    tmpOpStr = Split(_log_opeData_thisFunc(cl_rootData.e_proMasCol.c_処理内容, i), ",")

                    Select Case tmpOpStr(0)
                        Case "df"
                            tmpCmRecord = "ファイル削除"

                        Case "dd"
                            tmpCmRecord = "ディレクトリ削除"

                        Case "cd"
                            tmpCmRecord = "ディレクトリ作成"

                        Case Else

                    End Select

                    tmpRow.Cells(e_dg_opeListCol.コード).Value = _log_opeData_thisFunc(cl_rootData.e_proMasCol.c_処理コード, i)
                    ' This literal must equal the string that bt_delOpe_Click compares, or the row
                    ' cannot be deleted.
                    tmpRow.Cells(e_dg_opeListCol.テーブル).Value = "t_処理"
                    tmpRow.Cells(e_dg_opeListCol.ローカルファイル).Value = ""
                    tmpRow.Cells(e_dg_opeListCol.完了).Value = _log_opeData_thisFunc(cl_rootData.e_proMasCol.c_完了フラグ, i)
                    tmpRow.Cells(e_dg_opeListCol.処理).Value = tmpCmRecord
                    tmpRow.Cells(e_dg_opeListCol.対象).Value = hs_lib.hs_file.getDirForFullPath(tmpOpStr(1), "/")
                    tmpRow.Cells(e_dg_opeListCol.内容).Value = hs_lib.hs_file.getFileNameForFullPath(tmpOpStr(1), "/")

                    tmpRowL.Add(tmpRow)

                Next

                dg_opeList.Rows.AddRange(tmpRowL.ToArray)
            End If


            If _log_fileData_thisFunc(0, 0) <> "can" Then
                ' The list already holds operation rows that were added to the grid, so it is
                ' emptied before it collects file rows.
                tmpRowL.Clear()

                For i = 0 To _log_fileData_thisFunc.GetUpperBound(1)

                    ' File rows are excluded by their delete flag, the same column normal mode
                    ' filters on as "false".
                    If Not _log_fileData_thisFunc(cl_rootData.e_fileMasCol.c_スケジュールコード, i) = keyCode OrElse _
                       CBool(_log_fileData_thisFunc(cl_rootData.e_fileMasCol.c_削除フラグ, i)) = True Then

                        Continue For
                    End If

                    tmpRow = New DataGridViewRow
                    tmpRow.CreateCells(dg_opeList)
                    tmpRow.Height = dg_opeList.RowTemplate.Height

                    tmpRow.Cells(e_dg_opeListCol.コード).Value = _log_fileData_thisFunc(cl_rootData.e_fileMasCol.c_ファイルコード, i)
                    tmpRow.Cells(e_dg_opeListCol.テーブル).Value = "t_ファイル"
                    tmpRow.Cells(e_dg_opeListCol.ローカルファイル).Value = ""
                    tmpRow.Cells(e_dg_opeListCol.完了).Value = _log_fileData_thisFunc(cl_rootData.e_fileMasCol.c_完了フラグ, i)
                    tmpRow.Cells(e_dg_opeListCol.処理).Value = "アップロード"
                    tmpRow.Cells(e_dg_opeListCol.対象).Value = _log_fileData_thisFunc(cl_rootData.e_fileMasCol.c_アップデートパス, i)
                    tmpRow.Cells(e_dg_opeListCol.内容).Value = _log_fileData_thisFunc(cl_rootData.e_fileMasCol.c_ファイル名, i)

                    tmpRowL.Add(tmpRow)
                Next

                dg_opeList.Rows.AddRange(tmpRowL.ToArray)

            End If

            ' 通常モードの場合
        Else

            ' A single condition array is reused for both filters; both of its conditions are
            ' rewritten before the second call.
            Dim setWhere(2, 1) As String
            Dim setOpeWhere(,) As String = Nothing
            Dim setFileWhere(,) As String = Nothing

            ' setOpeWhere stays Nothing when the array is missing or marked "can", and the Nothing
            ' check below then skips the operation rows.
            If Not IsNothing(_cli_autoftp._opeData) AndAlso _
               _cli_autoftp._opeData(0, 0) <> "can" Then

                ' 検索するデータセット
                setWhere(0, 0) = cl_rootData.e_proMasCol.c_スケジュールコード
                setWhere(1, 0) = typeSQL.varchar
                setWhere(2, 0) = keyCode

                setWhere(0, 1) = cl_rootData.e_proMasCol.c_削除フラグ
                setWhere(1, 1) = typeSQL.boolean
                setWhere(2, 1) = "false"

                setOpeWhere = getArrayRowsFull(_cli_autoftp._opeData, setWhere)

            End If

            If Not IsNothing(_cli_autoftp._fileData) AndAlso _
               _cli_autoftp._fileData(0, 0) <> "can" Then

                ' 検索するデータセット
                setWhere(0, 0) = cl_rootData.e_proMasCol.c_スケジュールコード
                setWhere(1, 0) = typeSQL.varchar
                setWhere(2, 0) = keyCode

                ' For file data, condition 1 compares column 8 against "false".
                setWhere(0, 1) = 8
                setWhere(1, 1) = typeSQL.boolean
                setWhere(2, 1) = "false"

                setFileWhere = getArrayRowsFull(_cli_autoftp._fileData, setWhere)

            End If

            Dim tmpCmRecord As String

            'データセット 
            If Not IsNothing(setOpeWhere) Then

                ' The array is sized to the number of matched operation rows.
                tmpRows = New DataGridViewRow(setOpeWhere.GetUpperBound(1)) {}
                tmpCmRecord = ""

                For i = 0 To setOpeWhere.GetUpperBound(1)
                    tmpRows(i) = New DataGridViewRow
                    tmpRows(i).CreateCells(dg_opeList)
                    tmpRows(i).Height = dg_opeList.RowTemplate.Height

                    '収納データの作成
                    registData = Split(setOpeWhere(cl_rootData.e_proMasCol.c_処理内容, i), ",")

                    Select Case registData(0)
                        Case "df"
                            tmpCmRecord = "ファイル削除"

                        Case "dd"
                            tmpCmRecord = "ディレクトリ削除"

                        Case "cd"
                            tmpCmRecord = "ディレクトリ作成"

                        Case Else

                    End Select

                    tmpRows(i).Cells(e_dg_opeListCol.コード).Value = setOpeWhere(cl_rootData.e_proMasCol.c_処理コード, i)
                    ' This is the same table label as in log mode, so deletes route the same way
                    ' in both modes.
                    tmpRows(i).Cells(e_dg_opeListCol.テーブル).Value = "t_処理"
                    tmpRows(i).Cells(e_dg_opeListCol.ローカルファイル).Value = ""
                    tmpRows(i).Cells(e_dg_opeListCol.完了).Value = setOpeWhere(cl_rootData.e_proMasCol.c_完了フラグ, i)
                    tmpRows(i).Cells(e_dg_opeListCol.処理).Value = tmpCmRecord
                    tmpRows(i).Cells(e_dg_opeListCol.対象).Value = hs_lib.hs_file.getDirForFullPath(registData(1), "/")
                    tmpRows(i).Cells(e_dg_opeListCol.内容).Value = hs_lib.hs_file.getFileNameForFullPathNew(registData(1), "/")
                Next

                dg_opeList.Rows.AddRange(tmpRows)
            End If

            If Not IsNothing(setFileWhere) Then

                ' The uploads get a fresh array, so the operation rows added above are unaffected.
                tmpRows = New DataGridViewRow(setFileWhere.GetUpperBound(1)) {}

                For i = 0 To setFileWhere.GetUpperBound(1)
                    tmpRows(i) = New DataGridViewRow
                    tmpRows(i).CreateCells(dg_opeList)
                    tmpRows(i).Height = dg_opeList.RowTemplate.Height

                    tmpRows(i).Cells(e_dg_opeListCol.コード).Value = setFileWhere(cl_rootData.e_fileMasCol.c_ファイルコード, i)
                    ' This must match the "t_ファイル" comparison in bt_delOpe_Click.
                    tmpRows(i).Cells(e_dg_opeListCol.テーブル).Value = "t_ファイル"
                    tmpRows(i).Cells(e_dg_opeListCol.ローカルファイル).Value = ""
                    tmpRows(i).Cells(e_dg_opeListCol.完了).Value = CBool(setFileWhere(cl_rootData.e_fileMasCol.c_完了フラグ, i))
                    tmpRows(i).Cells(e_dg_opeListCol.処理).Value = "アップロード"
                    tmpRows(i).Cells(e_dg_opeListCol.対象).Value = setFileWhere(cl_rootData.e_fileMasCol.c_アップデートパス, i)
                    tmpRows(i).Cells(e_dg_opeListCol.内容).Value = setFileWhere(cl_rootData.e_fileMasCol.c_ファイル名, i)
                Next

                dg_opeList.Rows.AddRange(tmpRows)
            End If
        End If

    End Sub

    'ログモード用データセット
    Public Sub setLogdate()

        ''''''''''''''''''''
        '　変数宣言
        Dim tmpCont As String
        ' Loads the log snapshot in three queries that share one connection: the current user's
        ' undeleted schedules, then the undeleted operations and files whose schedule code is
        ' among them.
        Dim sqlData As hs_lib.hs_sql_ins_var
        Dim cmRecord As String

        ''''''''''''''''''''
        '初期化
        sqlData = New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)

        'スケジュール用のデータ用意(特定ユーザーでの絞込み)
        tmpCont = "c_ユーザーコード=" & _ROOTDATA.mp_userData(cl_rootData.e_userMasCol.c_ユーザーコード.ToString) & _
                " and c_削除フラグ='false'"
        ' The column names come from e_schMasCol, so the result's column order matches the enum
        ' indexes used in setSche.
        _log_scheData_thisFunc = sqlData.sql_dr_return("t_スケジュール", _
                                                       System.Enum.GetNames(GetType(cl_rootData.e_schMasCol)), _
                                                       tmpCont)
        ' Joins row 0 of the schedule result with commas for the IN list. For example, codes 3 and
        ' 7 give "c_スケジュールコード in ( 3,7)".
        cmRecord = hs_lib.hs_var.getStringFromArray(hs_lib.hs_var.arry2_arry1(_log_scheData_thisFunc, 0), ",")
        ' With no schedules the joined text is just "can". The operation and file arrays are then
        ' not loaded, and setSche exits on the same marker before setOper can read them.
        If cmRecord = "can" Then
            ' The connection is released on the early exit as well as at the end.
            sqlData.Dispose()
            Exit Sub
        End If

        ' 処理用のデータセット
        tmpCont = "c_削除フラグ='false' and c_スケジュールコード in ( " & cmRecord & ")"
        ' The same condition string filters both t_処理 and t_ファイル.
        _log_opeData_thisFunc = sqlData.sql_dr_return("t_処理", _
                                                      System.Enum.GetNames(GetType(cl_rootData.e_proMasCol)), _
                                                      tmpCont)
        _log_fileData_thisFunc = sqlData.sql_dr_return("t_ファイル", _
                                                       System.Enum.GetNames(GetType(cl_rootData.e_fileMasCol)), _
                                                       tmpCont)

        sqlData.Dispose()

    End Sub

    ' ログモードへの移行
    Private Sub bt_logModeOn_Click(sender As System.Object, e As System.EventArgs) Handles bt_logModeOn.Click
        ' The schedule and operation edit buttons are disabled while log data is shown, and the
        ' year and month boxes are enabled.
        bt_newSche.Enabled = False
        bt_delSche.Enabled = False
        bt_delOpe.Enabled = False
        tb_year.Enabled = True
        tb_month.Enabled = True
        bt_logModeOn.Enabled = False
        bt_logModeOff.Enabled = True

        _isLogMode = True

        ' The snapshot is loaded only once, so records changed later are not shown until the form
        ' is reopened.
        If _islogDataLoded = False Then
            setLogdate()
            _islogDataLoded = True
        End If

        ' Rebuilds the list from the snapshot. It stays empty until a valid year and month are
        ' entered.
        setSche()
    End Sub

    ' 通常モードへの移行
    Private Sub bt_logModeOff_Click(sender As System.Object, e As System.EventArgs) Handles bt_logModeOff.Click
        ' Restores the edit buttons and locks the year and month boxes.
        bt_newSche.Enabled = True
        bt_delSche.Enabled = True
        bt_delOpe.Enabled = True
        tb_year.Enabled = False
        tb_month.Enabled = False
        bt_logModeOn.Enabled = True
        bt_logModeOff.Enabled = False

        _isLogMode = False
        ' Rebuilds the list from the live arrays.
        setSche()
    End Sub

    Private Sub cb_server_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_server.SelectedIndexChanged
        ' A server change rebuilds the schedule list, and through it the operation list.
        setSche()
    End Sub

    Private Sub dg_scheList_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dg_scheList.SelectionChanged
        ' Keeps the operation grid in step with the highlighted schedule.
        setOper()
    End Sub

    ''' <summary>
    ''' Opens the schedule editor modally for the selected server, passing it the shared objects and
    ''' a new connection.
    ''' </summary>
    Private Sub bt_newSche_Click(sender As System.Object, e As System.EventArgs) Handles bt_newSche.Click
        ''''''''''''''''''''
        '　変数宣言
        Dim f_scheSetting As f_scheSetting
        Dim sqlClient As hs_lib.hs_sql_ins_var
        Dim tmpValAndDisp As hs_structure.valAndDispValItem
        ''''''''''''''''''''
        '   入力チェック

        If IsNothing(cb_server.SelectedItem) = True Then
            MsgBox("サーバーを選択して下さい")
            Exit Sub
        End If

        ''''''''''''''''''''
        '　初期化

        f_scheSetting = New f_scheSetting
        sqlClient = New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
        tmpValAndDisp = cb_server.SelectedItem

        ''''''''''''''''''''
        '　画面表示制御
        '　MAIN

        'データのセット
        f_scheSetting._ROOTDATA = _ROOTDATA
        f_scheSetting._cli_autoFtp = _cli_autoftp
        f_scheSetting._sqlClient = sqlClient
        f_scheSetting._cli_con = _cli_con
        ' The dialog is placed at the main form's top-left corner.
        f_scheSetting._t = _mainFroem.Top
        f_scheSetting._l = _mainFroem.Left
        f_scheSetting._isScheMode = True
        ' The Id is converted to an Integer, so the server code must be numeric.
        f_scheSetting._scheModeServerCode = CInt(tmpValAndDisp.Id)

        ' ShowDialog blocks, so the connection is disposed only after the dialog has closed.
        f_scheSetting.ShowDialog()
        f_scheSetting.Dispose()
        sqlClient.Dispose()

        ' Rebuilds the list so a schedule added in the dialog appears.
        setSche()
    End Sub

    ''' <summary>
    ''' Deletes the selected schedule through _cli_autoftp, then refreshes this form and the main
    ''' form.
    ''' </summary>
    Private Sub bt_delSche_Click(sender As System.Object, e As System.EventArgs) Handles bt_delSche.Click
        ''''''''''''''''''''
        '　変数宣言
        Dim sqlClient As hs_lib.hs_sql_ins_var

        ''''''''''''''''''''
        '   入力チェック

        If IsNothing(dg_scheList.CurrentRow) = True Then
            MsgBox("スケジュールを選択して下さい")
            Exit Sub
        End If

        ''''''''''''''''''''
        '　初期化

        sqlClient = New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)

        ''''''''''''''''''''
        '　画面表示制御
        '　MAIN

        'データのセット
        _cli_autoftp.delSchedule(sqlClient, _
                             dg_scheList.CurrentRow.Cells(0).Value)


        '　他データの再セット

        sqlClient.Dispose()

        ' setSche also rebuilds the operation grid. The main form's remote directory view and the
        ' account text are refreshed afterward.
        setSche()
        _mainFroem.getRemDirCont()
        _cli_autoftp.setAccDataText()

    End Sub

    ''' <summary>
    ''' Deletes the selected operation or upload, choosing the delete call by the row's テーブル label.
    ''' </summary>
    Private Sub bt_delOpe_Click(sender As System.Object, e As System.EventArgs) Handles bt_delOpe.Click
        ''''''''''''''''''''
        '　変数宣言
        Dim sqlClient As hs_lib.hs_sql_ins_var
        Dim tableName As String

        ''''''''''''''''''''
        '　入力チェック
        If IsNothing(dg_opeList.CurrentRow) = True Then
            MsgBox("処理を選択して下さい")
            Exit Sub
        End If

        ''''''''''''''''''''
        '　初期化
        sqlClient = New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)

        ''''''''''''''''''''
        '　画面表示制御
        '　MAIN
        tableName = dg_opeList.CurrentRow.Cells(e_dg_opeListCol.テーブル).Value

        ' A label matching neither table deletes nothing, but the grids are still refreshed.
        If tableName = "t_ファイル" Then
            _cli_autoftp.delFileData(dg_opeList.CurrentRow.Cells(e_dg_opeListCol.コード).Value, sqlClient)

        ElseIf tableName = "t_処理" Then
            ' Operation rows are deleted by their operation code through delProData.
            _cli_autoftp.delProData(dg_opeList.CurrentRow.Cells(e_dg_opeListCol.コード).Value, sqlClient)
        End If

        '　他データの再セット

        sqlClient.Dispose()
        ' Only the operation grid is rebuilt; the schedule list is left as it is.
        setOper()
        _mainFroem.getRemDirCont()
        _cli_autoftp.setAccDataText()
    End Sub

    Private Sub tb_year_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_year.TextChanged
        ' Reload runs on every keystroke. Until both fields are numeric and give a month, setSche
        ' exits after clearing the schedule list.
        setSche()
    End Sub

    ''' <summary>
    ''' A month edit triggers the same rebuild as a year edit.
    ''' </summary>
    Private Sub tb_month_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_month.TextChanged
        setSche()
    End Sub
End Class
