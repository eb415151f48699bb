Imports System.IO
Imports NonMailNet
Imports Xunit

''' <summary>
''' Each test talks to a mail server on localhost as the account tuser with password tpass123, using
''' port 25, 587 or 465 for SMTP and 110 or 995 for POP3.
''' </summary>
Public Class NonMailClassTests

    ''' <summary>
    ''' Every client the tests use comes from here, so CONWSEC is 0 on each of them.
    ''' </summary>
    Private Function NewClient() As NonMailClass
        Dim c As New NonMailClass()
        c.CONWSEC = 0
        Return c
    End Function

    'PopData's outputs: from, to, cc, subject, body, file names, paths
    Private Function Parse(mail As String) As String()
        ' Seven slots, indices 0 to 6, one for each PopData output in the order listed above.
        Dim r(6) As String
        NewClient().PopData(mail, r(0), r(1), r(2), r(3), r(4), r(5), r(6))
        Return r
    End Function

    'Sends one mail with a unique subject and returns what RETR gives back for it
    Private Function SendAndRetrieve(port As Integer, auth As String, sslf As Boolean, subj As String, fils As String, Optional body As String = "本文です。" & vbCrLf & "二行目") As String
        ' Sends from tuser to tuser+to, with copies to tuser+cc and tuser+bcc.
        NewClient().SmtpSend("localhost", port, "tuser", "tpass123", "差出人 <tuser@localhost>", "宛先 <tuser+to@localhost>", "tuser+cc@localhost", "tuser+bcc@localhost", subj, body, fils, auth, sslf)
        Dim pop As NonMailClass = NewClient()
        ' Polls up to 50 times, 200 ms apart, because delivery may lag behind the SMTP reply.
        For tries As Integer = 1 To 50
            Dim stat As String = pop.PopRecv("localhost", 110, "tuser", "tpass123", "STAT")
            ' A STAT reply reads "+OK count size", so the second space-separated field is the
            ' message count.
            Dim n As Integer = CInt(stat.Split(" "c)(1))
            ' Only the newest messages are checked, at most eleven of them. With n = 25 it reads
            ' 25 down to 15, and with n = 3 it reads 3 down to 1. With n = 0 the loop from 0 down
            ' to 1 runs no pass.
            For i As Integer = n To Math.Max(1, n - 10) Step -1
                Dim mail As String = pop.PopRecv("localhost", 110, "tuser", "tpass123", "RETR " & i)
                ' The cc and bcc copies reach the same account, so this header keeps only the copy
                ' sent to the To address.
                If mail.Contains("X-Original-To: tuser+to@localhost") Then
                    ' The subject holds a fresh GUID, so mail left by earlier runs cannot match.
                    If Parse(mail)(3) = subj Then Return mail
                End If
            Next
            Threading.Thread.Sleep(200)
        Next
        Throw New Exception("mail not delivered: " & subj)
    End Function

    <Theory>
    <InlineData(25, "AUTO", False)>
    <InlineData(587, "PLAIN", True)>
    <InlineData(465, "CRAM-MD5", True)>
    Public Sub SmtpSend_DeliversJapaneseMailToEveryRecipient(port As Integer, auth As String, sslf As Boolean)
        Dim subj As String = "件名 " & auth & " " & Guid.NewGuid().ToString("N")
        Dim mail As String = SendAndRetrieve(port, auth, sslf, subj, "")
        Dim r As String() = Parse(mail)
        Assert.Contains("tuser@localhost", r(0))
        Assert.Contains("tuser+to@localhost", r(1))
        Assert.Contains("tuser+cc@localhost", r(2))
        ' The Bcc address must not appear anywhere in the delivered text.
        Assert.DoesNotContain("bcc", mail)
        Assert.Contains("本文です。", r(4))
    End Sub

    'Lines starting with a dot are stuffed: none is cut, no lone dot ends DATA early
    <Fact>
    Public Sub SmtpSend_DotLinesArriveIntact()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "dot" & Guid.NewGuid().ToString("N") & ".bin")
        File.WriteAllBytes(path, New Byte() {1})
        ' A lone "." line would end DATA early unless it is stuffed. The one-byte attachment makes
        ' the mail multipart.
        Dim body As String = ".NET" & vbCrLf & "." & vbCrLf & "." & vbCrLf & "wait... a..b" & vbCrLf
        Dim mail As String = SendAndRetrieve(25, "AUTO", False, "ドット " & Guid.NewGuid().ToString("N"), path & "|application/octet-stream", body)
        Assert.Equal(body, Parse(mail)(4))
    End Sub

    'Only a leading dot is un-stuffed
    <Fact>
    Public Sub PopData_KeepsDotsInsideLines()
        ' "..NET" should come back as ".NET". The final "." line and the CRLF in front of it are
        ' not part of the body.
        Dim r As String() = Parse("+OK" & vbCrLf & "Subject: x" & vbCrLf & vbCrLf & "wait... a..b" & vbCrLf & "..NET" & vbCrLf & "." & vbCrLf)
        Assert.Equal("wait... a..b" & vbCrLf & ".NET", r(4))
    End Sub

    <Fact>
    Public Sub PopData_ParsesAttachmentOfRetrievedMail()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "添付" & Guid.NewGuid().ToString("N") & ".txt")
        ' The byte 250 is not ASCII, so the attachment must survive as binary. The file name is
        ' non-ASCII too.
        File.WriteAllBytes(path, New Byte() {1, 2, 3, 250, 65})
        Dim subj As String = "添付 " & Guid.NewGuid().ToString("N")
        Dim mail As String = SendAndRetrieve(25, "LOGIN", False, subj, path & "|application/octet-stream")
        Dim r As String() = Parse(mail)
        Assert.Equal(subj, r(3))
        Assert.Contains("二行目", r(4))
        ' Both outputs are trimmed before they are compared.
        Assert.Equal(IO.Path.GetFileName(path), r(5).Trim())
        Assert.Equal(New Byte() {1, 2, 3, 250, 65}, File.ReadAllBytes(r(6).Trim()))
    End Sub

    <Fact>
    Public Sub PopRecv_RunsCommandsWithUserPassApopAndSsl()
        Dim pop As NonMailClass = NewClient()
        ' The second call sets the sixth argument to True, and the third sets the seventh to True
        ' on port 995.
        Assert.StartsWith("+OK", pop.PopRecv("localhost", 110, "tuser", "tpass123", "STAT"))
        Assert.StartsWith("+OK", pop.PopRecv("localhost", 110, "tuser", "tpass123", "LIST", True))
        Assert.StartsWith("+OK", pop.PopRecv("localhost", 995, "tuser", "tpass123", "UIDL", False, True))
    End Sub

    <Fact>
    Public Sub WrongPasswordAndBadAddressRaise()
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() NewClient().SmtpSend("localhost", 25, "tuser", "wrong", "tuser@localhost", "tuser@localhost", "", "", "x", "x", "", "PLAIN"))
        Assert.Contains("AUTH PLAINエラー", ex.Message)
        ex = Assert.ThrowsAny(Of Exception)(Function() NewClient().PopRecv("localhost", 110, "tuser", "wrong", "STAT"))
        Assert.Contains("PASSエラー", ex.Message)
        ' An unparsable To address raises FormatException.
        Assert.ThrowsAny(Of FormatException)(Sub() NewClient().SmtpSend("localhost", 25, "", "", "tuser@localhost", "not an address", "", "", "x", "x", ""))
    End Sub
End Class
