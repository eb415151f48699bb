''' <summary>
''' Login dialog that checks an ID and password through cli_autoFtp.m_login and saves the checkbox
''' choices, ID and password to My.Settings on close. Load restores the saved choices and ID, and
''' the new-user button opens a modal registration form sharing this form's objects and position.
''' </summary>
Public Class f_login
    Public WithEvents ROOTDATE As cl_rootData
    Public cli_autoFtp As cl_autoftp
    ''' <summary>
    ''' Load copies these into Top and Left, so they must be set before the form is shown.
    ''' </summary>
    Public _t As Integer
    Public _l As Integer

    Private Sub f_login_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.isKeepLogin = Me.cb_isKeepLogin.Checked
        My.Settings.isSaveLoginID = Me.cb_isSaveLogin.Checked
        If Me.cb_isSaveLogin.Checked Then
            My.Settings.loginID = Me.tb_mailAdrr.Text
        End If
        ' Keeping the login also stores the ID even when saving the ID is unchecked; otherwise the
        ' stored password is blanked.
        If Me.cb_isKeepLogin.Checked Then
            My.Settings.loginID = Me.tb_mailAdrr.Text
            My.Settings.pass = Me.tb_pass.Text
        Else
            My.Settings.pass = ""
        End If
        My.Settings.Save()
    End Sub

    Private Sub f_login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = Me._t
        Me.Left = Me._l

        Me.cb_isKeepLogin.Checked = My.Settings.isKeepLogin
        Me.cb_isSaveLogin.Checked = My.Settings.isSaveLoginID
        ' Only the ID is restored; the saved password is never put back into the password box.
        If My.Settings.isSaveLoginID Then
            Me.tb_mailAdrr.Text = My.Settings.loginID
        End If

    End Sub

    Private Sub bt_login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_login.Click
        If Me.tb_mailAdrr.Text = "" OrElse Me.tb_pass.Text = "" Then
            MsgBox("ログインID(メールアドレス)とパスワードを入力してください")
            Exit Sub
        End If

        ' Each attempt opens its own connection, released by Using; the form closes only when
        ' m_login returns True.
        Using sv As New hs_lib.hs_sql_ins_var(My.Settings.autoFtpConnetionString)
            If Not (Me.cli_autoFtp.m_login(sv, Me.tb_mailAdrr.Text, Me.tb_pass.Text)) Then
                MsgBox("ログインID(メールアドレス)または、パスワードが違います")
            Else
                Me.Close()
            End If
        End Using

    End Sub

    Private Sub bt_addNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_addNewUser.Click
        Dim wd As New f_autoFtpUserTouroku
        wd.ROOTDATA = Me.ROOTDATE
        wd.cli_autoFtp = Me.cli_autoFtp
        ' ShowDialog blocks until the registration form closes, and it is then disposed.
        wd._t = Me.Top
        wd._l = Me.Left
        wd.ShowDialog()
        wd.Dispose()
    End Sub

End Class
