/*
 * Integration tests that run Smtp against a local mail server on port 587, plus one test against
 * an in-process TcpListener that acts as the server. NewSmtp sets the shared connection and PLAIN
 * login, and each test then adds headers, logging and attachments before checking what Send()
 * returns. Delivered mail is found by a random marker through WaitMail. The single log written
 * into a fresh temp folder is read by ReadLog. The Maildir root comes from the SRV_RUN environment
 * variable, with a fixed fallback.
 */
namespace Galviro.Mail.Tests
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Threading;
    using Xunit;

    //ローカルのpostfix(AUTH PLAIN tuser/tpass123)へ送り、tuserのMaildirに届いたものを確かめる
    public class SmtpTests
    {
        const string Addr = "tuser@localhost";
        /// <summary>
        /// Code page 50220 serves two purposes: decoding stored mail, and building the base64
        /// credential string that must not appear in the log.
        /// </summary>
        static readonly Encoding Jis = Encoding.GetEncoding(50220);
        static readonly string Maildir = Path.Combine(
            Environment.GetEnvironmentVariable("SRV_RUN") ?? "/var/tmp/srv-run", "home/tuser/Maildir");

        static string TempDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "galviro_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        static Smtp NewSmtp(Smtp.SendMode mode, string password)
        {
            Smtp smtp = new Smtp("localhost", mode);
            smtp.Port = 587;
            smtp.Auth = Smtp.MailAuth.Plain;
            smtp.Login = "tuser";
            smtp.Password = password;
            return smtp;
        }

        //ログフォルダ内のただ一つのログ(Shift_JIS)
        static string ReadLog(string dir)
        {
            // Single() throws if the folder holds zero or several .txt files, so each test must
            // log into a folder of its own.
            return File.ReadAllText(Directory.GetFiles(dir, "*.txt").Single(), Encoding.GetEncoding(932));
        }

        //markerを含むメールを待ち、ISO-2022-JPとヘッダのBエンコードを解いて返す(改行はLF)
        static string WaitMail(string marker)
        {
            // Polls up to 100 times with a 100 ms sleep between passes, about 10 seconds in all,
            // then throws.
            for (int i = 0; i < 100; i++)
            {
                // Both new and cur are scanned because, under Maildir rules, a message may already
                // have been moved from new to cur.
                foreach (string f in new[] { "new", "cur" }.SelectMany(d => Directory.GetFiles(Path.Combine(Maildir, d))))
                {
                    string text;
                    // A file that is being written or has been moved away may fail to read. It is
                    // skipped and tried again on the next pass.
                    try { text = Jis.GetString(File.ReadAllBytes(f)); } catch (IOException) { continue; }
                    if (!text.Contains(marker)) { continue; }
                    // Removing CR leaves LF-only text for the assertions. Each
                    // =?iso-2022-jp?B?...?= encoded word is replaced by its decoded text, so
                    // Japanese headers compare as plain strings.
                    return Regex.Replace(text.Replace("\r", ""), @"=\?iso-2022-jp\?B\?([^?]*)\?=",
                        m => Jis.GetString(Convert.FromBase64String(m.Groups[1].Value)));
                }
                Thread.Sleep(100);
            }
            throw new Exception("mail not delivered: " + marker);
        }

        [Fact]
        public void Send_Normal_DeliversAllHeadersBodyAndAttachments()
        {
            string marker = Guid.NewGuid().ToString("N");
            string dir = TempDir();
            string logdir = Path.Combine(dir, "log");
            Directory.CreateDirectory(logdir);
            string file1 = Path.Combine(dir, "添付資料.txt");
            File.WriteAllText(file1, "添付ファイル一つ目です。" + new string('x', 100), Encoding.UTF8);
            string file2 = Path.Combine(dir, "data.bin");
            File.WriteAllBytes(file2, Enumerable.Range(0, 256).Select(b => (byte)b).ToArray());

            Smtp smtp = NewSmtp(Smtp.SendMode.Normal, "tpass123");
            smtp.From = "差出 人 <" + Addr + ">";
            smtp.To = "宛先 太郎 <" + Addr + ">";
            // The Cc and Bcc addresses differ from To only in letter case. The log check below
            // expects one accepted RCPT for each of the four recipients.
            smtp.Cc = "写し 花子 <TUser@localhost>, Copy Two <Tuser@localhost>";
            smtp.Bcc = "秘密 次郎 <TUSER@localhost>";
            smtp.ReplyTo = "返信 先 <" + Addr + ">";
            smtp.Subject = "件名のテスト " + marker;
            // The line starting with '.' checks dot handling: the assertion below expects it back
            // unchanged after delivery.
            smtp.Body = "本文です。\r\n.先頭のドット\r\n" + marker;
            smtp.Priority = Smtp.MailPriority.High;
            smtp.LogMode = Smtp.MailLogMode.Standard;
            smtp.LogFolder = logdir;
            Assert.True(smtp.AddAttachement(file1));
            Assert.True(smtp.AddAttachement(file2));

            Assert.Equal(0, smtp.Send());

            string mail = WaitMail(marker);
            Assert.Contains("From: \"差出 人\" <tuser@localhost>", mail);
            Assert.Contains("To: \"宛先 太郎\" <tuser@localhost>", mail);
            // The two Cc entries are expected to be folded, with the second on a continuation line
            // that starts with a tab.
            Assert.Contains("Cc: \"写し 花子\" <TUser@localhost>,\n\t\"Copy Two\" <Tuser@localhost>", mail);
            Assert.Contains("Reply-To: \"返信 先\" <tuser@localhost>", mail);
            Assert.Contains("Subject: 件名のテスト " + marker, mail);
            Assert.Contains("X-Priority: 1", mail);
            Assert.Contains("Importance: High", mail);
            Assert.DoesNotContain("秘密", mail);
            Assert.Contains("本文です。\n.先頭のドット\n" + marker, mail);
            Assert.Contains("Content-Type: application/octet-stream; name=\"添付資料.txt\"", mail);
            Assert.Contains("filename=\"data.bin\"", mail);
            // Base64 attachment bodies are wrapped across lines, so newlines are removed before
            // searching for each file's complete encoding.
            string flat = mail.Replace("\n", "");
            Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(file1)), flat);
            Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(file2)), flat);

            //全宛先(To 1, Cc 2, Bcc 1)がRCPTで受理され、パスワードは伏せてある
            string log = ReadLog(logdir);
            Assert.Equal(4, Regex.Matches(log, @"S:RCPT TO:<[^>]+>\s+\S+ \S+ R:250").Count);
            Assert.Contains("S:AUTH PLAIN ********", log);
            Assert.Contains("R:235", log);
            Assert.DoesNotContain("tpass123", log);
            // Checks that the base64 form of the PLAIN credential string (login, NUL, login, NUL,
            // password) is absent from the log.
            Assert.DoesNotContain(Convert.ToBase64String(Jis.GetBytes("tuser\0tuser\0tpass123")), log);
            Assert.Contains("Ok: queued", log);
        }

        [Fact]
        public void Send_OtherEncoding_LabelsBodyCharset()
        {
            string marker = Guid.NewGuid().ToString("N");
            Smtp smtp = NewSmtp(Smtp.SendMode.Normal, "tpass123");
            smtp.From = Addr;
            smtp.To = "tuser+p003@localhost";
            smtp.Subject = "utf-8 " + marker;
            smtp.Body = "本文です。";
            // Encoding takes a code page number, and 65001 is UTF-8. The body's Content-Type must
            // then name charset utf-8.
            smtp.Encoding = 65001;

            Assert.Equal(0, smtp.Send());
            Assert.Contains("Content-Type: text/plain; charset=\"utf-8\"", WaitMail(marker));
        }

        //EHLOの応答を2回に分けて返すサーバでも、応答の最後の行まで読む
        [Fact]
        public void Send_ReplyInPackets_ReadsWholeReply()
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            System.Threading.Tasks.Task.Run(() =>
            {
                using (TcpClient c = l.AcceptTcpClient())
                {
                    NetworkStream ns = c.GetStream();
                    StreamReader r = new StreamReader(ns);
                    // The byte count reply.Length + 2 is correct here because every reply this
                    // fake server sends is ASCII.
                    Action<string> w = reply => ns.Write(Encoding.ASCII.GetBytes(reply + "\r\n"), 0, reply.Length + 2);
                    w("220 ready");
                    r.ReadLine();
                    w("250-localhost");
                    // The pause makes the final EHLO line arrive in a separate read from the 250-
                    // line, so Send must keep reading until it sees a line without the hyphen.
                    Thread.Sleep(300);
                    w("250 AUTH PLAIN");
                    r.ReadLine();
                    w("235 ok");
                    r.ReadLine();
                    w("221 bye");
                }
            });
            Smtp smtp = NewSmtp(Smtp.SendMode.Test, "tpass123");
            smtp.Port = ((IPEndPoint)l.LocalEndpoint).Port;

            Assert.Equal(0, smtp.Send());
            l.Stop();
        }

        [Theory]
        [InlineData("tpass123", 0, "R:235")]
        [InlineData("wrongpass", -6, "R:535")]
        public void Send_TestMode_OnlyChecksPlainAuth(string password, int expected, string reply)
        {
            string logdir = TempDir();
            Smtp smtp = NewSmtp(Smtp.SendMode.Test, password);
            smtp.From = Addr;
            smtp.To = Addr;
            smtp.Subject = "test mode";
            smtp.LogMode = Smtp.MailLogMode.Standard;
            smtp.LogFolder = logdir;

            Assert.Equal(expected, smtp.Send());

            string log = ReadLog(logdir);
            Assert.Contains(reply, log);
            // In Test mode the exchange ends after authentication, so the log shows neither the
            // envelope sender nor DATA.
            Assert.DoesNotContain("MAIL FROM", log);
            Assert.DoesNotContain("DATA", log);
        }

        [Fact]
        public void Send_ReturnsErrorCodes()
        {
            //-1: 接続先なし / 認証確認モードでPlainなし
            Smtp smtp = new Smtp("");
            smtp.To = Addr;
            Assert.Equal(-1, smtp.Send());
            smtp = NewSmtp(Smtp.SendMode.Test, "tpass123");
            smtp.Auth = Smtp.MailAuth.NoAuth;
            Assert.Equal(-1, smtp.Send());

            //-2: 正しい宛先なし
            smtp = NewSmtp(Smtp.SendMode.Normal, "tpass123");
            smtp.From = Addr;
            // None of these entries is usable: an empty bracket, a bare word and a non-ASCII local
            // part all leave no valid recipient, so Send returns -2.
            smtp.To = "宛先 <>; no-address";
            smtp.Cc = "ユーザ@localhost";
            Assert.Equal(-2, smtp.Send());
            // A display name whose '<' is never closed also counts as no valid recipient.
            smtp.To = "閉じ忘れ <" + Addr;
            Assert.Equal(-2, smtp.Send());

            //-4: 誰も待ち受けていないポート
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            // Stopping the listener frees the port, so connecting to it is refused and Send
            // returns -4.
            l.Stop();
            smtp.To = Addr;
            smtp.Port = port;
            Assert.Equal(-4, smtp.Send());
        }
    }
}
