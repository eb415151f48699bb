Imports System.Windows.Forms
Imports Xunit

Public Class MainFormTests
    ' The program's c:\autoFTPClientSettings\localServerData as Mono opens it (relative to the current folder).
    Private Const serverFile As String = "c:/autoFTPClientSettings/localServerData"
    Private ReadOnly sjis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' The start job: f_main is shown as My.Application shows its main form, Load reads the local
    ''' server file into the server combo, and the window comes up in the FTP view.
    ''' </summary>
    <Fact>
    Public Sub Start_ShowsMainWindowWithLocalServersInFtpView()
        Dim kept As String = If(IO.File.Exists(serverFile), IO.File.ReadAllText(serverFile, sjis), Nothing)
        Dim row As String = String.Join("[@,]", {"-7", "テストサーバー", "L", "tuser", "tpass123", "127.0.0.1", "21", "False", "True", "False", "/", ""})
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(serverFile))
        IO.File.WriteAllText(serverFile, row, sjis)
        Dim main As New autoFtpClient.f_main
        Try
            main.Show()
            Application.DoEvents()
            Assert.True(main.Visible)
            Assert.Equal(autoFtpClient.f_main.e_visMode.FTP, main._visMode)
            Assert.True(main.SplitContainer4.Panel1Collapsed)
            Assert.Equal({"テストサーバー"}, main.ts_connect_cbServer.Items.Cast(Of Object).Select(Function(x) x.ToString).ToArray)
        Finally
            main.Dispose()
            If IsNothing(kept) Then IO.File.Delete(serverFile) Else IO.File.WriteAllText(serverFile, kept, sjis)
        End Try
    End Sub
End Class
