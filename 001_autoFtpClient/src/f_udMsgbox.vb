''' <summary>
''' Beeps and shows a yes/no prompt in the bottom-right corner. Yes sets _isYes, then clears and
''' saves the conStringCheackd user setting. No only closes. The caller reads _isYes after the form
''' closes.
''' </summary>
Public Class f_udMsgbox
    Public _isYes As Boolean = False

    Private Sub f_udMsgbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        System.Media.SystemSounds.Beep.Play()
        Dim x As Integer = Screen.PrimaryScreen.Bounds.Width
        Me.Left = x - Me.Width
        ' Left uses the full screen width, but Top uses the working-area height, so a taskbar at
        ' the bottom does not cover the form.
        x = SystemInformation.WorkingArea.Height
        Me.Top = x - Me.Height
    End Sub

    Private Sub bt_yes_Click(sender As Object, e As EventArgs) Handles bt_yes.Click
        _isYes = True
        My.Settings.conStringCheackd = False
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub bt_no_Click(sender As Object, e As EventArgs) Handles bt_no.Click
        Me.Close()
    End Sub
End Class
