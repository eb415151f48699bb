/*
 * Exercises FtpClient end to end. Most tests talk to a local FTP server on ports 21 and 990. Each
 * test gets a fresh folder created in the constructor and removed in Dispose, because xUnit builds
 * a new class instance per test. NewClient wires MessageSend and MessageReceive into the sent and
 * received lists, and tests search these for the exact command lines the client produced. One
 * theory instead runs a scripted control and data server on loopback threads to check reply
 * parsing, and one test feeds UnixListDataLoader a listing line directly, with no network at all.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Path = System.IO.Path;
using MELVALOR.IO;
using MELVALOR.Net;
using Xunit;

namespace Ftp.Tests
{
    // Runs FtpClient against the local vsftpd (servers/start.sh): 21 plain and AUTH TLS, 990 implicit TLS.
    public class FtpClientTests : IDisposable
    {
        /// <summary>
        /// Logon answers the 220 greeting with USER and returns true to keep going. Any later
        /// reply, such as 331, gets PASS and false, which ends the exchange. Exit sends only QUIT
        /// and stops.
        /// </summary>
        class UserLogon : IFtpLogon
        {
            private readonly string password;
            public UserLogon(string password) { this.password = password; }
            public void Initialize() { }
            public bool Logon(string reply, out string sendText)
            {
                bool greeting = reply.StartsWith("220", StringComparison.Ordinal);
                sendText = greeting ? "USER tuser" : "PASS " + password;
                return greeting;
            }
            public bool Exit(string lastReply, out string sendText)
            {
                sendText = "QUIT";
                return false;
            }
        }

        // A folder of its own under the shared FTP root, with a 5-byte file and a sub folder.
        private readonly string folder = Path.Combine(Environment.GetEnvironmentVariable("SRV_RUN") ?? "/var/tmp/srv-run", "ftproot", "ftp-tests-" + Guid.NewGuid().ToString("N"));
        private readonly List<string> sent = new List<string>();
        private readonly List<string> received = new List<string>();

        public FtpClientTests()
        {
            // Creating d also creates the folder itself. a.txt holds the five bytes that the tests
            // expect as Length 5.
            Directory.CreateDirectory(Path.Combine(folder, "d"));
            File.WriteAllText(Path.Combine(folder, "a.txt"), "hello");
            // Ownership passes to the FTP login user so that it can rename and chmod the file over
            // FTP. Mode 644 gives the -rw-r--r-- string that ListsAndRenames checks.
            Process.Start("sh", "-c 'chown -R tuser:tuser " + folder + " && chmod 644 " + folder + "/a.txt'").WaitForExit();
        }

        public void Dispose()
        {
            // Deletes the whole folder, including files a test renamed or created, such as b.txt.
            Process.Start("rm", "-rf " + folder).WaitForExit();
        }

        private FtpClient NewClient(string password = "tpass123", string host = "127.0.0.1", int port = 21)
        {
            FtpClient client = new FtpClient(new UserLogon(password), host, port);
            client.MessageSend += (s, e) => sent.Add(e.Message);
            client.MessageReceive += (s, e) => received.Add(e.Message);
            return client;
        }

        /// <summary>
        /// A failed Connect stops the test here, before any command is tried.
        /// </summary>
        private FtpClient Connected(ConnectionModes mode = ConnectionModes.Passive)
        {
            FtpClient client = NewClient();
            client.ConnectionMode = mode;
            Assert.True(client.Connect());
            return client;
        }

        [Fact]
        public void ConnectLogsOnAndCloseLogsOff()
        {
            FtpClient client = NewClient();
            var events = new List<string>();
            client.ConnectionOpening += (s, e) => events.Add("opening");
            client.ConnectionOpened += (s, e) => events.Add("opened");
            client.ConnectionClosed += (s, e) => events.Add("closed");
            Assert.True(client.Connect());
            Assert.True(client.Connected);
            Assert.False(client.IsEncrypted);
            // StartPath is the login directory, which is the shared root that contains folder,
            // with a trailing slash.
            Assert.Equal(Path.GetDirectoryName(folder) + "/", client.StartPath);
            Assert.Contains(received, m => m.StartsWith("230"));
            client.Close();
            Assert.False(client.Connected);
            // Across Connect and Close the events must fire once each, in exactly this order.
            Assert.Equal(new[] { "opening", "opened", "closed" }, events);
            // QUIT comes from UserLogon.Exit and must be the last line sent.
            Assert.Equal("QUIT", sent.Last());
        }

        [Theory]
        [InlineData(AuthenticationProtocols.Explicit_TLS, 21)]
        [InlineData(AuthenticationProtocols.Implicit, 990)]
        public void ConnectsOverTls(AuthenticationProtocols protocol, int port)
        {
            FtpClient client = NewClient(host: "localhost", port: port);
            client.AuthenticationProtocol = protocol;
            // With the list transfer encrypted, the client must send PROT P before listing, which
            // is checked below.
            client.IsListTransferEncrypted = true;
            Assert.True(client.Connect());
            Assert.True(client.IsEncrypted);
            Assert.NotNull(client.StartPath);
            // AUTH TLS and PBSZ 0 must appear only for explicit TLS. Implicit TLS on 990 is
            // encrypted from the start of the connection, so for it both must be absent.
            Assert.Equal(protocol == AuthenticationProtocols.Explicit_TLS, sent.Contains("AUTH TLS") && sent.Contains("PBSZ 0"));
            Assert.Contains("a.txt", client.CommandList.List(folder + "/").Select(d => d.Name));
            Assert.Contains("PROT P", sent);
            client.Close();
        }

        [Fact]
        public void WrongPasswordFailsConnect()
        {
            FtpClient client = NewClient("wrong");
            // A rejected PASS makes Connect return false rather than throw.
            Assert.False(client.Connect());
            Assert.False(client.Connected);
        }

        [Theory]
        [InlineData(ConnectionModes.Passive, "PASV")]
        [InlineData(ConnectionModes.Active, "PORT")]
        public void ListsAndRenames(ConnectionModes mode, string dataCommand)
        {
            FtpClient client = Connected(mode);
            string dir = folder + "/";
            ListData[] list = client.CommandList.List(dir);
            // Finding PASV or PORT among the sent lines shows which data connection mode the
            // client actually used.
            Assert.Contains(sent, m => m.StartsWith(dataCommand));
            // The names are sorted so the check does not depend on the order in which the server
            // lists entries.
            Assert.Equal(new[] { "a.txt", "d" }, list.Select(d => d.Name).OrderBy(n => n));
            ListData file = list.Single(d => d.Name == "a.txt");
            Assert.False(file.IsDirectory);
            Assert.True(list.Single(d => d.Name == "d").IsDirectory);
            Assert.Equal(5, file.Length);
            Assert.Equal("-rw-r--r--", file.Permission.ToString());
            DateTime t = File.GetLastWriteTimeUtc(Path.Combine(folder, "a.txt"));
            // The listing only has minute precision, so the expected time drops the seconds: a
            // write time of 10:15:42 is compared as 10:15:00.
            Assert.Equal(new DateTime(t.Year, t.Month, t.Day, t.Hour, t.Minute, 0), file.Date);

            Assert.True(client.CommandList.Rename(dir + "a.txt", dir + "b.txt"));
            Assert.True(File.Exists(Path.Combine(folder, "b.txt")));
            Assert.Contains("b.txt", client.CommandList.List(dir).Select(d => d.Name));
            // a.txt no longer exists after the first rename, so renaming it again must return
            // false.
            Assert.False(client.CommandList.Rename(dir + "a.txt", dir + "c.txt"));
            client.Close();
        }

        [Fact]
        public void NlstListsWithOption()
        {
            FtpClient client = Connected();
            string listing = client.CommandList.Nlst(folder);
            // The option -al was sent, and the path gained a trailing slash.
            Assert.Contains("NLST -al " + folder + "/", sent);
            Assert.Contains("a.txt", listing);
            client.Close();
        }

        [Fact]
        public void ChangeDirectoryFailsForMissingDirectory()
        {
            FtpClient client = Connected();
            Assert.True(client.CommandList.ChangeDirectory(folder + "/d"));
            Assert.False(client.CommandList.ChangeDirectory(folder + "/missing"));
            client.Close();
        }

        [Fact]
        public void HelpAndSystemName()
        {
            FtpClient client = Connected();
            Assert.Contains("MDTM", client.CommandList.Help());
            Assert.Equal("UNIX Type: L8", client.CommandList.SystemType());
            // The same name must also be exposed through SystemName.
            Assert.Equal("UNIX Type: L8", client.SystemName);
            client.Close();
        }

        [Fact]
        public void SetsAndGetsModifyTime()
        {
            FtpClient client = Connected();
            DateTime time = new DateTime(2020, 1, 2, 3, 4, 5);
            Assert.True(client.CommandList.SetModifyTime(folder + "/a.txt", time));
            // MDTM with a time sets the file's write time on disk, which is read back here as UTC.
            Assert.Equal(time, File.GetLastWriteTimeUtc(Path.Combine(folder, "a.txt")));
            client.ListCacheRefresh();
            Assert.Equal(time, client.CommandList.GetModifyTime(folder + "/a.txt"));
            // MDTM fails for a missing file, and GetModifyTime reports that as DateTime.MinValue.
            Assert.Equal(DateTime.MinValue, client.CommandList.GetModifyTime(folder + "/missing.txt"));
            client.Close();
        }

        [Fact]
        public void FileInfoReadsListingAndSetsPermission()
        {
            FtpClient client = Connected();
            MELVALOR.IO.FileInfo file = new MELVALOR.IO.FileInfo(client, folder + "/a.txt");
            Assert.True(file.Exists);
            Assert.Equal(5, file.Length);
            // Owner read and write give 6, group read gives 4 and others give 0, so the mode is
            // 640, which the SITE CHMOD check below expects.
            file.Permission = new Permission(PermissionFlag.Readable | PermissionFlag.Writable, PermissionFlag.Readable, PermissionFlag.none);
            Assert.Contains("SITE CHMOD 640 " + folder + "/a.txt", sent);
            // Afterwards the property reports the mode just set.
            Assert.Equal("-rw-r-----", file.Permission.ToString());
            Assert.False(new MELVALOR.IO.FileInfo(client, folder + "/missing.txt").Exists);
            client.Close();
        }

        [Fact]
        public void CharsetReadAndSetBackStillDecodesNames()
        {
            // "日本.txt" in Shift_JIS bytes, as a Japanese server stores it.
            Process.Start("sh", "-c 'touch " + folder + "/$(printf \"\\223\\372\\226\\173\").txt'").WaitForExit();
            FtpClient client = NewClient();
            // The case under test is setting the property to its current value: the listing must
            // still decode the non-ASCII file name created above.
            client.FileNameCharset = client.FileNameCharset;
            Assert.True(client.Connect());
            Assert.Contains("日本.txt", client.CommandList.List(folder).Select(d => d.Name));
            client.Close();
        }

        [Fact]
        public void ListingWithoutYearCorrectsServerClockBeforeYearGuess()
        {
            // The server's clock is two hours ahead: a file it stamped ten minutes ago shows 1 h 50 min from now.
            DateTime stamp = DateTime.Now.AddMinutes(110);
            var loader = new UnixListDataLoader { TimeDifference = TimeSpan.FromHours(-2) };
            ListData file = loader.GetDatas("-rw-r--r--    1 1000     1000            5 " + stamp.ToString("MMM dd HH:mm", CultureInfo.InvariantCulture) + " a.txt")[0];
            // The expected date is the listed time minus two hours, that is now minus ten minutes,
            // which is in the past and keeps the same year as stamp.
            Assert.Equal(new DateTime(stamp.Year, stamp.Month, stamp.Day, stamp.Hour, stamp.Minute, 0).AddHours(-2), file.Date);
        }

        // After LIST the server sends 150 and a two-line 226 in one write (as Pure-FTPd does), or 150 and the
        // first part of 226 in one write and its rest a moment later.
        [Theory]
        [InlineData("150 here\r\n226-Options: -l\r\n226 1 match total\r\n", "")]
        [InlineData("150 here\r\n226 Trans", "fer complete\r\n")]
        public void ListReadsReplyThatCameWithThePreliminaryReply(string first, string rest)
        {
            // Port 0 lets the OS pick free ports. The data port is read back so that the fake PASV
            // reply can point to it.
            TcpListener control = new TcpListener(IPAddress.Loopback, 0), data = new TcpListener(IPAddress.Loopback, 0);
            control.Start();
            data.Start();
            int port = ((IPEndPoint)data.LocalEndpoint).Port;
            new Thread(() =>
            {
                using (TcpClient c = control.AcceptTcpClient())
                {
                    var reader = new StreamReader(c.GetStream());
                    var writer = new StreamWriter(c.GetStream()) { AutoFlush = true };
                    writer.Write("220 ready\r\n");
                    for (string line; (line = reader.ReadLine()) != null;)
                    {
                        if (line.StartsWith("LIST"))
                        {
                            using (TcpClient d = data.AcceptTcpClient())
                            {
                                // Disposing the data connection closes it, which ends the listing
                                // before any control reply is written.
                                new StreamWriter(d.GetStream()) { AutoFlush = true }.Write("-rw-r--r--    1 1000     1000            5 Jan 02  2020 a.txt\r\n");
                            }
                            writer.Write(first);
                            // The 300 ms pause makes the second case deliver the final reply in
                            // two separate writes. In the first case rest is empty.
                            Thread.Sleep(300);
                            writer.Write(rest);
                            continue;
                        }
                        // Every other line gets the same 227 reply, which encodes the data port as
                        // two bytes: port 50000 gives 195,80 (195 * 256 + 80).
                        writer.Write(line.StartsWith("USER") ? "331 password\r\n" : line.StartsWith("PASS") ? "230 ok\r\n" : line == "PWD" ? "257 \"/\"\r\n"
                            : line == "QUIT" ? "221 bye\r\n" : "227 Entering Passive Mode (127,0,0,1," + port / 256 + "," + port % 256 + ")\r\n");
                    }
                }
            }) { IsBackground = true }.Start();
            FtpClient client = NewClient(port: ((IPEndPoint)control.LocalEndpoint).Port);
            client.ConnectionMode = ConnectionModes.Passive;
            // The 3 second timeout is longer than the 2 second limit below. A client that went on
            // waiting for a reply it had already received would run into the timeout and fail the
            // elapsed-time check.
            client.TimeOutInterval = 3;
            Assert.True(client.Connect());
            Stopwatch watch = Stopwatch.StartNew();
            Assert.Equal("a.txt", client.CommandList.List("/").Single().Name);
            Assert.True(watch.Elapsed.TotalSeconds < 2);
            client.Close();
            control.Stop();
            data.Stop();
        }

        [Fact]
        public void KeepAliveSendsNoopIntoMessageLog()
        {
            FtpClient client = NewClient();
            client.KeepAlive = true;
            // A one-second interval and a 2.5 second sleep give the timer room to send a NOOP
            // while connected.
            client.KeepAliveInterval = 1;
            Assert.True(client.Connect());
            Thread.Sleep(2500);
            client.Close();
            var log = new List<MessageArgs>();
            // The loop ends when Dequeue returns null, which drains the whole log.
            for (MessageArgs m = client.MessageLog.Dequeue(); m != null; m = client.MessageLog.Dequeue())
            {
                log.Add(m);
            }
            Assert.Contains(log, m => m.Type == MessageTypes.Send && m.Message == "NOOP");
            Assert.Contains(log, m => m.Type == MessageTypes.Receive && m.Message.StartsWith("200 NOOP"));
        }

        [Fact]
        public void DebugLogRecordsMessagesAndListing()
        {
            string logFile = Path.GetTempFileName();
            FtpClient client = NewClient();
            client.DebugLogFileName = logFile;
            Assert.True(client.Connect());
            client.CommandList.List(folder);
            client.Close();
            string text = File.ReadAllText(logFile);
            File.Delete(logFile);
            Assert.Contains("Logging Start", text);
            // Carriage returns are stripped so the check holds whether the log writes CRLF or LF
            // line endings.
            Assert.Contains("Send Message\nPWD", text.Replace("\r", ""));
            Assert.Contains("List Data", text);
            Assert.Contains("a.txt", text);
        }

        [Fact]
        public void SecondListingWithinCacheTimeSendsNoList()
        {
            FtpClient client = Connected();
            client.CommandList.List(folder);
            Assert.Equal("a.txt", client.CommandList.List(folder).First().Name);
            // The second List within the cache time is served from the list cache, so only one
            // LIST goes out. After ListCacheRefresh the next List sends another one.
            Assert.Single(sent, m => m.StartsWith("LIST"));
            client.ListCacheRefresh();
            client.CommandList.List(folder);
            Assert.Equal(2, sent.Count(m => m.StartsWith("LIST")));
            client.Close();
        }
    }
}
