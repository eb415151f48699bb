Imports System.Reflection
Imports System.Windows.Forms
Imports autoFtpClient
Imports Xunit

''' <summary>
''' The FTP client jobs of the main window, run through f_main's buttons and its list events as the
''' program joins them, against the local vsftpd: each test has its own local folder, its own remote
''' folder under the FTP start folder and a local server row for them. Modal dialogs are answered by
''' a timer: message boxes are recorded and confirmed, other dialogs get the queued answers in turn.
''' </summary>
Public Class FtpJobsTests
    Implements IDisposable

    ''' <summary>
    ''' The program's data folder. The constructor saves and replaces four files there, and Dispose
    ''' restores them.
    ''' </summary>
    Private Const settingDir As String = "c:/autoFTPClientSettings/"
    ''' <summary>
    ''' Every file in the data folder is read and written in Shift_JIS, both here and in the
    ''' asserts.
    ''' </summary>
    Private Shared ReadOnly sjis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' The FTP start folder as seen on the local disk, so uploads are checked by reading under
    ''' remDir directly.
    ''' </summary>
    Private Shared ReadOnly ftpRoot As String = If(Environment.GetEnvironmentVariable("SRV_RUN"), "/var/tmp/srv-run") & "/ftproot"
    ''' <summary>
    ''' Unique per test instance. It names the remote folder, the local folder and the server added
    ''' in the settings test.
    ''' </summary>
    Private ReadOnly mark As String = "i11-" & Guid.NewGuid.ToString("N").Substring(0, 10)
    Private ReadOnly remDir As String = ftpRoot & "/" & mark
    Private ReadOnly localDir As String = IO.Path.Combine(IO.Path.GetTempPath, mark)
    ''' <summary>
    ''' Keeps each replaced file's original text, or Nothing when the file did not exist, so Dispose
    ''' can delete what the test created.
    ''' </summary>
    Private ReadOnly kept As New Dictionary(Of String, String)
    Private ReadOnly st As Global.autoFtpClient.My.MySettings = Global.autoFtpClient.My.MySettings.Default
    ''' <summary>
    ''' Read before any main window starts. Dispose writes these two values back.
    ''' </summary>
    Private ReadOnly keptSettings As String() = {st.AppSetting, st.windowSetting}
    ''' <summary>
    ''' Not ReadOnly, because the restart test replaces it with a fresh window that Dispose then
    ''' disposes.
    ''' </summary>
    Private main As f_main
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly seen As New HashSet(Of Form)
    Private WithEvents dialogTimer As New Timer With {.Interval = 50}

    Public Sub New()
        ' The originals are saved before anything is written.
        For Each name In {"localServerData", "bookMarkData", "struct", "fCodeToFName"}
            kept(name) = If(IO.File.Exists(settingDir & name), IO.File.ReadAllText(settingDir & name, sjis), Nothing)
        Next
        IO.Directory.CreateDirectory(settingDir)
        ' Must be written before f_main is built, because the combo then lists these servers. They
        ' are -11 "t11" with the right password and -12 "t11bad" with a wrong one, both starting
        ' in remDir and localDir.
        IO.File.WriteAllText(settingDir & "localServerData", serverRow("-11", "t11", "tpass123") & vbCrLf & serverRow("-12", "t11bad", "wrong"), sjis)
        ' No bookmark file at start, so the bookmark test sees only its own bookmarks.
        IO.File.Delete(settingDir & "bookMarkData")
        IO.Directory.CreateDirectory(IO.Path.Combine(localDir, "sub"))
        IO.File.WriteAllText(IO.Path.Combine(localDir, "sub", "s.txt"), "s")
        ' a.txt has CRLF line ends for the transfer mode test; sub holds s.txt for the folder
        ' upload.
        IO.File.WriteAllText(IO.Path.Combine(localDir, "a.txt"), "a" & vbCrLf & "b" & vbCrLf)
        Using ftp As New hs_lib.hs_ftp_ins_var("127.0.0.1", ftpRoot, "tuser", "tpass123", 21, True, False, 0, True)
            ' Creates the remote test folder with rsub inside it, through the FTP server itself.
            ftp.connect() : ftp.creDir(mark) : ftp.currntDirMove(remDir) : ftp.creDir("rsub")
        End Using
        main = New f_main
        main.Show()
        dialogTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogTimer.Stop()
        main.Dispose()
        Using ftp As New hs_lib.hs_ftp_ins_var("127.0.0.1", ftpRoot, "tuser", "tpass123", 21, True, False, 0, True)
            ' Removes the remote folder together with everything the test left in it.
            ftp.connect() : ftp.delDir_FullPath(remDir)
        End Using
        IO.Directory.Delete(localDir, True)
        ' Deletes the lastDir record kept for server code -11.
        IO.File.Delete(settingDir & "lastDir/-11")
        ' A closed main window saves its settings; the next tests start from the ones before.
        st.AppSetting = keptSettings(0) : st.windowSetting = keptSettings(1) : st.Save()
        For Each k In kept
            ' Restores each original file; files that did not exist before are deleted.
            If IsNothing(k.Value) Then IO.File.Delete(settingDir & k.Key) Else IO.File.WriteAllText(settingDir & k.Key, k.Value, sjis)
        Next
    End Sub

    Private Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            ' As in the account tests: each visible modal form is answered once, from a copy of
            ' the open forms.
            If Not f.Visible OrElse Not f.Modal OrElse Not seen.Add(f) Then Continue For
            Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Answers run from the message queue, not inside Tick (Mono fires no tick while one runs).
            If text IsNot Nothing Then
                messages.Add(text.GetValue(f))
                ' The message text is recorded, and the first button is pressed to confirm.
                f.BeginInvoke(New Action(AddressOf CType(f.GetType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button())(0).PerformClick))
            Else
                ' Queued answers go to dialogs in the order they open; a dialog with none queued
                ' is closed.
                Dim act As Action(Of Form) = If(answers.Count > 0, answers.Dequeue(), Sub(x) x.Close())
                f.BeginInvoke(Sub() act(f))
            End If
        Next
    End Sub

    Private Sub answer(Of T As Form)(act As Action(Of T))
        ' The cast to T throws if dialogs open in a different order than their answers were
        ' queued.
        answers.Enqueue(Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>Answers the next VB InputBox with a text and OK.</summary>
    Private Sub answerInput(text As String)
        answer(Of Form)(Sub(f)
                            ' Fills the first text box and clicks the button whose text is OK.
                            f.Controls.OfType(Of TextBox).First.Text = text
                            f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                        End Sub)
    End Sub

    Private Function serverRow(code As String, name As String, pass As String) As String
        ' The fields are joined with "[@,]" in this order: code, name, L, user, password, host,
        ' port, three flags, remote start folder and local start folder. The settings test reads a
        ' saved row back in the same layout.
        Return String.Join("[@,]", {code, name, "L", "tuser", pass, "127.0.0.1", "21", "False", "True", "false", remDir, localDir})
    End Function

    Private Sub connect(Optional name As String = "t11")
        ' Picks the server by the text shown in the combo, then presses connect. First throws if
        ' no item has that name.
        main.ts_connect_cbServer.SelectedItem = main.ts_connect_cbServer.Items.Cast(Of Object).First(Function(x) x.ToString = name)
        main.ts_connect_cnn.PerformClick()
    End Sub

    Private Shared Function names(lv As ListView) As String()
        ' Names are sorted ordinally, so asserts do not depend on list order. For example, mark &
        ' ".txt" starts with "i" and so comes before "rsub" and "sub".
        Return lv.Items.Cast(Of ListViewItem).Select(Function(x) x.Text).OrderBy(Function(x) x, StringComparer.Ordinal).ToArray
    End Function

    Private Shared Function items(lv As ListView, ParamArray texts() As String) As ListViewItem()
        For Each it As ListViewItem In lv.Items
            ' Selects exactly the named items and clears the rest. The selection stays for the
            ' button or drop that follows.
            it.Selected = texts.Contains(it.Text)
        Next
        Return lv.SelectedItems.Cast(Of ListViewItem).ToArray
    End Function

    Private Shared Sub raise(target As Control, method As String, args As EventArgs)
        ' Calls the protected On… method through reflection, as the control does itself on real
        ' input.
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Shared Sub drop(target As Control, data As DataObject)
        ' Drops at screen point 0,0, with Copy both allowed and chosen.
        raise(target, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>Job 1: f_serverManag adds, edits, tests, presets, deletes and reorders local servers.</summary>
    <Fact>
    Public Sub ServerSettings_AddEditTestPresetDeleteReorder_SavedToFileAndCombo()
        Dim order As String() = Nothing
        answer(Of f_serverManag)(Sub(f)
                                     Dim g As DataGridView = f.dg_serverList
                                     ' The new server becomes row 2, after t11 and t11bad. Column
                                     ' 5 holds the name, as the order read below shows.
                                     f.bt_addNew.PerformClick()
                                     g.CurrentCell = g(5, 2)
                                     f.tb_serverName.Text = mark : f.tb_serverAddr.Text = "127.0.0.1" : f.tb_id.Text = "tuser" : f.tb_pass.Text = "tpass123"
                                     f.tb_stretDirRim.Text = remDir
                                     ' The first test connects and the second, with the wrong
                                     ' password, fails; these give the first two messages.
                                     f.bt_connectTest.PerformClick()
                                     f.tb_pass.Text = "wrong"
                                     f.bt_connectTest.PerformClick()
                                     f.tb_pass.Text = "tpass123"
                                     f.cb_kantanAdd.SelectedIndex = 1
                                     ' The preset adds a fourth row, row 3. It is selected and
                                     ' deleted, and the delete asks a question the timer confirms.
                                     f.bt_kantanAdd.PerformClick()
                                     g.CurrentCell = g(5, 3)
                                     f.bt_del.PerformClick()
                                     ' Drag the new server (row 2) onto the first row.
                                     raise(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, g.GetRowDisplayRectangle(2, False).Top + 3, 0))
                                     ' DragEventArgs carries screen coordinates, so a point inside
                                     ' row 0 is converted to the screen.
                                     Dim p As Drawing.Point = g.PointToScreen(New Drawing.Point(5, g.GetRowDisplayRectangle(0, False).Top + 3))
                                     raise(g, "OnDragDrop", New DragEventArgs(New DataObject(g.Rows(2)), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
                                     ' The grid order is read before closing: the dragged server
                                     ' now comes first.
                                     order = g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(5).Value)).ToArray
                                     f.Close()
                                 End Sub)
        main.ts_connect_manag.PerformClick()

        Assert.Equal({mark, "t11", "t11bad"}, order)
        Assert.Equal({"正常に接続ができました", "接続に失敗しました", "選択サーバーを削除します。よろしいですか？"}, messages)
        ' The file holds three lines, with the new server in the third.
        Dim rows As String() = Split(IO.File.ReadAllText(settingDir & "localServerData", sjis), vbCrLf)
        Assert.Equal(3, rows.Length)
        ' The new server gets code -13, next after -11 and -12. Its local start folder was never
        ' set, so it is empty.
        Assert.Equal({"-13", mark, "L", "tuser", "tpass123", "127.0.0.1", "21", "False", "True", "false", remDir, ""}, Split(rows(2), "[@,]"))
        ' The combo lists the servers in the saved file's order, with the new server last, unlike
        ' the grid.
        Assert.Equal({"t11", "t11bad", mark}, main.ts_connect_cbServer.Items.Cast(Of Object).Select(Function(x) x.ToString).ToArray)
    End Sub

    ''' <summary>Job 1: the browse button lies in its panel; a server dropped on the last row joins its folder; the chosen folder is deleted.</summary>
    <Fact>
    Public Sub ServerSettings_BrowseButtonShown_DropOnLastFolderJoinsIt_DeletesChosenFolder()
        Dim shown As Boolean, joined As Object = Nothing, folders As String = Nothing
        answer(Of f_serverManag)(Sub(f)
                                     Dim g As DataGridView = f.dg_serverList
                                     ' True when the browse button lies wholly inside its parent's
                                     ' client area.
                                     shown = f.bt_setLocalDir.Parent.ClientRectangle.Contains(f.bt_setLocalDir.Bounds)
                                     ' The two new folders follow the two servers as rows 2 and 3.
                                     f.bt_addDir.PerformClick() : f.bt_addDir.PerformClick()
                                     ' Drag t11 (row 0) onto the second folder, the last row.
                                     raise(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, g.GetRowDisplayRectangle(0, False).Top + 3, 0))
                                     Dim p As Drawing.Point = g.PointToScreen(New Drawing.Point(5, g.GetRowDisplayRectangle(3, False).Top + 3))
                                     raise(g, "OnDragDrop", New DragEventArgs(New DataObject(g.Rows(0)), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
                                     ' After the drop, row 3, the last row, carries folder code 2.
                                     joined = g(f_serverManag.e_dgcol.フォルダコード, 3).Value
                                     ' Row 1, the first new folder once t11 has left row 0, is the
                                     ' one deleted.
                                     g.CurrentCell = g(5, 1)
                                     f.bt_delDir.PerformClick()
                                     folders = IO.File.ReadAllText(settingDir & "fCodeToFName", sjis)
                                     f.Close()
                                 End Sub)
        main.ts_connect_manag.PerformClick()

        Assert.True(shown)
        Assert.Equal("2", CStr(joined))
        ' Only folder 2 remains, with its default name.
        Assert.Equal("2,新規フォルダ", folders)
    End Sub

    ''' <summary>
    ''' Job 2 and the failure path: connect and disconnect, which ends the session; the last folders
    ''' come back; a session that dropped on its own can still be disconnected.
    ''' </summary>
    <Fact>
    Public Sub ConnectDisconnect_RestoresLastFolders_WrongPasswordGivesTheCodesMessage()
        ' Turns on recording of the last folders, which the second connect below must restore.
        main.ROOTDATE.mp_settingArray(cl_rootData.e_settingArrayCol.最終ディレクトリの記録) = "true"
        connect("t11bad")
        ' The wrong password gives one message, asking the user to check the server's settings.
        Assert.Equal({"サーバーとの接続に失敗しました。" & vbCrLf & "接続しようとしたサーバーの設定を確認してください。"}, messages)
        connect()
        Assert.True(main.ts_connect_cut.Enabled)
        Assert.Equal({"rsub"}, names(main.lv_rem))
        ' Typing a path moves each list, as the browse test shows.
        main.tb_localDir.Text = IO.Path.Combine(localDir, "sub") : main.tb_remDir.Text = remDir & "/rsub"
        ' Kept so the test can check that disconnecting ended this very session.
        Dim session As hs_lib.hs_ftp_ins_var = main.cli_con._ftpClient
        main.ts_connect_cut.PerformClick()
        ' Disconnecting drops the client, empties the remote list and clears its path.
        Assert.True(IsNothing(main.cli_con._ftpClient) AndAlso main.lv_rem.Items.Count = 0 AndAlso main.tb_remDir.Text = "")
        Assert.False(session.isConnect)
        connect()
        ' The folders from before the disconnect come back on the next connect.
        Assert.Equal({IO.Path.Combine(localDir, "sub"), remDir & "/rsub"}, {main.tb_localDir.Text, main.tb_remDir.Text})
        Assert.Equal({"s.txt"}, names(main.lv_local))
        ' The session drops on its own, then the user disconnects.
        main.cli_con._ftpClient.unConnect()
        main.ts_connect_cut.PerformClick()
        ' After a session that dropped on its own, disconnecting still enables connect again and
        ' drops the client.
        Assert.True(main.ts_connect_cnn.Enabled AndAlso IsNothing(main.cli_con._ftpClient))
    End Sub

    ''' <summary>Job 3: both lists, opening a folder, up, a typed path and the view switches.</summary>
    <Fact>
    Public Sub Browse_OpenUpTypedPathAndViews()
        connect()
        Assert.Equal({"a.txt", "sub"}, names(main.lv_local))
        ' A double-click opens the selected folder in each list.
        items(main.lv_rem, "rsub") : raise(main.lv_rem, "OnDoubleClick", EventArgs.Empty)
        items(main.lv_local, "sub") : raise(main.lv_local, "OnDoubleClick", EventArgs.Empty)
        ' The client's current folder ends with a slash; the path box does not.
        Assert.Equal({remDir & "/rsub", remDir & "/rsub/"}, {main.tb_remDir.Text, main.cli_con._ftpClient.currntDir})
        Assert.Equal({"s.txt"}, names(main.lv_local))
        main.ts_rem_modoru.PerformClick() : main.ts_local_modoru.PerformClick()
        Assert.Equal({remDir, localDir}, {main.tb_remDir.Text, main.tb_localDir.Text})
        Assert.Equal({"rsub"}, names(main.lv_rem))
        ' Setting the path text alone reloads the remote list.
        main.tb_remDir.Text = ftpRoot
        Assert.Contains(mark, names(main.lv_rem))
        main.ts_rem_dispIcon.PerformClick() : main.ts_local_dispIcon.PerformClick()
        Assert.Equal({View.LargeIcon, View.LargeIcon}, {main.lv_rem.View, main.lv_local.View})
        main.ts_rem_dispList.PerformClick() : main.ts_local_dispLisp.PerformClick()
        Assert.Equal({View.Details, View.Details}, {main.lv_rem.View, main.lv_local.View})
    End Sub

    ''' <summary>Job 4 and the failure path: create and delete folders and files on both sides.</summary>
    <Fact>
    Public Sub CreateAndDelete_LocalAndRemote_ExistingFolderGivesServerError()
        connect()
        ' Three input answers: a local folder, a remote folder, then the same remote folder again.
        answerInput("made") : answerInput("made") : answerInput("made")
        ' The focused list decides which side the create button works on.
        main.lv_local.Focus() : main.ts_opre_creDir.PerformClick()
        main.lv_rem.Focus() : main.ts_opre_creDir.PerformClick()
        Assert.True(IO.Directory.Exists(IO.Path.Combine(localDir, "made")) AndAlso IO.Directory.Exists(remDir & "/made"))
        ' The remote list still has focus, so this asks for "made" again and the server refuses.
        main.ts_opre_creDir.PerformClick()
        Assert.Equal({"ディレクトリ作成中にサーバーがエラーを返しました。"}, messages)
        ' Deletes the selected items on the focused side, folders included.
        items(main.lv_rem, "made", "rsub") : main.lv_rem.Focus() : main.ts_opre_del.PerformClick()
        items(main.lv_local, "made", "a.txt") : main.lv_local.Focus() : main.ts_opre_del.PerformClick()
        Assert.Empty(names(main.lv_rem))
        Assert.Equal({"sub"}, names(main.lv_local))
        ' Checks both disks as well as the lists.
        Assert.Equal({"sub"}, IO.Directory.GetFileSystemEntries(localDir).Select(AddressOf IO.Path.GetFileName))
        Assert.Empty(IO.Directory.GetFileSystemEntries(remDir))
    End Sub

    ''' <summary>Job 5: upload by dropping local items or outside files on the remote list, download back.</summary>
    <Fact>
    Public Sub UploadByDrop_FromListAndOutside_DownloadByDrop()
        connect()
        ' The drag carries no data, yet the remote list still answers a drag entering it with
        ' Copy.
        Dim enter As New DragEventArgs(New DataObject, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        raise(main.lv_rem, "OnDragEnter", enter)
        Assert.Equal(DragDropEffects.Copy, enter.Effect)
        ' Local list items dropped on the remote list are uploaded, and the folder goes up with
        ' its file.
        drop(main.lv_rem, New DataObject(items(main.lv_local, "sub")))
        Dim outside As String = IO.Path.Combine(IO.Path.GetTempPath, mark & ".txt")
        IO.File.WriteAllText(outside, "o")
        ' Files from outside the program arrive as a FileDrop path list.
        drop(main.lv_rem, New DataObject(DataFormats.FileDrop, {outside}))
        IO.File.Delete(outside)
        Assert.Equal({mark & ".txt", "rsub", "sub"}, names(main.lv_rem))
        Assert.Equal("s", IO.File.ReadAllText(remDir & "/sub/s.txt"))
        ' Remote items dropped on the local list are downloaded.
        drop(main.lv_local, New DataObject(items(main.lv_rem, mark & ".txt")))
        Assert.Equal("o", IO.File.ReadAllText(IO.Path.Combine(localDir, mark & ".txt")))
        Assert.Contains(mark & ".txt", names(main.lv_local))
    End Sub

    ''' <summary>Job 6: the transfer mode buttons; an ascii upload of a text file gets the server's line ends.</summary>
    <Fact>
    Public Sub TransferMode_AsciiUploadGetsServerLineEnds_BinaryKeepsThem()
        connect()
        main.ts_trf_ascii.PerformClick()
        ' The tool button and the menu item are both checked through cl_trf.
        Assert.True(main.ts_trf_ascii.Checked AndAlso main.tsm_trf_ascii.Checked AndAlso Not main.ts_trf_bynary.Checked)
        drop(main.lv_rem, New DataObject(items(main.lv_local, "a.txt")))
        ' In ASCII mode, the uploaded file gets LF line ends instead of CRLF.
        Assert.Equal("a" & vbLf & "b" & vbLf, IO.File.ReadAllText(remDir & "/a.txt"))
        main.tsm_trf_bynary.PerformClick()
        ' In binary mode, the second upload overwrites the file with its bytes unchanged.
        drop(main.lv_rem, New DataObject(items(main.lv_local, "a.txt")))
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf, IO.File.ReadAllText(remDir & "/a.txt"))
        main.ts_trf_auto.PerformClick()
        ' cl_trf passes the mode to the connected client as well, so both hold 2 for auto.
        Assert.Equal({2, 2}, {main.cli_trf._trfMode, main.cli_con._ftpClient.transferMode})
    End Sub

    ''' <summary>Job 7: add bookmarks, pick them from the combos, manage them, save them at exit.</summary>
    <Fact>
    Public Sub Bookmarks_AddPickManage_SavedAtExit()
        connect()
        ' Adds the current remote and local folders as one pair of bookmarks.
        main.ts_bookmark_addDubl.PerformClick()
        main.tb_remDir.Text = remDir & "/rsub" : main.tb_localDir.Text = IO.Path.Combine(localDir, "sub")
        main.ts_bookmark_addRem.PerformClick() : main.ts_bookmark_addLocal.PerformClick()
        ' Index 0 of each combo is the first bookmark, which takes both lists back to the start
        ' folders.
        main.cb_remBookMark.SelectedIndex = 0 : main.cb_loclBookMark.SelectedIndex = 0
        Assert.Equal({remDir, localDir}, {main.tb_remDir.Text, main.tb_localDir.Text})
        Assert.Equal({"rsub"}, names(main.lv_rem))
        Dim shown As String() = Nothing
        answer(Of f_bookMark)(Sub(f)
                                  shown = f.ls_rim.Items.Cast(Of String).Concat(f.ls_local.Items.Cast(Of String)).ToArray
                                  ' Deletes the second local bookmark, the sub folder.
                                  f.ls_local.SelectedIndex = 1 : f.ls_local.Focus()
                                  f.bt_del.PerformClick()
                                  f.Close()
                              End Sub)
        main.ts_bookmark_manag.PerformClick()
        Assert.Equal({remDir, remDir & "/rsub", localDir, IO.Path.Combine(localDir, "sub")}, shown)
        ' Closing saves the bookmarks: remote ones keyed by server code -11, local ones by L. The
        ' pair added together comes first, then the single remote bookmark.
        main.Close()
        Assert.Equal({"-11," & remDir, "L," & localDir, "-11," & remDir & "/rsub"}, Split(IO.File.ReadAllText(settingDir & "bookMarkData", sjis), vbCrLf))
    End Sub

    ''' <summary>
    ''' Job 8: copy the full path, hide a tool bar, change a setting; settings, tool bars and window
    ''' size come back at the next start.
    ''' </summary>
    <Fact>
    Public Sub CopyPath_ToolbarsSettingsAndLayout_SurviveRestart()
        connect()
        items(main.lv_rem, "rsub") : main.lv_rem.Focus()
        ' Copies the full remote path of the selected item.
        main.cm_copyFullPath.PerformClick()
        Assert.Equal(remDir & "/rsub", Clipboard.GetText)
        main.tsm_disp_trf.PerformClick()
        Assert.False(main.ts_trf.Visible)
        answer(Of f_setting)(Sub(f)
                                 ' Unchecks cb_keepWarkDir; after the restart, 最終ディレクトリの記録 reads
                                 ' False.
                                 f.cb_keepWarkDir.Checked = False
                                 f.bt_ok.PerformClick()
                             End Sub)
        main.tsm_setting_setting.PerformClick()
        main.Width = 1111
        ' Closing saves the settings, the tool bars and the size, and the new window loads them.
        main.Close()
        main.Dispose()
        main = New f_main
        main.Show()
        Assert.False(CBool(main.ROOTDATE.mp_settingArray(cl_rootData.e_settingArrayCol.最終ディレクトリの記録)))
        Assert.False(main.ts_trf.Visible Or main.tsm_disp_trf.Checked)
        Assert.Equal(1111, main.Width)
    End Sub

    ''' <summary>Job 9: the about box shows the product and its version.</summary>
    <Fact>
    Public Sub AboutBox_ShowsProductAndVersion()
        Dim shown As String = Nothing
        answer(Of f_aboutBox)(Sub(f)
                                  shown = f.la_product.Text & " " & f.la_version.Text
                                  f.bt_ok.PerformClick()
                              End Sub)
        main.tsm_help_about.PerformClick()
        ' The product name, then バージョン and a four-part version, as f_aboutBox writes them on load.
        Assert.Matches("^\S+ バージョン \d+(\.\d+){3}$", shown)
    End Sub
End Class
