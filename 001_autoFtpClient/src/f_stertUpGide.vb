''' <summary>
''' Shows the start-up guide page in a browser control at _left/_top, with the current time in the
''' query string so the requested URL changes with each load.
''' </summary>
Public Class f_stertUpGide

    Public _top As Integer = 0
    Public _left As Integer = 0

    Private Sub f_stertUpGide_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub f_stertUpGide_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Location = New Point(_left, _top)
        wb_startUpGide.Navigate("http://www.guide-host.example/autFTP_startUpGide/index.html?day=" + Now.ToString)
    End Sub
End Class
