' Edits a single schedule chosen by its code: it shows the schedule's name and run date and time,
' and lists the schedule's steps in one grid. Those steps come from the client object's in-memory
' program and file tables. On load, setDate fills the form and then funcLock decides whether the
' edit buttons can be used. Adding or deleting a step goes through the client object or the main
' form's remote-directory dialog, and setDate then rebuilds the grid. Saving checks the new time,
' writes the name and time to the database and patches both in-memory schedule arrays.
Imports System.Windows.Forms

Public Class f_scheDit
    ''' <summary>
    ''' Values are used directly as cell indexes in the grid, so their order must match the grid's
    ''' column order.
    ''' </summary>
    Public Enum e_dgOpretListCol
        コード
        ファイルフラグ
        操作フラグ
        内容
    End Enum

    Private _scheCode As String
    Private _cli_autoFtp As cl_autoftp
    Private _isRaedOnly As Boolean = True
    Private _mainForm As f_main

    ''' <summary>
    ''' Rebuilds the grid from the in-memory arrays only, without reading the database. Delete and
    ''' add call it again so the list shows their changes.
    ''' </summary>
    Public Sub setDate()
        Me.dg_opretList.Rows.Clear()
        ' Records run along the second array dimension, and -1 from this lookup is treated as
        ' "schedule not present", which closes the form.
        Dim upI As Integer = hs_lib.hs_var.getArrayIndex(Me._cli_autoFtp._log_scheData, 0, Me._scheCode)
        If upI = -1 Then
            MsgBox("スケジュールデータが見つかりませんでした。")
            Me.Close()
            Exit Sub
        End If
        Dim i As Integer
        Me.tb_scheName.Text = Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_スケジュール名, upI)
        Me.dp_day.Value = Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, upI)
        ' The stored run time is parsed twice, once for the hour and once for the minute, while
        ' dp_day takes the same value as a whole date.
        Me.nu_hour.Value = CDate(Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, upI)).Hour
        Me.nu_minits.Value = CDate(Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, upI)).Minute

        ' Rows are collected and then added in one AddRange call at the end, rather than one at a
        ' time.
        Dim AddRowList As New List(Of DataGridViewRow)
        i = 0

        With Me.dg_opretList
            '■プログラムデータを出力
            If Not IsNothing(Me._cli_autoFtp._log_opeData) AndAlso Me._cli_autoFtp._log_opeData(0, 0) <> "can" Then
                ' A "can" value in the first cell is treated as "no data". Otherwise only records
                ' with this schedule code and a false delete flag are listed.
                For i = 0 To Me._cli_autoFtp._log_opeData.GetUpperBound(1)
                    '選択されているデータのみ抽出
                    If Not (Me._cli_autoFtp._log_opeData(cl_rootData.e_proMasCol.c_スケジュールコード, i) = Me._scheCode AndAlso Not CBool(Me._cli_autoFtp._log_opeData(cl_rootData.e_proMasCol.c_削除フラグ, i))) Then Continue For

                    Dim row As New DataGridViewRow
                    ' CreateCells with the grid gives the row one cell per grid column, so the
                    ' enum indexes below are valid.
                    row.CreateCells(Me.dg_opretList)
                    row.Height = Me.dg_opretList.RowTemplate.Height
                    row.Cells(e_dgOpretListCol.コード).Value = Me._cli_autoFtp._log_opeData(cl_rootData.e_proMasCol.c_処理コード, i)  'ProId
                    ' These two flags mark the row as a program step. bt_delOpre_Click reads the
                    ' file flag to pick the matching delete routine.
                    row.Cells(e_dgOpretListCol.ファイルフラグ).Value = False            'ファイルフラグ0
                    row.Cells(e_dgOpretListCol.操作フラグ).Value = True                 '操作フラグ
                    '内容
                    Dim proType As String() = Split(Me._cli_autoFtp._log_opeData(cl_rootData.e_proMasCol.c_処理内容, i), ",", 2)
                    ' Split is limited to two parts, so commas after the first stay in the text.
                    ' For example, "df,/a,b" is shown as "ファイル削除 : /a,b". Codes other than df, dd
                    ' and cd are shown unchanged.
                    Select Case proType(0)
                        Case "df"
                            proType(0) = "ファイル削除"
                        Case "dd"
                            proType(0) = "ディレクトリ削除"
                        Case "cd"
                            proType(0) = "ディレクトリ作成"
                    End Select
                    row.Cells(e_dgOpretListCol.内容).Value = proType(0) & " : " & proType(1)


                    AddRowList.Add(row)
                Next
            End If

            'ファイルデータを出力
            If Not IsNothing(Me._cli_autoFtp._log_fileData) AndAlso Me._cli_autoFtp._log_fileData(0, 0) <> "can" Then
                ' File records use the same filter as program records: matching schedule code and
                ' delete flag false.
                For i = 0 To Me._cli_autoFtp._log_fileData.GetUpperBound(1)
                    '選択されているデータのみ抽出
                    If Not (Me._cli_autoFtp._log_fileData(cl_rootData.e_fileMasCol.c_スケジュールコード, i) = Me._scheCode AndAlso Not CBool(Me._cli_autoFtp._log_fileData(cl_rootData.e_fileMasCol.c_削除フラグ, i))) Then Continue For

                    Dim row As New DataGridViewRow
                    row.CreateCells(Me.dg_opretList)
                    row.Height = Me.dg_opretList.RowTemplate.Height
                    row.Cells(e_dgOpretListCol.コード).Value = Me._cli_autoFtp._log_fileData(cl_rootData.e_fileMasCol.c_ファイルコード, i)      'ProId
                    row.Cells(e_dgOpretListCol.ファイルフラグ).Value = True                 'ファイルフラグ
                    row.Cells(e_dgOpretListCol.操作フラグ).Value = False                    '操作フラグ
                    ' The upload path and file name are joined directly, with no separator added
                    ' between them.
                    row.Cells(e_dgOpretListCol.内容).Value = "アップロード : " & Me._cli_autoFtp._log_fileData(cl_rootData.e_fileMasCol.c_アップデートパス, i) & Me._cli_autoFtp._log_fileData(cl_rootData.e_fileMasCol.c_ファイル名, i)  '内容
                    AddRowList.Add(row)
                Next
            End If

            .Rows.AddRange(AddRowList.ToArray)
        End With
    End Sub

    ''' <summary>
    ''' Looks up the schedule again by itself, so it also closes the form when the schedule is
    ''' missing.
    ''' </summary>
    Public Sub funcLock()
        Dim upI As Integer = hs_lib.hs_var.getArrayIndex(Me._cli_autoFtp._log_scheData, 0, Me._scheCode)
        If upI = -1 Then
            MsgBox("スケジュールデータが見つかりませんでした。")
            Me.Close()
            Exit Sub
        End If
        Dim scheTime As Date = CDate(Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, upI))
        ' Steps and saving are enabled only when the schedule row's enabled flag is true and the run
        ' time is more than 65 minutes from now. Otherwise all three buttons stay disabled.
        If CBool(Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_有効フラグ, upI)) AndAlso scheTime > DateAdd(DateInterval.Minute, 65, Now()) Then
            Me.bt_addOpre.Enabled = True
            Me.bt_delOpre.Enabled = True
            Me.bt_update.Enabled = True
        Else
            Me.bt_addOpre.Enabled = False
            Me.bt_delOpre.Enabled = False
            Me.bt_update.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The client object and main form are stored as references shared with the main form. The main
    ''' form is only needed to open its remote-directory dialog.
    ''' </summary>
    Public Sub New(ByVal scheCode As String, ByRef cli_autoFtp As cl_autoftp, ByVal mainForm As f_main)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._scheCode = scheCode
        Me._cli_autoFtp = cli_autoFtp
        Me._mainForm = mainForm
    End Sub

    Private Sub f_scheDit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, whether the form closes through save, cancel or a missing schedule.
        Me._cli_autoFtp.setAccDataText()
    End Sub

    Private Sub f_scheDit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        hs_lib.hs_contorol.setMousePointForFrom_fromCenter(Me)
        ' setDate fills the fields before funcLock sets the buttons, and either call may close the
        ' form.
        Me.setDate()
        Call funcLock()
    End Sub

    ''' <summary>
    ''' Does nothing without a current row or when the user cancels. Each delete opens its own
    ''' database object, which Using disposes.
    ''' </summary>
    Private Sub bt_delOpre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_delOpre.Click
        If IsNothing(Me.dg_opretList.CurrentRow) Then Exit Sub
        Dim res As DialogResult = MsgBox("選択している処理を削除しますか？", MsgBoxStyle.OkCancel)
        If res = DialogResult.Cancel Then Exit Sub
        Dim selCode As String = Me.dg_opretList.CurrentRow.Cells(e_dgOpretListCol.コード).Value
        If CBool(Me.dg_opretList.CurrentRow.Cells(e_dgOpretListCol.ファイルフラグ).Value) Then
            Using sqlObj As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
                Call Me._cli_autoFtp.delFileData(selCode, sqlObj)
            End Using
        Else
            Using sqlObj As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
                Call Me._cli_autoFtp.delProData(selCode, sqlObj)
            End Using
        End If
        Call Me.setDate()
    End Sub

    Private Sub bt_addOpre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_addOpre.Click
        ' Both one-schedule flags are set before the modal dialog opens. Because ShowDialog
        ' blocks, they are reset only after the dialog closes.
        Me._mainForm.ROOTDATE._isOneScheMode = True
        Me._mainForm.ROOTDATE._isOneScheModeCode = Me._scheCode
        Me._mainForm._remDirWindow.ShowDialog()
        Me._mainForm.ROOTDATE._isOneScheMode = False
        Me._mainForm.ROOTDATE._isOneScheModeCode = -1
        Call Me.setDate()
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_update.Click
        Dim upI As Integer = hs_lib.hs_var.getArrayIndex(Me._cli_autoFtp._log_scheData, 0, Me._scheCode)
        Dim minTime As Date
        ' Builds text from the date part plus the hour and minute, marked with 時 and 分. That text
        ' is then converted implicitly to a Date.
        Dim setdate As Date = hs_lib.hs_day.delTime(Me.dp_day.Value) & " " & Me.nu_hour.Value & "時" & Me.nu_minits.Value & "分"

        ' When neither the time nor the name has changed, the form closes without writing
        ' anything.
        If setdate = Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_実行日時, upI) AndAlso Me.tb_scheName.Text = Me._cli_autoFtp._log_scheData(cl_rootData.e_schMasCol.c_スケジュール名, upI) Then
            Me.Close()
            Exit Sub
        End If

        ' The earliest allowed time is now plus 62 minutes. For example, at 10:00 a time of 11:01
        ' is rejected and 11:05 is accepted.
        minTime = DateAdd(DateInterval.Minute, 62, Now())

        If setdate < minTime Then
            MsgBox("実施日時は、現時刻から1時間以後に設定して下さい。")
            Exit Sub
        End If

        ' As used here, element 0 is the pass flag, elements 1 and 2 are the start and end of the
        ' blocked period, and element 3 is the reason.
        Dim retData As String() = Me._cli_autoFtp.isKikanOk(setdate)

        If retData(0) = False Then
            MsgBox("実施日時の変更に失敗しました。" & vbCrLf & vbCrLf & "この日付は登録できません" & _
                    vbCrLf & vbCrLf & CDate(retData(1)).ToString("f") & "～" & CDate(retData(2)).ToString("f") & vbCrLf & vbCrLf & _
                    "理由：" & retData(3))
            Exit Sub
        End If

        Dim upDic As New Dictionary(Of String, String)
        ' Keys are the enum member names, passed to upDateRow as column names.
        upDic.Add(cl_rootData.e_schMasCol.c_スケジュール名.ToString(), Me.tb_scheName.Text)
        upDic.Add(cl_rootData.e_schMasCol.c_実行日時.ToString(), setdate.ToString())

        Using sqlObj As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)

            ' Updates the t_スケジュール row whose c_スケジュールコード equals this schedule's code.
            Call sqlObj.upDateRow("t_スケジュール", "c_スケジュールコード", Me._scheCode, _
                                        hs_lib.hs_var.cnvDicToD2(upDic, False))

        End Using

        '※配列には文字列で数値変換するときは、"0"とかにしないとエラー。
        Dim arrayInt As New Dictionary(Of Integer, String)
        ' This 3x1 array carries the schedule code in its third row. arrayInt pairs keys 3 and 4
        ' with the new name and time for editD2Array.
        Dim upArray(2, 0) As String
        upArray(0, 0) = "0"
        upArray(1, 0) = "0"
        upArray(2, 0) = Me._scheCode
        arrayInt.Add(3, Me.tb_scheName.Text)
        arrayInt.Add(4, setdate.ToString())
        ' Both in-memory arrays are patched, so anything that reads them gets the new name and
        ' time without reloading from the database.
        Call hs_lib.hs_var.editD2Array(Me._cli_autoFtp._scheData, upArray, arrayInt)
        Call hs_lib.hs_var.editD2Array(Me._cli_autoFtp._log_scheData, upArray, arrayInt)

        Me.Close()
    End Sub
End Class
