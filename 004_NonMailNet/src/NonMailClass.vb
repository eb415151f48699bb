Imports System.Net
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Each instance owns one temporary folder, one attachment-file counter and the end time of its
''' last session, so the pause enforced between connections applies only within that instance.
''' </summary>
Public Class NonMailClass
    '
    Public TOTMSEC As Integer = 20000                           'タイムアウト時間(ミリ秒)
    ''' <summary>
    ''' TOTMSEC applies while connecting, greeting and authenticating. TOTMSE2 replaces it just
    ''' before the message transfer: in SmtpSend before DATA, and in PopRecv before the user
    ''' command. A long body or a large RETR reply then has more time per read and write.
    ''' </summary>
    Public TOTMSE2 As Integer = 60000                           'タイムアウト時間(ミリ秒)
    ''' <summary>
    ''' The minimum gap, in milliseconds, between the end of one SmtpSend or PopRecv session and the
    ''' start of the next on the same instance. It is measured from LASTTIC.
    ''' </summary>
    Public CONWSEC As Integer = 5000                            '接続間隔(ミリ秒)
    ''' <summary>
    ''' Used to encode every SMTP request and the encoded words in headers, and declared as the text
    ''' part's charset. SmtpSend also derives CHARBIT from it. It must be a name that
    ''' Encoding.GetEncoding accepts.
    ''' </summary>
    Public CHARSET As String = "ISO-2022-JP"                    '文字コード
    ''
    ''
    Private CHARBIT As String                                   '文字数幅
    ''' <summary>
    ''' Set once in the constructor. POP_WriteFile saves decoded attachments here.
    ''' </summary>
    Private TEMPFLD As String                                   '一時フォルダPATH
    ''' <summary>
    ''' Sequence number used to build attachment file names. It only grows, and wraps from 99999999
    ''' back to 1.
    ''' </summary>
    Private PTHSSEC As Integer = 0                              '一時フォルダPATHセカンド
    ''' <summary>
    ''' DateTime ticks (100 ns units) taken in the Finally block of each session. Its initial value
    ''' of 0 makes the first wait negative, so the first session never waits.
    ''' </summary>
    Private LASTTIC As Long = 0                                 '前回接続終了時

    ''' <summary>
    ''' Builds a unique folder name such as "&lt;temp&gt;\Non_ab12cd34.xyz" from a random file name,
    ''' then tries to create the folder.
    ''' </summary>
    Public Sub New()
        '
        '一時フォルダ作成
        TEMPFLD = System.IO.Path.GetTempPath() + "Non_" + System.IO.Path.GetRandomFileName()
        '
        Try
            ' Errors are swallowed here. If creation fails, TEMPFLD still holds the path, and the
            ' failure shows up later when POP_WriteFile opens a file inside it.
            System.IO.Directory.CreateDirectory(TEMPFLD)
        Catch ex As Exception
        End Try
        '
    End Sub
    '
    ' SMTP_Send
    '
    Public Sub SmtpSend(serv As String, port As Integer, user As String, pass As String, fadr As String, tadr As String, cadr As String, badr As String, subj As String, body As String, fils As String, Optional auth As String = "AUTO", Optional sslf As Boolean = False, Optional sslt As String = "AUTO")
        '
        Dim ssls As Object = Nothing
        ' The session runs in a fixed order: wait, connect with optional implicit SSL, greeting,
        ' EHLO, optional STARTTLS with a second EHLO, optional AUTH, MAIL FROM, RCPT TO for every
        ' To, Cc and Bcc address, DATA, then the header, body, attachments and terminating dot,
        ' and finally QUIT. Any reply with an unexpected code throws and ends the session through
        ' Finally.
        Dim TcpC As TcpClient = Nothing
        '
        Try
            '
            '接続間隔
            Dim msec As Long = CONWSEC - ((Now.Ticks - LASTTIC) / 10000)
            ' Ticks are 100 ns units, so dividing by 10000 gives milliseconds. With CONWSEC 5000
            ' and a previous session that ended 2 s ago, 20,000,000 ticks become 2000 ms and the
            ' thread sleeps 3000 ms.
            If msec > 0 Then
                System.Threading.Thread.Sleep(msec)
            End If
            '
            'サーバー接続
            TcpC = New TcpClient()
            ' The three charsets listed produce only 7-bit bytes, so they are declared 7bit. Any
            ' other CHARSET is declared 8bit.
            If (CHARSET.ToUpper() = "ISO-2022-JP" Or CHARSET.ToUpper() = "UTF-7" Or CHARSET.ToUpper() = "US-ASCII") Then
                CHARBIT = "7bit"
            Else
                CHARBIT = "8bit"
            End If
            'sslf False [TLS-PORT] [TLS-AUTO]
            'sslf True  [TLS-PORT] [SSL-AUTO]
            'sslf True  [SSL-PORT] [SSL-SSLt]
            sslt = sslt.ToUpper()
            ' Resolves the TLS mode. With sslf True and sslt empty or AUTO, port 465 selects
            ' implicit SSL and any other port selects STARTTLS. With sslf False, sslt is ignored.
            ' An explicit value other than SSL or TLS matches neither later branch, so the session
            ' stays unencrypted.
            If sslf = True AndAlso (sslt = "" Or sslt = "AUTO") Then
                If port = 465 Then
                    sslt = "SSL"
                Else
                    sslt = "TLS"
                End If
            End If
            ' The timeouts are set after Connect, so they cover reads and writes but not the
            ' connect attempt itself.
            TcpC.Connect(serv, port)
            TcpC.ReceiveTimeout = TOTMSEC
            TcpC.SendTimeout = TOTMSEC
            ' For implicit SSL the handshake happens before any SMTP byte, and the server
            ' certificate is checked against the name in serv. ssls is typed Object, so Write,
            ' Read, Flush and AuthenticateAsClient work the same way on SslStream and
            ' NetworkStream through late binding.
            If sslf = True AndAlso sslt = "SSL" Then
                ssls = New SslStream(TcpC.GetStream())
                ssls.AuthenticateAsClient(serv)
            Else
                ssls = TcpC.GetStream()
            End If
            'SMTP_connect
            Dim rst0 As String = SMTP_WriteAndRead(ssls, "", True)
            ' IndexOf("2") is 0 only when the reply's first character is "2". A greeting such as
            ' "220 ready" passes, while "421" or "554" throws. The same test recurs for every
            ' command that must get a 2xx reply.
            If (rst0.IndexOf("2") <> 0) Then
                Throw New Exception("SMTPサーバー接続エラー:" + rst0)
            End If
            '
            'EHLO
            Dim eid As String = System.Net.Dns.GetHostName()
            If eid Is Nothing Then
                eid = ""
            End If
            ' Builds the EHLO name from the machine name. Underscores become hyphens, and any name
            ' that then still contains characters other than letters, digits and hyphens (a dot,
            ' for example) is replaced by "PcName". "MY_PC" becomes "MY-PC.client-host.example".
            eid = eid.Replace("_", "-")
            If Not Regex.IsMatch(eid, "^[a-zA-Z0-9-]+$") Then
                eid = ""
            End If
            If eid = "" Then
                eid = "PcName"
            End If
            eid = eid + ".client-host.example"
            Dim rste As String = SMTP_WriteAndRead(ssls, "EHLO " + eid + vbCrLf, True)
            If (rste.IndexOf("2") <> 0) Then
                Throw New Exception("EHLOエラー:" + rste)
            End If
            ' rstx keeps the capability list that AUTH detection reads. It is replaced by the
            ' second EHLO reply after STARTTLS, because only the list sent over the encrypted
            ' channel is used.
            Dim rstx As String = rste
            '
            'STARTTLS
            If sslf = True AndAlso sslt = "TLS" Then
                Dim rst2 As String = SMTP_WriteAndRead(ssls, "STARTTLS" + vbCrLf, True)
                If (rst2.IndexOf("2") <> 0) Then
                    Throw New Exception("STARTTLSエラー:" + rst2)
                End If
                ' The STARTTLS reply must be 2xx before the handshake starts. The SslStream wraps
                ' the same TCP stream, so TLS runs on the existing connection, and SMTP requires
                ' EHLO to be sent again afterwards.
                ssls = New SslStream(TcpC.GetStream())
                ssls.AuthenticateAsClient(serv)
                Dim rst3 As String = SMTP_WriteAndRead(ssls, "EHLO " + eid + vbCrLf, True)
                If (rst3.IndexOf("2") <> 0) Then
                    Throw New Exception("EHLOエラー:" + rst3)
                End If
                rstx = rst3
            End If
            '
            'AUTH
            auth = auth.ToUpper()
            ' Automatic selection applies only when a user name is given. Preference is LOGIN,
            ' then PLAIN, then CRAM-MD5, as found in the EHLO list. If none is found, auth stays
            ' AUTO and the next test skips authentication entirely.
            If user <> "" AndAlso (auth = "" Or auth = "AUTO") Then
                If SMTP_EHLO_Check(rstx, "LOGIN") Then
                    auth = "LOGIN"
                ElseIf SMTP_EHLO_Check(rstx, "PLAIN") Then
                    auth = "PLAIN"
                ElseIf SMTP_EHLO_Check(rstx, "CRAM-MD5") Then
                    auth = "CRAM-MD5"
                End If
            End If
            ' The empty branch is deliberate: no AUTH command is sent. An unrecognised auth value
            ' also falls through every branch and sends nothing.
            If auth = "" Or auth = "AUTO" Then
            ElseIf auth = "LOGIN" Then
                '
                Dim rst1 As String = SMTP_WriteAndRead(ssls, "AUTH LOGIN" + vbCrLf, True)
                ' A reply starting with "502" (command not implemented) skips the credential
                ' exchange without an error, and the session continues unauthenticated. Any other
                ' reply must start with 2 or 3, usually "334", or the send throws.
                If (rst1.IndexOf("502") <> 0) Then
                    If (rst1.IndexOf("2") <> 0 And rst1.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH LOGINエラー(1):" + rst1)
                    End If
                    '
                    Dim rst2 As String = SMTP_WriteAndRead(ssls, SMTP_Base64(user, 0, True) + vbCrLf, True)
                    ' The user name and then the password are each sent as a bare base64 line.
                    ' SMTP_Base64 encodes them in CHARSET, which gives the same bytes as ASCII for
                    ' ASCII credentials.
                    If (rst2.IndexOf("2") <> 0 And rst2.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH LOGINエラー(2):" + rst2)
                    End If
                    '
                    Dim rst3 As String = SMTP_WriteAndRead(ssls, SMTP_Base64(pass, 0, True) + vbCrLf, True)
                    If (rst3.IndexOf("2") <> 0 And rst3.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH LOGINエラー(3):" + rst3)
                    End If
                End If
            ElseIf auth = "PLAIN" Then
                '
                Dim rst1 As String = SMTP_WriteAndRead(ssls, "AUTH PLAIN" + vbCrLf, True)
                If (rst1.IndexOf("502") <> 0) Then
                    If (rst1.IndexOf("2") <> 0 And rst1.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH PLAINエラー(1):" + rst1)
                    End If
                    '
                    Dim sdat As String = user + vbNullChar + user + vbNullChar + pass
                    ' The PLAIN string is authorization id, NUL, login id, NUL, password, with the
                    ' user name used for both ids. User "a" and password "b" give the bytes 61 00
                    ' 61 00 62, which are sent as "YQBhAGI=".
                    Dim rst2 As String = SMTP_WriteAndRead(ssls, SMTP_Base64(sdat, 0, True) + vbCrLf, True)
                    If (rst2.IndexOf("2") <> 0 And rst2.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH PLAINエラー(2):" + rst2)
                    End If
                End If
            ElseIf auth = "CRAM-MD5" Then
                '
                Dim rst1 As String = SMTP_WriteAndRead(ssls, "AUTH CRAM-MD5" + vbCrLf, True)
                If (rst1.IndexOf("502") <> 0) Then
                    If (rst1.IndexOf("2") <> 0 And rst1.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH CRAM-MD5エラー(1):" + rst1)
                    End If
                    '
                    Dim sdat As String = user + " "
                    Dim rbyt As Byte()
                    ' The challenge is whatever follows the first space of the "334 <base64>"
                    ' reply. Its trailing CRLF is white space, which FromBase64String skips. If
                    ' the reply has no space, only "user " is sent.
                    Dim rpos As Integer = rst1.IndexOf(" ")
                    If rpos >= 0 Then
                        rbyt = Convert.FromBase64String(rst1.Substring(rpos + 1))
                        ' The response is the user name, a space, then the lowercase hex HMAC-MD5
                        ' of the challenge keyed with the password. This whole string is base64
                        ' encoded on the next line.
                        sdat = sdat + SMTP_CreateCRAM_MD5(rbyt, pass)
                    End If
                    Dim rst2 As String = SMTP_WriteAndRead(ssls, SMTP_Base64(sdat, 0, True) + vbCrLf, True)
                    If (rst2.IndexOf("2") <> 0 And rst2.IndexOf("3") <> 0) Then
                        Throw New Exception("AUTH CRAM-MD5エラー(2):" + rst2)
                    End If
                End If
            End If
            '
            '送信元
            fadr = fadr.Trim()
            ' MailAddress accepts both "Name <addr>" and a bare address, and throws
            ' FormatException on malformed input before anything is sent. Only the bare address
            ' goes into MAIL FROM. The display name is reused later in the From header.
            Dim fmad As MailAddress = New MailAddress(fadr)
            Dim fadd As String = fmad.Address
            Dim rst5 As String = SMTP_WriteAndRead(ssls, "MAIL FROM:<" + fadd + ">" + vbCrLf, True)
            If (rst5.IndexOf("2") <> 0) Then
                Throw New Exception("MAIL FROMエラー:" + rst5)
            End If
            '送信先(TO)
            tadr = tadr.Replace(";", ",")
            ' Semicolons and commas both separate addresses. Empty entries, such as those produced
            ' by a trailing comma, are skipped. Each trimmed entry is written back into tepr so
            ' the header loop parses the same text. A single rejected recipient aborts the whole
            ' send.
            Dim tepr() As String = Split(tadr, ",")
            For cn1 As Integer = 0 To tepr.Length - 1
                If tepr(cn1) <> "" Then
                    tepr(cn1) = tepr(cn1).Trim()
                    Dim tmad As MailAddress = New MailAddress(tepr(cn1))
                    Dim tadd As String = tmad.Address
                    Dim rst6 As String = SMTP_WriteAndRead(ssls, "RCPT TO:<" + tadd + ">" + vbCrLf, True)
                    If (rst6.IndexOf("2") <> 0) Then
                        Throw New Exception("RCPT TOエラー:" + rst6)
                    End If
                End If
            Next
            '送信先(CC)
            cadr = cadr.Replace(";", ",")
            Dim cepr() As String = Split(cadr, ",")
            For cn2 As Integer = 0 To cepr.Length - 1
                If cepr(cn2) <> "" Then
                    cepr(cn2) = cepr(cn2).Trim()
                    Dim cmad As MailAddress = New MailAddress(cepr(cn2))
                    Dim cadd As String = cmad.Address
                    Dim rst7 As String = SMTP_WriteAndRead(ssls, "RCPT TO:<" + cadd + ">" + vbCrLf, True)
                    If (rst7.IndexOf("2") <> 0) Then
                        Throw New Exception("RCPT TOエラー:" + rst7)
                    End If
                End If
            Next
            '送信先(BCC)
            badr = badr.Replace(";", ",")
            ' Bcc addresses get RCPT TO commands only. Unlike To and Cc, they are never written
            ' into the message header.
            Dim bepr() As String = Split(badr, ",")
            For cn3 As Integer = 0 To bepr.Length - 1
                If bepr(cn3) <> "" Then
                    bepr(cn3) = bepr(cn3).Trim()
                    Dim bmad As MailAddress = New MailAddress(bepr(cn3))
                    Dim badd As String = bmad.Address
                    Dim rst8 As String = SMTP_WriteAndRead(ssls, "RCPT TO:<" + badd + ">" + vbCrLf, True)
                    If (rst8.IndexOf("2") <> 0) Then
                        Throw New Exception("RCPT TOエラー:" + rst8)
                    End If
                End If
            Next
            '
            TcpC.ReceiveTimeout = TOTMSE2
            ' From here on, the transfer of the content and the wait for the final reply use the
            ' longer TOTMSE2 timeouts.
            TcpC.SendTimeout = TOTMSE2
            '
            'メール送信(DATA)
            Dim rst9 As String = SMTP_WriteAndRead(ssls, "DATA" + vbCrLf, True)
            ' DATA normally answers "354", so a reply starting with either 2 or 3 is accepted.
            If (rst9.IndexOf("2") <> 0 And rst9.IndexOf("3") <> 0) Then
                Throw New Exception("DATAエラー(1):" + rst9)
            End If
            '
            'ヘッダー
            Dim mdat As String = ""
            ' The header block is sent with res False, because the server replies nothing until
            ' the terminating dot line. This is why the header, body and attachments can be
            ' written as separate chunks.
            mdat = mdat + "X-Mail-Agent: NonMailNet by RalroLin" + vbCrLf
            'From
            Dim dsp1 As String = fmad.DisplayName
            mdat = mdat + "From: " + SMTP_Base64(dsp1, 2, False) + "<" + fadd + ">" + vbCrLf
            'To
            For cn4 As Integer = 0 To tepr.Length - 1
                ' VB's Split returns one empty element for an empty string. With no To addresses
                ' the loop still writes "To: ", and the line ends up with an empty value.
                If cn4 = 0 Then
                    mdat = mdat + "To: "
                End If
                If tepr(cn4) <> "" Then
                    tepr(cn4) = tepr(cn4).Trim()
                    Dim tadd As String = New MailAddress(tepr(cn4)).Address
                    Dim dspt As String = New MailAddress(tepr(cn4)).DisplayName
                    mdat = mdat + SMTP_Base64(dspt, 2, False) + "<" + tadd + ">"
                End If
                ' Entries after the first are placed on folded continuation lines (comma, CRLF,
                ' tab). The separator depends on the position in the array, not on whether an
                ' entry was empty, so a trailing comma in the input leaves a trailing comma in the
                ' header.
                If cn4 < tepr.Length - 1 Then
                    mdat = mdat + "," + vbCrLf + vbTab
                End If
            Next
            mdat = mdat + vbCrLf
            'Cc
            For cn5 As Integer = 0 To cepr.Length - 1
                If cn5 = 0 Then
                    ' As with To, an empty cadr still produces a "Cc: " line with no value.
                    mdat = mdat + "Cc: "
                End If
                If cepr(cn5) <> "" Then
                    cepr(cn5) = cepr(cn5).Trim()
                    Dim cadd As String = New MailAddress(cepr(cn5)).Address
                    Dim dspc As String = New MailAddress(cepr(cn5)).DisplayName
                    mdat = mdat + SMTP_Base64(dspc, 2, False) + "<" + cadd + ">"
                End If
                If cn5 < cepr.Length - 1 Then
                    mdat = mdat + "," + vbCrLf + vbTab
                End If
            Next
            mdat = mdat + vbCrLf
            'タイトル
            mdat = mdat + "Subject: " + SMTP_Base64(subj, 1, False) + vbCrLf
            'MIME
            mdat = mdat + "MIME-Version: 1.0" + vbCrLf
            Dim sprt As String = ""
            If fils <> "" Then
                Dim mpex As New Random(Environment.TickCount)
                ' The boundary combines a random number between 10000000 and 99999999, zero-padded
                ' to ten digits, with the current ticks padded to twenty. A random value of
                ' 12345678 gives "----=_MultiPart_0012345678_" followed by the ticks.
                sprt = "----=_MultiPart_" + mpex.Next(10000000, 99999999).ToString("0000000000") + "_" + Now.Ticks.ToString("00000000000000000000")
                mdat = mdat + "Content-Type: multipart/mixed; boundary=""" + sprt + """" + vbCrLf
                ' The blank line ends the top-level header, and the first boundary opens the text
                ' part. The Content-Type lines written next then belong to that part. Without
                ' attachments, those same lines become the message's own content headers.
                mdat = mdat + vbCrLf + "--" + sprt + vbCrLf
            End If
            '
            Dim rsth As String = SMTP_WriteAndRead(ssls, mdat, False)
            '本文
            mdat = ""
            ' The charset and transfer encoding of the text part are taken from CHARSET and the
            ' CHARBIT value chosen at the start of this method.
            mdat = mdat + "Content-Type: text/plain; charset=""" + CHARSET + """" + vbCrLf
            mdat = mdat + "Content-Transfer-Encoding: " + CHARBIT + vbCrLf + vbCrLf
            ' Normalises every line ending to CRLF. CRLF is first reduced to LF so it is not
            ' doubled, then bare CR becomes LF, then each LF becomes CRLF. "a\rb\r\nc" becomes
            ' "a\r\nb\r\nc".
            body = body.Replace(vbCrLf, vbLf)
            body = body.Replace(vbCr, vbLf)
            body = body.Replace(vbLf, vbCrLf)
            ' The body must end with CRLF so that the terminating "." written later sits on its
            ' own line.
            If Not body.EndsWith(vbCrLf) Then
                body = body + vbCrLf
            End If
            ' When CHARBIT is "base64", the encoded body is cut into 72-character lines. Otherwise
            ' the text is sent as is.
            If CHARBIT.ToLower() = "base64" Then
                Dim nbfr As String = SMTP_Base64(body, 0, True)
                While nbfr <> ""
                    If nbfr.Length >= 72 Then
                        mdat = mdat + nbfr.Substring(0, 72) + vbCrLf
                        nbfr = nbfr.Substring(72)
                    Else
                        mdat = mdat + nbfr + vbCrLf
                        nbfr = ""
                    End If
                End While
            Else
                mdat = mdat + body
                ' Dot-stuffing: a line that starts with "." gets a second dot, so the server does
                ' not take it as the end of the data. mdat still begins with the part header,
                ' which ends in a blank line, so even the body's first line is preceded by CRLF
                ' and is covered by this replacement.
                mdat = mdat.Replace(vbCrLf + ".", vbCrLf + "..")
            End If
            ' Again no reply is read; the server answers only after the final dot.
            Dim rstm As String = SMTP_WriteAndRead(ssls, mdat, False)
            'ファイル添付
            mdat = ""
            If fils <> "" Then
                '
                fils = fils.Replace(vbCrLf, vbLf)
                fils = fils.Replace(vbCr, vbLf)
                Dim mfls() As String = Split(fils, vbLf)
                '
                '添付ファイル
                Dim pepr() As String
                For cfils As Integer = 0 To mfls.Length - 1
                    ' Each line of fils is "path|content-type", with the type optional. The
                    ' appended "|" guarantees a second element: "C:\a.pdf" splits into
                    ' {"C:\a.pdf", ""}, and an empty type later becomes application/octet-stream.
                    pepr = Split(mfls(cfils) + "|", "|")
                    pepr(0) = pepr(0).Trim()
                    pepr(1) = pepr(1).Trim()
                    ' Blank lines and paths that do not exist are skipped without an error. The
                    ' message is then sent without those parts.
                    If pepr(0) <> "" AndAlso File.Exists(pepr(0)) = True Then
                        SMTP_SendFile(ssls, sprt, pepr(0), pepr(1))
                    End If
                Next
                ' The closing boundary ends with two hyphens. It is written only when an opening
                ' boundary was written, because both depend on fils being non-empty.
                mdat = vbCrLf + "--" + sprt + "--"
            End If
            '
            Dim rstd As String = SMTP_WriteAndRead(ssls, mdat + vbCrLf + "." + vbCrLf, True)
            ' The CRLF "." CRLF sequence ends DATA. This is the only point after DATA where a
            ' reply is read, and it must be 2xx for the message to count as accepted. The QUIT
            ' reply that follows is read but not checked.
            If (rstd.IndexOf("2") <> 0) Then
                Throw New Exception("DATAエラー(2):" + rstd)
            End If
            '
            'QUIT
            Dim rst4 As String = SMTP_WriteAndRead(ssls, "QUIT" + vbCrLf, True)
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on any exception. It closes the stream and the socket, then
            ' records LASTTIC, so the CONWSEC pause also applies after a failed session.
            If ssls IsNot Nothing Then
                ssls.Close()
                ssls.Dispose()
            End If
            '
            If TcpC IsNot Nothing Then
                TcpC.Close()
            End If
            '
            LASTTIC = Now.Ticks
        End Try
        '
    End Sub
    ''
    '
    Private Function SMTP_EHLO_Check(rst As String, key As String) As String
        ' Looks through the reply line by line for the first line on which key is found at a later
        ' position than "AUTH". IndexOf returns -1 when a text is missing, so a line where key
        ' appears but "AUTH" does not also returns True, while a line where both are missing
        ' returns False.
        Dim eprt() As String = rst.Split(vbCrLf)
        For cn1 As Integer = 0 To eprt.Length - 1
            Dim c1 = eprt(cn1).ToUpper.IndexOf("AUTH")
            Dim c2 = eprt(cn1).ToUpper.IndexOf(key)
            ' Example: on "250-AUTH PLAIN LOGIN", "AUTH" is at 4 and "LOGIN" at 15, so LOGIN
            ' counts as supported. Matching is by substring, so the key only has to appear
            ' somewhere after "AUTH" on that line.
            If c1 < c2 Then
                Return True
            End If
        Next
        Return False
    End Function
    '
    Private Function SMTP_CreateCRAM_MD5(dat As Byte(), pas As String) As String
        'ASCII文字コードに変換する
        Dim pasb As Byte() = System.Text.Encoding.ASCII.GetBytes(pas)
        'HMACMD5オブジェクトの作成
        Dim md5x As New System.Security.Cryptography.HMACMD5(pasb)
        'ハッシュ値を計算する
        Dim bs As Byte() = md5x.ComputeHash(dat)
        '
        Dim sb As New System.Text.StringBuilder()
        ' The password's ASCII bytes are the HMAC key and the server challenge is the message. The
        ' 16-byte digest is written as 32 lowercase hex digits, the form CRAM-MD5 expects.
        For Each b As Byte In bs
            sb.Append(b.ToString("x2"))
        Next
        Return sb.ToString()
    End Function
    '
    Private Function SMTP_SendFile(stm As Object, bod As String, pth As String, ctp As String) As Byte()
        '
        Dim fpas As Stream = Nothing
        ' Writes one MIME part for the file at pth onto the open DATA stream: boundary, headers,
        ' then base64 lines. It reads no replies. SmtpSend must pass the same boundary it declared
        ' in the top-level Content-Type header.
        Dim brdr As BinaryReader = Nothing
        '
        Dim bytx As Byte() = New Byte() {}
        '
        Try
            '
            fpas = File.Open(pth, FileMode.Open, FileAccess.Read)
            ' The BinaryReader and the FileStream are both closed in Finally, even when a write to
            ' the server fails partway through.
            brdr = New BinaryReader(fpas)
            '
            Dim txtf As String : txtf = ""
            ' The leading CRLF ends the previous part's last line before the boundary. The
            ' boundary line must start with "--" followed by the exact boundary text.
            txtf = txtf + vbCrLf + "--" + bod + vbCrLf
            Dim fnam As String = System.IO.Path.GetFileName(pth)
            ' When no content type was given with the path, a generic binary type is declared.
            If ctp = "" Then
                txtf = txtf + "Content-Type: application/octet-stream;" + vbCrLf
            Else
                txtf = txtf + "Content-Type: " + ctp + ";" + vbCrLf
            End If
            ' The file name, without its folder, appears in both name and filename. Mode 1 keeps
            ' an ASCII name as is and turns any other name into a CHARSET encoded word inside the
            ' quotes.
            txtf = txtf + vbTab + "name=""" + SMTP_Base64(fnam, 1, False) + """" + vbCrLf
            txtf = txtf + "Content-Transfer-Encoding: base64" + vbCrLf
            txtf = txtf + "Content-Disposition: attachment;" + vbCrLf
            txtf = txtf + vbTab + "filename=""" + SMTP_Base64(fnam, 1, False) + """" + vbCrLf
            txtf = txtf + vbCrLf
            '
            Call SMTP_WriteAndRead(stm, txtf, False)
            '
            Dim fsiz As System.IO.FileInfo = New System.IO.FileInfo(pth)
            Dim fcnt As Long = 0
            '
            While fcnt < fsiz.Length
                ' Grows the buffer by one byte and reads one byte into the new last slot. The loop
                ' count comes from FileInfo.Length, read when the loop starts, so it runs once per
                ' byte of the file.
                ReDim Preserve bytx(bytx.GetLength(0))
                brdr.Read(bytx, bytx.GetLength(0) - 1, 1)
                fcnt = fcnt + 1
                '
                If bytx.Length >= 54 Then
                    ' 54 bytes encode to exactly 72 base64 characters without padding. Every full
                    ' line is therefore 72 characters, and only the final shorter chunk can end in
                    ' "=".
                    Dim fbfr As String = Convert.ToBase64String(bytx) + vbCrLf
                    Call SMTP_WriteAndRead(stm, fbfr, False)
                    bytx = New Byte() {}
                End If
            End While
            '
            If bytx.Length >= 1 Then
                ' Flushes the last 1 to 53 bytes. A 100-byte file produces one 72-character line
                ' and one 64-character line for its last 46 bytes.
                Dim fbfr As String = Convert.ToBase64String(bytx) + vbCrLf
                Call SMTP_WriteAndRead(stm, fbfr, False)
                bytx = New Byte() {}
            End If
            '
        Catch ex As Exception
            Throw ex
        Finally
            If brdr IsNot Nothing Then
                brdr.Close()
            End If
            If fpas IsNot Nothing Then
                fpas.Close()
            End If
        End Try
        '
        Return bytx
    End Function
    '
    Private Function SMTP_Base64(str As String, mode As Integer, hank As Boolean) As String
        '
        If str <> "" Then
            ' When hank is False and every character takes one byte in Shift_JIS (the character
            ' count equals the byte count), the text is returned unencoded, and quoted in mode 2.
            ' "Report" (6 characters, 6 bytes) stays plain, while a two-character Japanese name
            ' takes 4 bytes and is encoded.
            If hank = False AndAlso str.Length = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) Then
                ' Mode 2 is used for display names in From, To and Cc.
                If mode = 2 Then
                    Return """" + str + """"                          '表示名は引用符で囲む
                End If
                Return str
            End If
            ' The bytes come from CHARSET, not Shift_JIS. Shift_JIS is used above only to test
            ' whether encoding is needed.
            Dim enco As System.Text.Encoding = System.Text.Encoding.GetEncoding(CHARSET)
            If mode = 0 Then
                Return Convert.ToBase64String(enco.GetBytes(str))
            Else
                ' Mode 1 and mode 2 both produce one B-encoded word for the whole string, with no
                ' splitting into shorter words. Mode 0 returns plain base64, as used for AUTH
                ' lines and the base64 body.
                Return "=?" + CHARSET + "?B?" + Convert.ToBase64String(enco.GetBytes(str)) + "?="
            End If
        End If
        '
        Return ""
    End Function
    '
    Private Function SMTP_WriteAndRead(stm As Object, req As String, res As Boolean) As String
        '
        '送信
        If req <> "" Then
            ' Requests are encoded in CHARSET, because header and body text pass through here as
            ' well as commands.
            Dim enco As System.Text.Encoding = System.Text.Encoding.GetEncoding(CHARSET)
            Dim reqb As Byte() = enco.GetBytes(req)
            stm.Write(reqb, 0, reqb.Length)
            stm.Flush()
        End If
        '受信
        Dim rstx As String = ""
        Dim rstb As [Byte]() = {}
        ' With res False only the write happens. This is used inside DATA, where the server does
        ' not reply to each chunk.
        If res = True Then
            While True
                ' Each read takes up to 1 MiB. The received bytes are appended to rstb, and the
                ' whole buffer is decoded again as ASCII after every read.
                Dim data As [Byte]() = New [Byte](1024 * 1024 - 1) {}
                Dim rcnt As Integer = 0
                ' A reply split across several TCP segments arrives over several reads. The loop
                ' keeps reading until the rules below see a complete final line.
                rcnt = stm.Read(data, 0, data.Length)
                If rcnt > 0 Then
                    ReDim Preserve data(rcnt - 1)
                    ReDim Preserve rstb(rstb.Length + data.Length - 1)
                    data.CopyTo(rstb, rstb.Length - data.Length)
                    rstx = System.Text.Encoding.ASCII.GetString(rstb)
                Else
                    ' A read returning 0 means the server closed the connection. A read timeout
                    ' surfaces as an exception from the stream itself.
                    Throw New Exception("Receive Error.")
                End If
                '
                If rstx.EndsWith(vbCrLf) Then
                    ' Only a buffer ending in CRLF can hold a finished reply. The loop below finds
                    ' the start of the last line: the first LastIndexOf finds the final CRLF, and
                    ' the second finds the one before it.
                    Dim inx As Integer = rstx.Length
                    Dim cnt As Integer = 1
                    Do
                        Dim lns As String
                        Dim spc As Integer
                        Dim hpn As Integer
                        ' The first search starts from the buffer's length, and the second from
                        ' the final CRLF's own position, so it returns the line break before it.
                        ' For "250-A\r\n250 OK\r\n" the two results are 12 and 5.
                        inx = rstx.LastIndexOf(vbCrLf, inx)
                        ' When the reply has only one line there is no earlier CRLF. Setting inx
                        ' to -2 makes Substring(inx + 2) start at 0, so the whole text is taken as
                        ' the last line.
                        If cnt = 2 Then
                            If inx < 0 Then
                                inx = -2
                            End If
                            ' This line still ends with the final CRLF. That does not affect the
                            ' space and hyphen test that follows.
                            lns = rstx.Substring(inx + 2)
                            spc = lns.IndexOf(" ")
                            hpn = lns.IndexOf("-")
                            If spc < 0 Then
                                spc = rstx.Length
                            End If
                            If hpn < 0 Then
                                hpn = rstx.Length
                            End If
                            ' In a multi-line SMTP reply, every line except the last has a hyphen
                            ' right after the code ("250-SIZE"), and the last has a space ("250
                            ' OK"). If the first space comes before the first hyphen, the reply is
                            ' complete. A missing character counts as the buffer's length, so "250
                            ' mail-host" still ends the loop.
                            If spc < hpn Then
                                Exit While
                            End If
                        End If
                        If inx < 0 Then
                            Exit Do
                        End If
                        cnt = cnt + 1
                    Loop While cnt <= 2
                End If
            End While
        End If
        '
        Return rstx
    End Function
    '
    ' POP_Recv
    '
    Public Function PopRecv(serv As String, port As Integer, user As String, pass As String, cmmd As String, Optional apop As Boolean = False, Optional sslf As Boolean = False, Optional sslt As String = "AUTO") As String
        '
        Dim ssls As Object = Nothing
        ' Opens one POP3 session: wait, connect with optional implicit SSL, greeting, APOP or USER
        ' and PASS login, one command taken from cmmd, and QUIT. It returns the raw text of that
        ' command's reply. The Finally block closes the session and stamps LASTTIC just as in
        ' SmtpSend.
        Dim TcpC As TcpClient = Nothing
        '
        Try
            '
            '接続間隔
            Dim msec As Long = CONWSEC - ((Now.Ticks - LASTTIC) / 10000)
            If msec > 0 Then
                System.Threading.Thread.Sleep(msec)
            End If
            '
            'サーバー接続
            TcpC = New TcpClient()
            'sslf False [TLS-PORT]
            'sslf True  [SSL-PORT]
            sslt = sslt.ToUpper()
            ' For POP, sslf True always means implicit SSL from the first byte, whatever sslt
            ' holds. This method never sends STLS.
            If sslf = True Then
                sslt = "SSL"
            End If
            TcpC.Connect(serv, port)
            TcpC.ReceiveTimeout = TOTMSEC
            TcpC.SendTimeout = TOTMSEC
            ' sslt is SSL only after the step above, so this branch is taken exactly when sslf is
            ' True.
            If sslf = True AndAlso sslt = "SSL" Then
                ssls = New SslStream(TcpC.GetStream())
                ssls.AuthenticateAsClient(serv)
            Else
                ssls = TcpC.GetStream()
            End If
            'POP_connect
            Dim rst0 As String = POP_WriteAndRead(ssls, "")
            Dim apoc As String = ""
            ' POP3 replies start with "+OK" or "-ERR", and anything else throws. The greeting is
            ' kept because it may carry the APOP timestamp.
            If (rst0.IndexOf("+OK") <> 0) Then
                Throw New Exception("POPサーバー接続エラー:" + rst0)
            End If
            Dim apos As Integer = rst0.IndexOf("<")
            If apos >= 0 Then
                Dim apoe As Integer = rst0.IndexOf(">", apos)
                If apos >= 0 And apoe >= 0 And apoe > apos Then
                    apoc = rst0.Substring(apos, apoe + 1 - apos)
                End If
            End If
            '
            'APOP
            If apop Then
                ' APOP sends the lowercase hex MD5 of timestamp plus password, so the password
                ' itself is never sent.
                Dim sand As String = POP_CreateAPOP_MD5(apoc, pass)
                Dim rst1 As String = POP_WriteAndRead(ssls, "APOP " + user + " " + sand + vbCrLf)
                If (rst1.IndexOf("+OK") <> 0) Then
                    Throw New Exception("APOPエラー:" + rst1)
                End If
            Else
                '
                'USER
                Dim rst1 As String = POP_WriteAndRead(ssls, "USER " + user + vbCrLf)
                If (rst1.IndexOf("+OK") <> 0) Then
                    Throw New Exception("USERエラー:" + rst1)
                End If
                '
                'PASS
                Dim rst2 As String = POP_WriteAndRead(ssls, "PASS " + pass + vbCrLf)
                If (rst2.IndexOf("+OK") <> 0) Then
                    Throw New Exception("PASSエラー:" + rst2)
                End If
            End If
            '
            TcpC.ReceiveTimeout = TOTMSE2
            ' The longer timeouts cover the user command, which may be a large RETR.
            TcpC.SendTimeout = TOTMSE2
            '
            Dim rstx As String = ""
            ' cmmd is sent verbatim with CRLF appended. Its text also decides, inside
            ' POP_WriteAndRead, whether a single-line or multi-line reply is expected.
            Dim rst3 As String = POP_WriteAndRead(ssls, cmmd + vbCrLf)
            If (rst3.IndexOf("+OK") <> 0) Then
                Throw New Exception(cmmd + "エラー:" + rst3)
            End If
            rstx = rst3
            '
            Dim rst4 As String = POP_WriteAndRead(ssls, "QUIT" + vbCrLf)
            '
            Return rstx
            '
        Catch ex As Exception
            Throw ex
        Finally
            If ssls IsNot Nothing Then
                ssls.Close()
                ssls.Dispose()
            End If
            '
            If TcpC IsNot Nothing Then
                TcpC.Close()
            End If
            '
            LASTTIC = Now.Ticks
        End Try
        '
    End Function
    '
    Private Function POP_CreateAPOP_MD5(dat As String, pas As String) As String
        ' The hash covers the ASCII bytes of the timestamp directly followed by the password. The
        ' digest is written as 32 lowercase hex digits.
        Dim pasb As Byte() = System.Text.Encoding.ASCII.GetBytes(dat + pas)
        Dim md5x As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
        Dim bs As Byte() = md5x.ComputeHash(pasb)
        '
        Dim sb As New System.Text.StringBuilder()
        For Each b As Byte In bs
            sb.Append(b.ToString("x2"))
        Next
        Return sb.ToString()
    End Function
    '
    Private Function POP_WriteAndRead(stm As Object, req As String) As String
        '
        '送信
        If req <> "" Then
            ' POP requests are encoded as ASCII, unlike SMTP requests, which use CHARSET.
            Dim reqb As Byte() = System.Text.Encoding.ASCII.GetBytes(req)
            stm.Write(reqb, 0, reqb.Length)
            stm.Flush()
        End If
        '受信
        Dim crs1 As String = req.Trim.ToUpper()
        ' crf1 ends a "-ERR" reply and crf2 ends a "+OK" reply. crf2 starts as CRLF and becomes
        ' CRLF "." CRLF for commands that answer with multiple lines. An empty request, as for the
        ' greeting, keeps the single-line rule.
        Dim crf1 As Byte() = System.Text.Encoding.ASCII.GetBytes(vbCrLf)
        Dim crf2 As Byte() = System.Text.Encoding.ASCII.GetBytes(vbCrLf)
        '
        If crs1.StartsWith("RETR") Or crs1.StartsWith("TOP") Or crs1.StartsWith("CAPA") Then
            ' RETR, TOP and CAPA always answer with multiple lines.
            crf2 = System.Text.Encoding.ASCII.GetBytes(vbCrLf + "." + vbCrLf)
        ElseIf crs1.StartsWith("LIST") And crs1.Length <= 4 Then
            ' LIST and UIDL are multi-line only without an argument. After trimming, "LIST" has
            ' length 4 and waits for the dot line, while "LIST 3" has length 6 and ends at the
            ' first CRLF.
            crf2 = System.Text.Encoding.ASCII.GetBytes(vbCrLf + "." + vbCrLf)
        ElseIf crs1.StartsWith("UIDL") And crs1.Length <= 4 Then
            crf2 = System.Text.Encoding.ASCII.GetBytes(vbCrLf + "." + vbCrLf)
        End If
        '
        Dim rstx As String = ""
        Dim rstb As [Byte]() = {}
        While True
            ' Each read appends up to 1 MiB to rstb. After every read, the first byte of the
            ' buffer decides which terminator to check for.
            Dim data As [Byte]() = New [Byte](1024 * 1024 - 1) {}
            Dim rcnt As Integer = 0
            rcnt = stm.Read(data, 0, data.Length)
            If rcnt > 0 Then
                ReDim Preserve data(rcnt - 1)
                ReDim Preserve rstb(rstb.Length + data.Length - 1)
                data.CopyTo(rstb, rstb.Length - data.Length)
            Else
                Throw New Exception("Receive Error.")
            End If
            '
            If rstb(0) = 45 Then
                ' Byte 45 is ASCII "-", so this is a -ERR reply. It is complete when the buffer
                ' ends with CRLF, and is then decoded as ASCII and returned. The caller sees that
                ' it does not start with "+OK".
                For cn1 As Integer = 0 To crf1.Length - 1
                    If rstb(rstb.Length - crf1.Length + cn1) <> crf1(cn1) Then
                        Exit For
                    End If
                    If cn1 >= crf1.Length - 1 Then
                        rstx = System.Text.Encoding.ASCII.GetString(rstb)
                        Exit While
                    End If
                Next
            End If
            '
            If rstb(0) = 43 Then
                ' Byte 43 is ASCII "+". The loop ends once the buffer ends with crf2, leaving rstx
                ' empty so that the text is decoded below. A first byte that is neither keeps the
                ' loop reading until a timeout or a closed connection throws.
                For cn2 As Integer = 0 To crf2.Length - 1
                    If rstb(rstb.Length - crf2.Length + cn2) <> crf2(cn2) Then
                        Exit For
                    End If
                    If cn2 >= crf2.Length - 1 Then
                        Exit While
                    End If
                Next
            End If
        End While
        '
        If rstx = "" Then
            ' A RETR reply is decoded in the charset of the message's text/plain part. The raw
            ' bytes are first read as ASCII only to find that charset. When it is missing,
            ' ISO-2022-JP is used.
            If crs1.StartsWith("RETR") Then
                Dim srtm As String
                Dim chek As String
                Try
                    srtm = System.Text.Encoding.ASCII.GetString(rstb)
                    ' POP_GetValue searches the whole reply, so the first text/plain Content-Type
                    ' header found anywhere, in a MIME part as well, supplies the charset.
                    chek = POP_GetValue(srtm, "content-type", "text", "plain", "charset")
                    If chek = "" Then
                        chek = "ISO-2022-JP"
                    End If
                    rstx = System.Text.Encoding.GetEncoding(chek).GetString(rstb)
                Catch
                    ' An unknown charset name makes GetEncoding throw. The reply is then decoded
                    ' as ISO-2022-JP instead.
                    chek = "ISO-2022-JP"
                    rstx = System.Text.Encoding.GetEncoding(chek).GetString(rstb)
                End Try
            Else
                rstx = System.Text.Encoding.ASCII.GetString(rstb)
            End If
        End If
        '
        Return rstx
    End Function
    '
    Public Sub PopData(mail As String, ByRef fadr As String, ByRef tadr As String, ByRef cadr As String, ByRef subj As String, ByRef body As String, ByRef fils As String, ByRef pths As String)
        '
        fadr = ""
        ' Every output is reset first, so a caller never sees values left over from an earlier
        ' call, even when a header is missing.
        tadr = ""
        cadr = ""
        subj = ""
        body = ""
        fils = ""
        pths = ""
        '
        Dim mbnd As String
        '
        Dim array1() As String
        ' The header block is everything before the first blank line. From, To, Cc, Subject and
        ' the boundary are read only from this block.
        Dim mprt() As String = Split(mail, vbCrLf + vbCrLf)
        '
        Dim mhds As String = ""
        If mprt.Length > 0 Then
            mhds = mprt(0)
        End If
        '
        fadr = POP_GetValue(mhds, "from", "", "", "")
        ' Encoded words in the header are decoded into plain text. From keeps its display name and
        ' angle brackets, as written in the header.
        fadr = POP_Base64(fadr, "")
        '
        tadr = POP_GetValue(mhds, "to", "", "", "")
        tadr = POP_Base64(tadr, "")
        tadr = tadr.Replace(";", ",")
        ' Recipients are rejoined with commas and trimmed. "a@x; b@x" becomes "a@x,b@x". An absent
        ' header splits into one empty element and stays empty.
        Dim ctmp() As String = Split(tadr, ",")
        tadr = ""
        For cn1 As Integer = 0 To ctmp.Length - 1
            tadr = tadr + ctmp(cn1).Trim
            If cn1 < ctmp.Length - 1 Then
                tadr = tadr + ","
            End If
        Next
        '
        cadr = POP_GetValue(mhds, "cc", "", "", "")
        cadr = POP_Base64(cadr, "")
        cadr = cadr.Replace(";", ",")
        array1 = Split(cadr, ",")
        cadr = ""
        For cn1 As Integer = 0 To array1.Length - 1
            cadr = cadr + array1(cn1).Trim
            If cn1 < array1.Length - 1 Then
                cadr = cadr + ","
            End If
        Next
        '
        subj = POP_GetValue(mhds, "subject", "", "", "")
        subj = POP_Base64(subj, "")
        '
        mbnd = POP_GetValue(mhds, "content-type", "multipart", "mixed", "boundary")
        '
        If mbnd = "" Then
            ' Single-part message: the transfer encoding and charset are looked up in the whole
            ' text, starting with the header. The body is everything after the first blank line.
            Dim mbdy As String = mail
            Dim mcte As String = POP_GetValue(mbdy, "content-transfer-encoding", "", "", "")
            Dim mcty As String = POP_GetValue(mbdy, "content-type", "text", "plain", "charset")
            Dim ibdy As Integer = mbdy.IndexOf(vbCrLf + vbCrLf)
            If ibdy >= 0 Then
                ibdy = ibdy + 4
                ' A RETR reply ends with CRLF "." CRLF. Cutting 5 characters removes the dot and
                ' its line break and keeps the body's own last CRLF.
                If mbdy.EndsWith(vbCrLf + "." + vbCrLf) Then
                    body = mbdy.Substring(ibdy, mbdy.Length - ibdy - 5)
                Else
                    body = mbdy.Substring(ibdy)
                End If
                '
                If mcte.ToLower() = "base64" And mcty <> "" Then
                    'BASE64-デコード
                    body = POP_Base64(body, mcty)
                ElseIf mcte.ToLower() = "quoted-printable" Then
                    'QUOTED-PRINTABLE-デコード
                    If mcty = "" Then
                        ' A quoted-printable body without a declared charset is decoded as SJIS. A
                        ' base64 body without a charset fails the test above and keeps its raw
                        ' base64 text.
                        mcty = "SJIS"
                    End If
                    body = POP_QuotedPrintable(body, mcty)
                Else
                    ' For 7bit and 8bit bodies, the only decoding left is undoing dot-stuffing: a
                    ' line starting with ".." loses one dot. Multiline makes ^ match after every
                    ' line break.
                    body = Regex.Replace(body, "^\.\.", ".", RegexOptions.Multiline)
                End If
            End If
        Else
            Dim mbdx As String = mail
            ' Splitting on CRLF "--" plus the boundary puts the preamble in element 0, which is
            ' skipped. Each later element holds one part's headers and content. The final element
            ' follows the closing boundary.
            Dim mbdy() As String = Split(mbdx, vbCrLf + "--" + mbnd)
            For cn1 As Integer = 1 To mbdy.Length - 1
                mbdx = mbdy(cn1)
                Dim mcte As String = POP_GetValue(mbdx, "content-transfer-encoding", "", "", "")
                Dim mcty As String = POP_GetValue(mbdx, "content-type", "text", "plain", "charset")
                ' A part counts as body text only when its Content-Type holds "text", "plain" and
                ' a charset. All such parts are appended to body in order. A text/plain part with
                ' no charset parameter goes to the attachment branch.
                If mcty <> "" Then
                    Dim ibdy As Integer = mbdy(cn1).IndexOf(vbCrLf + vbCrLf)
                    If ibdy >= 0 Then
                        ibdy = ibdy + 4
                        Dim bfbx As String
                        bfbx = mbdy(cn1).Substring(ibdy)
                        If bfbx.EndsWith(vbCrLf + "." + vbCrLf) Then
                            ' The terminator is removed only from the part that ends the RETR
                            ' reply. Other parts end where the next boundary begins.
                            bfbx = bfbx.Substring(0, bfbx.Length - 5)
                        End If
                        '
                        If mcte.ToLower() = "base64" Then
                            'BASE64-デコード
                            body = body + POP_Base64(bfbx, mcty)
                        ElseIf mcte.ToLower() = "quoted-printable" Then
                            'QUOTED-PRINTABLE-デコード
                            If mcty = "" Then
                                mcty = "SJIS"
                            End If
                            body = body + POP_QuotedPrintable(bfbx, mcty)
                        Else
                            body = body + Regex.Replace(bfbx, "^\.\.", ".", RegexOptions.Multiline)
                        End If
                    End If
                Else
                    ' A part becomes an attachment only when its Content-Type carries a name
                    ' parameter. Other parts, such as the closing remainder, are ignored. fils and
                    ' pths grow in step, one line each, so line n of pths holds the saved copy of
                    ' line n of fils.
                    Dim attn As String = POP_GetValue(mbdx, "content-type", "", "", "name")
                    If attn <> "" Then
                        If fils <> "" Then
                            fils = fils + vbCrLf
                            pths = pths + vbCrLf
                        End If
                        attn = POP_Base64(attn, "")
                        ' Only the extension of the decoded name is used for the saved file. Its
                        ' base name comes from PTHSSEC.
                        Dim atex As String = System.IO.Path.GetExtension(attn)
                        fils = fils + attn
                        '
                        Dim bfbx As String = ""
                        Dim bbyt As Byte() = {}
                        Dim ibdy As Integer = mbdy(cn1).IndexOf(vbCrLf + vbCrLf)
                        If ibdy >= 0 Then
                            ibdy = ibdy + 4
                            bfbx = mbdy(cn1).Substring(ibdy)
                            ' The content stops at the next blank line after the part headers. A
                            ' trailing blank line inside the part is not passed to the decoder.
                            Dim icut As Integer = bfbx.IndexOf(vbCrLf + vbCrLf)
                            If icut >= 0 Then
                                bfbx = bfbx.Substring(0, icut)
                            End If
                            If bfbx.EndsWith(vbCrLf + "." + vbCrLf) Then
                                bfbx = bfbx.Substring(0, bfbx.Length - 5)
                            End If
                        End If
                        ' In this branch mcty is always empty, because a non-empty charset sent
                        ' the part to the text branch. The defaults below therefore always apply:
                        ' SJIS for quoted-printable and ISO-2022-JP for other encodings.
                        If mcte.ToLower() = "base64" Then
                            bbyt = Convert.FromBase64String(bfbx)
                        ElseIf mcte.ToLower() = "quoted-printable" Then
                            If mcty = "" Then
                                mcty = "SJIS"
                            End If
                            ' A quoted-printable attachment is decoded to text with SJIS and then
                            ' encoded back to SJIS bytes. Bytes that SJIS cannot represent do not
                            ' survive this round trip unchanged.
                            bbyt = System.Text.Encoding.GetEncoding(mcty).GetBytes(POP_QuotedPrintable(bfbx, mcty))
                        Else
                            If mcty = "" Then
                                mcty = "ISO-2022-JP"
                            End If
                            bbyt = System.Text.Encoding.GetEncoding(mcty).GetBytes(bfbx)
                        End If
                        ' Each attachment is written straight to a new file in TEMPFLD, and its
                        ' path is added to pths.
                        pths = pths + POP_WriteFile(bbyt, atex)
                    End If
                End If
            Next
        End If
        '
    End Sub
    '
    Private Function POP_GetValue(mail As String, key1 As String, key2 As String, key3 As String, para As String) As String
        '
        para = para.ToLower()
        ' All matching is case-insensitive. Only srt1 is lowercased, while srt2 keeps the original
        ' case in the same positions, so each cut is applied to both and the value is returned in
        ' its original case.
        key1 = key1.ToLower()
        key2 = key2.ToLower()
        key3 = key3.ToLower()
        '
        Dim idx1 As Integer
        Dim idx2 As Integer
        Dim cidx As Integer
        Dim vdat As String = ""
        Dim srt2 As String
        ' The leading LF lets a header on the very first line match the pattern LF plus key. Line
        ' endings are then reduced to LF so only one form needs handling.
        Dim srt1 As String = vbLf + mail
        '
        srt1 = srt1.Replace(vbCrLf, vbLf)
        srt1 = srt1.Replace(vbCr, vbLf)
        srt2 = srt1
        srt1 = srt1.ToLower()
        '
        While True
            '
            '項目検索
            idx1 = srt1.IndexOf(vbLf + key1)
            ' No further line starts with the key, so the header does not exist and an empty
            ' string is returned.
            If idx1 < 0 Then
                Return ""
            End If
            ' Drops the LF and key, then any spaces or tabs, so that "Subject :" is also accepted.
            srt1 = srt1.Substring(idx1 + key1.Length + 1)
            srt2 = srt2.Substring(idx1 + key1.Length + 1)
            srt1 = srt1.TrimStart(" "c, ControlChars.Tab)
            srt2 = srt2.TrimStart(" "c, ControlChars.Tab)
            '
            If Not srt1.StartsWith(":") Then
                ' The key was only the start of a longer name, such as "to" inside "topic:", so
                ' the search continues further down. srt1 has already moved past this match, so it
                ' is not found again.
                Continue While
            End If
            srt1 = srt1.Substring(1)
            srt2 = srt2.Substring(1)
            '
            '次の項目まで
            Dim hpn As String
            Dim nxx, ncn, npn As Integer
            nxx = 0
            ' Finds where this header's value ends: at a blank line, at the end of the text, or at
            ' the start of the next header.
            While True
                ncn = srt1.IndexOf(vbLf + vbLf, nxx)
                npn = srt1.IndexOf(":", nxx)
                If ncn < 0 Then
                    ncn = srt1.Length
                End If
                If npn < 0 Then
                    npn = ncn + 1
                End If
                ' A colon comes before the next blank line. The text between the last LF and that
                ' colon is checked to see whether it is a header name.
                If ncn > npn Then
                    hpn = srt1.Substring(0, npn)
                    cidx = hpn.LastIndexOf(vbLf)
                    If cidx >= 0 Then
                        hpn = hpn.Substring(cidx + 1, npn - cidx - 1)
                        Dim hp2 As String
                        hp2 = hpn
                        hp2 = hp2.Replace(" ", "")
                        hp2 = hp2.Replace(vbTab, "")
                        hp2 = hp2.Replace(";", "")
                        hp2 = hp2.Replace(ChrW(&H22), "")
                        ' Removing spaces, tabs, semicolons and quotes from the candidate must
                        ' leave it unchanged apart from trailing white space. In "hi\nto: a@b",
                        ' "to" passes and the value is cut to "hi". A folded line such as
                        ' "\tname=\"a:b\"" fails because of its tab and quotes, and the scan
                        ' continues after the colon.
                        If hpn.TrimEnd(" "c, ControlChars.Tab) = hp2 Then
                            srt1 = srt1.Substring(0, cidx)
                            srt2 = srt2.Substring(0, cidx)
                            Exit While
                        End If
                        nxx = npn + 1
                    Else
                        nxx = npn + 1
                    End If
                Else
                    ' No further colon before the blank line, so the value runs to the blank line
                    ' or to the end of the text.
                    srt1 = srt1.Substring(0, ncn)
                    srt2 = srt2.Substring(0, ncn)
                    Exit While
                End If
            End While
            '
            If key2 <> "" Then
                ' key2 and key3 must appear in the value. If either is missing, the loop
                ' continues, but srt1 now holds only this value, so the next search normally finds
                ' nothing and the function returns an empty string.
                idx2 = srt1.IndexOf(key2)
                If idx2 < 0 Then
                    Continue While
                End If
            End If
            If key3 <> "" Then
                idx2 = srt1.IndexOf(key3)
                If idx2 < 0 Then
                    Continue While
                End If
            End If
            '
            If para = "" Then
                '値取得
                vdat = srt2
            Else
                'パラメーター取得
                idx2 = srt1.IndexOf(para)
                ' para is found by substring inside the value, so it may also match the end of a
                ' longer parameter name. The value starts after it, once white space, "=" and line
                ' breaks are skipped.
                If idx2 < 0 Then
                    Continue While
                End If
                srt1 = srt1.Substring(idx2 + para.Length)
                srt2 = srt2.Substring(idx2 + para.Length)
                srt1 = srt1.TrimStart(" "c, ControlChars.Tab, "="c, ControlChars.Lf)
                srt2 = srt2.TrimStart(" "c, ControlChars.Tab, "="c, ControlChars.Lf)
                ' A quoted value runs to the next quote, or to the end if there is none. An
                ' unquoted value runs to the next ";" or the end. 'multipart/mixed;
                ' boundary="abc"' gives abc, and 'text/plain; charset=ISO-2022-JP' gives
                ' ISO-2022-JP.
                If srt1.Substring(0, 1) = """" Then
                    idx2 = srt1.IndexOf("""", 1)
                    If idx2 < 0 Then
                        idx2 = srt1.Length
                    End If
                    vdat = srt2.Substring(1, idx2 - 1)
                Else
                    idx2 = srt1.IndexOf(";", 0)
                    If idx2 < 0 Then
                        idx2 = srt1.Length
                    End If
                    vdat = srt2.Substring(0, idx2)
                End If
            End If
            Exit While
            '
        End While
        '
        vdat = vdat.Replace(vbTab, "")
        ' Tabs and LFs are removed, which joins folded continuation lines into one value, and the
        ' result is trimmed.
        vdat = vdat.Replace(vbLf, "")
        vdat = vdat.Trim()
        '
        Return vdat
        '
    End Function
    '
    Private Function POP_Base64(str As String, enm As String) As String
        '
        Dim s0, s1, s2, s3 As String
        ' With enm empty, RFC 2047 B-encoded words in a header are decoded. With a charset given,
        ' the whole string is treated as base64 text in that charset.
        Dim i1, i2, i3 As Integer
        '
        If enm = "" Then
            'B-ENCODING
            Do
                ' s3 keeps the text as it was before this pass. When a pass changes nothing, the
                ' loop ends.
                s3 = str
                s0 = str
                s1 = ""
                s2 = ""
                ' Each pass finds the first "=?", then the next "?b?" in any case, then the next
                ' "?=". The charset sits between the first two and the base64 text between the
                ' last two. "=?UTF-8?B?SGk=?=" becomes "Hi".
                i1 = str.IndexOf("=?")
                If i1 >= 0 Then
                    i2 = str.ToLower.IndexOf("?b?", i1 + 2)
                    If i2 >= 0 Then
                        i3 = str.IndexOf("?=", i2 + 3)
                        If i3 >= 0 Then
                            '
                            Try
                                s0 = str.Substring(0, i1)
                                enm = str.Substring(i1 + 2, i2 - (i1 + 2))
                                s1 = str.Substring(i2 + 3, i3 - (i2 + 3))
                                s2 = str.Substring(i3 + 2)
                                Dim rsts As Byte() = Convert.FromBase64String(s1)
                                s1 = System.Text.Encoding.GetEncoding(enm).GetString(rsts)
                                ' Only the decoded word replaces its encoded form, and the
                                ' surrounding text stays. Repeating the pass handles any number of
                                ' encoded words.
                                str = s0 + s1 + s2
                            Catch ex As Exception
                                ' A bad charset or bad base64 leaves str unchanged, so the loop
                                ' stops at this pass, and any later encoded words are left
                                ' undecoded.
                                s0 = s3 : s1 = "" : s2 = ""
                            End Try
                            '
                        End If
                    End If
                End If
            Loop Until s3 = str
        Else
            Try
                ' FromBase64String skips white space, so a body wrapped into many lines decodes in
                ' one call. If decoding fails, the text is returned as it was given.
                Dim rsts As Byte() = Convert.FromBase64String(str)
                str = System.Text.Encoding.GetEncoding(enm).GetString(rsts)
            Catch ex As Exception
            End Try
        End If
        '
        Return str
        '
    End Function
    '
    Private Function POP_QuotedPrintable(str As String, enm As String) As String
        '
        Dim rsts As String
        '
        rsts = str
        ' Soft line breaks, an "=" at the end of a line, join the two lines. All three line-ending
        ' forms are handled.
        rsts = rsts.Replace("=" + vbCrLf, "")
        rsts = rsts.Replace("=" + vbCr, "")
        rsts = rsts.Replace("=" + vbLf, "")
        ' The text is finally URL-decoded, so literal "%" and "+" must first be escaped. "%" goes
        ' first: reversing the order would turn the "%2B" written for "+" into "%252B".
        rsts = rsts.Replace("%", "%25")
        rsts = rsts.Replace("+", "%2B")
        '
        Dim cpnt As Integer = 0
        Dim iidx As Integer = 0
        '
        While cpnt <= rsts.Length - 1
            ' Each "=XX" with two valid hex digits becomes "%XX". An "=" followed by non-hex
            ' characters, or by fewer than two characters, is left as is. The parsed byte serves
            ' only to validate the digits.
            iidx = rsts.IndexOf("=", cpnt)
            If iidx >= 0 Then
                If iidx + 3 <= rsts.Length Then
                    Try
                        Dim ibyt As Byte = Convert.ToInt32(rsts.Substring(iidx + 1, 2), 16)
                        Dim mstr As String = ""
                        mstr = mstr + rsts.Substring(0, iidx)
                        mstr = mstr + rsts.Substring(iidx, 3).Replace("=", "%")
                        mstr = mstr + rsts.Substring(iidx + 3)
                        rsts = mstr
                    Catch ex As Exception
                    End Try
                End If
                ' The scan resumes just after the "=" it handled. A converted "%XX" contains no
                ' "=", so it is not seen again. UrlDecode then turns each %XX into a byte and
                ' decodes the bytes in enm, so "caf=C3=A9" with UTF-8 gives "café".
                cpnt = iidx + 1
            Else
                Exit While
            End If
        End While
        '
        rsts = System.Web.HttpUtility.UrlDecode(rsts, System.Text.Encoding.GetEncoding(enm))
        '
        Return rsts
        '
    End Function
    '
    Private Function POP_WriteFile(fdt As Byte(), ext As String) As String
        '
        Dim fpas As Stream = Nothing
        ' Saves one decoded attachment and returns its full path. PopData appends that path to
        ' pths.
        Dim bwtr As BinaryWriter = Nothing
        '
        Dim cpth As String : cpth = ""
        '
        Try
            'PTHSSEC
            PTHSSEC = PTHSSEC + 1
            ' PTHSSEC counts up for the life of the instance and wraps after 99999999. The
            ' eight-digit name makes every file name distinct until the counter wraps.
            If PTHSSEC > 99999999 Then
                PTHSSEC = 1
            End If
            ' Example: the third attachment, named "a.pdf", is saved as "<TEMPFLD>\00000003.pdf".
            ' The original name is kept only in fils.
            cpth = TEMPFLD + "\" + PTHSSEC.ToString("00000000") + ext
            ' FileMode.Create replaces any file that already has this name. This can happen only
            ' after the counter wraps back to 1.
            fpas = File.Open(cpth, FileMode.Create, FileAccess.Write)
            bwtr = New BinaryWriter(fpas)
            '
            bwtr.Write(fdt)
            '
        Catch ex As Exception
            Throw ex
        Finally
            If bwtr IsNot Nothing Then
                bwtr.Close()
            End If
            If fpas IsNot Nothing Then
                fpas.Close()
            End If
        End Try
        '
        Return cpth
    End Function
    '
End Class
