' Sends a mail with an attachment to the local mail server, fetches it back by POP3 and prints what PopData parsed.
' Usage: mono NonMailNet.Example.exe [host] [user] [password]   (defaults: localhost tuser tpass123)
Module Program
    Sub Main(args As String())
        Dim host As String = If(args.Length > 0, args(0), "localhost")
        Dim user As String = If(args.Length > 1, args(1), "tuser")
        Dim pass As String = If(args.Length > 2, args(2), "tpass123")
        Dim addr As String = user & "@" & host
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "example.txt")
        IO.File.WriteAllText(file, "添付ファイルの中身")
        Dim mail As New NonMailNet.NonMailClass()
        mail.CONWSEC = 0
        mail.SmtpSend(host, 587, user, pass, "差出人 <" & addr & ">", "宛先 <" & addr & ">", "", "", "テストメール", "こんにちは。", file & "|text/plain", "AUTO", True)
        Threading.Thread.Sleep(1000)
        Dim stat As String = mail.PopRecv(host, 110, user, pass, "STAT")
        Console.WriteLine("STAT: " & stat.Trim())
        Dim text As String = mail.PopRecv(host, 110, user, pass, "RETR " & stat.Split(" "c)(1))
        Dim r(6) As String
        mail.PopData(text, r(0), r(1), r(2), r(3), r(4), r(5), r(6))
        Dim names As String() = {"From", "To", "Cc", "Subject", "Body", "Files", "Paths"}
        For i As Integer = 0 To 6
            Console.WriteLine(names(i) & ": " & r(i))
        Next
    End Sub
End Module
