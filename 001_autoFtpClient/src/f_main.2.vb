Partial Public Class f_main
    Inherits System.Windows.Forms.Form

#Region "Objects"
#End Region

#Region "eventOpjects"
    Private Sub cli_autoftp_ev_login(sender As Object, e As System.EventArgs) Handles cli_autoftp.ev_login
        ROOTDATE.m_setServerMas() : cli_con.setCbServer(True) : setButtoms()
    End Sub
    Private Sub cli_autoftp_ev_logout(sender As Object, e As System.EventArgs) Handles cli_autoftp.ev_logout
        cli_con.setCbServer(True) : setButtoms()
    End Sub
    Private Sub cli_con_ev_ftpCon(sender As Object, e As System.EventArgs) Handles cli_con.ev_ftpCon
        ' Auto-FTP mode is switched only when it is on and the server just connected is not an
        ' auto-FTP server.
        If cli_autoftp._isAutoFtpMode = True AndAlso cli_con._isAutoFtpServer = False Then cli_autoftp.swithAutoFtpMode()
        _isNonUpdateCont = True
        If IsNothing(cli_con._ftpClient) = False Then
            ' The last character is dropped, e.g. "/pub/" becomes "/pub". A one-character path
            ' such as "/" is kept whole, so the box is never left empty.
            If cli_con._ftpClient.currntDir.Length = 1 Then
                tb_remDir.Text = cli_con._ftpClient.currntDir
            Else
                tb_remDir.Text = Strings.Left(cli_con._ftpClient.currntDir, cli_con._ftpClient.currntDir.Length - 1)
            End If
        End If
        ' An empty local start folder falls back to the user's desktop.
        If cli_con._conedServerData(cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString) = "" Then
            tb_localDir.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Else
            tb_localDir.Text = cli_con._conedServerData(cl_rootData.e_servserMasCol.c_ローカル初期位置.ToString)
        End If
        ' Setting 7 restores the last directories. It runs after the defaults above so it can
        ' override them.
        If CBool(ROOTDATE.mp_settingArray(7)) = True Then cli_con.readLastDir()
        _isNonUpdateCont = False
        ' The remote client moves to the directory in the box before the remote listing is read.
        getLocalDirCont() : cli_con._ftpClient.currntDirMove(tb_remDir.Text) : getRemDirCont()
        cli_bookmaerk.setBmDataForCb(cli_con._conedServerData(cl_rootData.e_servserMasCol.c_サーバーコード.ToString))
        setButtoms()
    End Sub
    Private Sub cli_con_ev_ftpUnCon(sender As Object, e As System.EventArgs) Handles cli_con.ev_ftpUnCon
        tb_remDir.Text = "" : tb_localDir.Text = ""
        cb_loclBookMark.Items.Clear() : cb_remBookMark.Items.Clear()
        getLocalDirCont() : getRemDirCont()
        ' PerformClick on a ToolStripItem only raises Click while the item is enabled. This must
        ' run before setButtoms, which disables the calendar button once the connection is gone.
        If _visMode = e_visMode.CALENDER Then ts_autoftp_manag_cale.PerformClick()
        setButtoms()
    End Sub
#End Region

#Region "方法のオブジェクト"

    Public Sub setButtoms()
        ' These buttons follow the login state. The lines below then override the calendar button:
        ' it is disabled when not connected, and enabled when connected to an auto-FTP server even
        ' without login.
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
            ' Setting 0 shows or hides the ad browser. If the value cannot be read or converted,
            ' the ad stays visible.
            If CBool(ROOTDATE.mp_settingArray(0)) = True Then
                wb_ad.Visible = True
            Else
                wb_ad.Visible = False
            End If

        Catch ex As Exception
            wb_ad.Visible = True
        End Try

    End Sub
    Public Sub iniToolDisp()
        tsm_disp_autoftp.Checked = True : tsm_disp_bookmaerk.Checked = True : tsm_disp_con.Checked = True : tsm_disp_opr.Checked = True : tsm_disp_trf.Checked = True
        ts_autoftp.Visible = True : ts_bookmark.Visible = True : ts_con.Visible = True : ts_opre.Visible = True : ts_trf.Visible = True
    End Sub
    Public Sub doAutoLogin()
        Try
            ' Auto login needs keep-login plus a stored ID and password. Any failure is swallowed
            ' so startup continues.
            If My.Settings.isKeepLogin = True AndAlso My.Settings.loginID <> "" AndAlso My.Settings.pass <> "" Then
                Dim sv As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
                cli_autoftp.m_login(sv, My.Settings.loginID, My.Settings.pass)
                sv.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub chgFtpOrCalender()
        ' setWindowSize runs while _visMode still holds the old view, and getWindowSize runs after
        ' it holds the new one.
        cli_setting.setWindowSize()
        If _visMode = e_visMode.CALENDER Then
            SplitContainer4.Panel1Collapsed = True : SplitContainer4.Panel2Collapsed = False
            reMoveRemDirControls()
            getRemDirCont()
            _visMode = e_visMode.FTP
            cli_setting.getWindowSize()
        Else
            SplitContainer4.Panel1Collapsed = False : SplitContainer4.Panel2Collapsed = True
            moveRemDirControls()
            _visMode = e_visMode.CALENDER
            cli_setting.getWindowSize()
            If SplitContainer4.Panel2Collapsed = True Then updCalnder(False)
        End If
    End Sub
    ''' <summary>
    ''' Forces the FTP view without storing or reading window sizes.
    ''' </summary>
    Public Sub chgFtpMode()
        SplitContainer4.Panel1Collapsed = True : SplitContainer4.Panel2Collapsed = False
        reMoveRemDirControls() : _visMode = e_visMode.FTP
    End Sub
    Public Sub showStratUpGide()
        ' A closed guide form is disposed, so a new instance is needed before showing it again.
        If fi_startUpGide.IsDisposed = True Then fi_startUpGide = New f_stertUpGide
        Dim locationX As Integer = 0 : Dim locationY As Integer = 0
        If Me.WindowState <> FormWindowState.Maximized Then
            ' The guide sits 190 px above the main window. For example, Top = 205 puts it at Y =
            ' 15, so it stays on screen. When maximized it goes to (0, 0).
            If Me.Top < 205 Then Me.Top = 205
            locationX = Me.Left : locationY = Me.Top + 10 - 200
        Else

        End If
        fi_startUpGide.Location = New Point(locationX, locationY)
        fi_startUpGide.Owner = Me : fi_startUpGide._top = locationY : fi_startUpGide._left = locationX
        fi_startUpGide.Show()
    End Sub
#End Region

#Region "接続後および終了前の設定"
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
        hs_lib.hs_Directory.folder_del(Environ("TEMP") & "\autoftpTmp")
        cli_setting.setWindowSize()
        ' Disconnecting goes through the cut button. Its click only fires while the button is
        ' enabled, which means connected.
        If IsNothing(cli_con._conedServerData) = False Then ts_connect_cut.PerformClick()
    End Sub

    Private Sub f_main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete Then cli_ope.delSelectItem()
    End Sub

#End Region

End Class
