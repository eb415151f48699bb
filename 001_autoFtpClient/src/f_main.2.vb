' Drives the main window's file lists and toolbars from login, connection and user events. autoFTP
' login and logout and FTP connect and disconnect events refill the local and remote lists, and
' setButtoms enables the toolbar buttons. tb_localDir and tb_remDir act as the current folders:
' changing either box re-reads its list through the TextChanged handlers unless _isNonUpdateCont
' is set. The remote list merges the live server listing with the schedule data held by
' cli_autoftp. Uploads go straight to the FTP client or, in the schedule modes, are collected as
' steps and passed to setSchedule. Load restores settings, servers, login and calendar in an order
' that later steps rely on, and FormClosing saves them again.
Partial Public Class f_main
    Inherits System.Windows.Forms.Form

#Region "Objects"
#End Region

#Region "eventOpjects"
    ''' <summary>
    ''' A login reloads ROOTDATE's server master before the server combo is rebuilt from it, the
    ''' same order Load uses. The buttons then follow the new login state.
    ''' </summary>
    Private Sub cli_autoftp_ev_login(sender As Object, e As System.EventArgs) Handles cli_autoftp.ev_login
        ROOTDATE.m_setServerMas() : cli_con.setCbServer(True) : setButtoms()
    End Sub
    ''' <summary>
    ''' A logout rebuilds the server combo without reloading the master and turns off the autoFTP
    ''' buttons through setButtoms.
    ''' </summary>
    Private Sub cli_autoftp_ev_logout(sender As Object, e As System.EventArgs) Handles cli_autoftp.ev_logout
        cli_con.setCbServer(True) : setButtoms()
    End Sub
    ''' <summary>
    ''' Runs once a server is connected. autoFTP mode is left when the new server is not an autoFTP
    ''' server. _isNonUpdateCont stops each write to the two boxes from triggering its own listing,
    ''' so both lists are filled once at the end from the final box values.
    ''' </summary>
    Private Sub cli_con_ev_ftpCon(sender As Object, e As System.EventArgs) Handles cli_con.ev_ftpCon
        If cli_autoftp._isAutoFtpMode = True AndAlso cli_con._isAutoFtpServer = False Then cli_autoftp.swithAutoFtpMode()
        _isNonUpdateCont = True
        If IsNothing(cli_con._ftpClient) = False Then
            ' The last character of the client's current directory is dropped unless the path is
            ' one character long: "/www/" is shown as "/www", while "/" stays as it is.
            If cli_con._ftpClient.currntDir.Length = 1 Then
                tb_remDir.Text = cli_con._ftpClient.currntDir
            Else
                tb_remDir.Text = Strings.Left(cli_con._ftpClient.currntDir, cli_con._ftpClient.currntDir.Length - 1)
            End If
        End If
        ' An empty local start folder for the server falls back to the user's desktop.
        If cli_con._conedServerData(cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString) = "" Then
            tb_localDir.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Else
            tb_localDir.Text = cli_con._conedServerData(cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString)
        End If
        ' The last directories are restored when that setting is on. It runs after the defaults above
        ' so it can override them.
        If CBool(ROOTDATE.mp_settingArray(cl_rootData.e_settingArrayCol.最終ディレクトリの記録)) = True Then cli_con.readLastDir()
        _isNonUpdateCont = False
        ' The client moves to the folder shown in the box before the remote list reads it, so a
        ' restored last folder is the one listed.
        getLocalDirCont() : cli_con._ftpClient.currntDirMove(tb_remDir.Text) : getRemDirCont()
        ' The bookmark combos are filled for the connected server's code only.
        cli_bookmaerk.setBmDataForCb(cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString))
        setButtoms()
    End Sub
    ''' <summary>
    ''' Runs after a disconnect. Clearing the boxes fires their TextChanged handlers. With
    ''' tb_localDir empty, Directory.Exists is false, so getLocalDirCont only clears lv_local.
    ''' </summary>
    Private Sub cli_con_ev_ftpUnCon(sender As Object, e As System.EventArgs) Handles cli_con.ev_ftpUnCon
        tb_remDir.Text = "" : tb_localDir.Text = ""
        cb_loclBookMark.Items.Clear() : cb_remBookMark.Items.Clear()
        getLocalDirCont() : getRemDirCont()
        ' A calendar view is switched back to the FTP view through the same button the user would
        ' click, so chgFtpOrCalender also saves the window size.
        If _visMode = e_visMode.CALENDER Then ts_autoftp_manag_cale.PerformClick()
        setButtoms()
    End Sub
#End Region

#Region "方法のオブジェクト"

    ''' <summary>
    ''' Sets each toolbar button from two states: login enables the autoFTP items, and a live
    ''' connection enables disconnect and bookmarks. The calendar button needs a connection plus
    ''' either a login or an autoFTP server. Logged in but not connected leaves it disabled.
    ''' Connected to an autoFTP server without a login enables it.
    ''' </summary>
    Public Sub setButtoms()
        If cli_autoftp._isLogin = True Then ts_autoftp_login.Enabled = False : ts_autoftp_logout.Enabled = True : ts_autoftp_manag.Enabled = True : ts_autoftp_manag_cale.Enabled = True : ts_autoftp_info.Enabled = True : ts_autoftp_accUp.Enabled = True : ts_autoftp_addNum.Enabled = True : ts_autoftp_autoftpMode.Enabled = True Else ts_autoftp_login.Enabled = True : ts_autoftp_logout.Enabled = False : ts_autoftp_manag.Enabled = False : ts_autoftp_manag_cale.Enabled = False : ts_autoftp_info.Enabled = False : ts_autoftp_accUp.Enabled = False : ts_autoftp_addNum.Enabled = False : ts_autoftp_autoftpMode.Enabled = False
        If IsNothing(cli_con._ftpClient) = False AndAlso cli_con._ftpClient.isConnect = True Then
            ts_connect_cbServer.Enabled = False : ts_connect_cnn.Enabled = False : ts_connect_cut.Enabled = True
            ts_bookmark_addRem.Enabled = True : ts_bookmark_addLocal.Enabled = True : ts_bookmark_addDubl.Enabled = True : ts_bookmark_manag.Enabled = True
            If cli_con._isAutoFtpServer = True Then ts_autoftp_manag_cale.Enabled = True
        Else
            ts_connect_cbServer.Enabled = True : ts_connect_cnn.Enabled = True : ts_connect_cut.Enabled = False
            ts_bookmark_addRem.Enabled = False : ts_bookmark_addLocal.Enabled = False : ts_bookmark_addDubl.Enabled = False : ts_bookmark_manag.Enabled = False
            ts_autoftp_manag_cale.Enabled = False
        End If
        '広告表示不表示
        Try
            ' The ad setting shows or hides the ad browser. If the value cannot be read or converted,
            ' the ad stays visible.
            If CBool(ROOTDATE.mp_settingArray(cl_rootData.e_settingArrayCol.広告表示)) = True Then
                wb_ad.Visible = True
            Else
                wb_ad.Visible = False
            End If

        Catch ex As Exception
            wb_ad.Visible = True
        End Try

    End Sub
    ''' <summary>
    ''' Used when no window setting has been saved: all five toolbars are shown and their menu items
    ''' are checked.
    ''' </summary>
    Public Sub iniToolDisp()
        tsm_disp_autoftp.Checked = True : tsm_disp_bookmaerk.Checked = True : tsm_disp_con.Checked = True : tsm_disp_opr.Checked = True : tsm_disp_trf.Checked = True
        ts_autoftp.Visible = True : ts_bookmark.Visible = True : ts_con.Visible = True : ts_opre.Visible = True : ts_trf.Visible = True
    End Sub
    ''' <summary>
    ''' Logs in at startup only when keep-login is on and both ID and password are stored. Any
    ''' failure is swallowed so the form still opens, and the database connection is disposed once
    ''' m_login returns.
    ''' </summary>
    Public Sub doAutoLogin()
        Try
            If My.Settings.isKeepLogin = True AndAlso My.Settings.loginID <> "" AndAlso My.Settings.pass <> "" Then
                Using sv As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
                    cli_autoftp.m_login(sv, My.Settings.loginID, My.Settings.pass)
                End Using
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Toggles between the calendar and the FTP view. setWindowSize runs while _visMode still holds
    ''' the old view, and getWindowSize runs after it holds the new one, so the two calls see
    ''' different modes.
    ''' </summary>
    Public Sub chgFtpOrCalender()
        cli_setting.setWindowSize()
        If _visMode = e_visMode.CALENDER Then
            ' The slot window is hidden with the calendar (a logout or disconnect leaves it here too), as
            ' it acts for the connected server and the logged-in user.
            If dg_calender._dgCalender_ditFrom.Visible = True Then dg_calender._dgCalender_ditFrom.Hide()
            ' FTP view: the calendar panel is collapsed, the remote folder controls go back to the
            ' file pane, and the remote list is re-read.
            SplitContainer4.Panel1Collapsed = True : SplitContainer4.Panel2Collapsed = False
            reMoveRemDirControls()
            getRemDirCont()
            _visMode = e_visMode.FTP
            cli_setting.getWindowSize()
        Else
            ' Calendar view: the file panel is collapsed, the remote folder controls are moved
            ' beside the calendar, and the calendar is redrawn.
            SplitContainer4.Panel1Collapsed = False : SplitContainer4.Panel2Collapsed = True
            moveRemDirControls()
            _visMode = e_visMode.CALENDER
            cli_setting.getWindowSize()
            If SplitContainer4.Panel2Collapsed = True Then updCalnder(False)
        End If
    End Sub
    ''' <summary>
    ''' Forces the FTP view without saving the window size or re-reading the list. Load uses it
    ''' before the calendar exists.
    ''' </summary>
    Public Sub chgFtpMode()
        SplitContainer4.Panel1Collapsed = True : SplitContainer4.Panel2Collapsed = False
        reMoveRemDirControls() : _visMode = e_visMode.FTP
    End Sub
    ''' <summary>
    ''' Shows the startup guide above the main window. A closed guide form is disposed, so a new one
    ''' is made.
    ''' </summary>
    Public Sub showStratUpGide()
        If fi_startUpGide.IsDisposed = True Then fi_startUpGide = New f_stertUpGide
        Dim locationX As Integer = 0 : Dim locationY As Integer = 0
        If Me.WindowState <> FormWindowState.Maximized Then
            ' The form is pushed down to at least Top 205 so that the guide, placed 190 px above
            ' it, stays on screen. For example, Top 100 becomes 205 and the guide goes to y = 15.
            ' A maximized form leaves the guide at (0, 0).
            If Me.Top < 205 Then Me.Top = 205
            locationX = Me.Left : locationY = Me.Top + 10 - 200
        Else

        End If
        fi_startUpGide.Location = New Point(locationX, locationY)
        fi_startUpGide.Owner = Me : fi_startUpGide._top = locationY : fi_startUpGide._left = locationX
        fi_startUpGide.Show()
    End Sub
    ''' <summary>
    ''' Lists the local folder with folders first (image 1), then files (image 2), with dates in the
    ''' short "g" format. A missing folder leaves the list empty.
    ''' </summary>
    Public Sub getLocalDirCont()
        lv_local.Items.Clear()
        If Not IO.Directory.Exists(tb_localDir.Text) Then Exit Sub
        For Each d As String In IO.Directory.GetDirectories(tb_localDir.Text)
            addLvItem(lv_local, IO.Path.GetFileName(d), IO.Directory.GetLastWriteTime(d).ToString("g"), "", "フォルダ", 1, d, listViewItemForAutoFtp.e_itemType.dirOfLocal)
        Next
        For Each f As String In IO.Directory.GetFiles(tb_localDir.Text)
            addLvItem(lv_local, IO.Path.GetFileName(f), IO.File.GetLastWriteTime(f).ToString("g"), New IO.FileInfo(f).Length.ToString, "ファイル", 2, f, listViewItemForAutoFtp.e_itemType.fileOfLocal)
        Next
    End Sub
    ''' <summary>
    ''' Refills lv_rem with the folder in tb_remDir. Logged in on an autoFTP server, the uploads and
    ''' folder creations queued for this folder are listed too, and server items with a queued
    ''' delete are typed as scheduled. A folder that exists only as a schedule is not read from the
    ''' server.
    ''' </summary>
    Public Sub getRemDirCont()
        lv_rem.Items.Clear()
        If IsNothing(cli_con._ftpClient) OrElse Not cli_con._ftpClient.isConnect Then Exit Sub
        ' Gives the folder a single trailing slash: "/www" becomes "/www/", and "/" becomes "//"
        ' and then "/" again.
        Dim dirSl As String = Replace(tb_remDir.Text & "/", "//", "/")
        ' pendDel maps a remote path to its queued delete command. scheServer maps a schedule code
        ' to its server code, so queued rows can be tied to the connected server.
        Dim pendDel As New Hashtable
        Dim scheServer As New Hashtable
        ' Queued items are merged only when logged in, connected to an autoFTP server, and
        ' _scheData's first cell isn't "can".
        If cli_autoftp._isLogin AndAlso cli_con._isAutoFtpServer AndAlso Not IsNothing(cli_autoftp._scheData) AndAlso cli_autoftp._scheData(0, 0) <> "can" Then
            ' The schedule, file and step arrays hold one record per index of dimension 1, with
            ' columns chosen by the cl_rootData enums in dimension 0.
            For i = 0 To cli_autoftp._scheData.GetUpperBound(1)
                scheServer(cli_autoftp._scheData(cl_rootData.e_schMasCol.c_スケジュールコード, i)) = cli_autoftp._scheData(cl_rootData.e_schMasCol.c_サーバーコード, i)
            Next
            Dim serverCode As String = cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString)
            If Not IsNothing(cli_autoftp._fileData) AndAlso cli_autoftp._fileData(0, 0) <> "can" Then
                For i = 0 To cli_autoftp._fileData.GetUpperBound(1)
                    ' A queued file is kept only if its schedule belongs to this server, it is not
                    ' deleted, and its upload path equals dirSl exactly. With dirSl "/www/", a
                    ' file queued for "/www/img/" is skipped.
                    If scheServer(cli_autoftp._fileData(cl_rootData.e_fileMasCol.c_スケジュールコード, i)) <> serverCode OrElse CBool(cli_autoftp._fileData(cl_rootData.e_fileMasCol.c_削除フラグ, i)) _
                        OrElse cli_autoftp._fileData(cl_rootData.e_fileMasCol.c_アップデートパス, i) <> dirSl Then Continue For
                    Dim name As String = cli_autoftp._fileData(cl_rootData.e_fileMasCol.c_ファイル名, i)
                    ' Queued files use image 3 and carry their file code, so later operations on
                    ' the item can reach the record.
                    addLvItem(lv_rem, name, cli_autoftp._fileData(cl_rootData.e_fileMasCol.c_更新日時, i), "", "予定ファイル", 3, dirSl & name, listViewItemForAutoFtp.e_itemType.fileOfFileMas, cli_autoftp._fileData(cl_rootData.e_fileMasCol.c_ファイルコード, i))
                Next
            End If
            If Not IsNothing(cli_autoftp._opeData) AndAlso cli_autoftp._opeData(0, 0) <> "can" Then
                For i = 0 To cli_autoftp._opeData.GetUpperBound(1)
                    If scheServer(cli_autoftp._opeData(cl_rootData.e_proMasCol.c_スケジュールコード, i)) <> serverCode OrElse CBool(cli_autoftp._opeData(cl_rootData.e_proMasCol.c_削除フラグ, i)) Then Continue For
                    ' A step is "<command>,<path>": cd creates a folder; df and dd delete a file or folder.
                    Dim proCont As String() = Split(cli_autoftp._opeData(cl_rootData.e_proMasCol.c_処理内容, i), ",", 2)
                    ' Delete steps are remembered by path, and a later step for the same path
                    ' overwrites an earlier one. A "cd" step is shown only in its parent folder:
                    ' "cd,/www/new" appears under "/www/".
                    If proCont(0) <> "cd" Then
                        pendDel(proCont(1)) = proCont(0)
                    ElseIf hs_lib.hs_file.getDirForFullPath(proCont(1), "/") = dirSl Then
                        addLvItem(lv_rem, hs_lib.hs_file.getFileNameForFullPath(proCont(1), "/"), "", "", "予定フォルダ", 0, proCont(1), listViewItemForAutoFtp.e_itemType.diroprOfFileMas, cli_autoftp._opeData(cl_rootData.e_proMasCol.c_処理コード, i))
                    End If
                Next
            End If
        End If
        ' The queued items added above stay in the list when this exits.
        If Not cli_autoftp.isInDir(tb_remDir.Text) Then Exit Sub
        Dim dirList As String(,)
        ' A folder that cannot be listed (e.g. a mistyped bookmark) leaves the list empty.
        Try : dirList = cli_con._ftpClient.getDirList(dirSl) : Catch ex As Exception : Exit Sub : End Try
        ' getDirList gives one column per entry: row 0 name, row 1 date, row 2 size, row 3 the
        ' folder flag.
        For i = 0 To dirList.GetUpperBound(1)
            Dim isDir As Boolean = CBool(dirList(3, i))
            If isDir Then
                ' Only "dd" marks a folder and only "df" marks a file. A "df" queued on a folder's
                ' path leaves it typed dirOfRem.
                addLvItem(lv_rem, dirList(0, i), dirList(1, i), "", "フォルダ", 1, dirSl & dirList(0, i), If(pendDel(dirSl & dirList(0, i)) = "dd", listViewItemForAutoFtp.e_itemType.direopOfSchedule, listViewItemForAutoFtp.e_itemType.dirOfRem))
            Else
                addLvItem(lv_rem, dirList(0, i), dirList(1, i), dirList(2, i), "ファイル", 2, dirSl & dirList(0, i), If(pendDel(dirSl & dirList(0, i)) = "df", listViewItemForAutoFtp.e_itemType.fileOfSchedule, listViewItemForAutoFtp.e_itemType.fileOfRem))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds one row whose columns after the name are date, size and type text. The code stays empty
    ''' for items that are not from the queue.
    ''' </summary>
    Private Sub addLvItem(lv As ListView, name As String, day As String, size As String, typeText As String, imgIndex As Integer, fullPath As String, itemType As listViewItemForAutoFtp.e_itemType, Optional code As String = "")
        Dim item As New listViewItemForAutoFtp(name, imgIndex, fullPath, itemType, code)
        item.SubItems.AddRange({day, size, typeText})
        lv.Items.Add(item)
    End Sub
    ''' <summary>
    ''' Uploads local files and folders (folders with all they hold) into tb_remDir. In calendar
    ''' select, autoFTP or one-schedule mode they are queued as "ul"/"cd" steps of a schedule
    ''' instead.
    ''' </summary>
    Public Sub ulObjyects(ByVal items() As ListViewItem)
        ' Without a connection nothing is uploaded or queued.
        If IsNothing(cli_con._ftpClient) OrElse Not cli_con._ftpClient.isConnect Then Exit Sub
        Dim steps As List(Of String()) = Nothing
        ' steps left as Nothing means a direct upload. A list means every file and folder becomes
        ' a queued step instead.
        If ROOTDATE._isRemDirSelectMode OrElse cli_autoftp._isAutoFtpMode OrElse ROOTDATE._isOneScheMode Then steps = New List(Of String())
        Try
            For Each item As listViewItemForAutoFtp In items
                ' Dropped paths that are neither file nor folder arrive as Nothing and are
                ' skipped.
                If IsNothing(item) Then Continue For
                ulObjyect(item._fullPath, tb_remDir.Text, item._itemType = listViewItemForAutoFtp.e_itemType.dirOfLocal, steps)
            Next
        Catch ex As Exception
            MsgBox("アップロード中にサーバーがエラーを返しました。")
        End Try
        If IsNothing(steps) Then
            ' ulObjyect moves the client into each parent folder it creates in, so the client is
            ' moved back to the folder shown.
            cli_con._ftpClient.currntDirMove(tb_remDir.Text)
        Else
            ' One column per step: row 0 the command, row 1 its path ("local?,remote" for ul).
            Dim stepArray(1, steps.Count - 1) As String
            For i = 0 To steps.Count - 1
                stepArray(0, i) = steps(i)(0) : stepArray(1, i) = steps(i)(1)
            Next
            ' The connection exists only for setSchedule and is disposed right after it.
            Dim db As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
            cli_autoftp.setSchedule(stepArray, db)
            db.Dispose()
        End If
        ' Re-read so uploaded files or the new queued entries appear.
        getRemDirCont()
    End Sub
    ''' <summary>
    ''' Walks one local path recursively. A folder is created or queued before its subfolders and
    ''' files, so its "cd" step always comes before the steps for its contents. For example, C:\a
    ''' holding b.txt, uploaded into /www, gives "cd,/www/a" and then "ul,C:\a\b.txt?,/www/a/b.txt".
    ''' </summary>
    Private Sub ulObjyect(ByVal localPath As String, ByVal remDir As String, ByVal isDir As Boolean, ByVal steps As List(Of String()))
        ' Joining at the root gives "//a", which the Replace turns into "/a".
        Dim remPath As String = Replace(remDir & "/" & IO.Path.GetFileName(localPath), "//", "/")
        If Not isDir Then
            If IsNothing(steps) Then cli_con._ftpClient.putFile(localPath, remPath) Else steps.Add({"ul", localPath & "?," & remPath})
            Exit Sub
        End If
        If IsNothing(steps) Then
            ' creDir takes a name, so the client first moves into the parent folder.
            cli_con._ftpClient.currntDirMove(remDir) : cli_con._ftpClient.creDir(IO.Path.GetFileName(localPath))
        Else
            steps.Add({"cd", remPath})
        End If
        For Each d As String In IO.Directory.GetDirectories(localPath)
            ulObjyect(d, remPath, True, steps)
        Next
        For Each f As String In IO.Directory.GetFiles(localPath)
            ulObjyect(f, remPath, False, steps)
        Next
    End Sub
#End Region

#Region "接続後および終了前の設定"
    Private Sub f_main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Mono keeps the top tool bar panel one row high, which hides a second row (ts_con). Where Mono
        ' puts both in one row, ts_con follows ts_autoftp by its TabIndex.
        tsc_main.TopToolStripPanel.MinimumSize = New Size(0, ts_autoftp.Height + ts_con.Height)
        ' setButtoms and ev_ftpCon read mp_settingArray, so the settings are read first.
        cli_setting.getSetting()
        ' An empty saved window setting means nothing was stored yet, so the default toolbar
        ' display is used.
        If My.Settings.windowSetting = "" Then iniToolDisp() Else cli_setting.getWindowSetting()
        ' The menu checks follow the toolbars' real visibility after the restore.
        tsm_disp_con.Checked = ts_con.Visible : tsm_disp_autoftp.Checked = ts_autoftp.Visible : tsm_disp_bookmaerk.Checked = ts_bookmark.Visible : tsm_disp_opr.Checked = ts_opre.Visible : tsm_disp_trf.Checked = ts_trf.Visible
        ' _tsmToTs maps each display menu item to its toolbar for tsm_disp_Click.
        _tsmToTs(tsm_disp_con) = ts_con : _tsmToTs(tsm_disp_autoftp) = ts_autoftp : _tsmToTs(tsm_disp_bookmaerk) = ts_bookmark : _tsmToTs(tsm_disp_opr) = ts_opre : _tsmToTs(tsm_disp_trf) = ts_trf
        lv_rem.View = If(My.Settings.rem_dispMode_icon, View.LargeIcon, View.Details)
        lv_local.View = If(My.Settings.local_dispMode_icon, View.LargeIcon, View.Details)
        cli_bookmaerk.getBmData()
        ' setCbServer leaves the combo empty while mp_serverMas is Nothing, so the list is read first.
        ROOTDATE.m_setServerMas()
        cli_con.setCbServer(False)
        ' The automatic login runs before the view and buttons are set, so setButtoms sees its
        ' result.
        doAutoLogin()
        ' The FTP view is set first, so getWindowSize reads the size for that view.
        chgFtpMode() : cli_setting.getWindowSize()
        ' The calendar is prepared with a connection used only here.
        Dim sqlClient As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
        iniCalendr(sqlClient)
        sqlClient.Dispose()
        cli_status.iniStatusBar()
        ' updCalnder draws nothing until this is set.
        _isInitiald = True
        setButtoms()
        cli_autoftp.setAccDataText()
    End Sub
    ''' <summary>
    ''' Saves the list view modes, window, bookmarks and settings before the form closes.
    ''' </summary>
    Private Sub f_main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If lv_rem.View = View.LargeIcon Then
            My.Settings.rem_dispMode_icon = True
        Else
            My.Settings.rem_dispMode_icon = False
        End If
        If lv_local.View = View.LargeIcon Then
            My.Settings.local_dispMode_icon = True
        Else
            My.Settings.local_dispMode_icon = False
        End If
        cli_setting.setWindowSettinng() : cli_bookmaerk.setBmData()
        ' Removes the temporary folder that remote drags download into.
        hs_lib.hs_Directory.folder_del(Environ("TEMP") & "\autoftpTmp")
        cli_setting.setWindowSize() : cli_setting.setSetting()
        ' A live server is disconnected through its button, so the normal disconnect path runs.
        If IsNothing(cli_con._conedServerData) = False Then ts_connect_cut.PerformClick()
    End Sub

    Private Sub f_main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The Delete key deletes the selection through cli_ope, the same action as the delete
        ' button.
        If e.KeyCode = Keys.Delete Then cli_ope.delSelectItem()
    End Sub

#End Region

#Region "ツールバーとリストのイベント"
    Private Sub ts_connect_cnn_Click(sender As System.Object, e As System.EventArgs) Handles ts_connect_cnn.Click
        cli_con.conServer()
    End Sub
    Private Sub ts_connect_cut_Click(sender As System.Object, e As System.EventArgs) Handles ts_connect_cut.Click
        cli_con.unConServer()
    End Sub
    Private Sub ts_connect_manag_Click(sender As System.Object, e As System.EventArgs) Handles ts_connect_manag.Click
        Dim f As New f_serverManag
        ' The dialog gets the shared data objects and the main window's position to place itself.
        f._ROOTDATA = ROOTDATE : f._mainFroem = Me : f._cli_autoftp = cli_autoftp : f._t = Me.Top : f._l = Me.Left
        f.ShowDialog()
        f.Dispose()
        ' Server edits made in the dialog are shown by rebuilding the combo.
        cli_con.setCbServer(True)
    End Sub
    Private Sub ts_autoftp_login_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_login.Click
        Dim f As New f_login
        f.ROOTDATE = ROOTDATE : f.cli_autoFtp = cli_autoftp : f._t = Me.Top : f._l = Me.Left
        f.ShowDialog()
        f.Dispose()
    End Sub
    Private Sub ts_autoftp_logout_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_logout.Click
        cli_autoftp.m_logOut()
    End Sub
    Private Sub ts_autoftp_info_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_info.Click
        Dim f As New f_autoFtpUserTouroku
        f._isNew = False : f.ROOTDATA = ROOTDATE : f.cli_autoFtp = cli_autoftp : f._t = Me.Top : f._l = Me.Left
        f.ShowDialog()
        f.Dispose()
    End Sub
    Private Sub ts_autoftp_accUp_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_accUp.Click
        Dim f As New f_authUp
        f._cli_autoftp = cli_autoftp : f._cli_con = cli_con : f._ROOTDATA = ROOTDATE : f._mainFroem = Me : f._t = Me.Top : f._l = Me.Left
        f.ShowDialog()
        f.Dispose()
        ' The account text is refreshed, as the dialog may have changed the account.
        cli_autoftp.setAccDataText()
    End Sub
    Private Sub ts_autoftp_addNum_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_addNum.Click
        Dim f As New f_addUseNum
        f._cli_autoftp = cli_autoftp : f._cli_con = cli_con : f._ROOTDATA = ROOTDATE : f._mainFroem = Me : f._t = Me.Top : f._l = Me.Left
        f.ShowDialog()
        f.Dispose()
        ' The account text is refreshed after the dialog, as in ts_autoftp_accUp_Click.
        cli_autoftp.setAccDataText()
    End Sub
    Private Sub ts_autoftp_manag_cale_Click(sender As System.Object, e As System.EventArgs) Handles ts_autoftp_manag_cale.Click
        chgFtpOrCalender()
    End Sub
    Private Sub tsm_autoftp_calrederManag_Click(sender As System.Object, e As System.EventArgs) Handles tsm_autoftp_calrederManag.Click
        ' The menu item reuses the toolbar button's click, so both take the same path.
        ts_autoftp_manag_cale.PerformClick()
    End Sub
    Private Sub bt_stratUpGide_Click(sender As System.Object, e As System.EventArgs) Handles bt_stratUpGide.Click
        showStratUpGide()
    End Sub
    Private Sub tsm_kihon_close_Click(sender As System.Object, e As System.EventArgs) Handles tsm_kihon_close.Click
        Me.Close()
    End Sub
    Private Sub tsm_disp_Click(sender As System.Object, e As System.EventArgs) Handles tsm_disp_autoftp.Click, tsm_disp_bookmaerk.Click, tsm_disp_con.Click, tsm_disp_opr.Click, tsm_disp_trf.Click
        ' The clicked item's Checked state, looked up through _tsmToTs, sets the visibility of its
        ' toolbar.
        CType(_tsmToTs(sender), ToolStrip).Visible = sender.Checked
    End Sub
    Private Sub ts_bookmark_addRem_Click(sender As System.Object, e As System.EventArgs) Handles ts_bookmark_addRem.Click
        cli_bookmaerk.addNewDataRim(tb_remDir.Text)
    End Sub
    Private Sub ts_bookmark_addLocal_Click(sender As System.Object, e As System.EventArgs) Handles ts_bookmark_addLocal.Click
        cli_bookmaerk.addNewDataLocal(tb_localDir.Text)
    End Sub
    Private Sub ts_bookmark_addDubl_Click(sender As System.Object, e As System.EventArgs) Handles ts_bookmark_addDubl.Click
        ' Adds one bookmark for each side, using the folders currently shown.
        cli_bookmaerk.addNewDataRim(tb_remDir.Text) : cli_bookmaerk.addNewDataLocal(tb_localDir.Text)
    End Sub
    Private Sub ts_bookmark_manag_Click(sender As System.Object, e As System.EventArgs) Handles ts_bookmark_manag.Click
        cli_bookmaerk.showBookMerkManager()
    End Sub
    ' cl_ope and cm_copyFullPath act on the focused list. Under Mono a click on a tool bar or menu takes
    ' the focus, so the list last entered gets it back first.
    Private _lastLv As ListView
    Private Sub lv_Enter(sender As System.Object, e As System.EventArgs) Handles lv_local.Enter, lv_rem.Enter
        ' Remembers the list the user last entered, for the toolbar handlers below.
        _lastLv = sender
    End Sub
    Private Sub cm_list_rClick_Closed(sender As System.Object, e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cm_list_rClick.Closed
        ' Under Mono the menu closes before its item's Click and keeps the focus.
        If Not IsNothing(cm_list_rClick.SourceControl) Then cm_list_rClick.SourceControl.Focus()
    End Sub
    Private Sub ts_opre_creDir_Click(sender As System.Object, e As System.EventArgs) Handles ts_opre_creDir.Click
        ' The remembered list is focused again so cli_ope acts on it.
        If Not IsNothing(_lastLv) Then _lastLv.Focus()
        cli_ope.creDir()
    End Sub
    Private Sub ts_opre_del_Click(sender As System.Object, e As System.EventArgs) Handles ts_opre_del.Click
        ' The focus is restored before deleting, as in ts_opre_creDir_Click.
        If Not IsNothing(_lastLv) Then _lastLv.Focus()
        cli_ope.delSelectItem()
    End Sub
    Private Sub ts_trf_auto_Click(sender As System.Object, e As System.EventArgs) Handles ts_trf_auto.Click
        cli_trf.setTrfAuto()
    End Sub
    Private Sub ts_trf_bynary_Click(sender As System.Object, e As System.EventArgs) Handles ts_trf_bynary.Click
        cli_trf.setTrfBinary()
    End Sub
    Private Sub ts_trf_ascii_Click(sender As System.Object, e As System.EventArgs) Handles ts_trf_ascii.Click
        cli_trf.setTrfAscii()
    End Sub
    Private Sub ts_local_dispIcon_Click(sender As System.Object, e As System.EventArgs) Handles ts_local_dispIcon.Click
        lv_local.View = View.LargeIcon
    End Sub
    Private Sub ts_local_dispLisp_Click(sender As System.Object, e As System.EventArgs) Handles ts_local_dispLisp.Click
        lv_local.View = View.Details
    End Sub
    Private Sub ts_rem_dispIcon_Click(sender As System.Object, e As System.EventArgs) Handles ts_rem_dispIcon.Click
        lv_rem.View = View.LargeIcon
    End Sub
    Private Sub ts_rem_dispList_Click(sender As System.Object, e As System.EventArgs) Handles ts_rem_dispList.Click
        lv_rem.View = View.Details
    End Sub
    Private Sub ts_local_modoru_Click(sender As System.Object, e As System.EventArgs) Handles ts_local_modoru.Click
        ' GetDirectoryName gives Nothing at a drive or file system root, which stays as it is.
        If Not IsNothing(IO.Path.GetDirectoryName(tb_localDir.Text)) Then tb_localDir.Text = IO.Path.GetDirectoryName(tb_localDir.Text)
    End Sub
    Private Sub ts_rem_modoru_Click(sender As System.Object, e As System.EventArgs) Handles ts_rem_modoru.Click
        ' getDirForFullPath keeps the trailing "/", which the box shows only for the root.
        Dim upDir As String = hs_lib.hs_file.getDirForFullPath(tb_remDir.Text, "/")
        ' "/www/img" gives "/www/" and then "/www". At the root, "/" stays.
        If upDir.Length > 1 Then upDir = Strings.Left(upDir, upDir.Length - 1)
        ' An empty result leaves the box and the list unchanged.
        If upDir <> "" Then tb_remDir.Text = upDir
    End Sub
    Private Sub tb_localDir_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_localDir.TextChanged
        ' Suppressed while ev_ftpCon writes the box.
        If _isNonUpdateCont Then Exit Sub
        getLocalDirCont()
    End Sub
    Private Sub tb_remDir_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_remDir.TextChanged
        ' Either flag suppresses the move and the listing.
        If _isNonUpdateCont OrElse tb_remDirYokusei Then Exit Sub
        ' The client moves first, so the listing and later operations use the folder shown in the
        ' box.
        If Not IsNothing(cli_con._ftpClient) Then cli_con._ftpClient.currntDirMove(tb_remDir.Text)
        getRemDirCont()
    End Sub
    Private Sub cb_loclBookMark_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_loclBookMark.SelectedIndexChanged
        ' Setting the box lists the bookmarked folder through its TextChanged handler.
        If Not IsNothing(cb_loclBookMark.SelectedItem) Then tb_localDir.Text = cb_loclBookMark.SelectedItem
    End Sub
    Private Sub cb_remBookMark_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_remBookMark.SelectedIndexChanged
        If Not IsNothing(cb_remBookMark.SelectedItem) Then tb_remDir.Text = cb_remBookMark.SelectedItem
    End Sub
    Private Sub cm_copyFullPath_Click(sender As System.Object, e As System.EventArgs) Handles cm_copyFullPath.Click
        ' When the remote list lacks focus, the local list's selection is copied.
        Dim lv As ListView = If(lv_rem.Focused, lv_rem, lv_local)
        Dim paths As New List(Of String)
        For Each item As listViewItemForAutoFtp In lv.SelectedItems
            paths.Add(item._fullPath)
        Next
        If paths.Count > 0 Then Clipboard.SetText(String.Join(vbCrLf, paths))
    End Sub
    Private Sub lv_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lv_local.DoubleClick, lv_rem.DoubleClick
        ' Only the first selected item counts.
        If sender.SelectedItems.Count = 0 Then Exit Sub
        Dim item As listViewItemForAutoFtp = sender.SelectedItems(0)
        Select Case item._itemType
            Case listViewItemForAutoFtp.e_itemType.dirOfLocal
                tb_localDir.Text = item._fullPath
            ' Server folders, queued folders and folders with a pending delete all open in the
            ' remote box. Files do nothing.
            Case listViewItemForAutoFtp.e_itemType.dirOfRem, listViewItemForAutoFtp.e_itemType.diroprOfFileMas, listViewItemForAutoFtp.e_itemType.direopOfSchedule
                tb_remDir.Text = item._fullPath
        End Select
    End Sub
    Private Sub lv_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lv_local.DragEnter, lv_rem.DragEnter
        ' Every drag is accepted as a copy, and the drop handlers decide what to take.
        e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub lv_local_ItemDrag(sender As System.Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lv_local.ItemDrag
        ' The selection is dragged as a ListViewItem array, which the drop handlers use to tell
        ' which list it came from.
        Dim items(lv_local.SelectedItems.Count - 1) As ListViewItem
        lv_local.SelectedItems.CopyTo(items, 0)
        lv_local.DoDragDrop(items, DragDropEffects.Copy)
    End Sub
    Private Sub lv_rem_ItemDrag(sender As System.Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lv_rem.ItemDrag
        Dim items(lv_rem.SelectedItems.Count - 1) As ListViewItem
        lv_rem.SelectedItems.CopyTo(items, 0)
        ' The files are fetched into %TEMP%\autoftpTmp, so Explorer can take them as a file drop.
        Dim remPaths As New List(Of String) : Dim tmpPaths As New List(Of String)
        For Each item As listViewItemForAutoFtp In items
            ' Only existing remote files are downloaded. Folders and queued items travel only as
            ' list items.
            If item._itemType <> listViewItemForAutoFtp.e_itemType.fileOfRem Then Continue For
            remPaths.Add(item._fullPath) : tmpPaths.Add(Environ("TEMP") & "\autoftpTmp\" & item.Text)
        Next
        ' The files are fetched before the drag starts, so the drop target finds them in place.
        cli_autoftp.getTmpFile(remPaths.ToArray)
        Dim data As New DataObject(DataFormats.FileDrop, tmpPaths.ToArray)
        ' The list items are added too, so a drop on lv_local is recognised as coming from the
        ' remote list.
        data.SetData(items)
        lv_rem.DoDragDrop(data, DragDropEffects.Copy)
    End Sub
    Private Sub lv_local_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lv_local.DragDrop
        ' Only drags from the lists are taken, so a file drop from Explorer on the local list is
        ' ignored.
        If Not e.Data.GetDataPresent(GetType(ListViewItem())) Then Exit Sub
        For Each item As listViewItemForAutoFtp In DirectCast(e.Data.GetData(GetType(ListViewItem())), ListViewItem())
            ' Only remote files are downloaded, each saved under its shown name in the local
            ' folder.
            If item.ListView IsNot lv_rem OrElse item._itemType <> listViewItemForAutoFtp.e_itemType.fileOfRem Then Continue For
            cli_con._ftpClient.getFile(item._fullPath, tb_localDir.Text & "\" & item.Text)
        Next
        getLocalDirCont()
    End Sub
    Private Sub lv_rem_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lv_rem.DragDrop
        Dim items() As ListViewItem = Nothing
        If e.Data.GetDataPresent(GetType(ListViewItem())) Then
            items = DirectCast(e.Data.GetData(GetType(ListViewItem())), ListViewItem())
            ' Only the first item's source is checked, so a drag from lv_rem onto itself is
            ' ignored.
            If items(0).ListView IsNot lv_local Then Exit Sub
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            ' Files taken from the remote list into the temporary folder are not sent back.
            If hs_lib.hs_regx.isMaches(files(0), "\\autoftpTmp\\", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Exit Sub
            ReDim items(files.GetUpperBound(0))
            For i = 0 To files.GetUpperBound(0)
                ' The path's type picks the item type. A path that is neither a file nor a folder
                ' stays Nothing and is skipped by ulObjyects.
                Select Case hs_lib.hs_file.GetFileSystemType(files(i))
                    Case hs_lib.hs_file.e_FileSystemType.FILE
                        items(i) = New listViewItemForAutoFtp(IO.Path.GetFileName(files(i)), 0, files(i), listViewItemForAutoFtp.e_itemType.fileOfLocal)
                    Case hs_lib.hs_file.e_FileSystemType.DIR
                        items(i) = New listViewItemForAutoFtp(IO.Path.GetFileName(files(i)), 0, files(i), listViewItemForAutoFtp.e_itemType.dirOfLocal)
                End Select
            Next
        End If
        If IsNothing(items) Then Exit Sub
        ' The drop goes through ulObjyects, so it is either uploaded directly or queued, depending
        ' on the mode.
        ulObjyects(items)
    End Sub
#End Region

End Class
