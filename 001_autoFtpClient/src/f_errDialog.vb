''' <summary>
''' Shows an error message and lets the user send back a reply; send sets reSwitch to 1 and keeps
''' tb_msg text in reMas, while any other close leaves reSwitch at 2 for the caller to read.
''' </summary>
Public Class f_errDialog
    Public msg As String = ""
    Public reMas As String = ""
    Public reSwitch As Integer = 2

    Private Sub f_errDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.la_errTex.Text = Me.msg

    End Sub

    Private Sub bt_send_Click(sender As System.Object, e As System.EventArgs) Handles bt_send.Click
        Me.reSwitch = 1
        Me.reMas = Me.tb_msg.Text
        Me.Close()
    End Sub

    Private Sub bt_nonSend_Click(sender As System.Object, e As System.EventArgs) Handles bt_nonSend.Click
        Me.Close()
    End Sub

    Private Sub tb_msg_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_msg.TextChanged

    End Sub
End Class
