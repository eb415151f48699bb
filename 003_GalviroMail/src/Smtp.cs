/*
 * Sends one plain-text or multipart mail over a raw TCP SMTP session, or in Test mode only checks
 * that a PLAIN login succeeds. Callers set the public properties and attachments, then call Send.
 * Send validates the settings, fills the fixed addrlist table from To, Cc and Bcc through
 * SetAddrList, opens the socket in Connect and hands over to SendMessage for the EHLO, AUTH, MAIL,
 * RCPT and DATA exchange. Every command goes through sendData and every reply through Recieve;
 * both share the stream ns and the byte encoding enc. Both also log through WriteLog into one file
 * per Send, named from gStarttime. Header values holding non-ASCII text are MIME-encoded as
 * iso-2022-jp words.
 */
namespace Galviro.Mail
{
    using System;
    using System.IO;
    using System.Collections;
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Reflection;
    using System.Security.Cryptography;
    using Microsoft.Win32;
    using System.Security.Permissions;

    /// <summary>
    /// Holds one message's settings between calls and resets none of them after Send, so
    /// attachments added earlier stay in the list and are sent again by the next Send.
    /// </summary>
    public class Smtp
    {
        /// <summary>
        /// Normal sends the mail; Test stops after a successful AUTH PLAIN, and Send rejects Test
        /// unless Auth is Plain.
        /// </summary>
        public enum SendMode : int
        {
            Normal = 0,
            Test = 1,
        }

        /// <summary>
        /// Normal adds no priority headers, while High and Low each make SendMessage write four
        /// matching priority headers.
        /// </summary>
        public enum MailPriority : int
        {
            High = 0,
            Normal = 1,
            Low = 2,
        }

        /// <summary>
        /// Standard appends every command and reply to a file under LogFolder; NoLog makes WriteLog
        /// write nothing and return true.
        /// </summary>
        public enum MailLogMode : int
        {
            NoLog = 0,
            Standard = 1,
        }

        /// <summary>
        /// Any value other than NoAuth makes SendMessage send AUTH PLAIN after EHLO.
        /// </summary>
        public enum MailAuth : int
        {
            NoAuth = 0,
            Plain = 1,
        }
        private MailLogMode logmode;
        private MailAuth auth;
        /// <summary>
        /// Text of the latest server reply other than a 221, so after Send returns it shows the
        /// reply to the final data or to the command that failed.
        /// </summary>
        public string Message
        {
            get { return this.message; }
        }

        /// <summary>
        /// Sent as an X-Mailer header, with line breaks removed, only when not empty.
        /// </summary>
        public string XMailer
        {
            set
            {
                this.xmailer = value;
            }
            get
            {
                return this.xmailer;
            }
        }

        /// <summary>
        /// Accepts 'name &lt;addr&gt;' or a bare address and is rebuilt by EncodeFrom; an empty
        /// value means no Reply-To header.
        /// </summary>
        public string ReplyTo
        {
            set
            {
                this.replyto = value;
            }
            get
            {
                return this.replyto;
            }
        }

        /// <summary>
        /// Read only when LogMode is Standard; WriteLog adds a trailing backslash to the stored
        /// value when it lacks one.
        /// </summary>
        public string LogFolder
        {
            set
            {
                this.logfolder = value;
            }
            get
            {
                return this.logfolder;
            }
        }

        /// <summary>
        /// Same list format as To; these addresses get RCPT TO commands but never appear in any
        /// header.
        /// </summary>
        public string Bcc
        {
            set
            {
                this.bcc = value;
            }
            get
            {
                return this.bcc;
            }
        }

        /// <summary>
        /// Same list format as To; a Cc header is written only when at least one of these addresses
        /// is valid.
        /// </summary>
        public string Cc
        {
            set
            {
                this.cc = value;
            }
            get
            {
                return this.cc;

            }
        }

        /// <summary>
        /// Used as both the authorization and the authentication identity in AUTH PLAIN.
        /// </summary>
        public string Login
        {
            set
            {
                this.login = value;
            }
            get
            {
                return this.login;
            }
        }

        public string Password
        {
            set
            {
                this.password = value;
            }
            get
            {
                return this.password;
            }
        }

        /// <summary>
        /// Sent as 7bit text in the byte encoding chosen by Encoding, with a leading dot doubled on
        /// each line by StuffDots.
        /// </summary>
        public string Body
        {
            set
            {
                this.body = value;
            }
            get
            {
                return this.body;
            }
        }

        public string Subject
        {
            set
            {
                this.subject = value;
            }
            get
            {
                return this.subject;
            }
        }

        /// <summary>
        /// The bare address inside it becomes MAIL FROM, and the whole value is re-encoded by
        /// EncodeFrom for the From header.
        /// </summary>
        public string From
        {
            set
            {
                this.from = value;
            }
            get
            {
                return this.from;
            }
        }

        /// <summary>
        /// Addresses separated by commas or semicolons, each bare or as 'name &lt;addr&gt;';
        /// SetAddrList parses them and drops the ones that fail IsMailAddr.
        /// </summary>
        public string To
        {
            set
            {
                this.to = value;
            }
            get
            {
                return this.to;
            }
        }

        /// <summary>
        /// Sent after EHLO with line breaks removed; it defaults to the local host name.
        /// </summary>
        public string Domain
        {
            set
            {
                this.domain = value;
            }
            get
            {
                return this.domain;
            }
        }

        public Smtp.MailPriority Priority
        {
            set
            {
                this.priority = value;
            }
            get
            {
                return this.priority;
            }
        }

        public Smtp.MailLogMode LogMode
        {
            set
            {
                this.logmode = value;
            }
            get
            {
                return this.logmode;
            }
        }

        public Smtp.MailAuth Auth
        {
            set
            {
                this.auth = value;
            }
            get
            {
                return this.auth;
            }
        }
        /// <summary>
        /// Read only when Connect creates the TcpClient.
        /// </summary>
        public int Port
        {
            set
            {
                this.port = value;
            }
            get
            {
                return this.port;
            }
        }

        /// <summary>
        /// Code page number that drives every byte written to and read from the socket, not just
        /// the body; Encoding.GetEncoding throws for a number the platform does not support.
        /// </summary>
        public int Encoding
        {
            set
            {
                this.encoding = value;
                enc = System.Text.Encoding.GetEncoding(this.encoding);
            }
            get
            {
                return this.encoding;
            }
        }

        /// <summary>
        /// Milliseconds each socket read may wait; Connect applies it to TcpClient.ReceiveTimeout,
        /// and a timeout makes Recieve return 999.
        /// </summary>
        public int Timeout
        {
            set
            {
                this.receivetimeout = value;
            }
            get
            {
                return this.receivetimeout;
            }
        }

        private string message = "";
        private string xmailer = "";		//ＸＭａｉｌｅｒ（無い方が良い）
        private string replyto = "";		//返信先
        private string logfolder = "";		//ロギングファイル
        private string bcc = "";			//ｂｃｃアドレス
        private string cc = "";			//ｃｃアドレス
        private string login = "";			//ログイン名
        private string password = "";		//パスワード
        private string body = "";			//メール本文
        private string subject = "";		//件名
        private string from = "";			//差出人
        private string to = "";			//宛先
        private string domain = System.Net.Dns.GetHostName();		//ドメイン名
        private Smtp.MailPriority priority = Smtp.MailPriority.Normal;		//優先度
        private int port = 25;			//ポート
        private int encoding = 50220;		//エンコード番号
        /// <summary>
        /// Must stay in step with encoding, which the Encoding setter does by rebuilding it on each
        /// assignment.
        /// </summary>
        private System.Text.Encoding enc = System.Text.Encoding.GetEncoding(50220);	//エンコード
        private int receivetimeout = 3000;	//受信待ち時間

        //添付ファイル名の格納配列
        private ArrayList attachement = new ArrayList();

        //Addr用構造体の作成
        private struct Addrlist
        {
            public int mode;		//0:既設定無,1:To,2:cc,3:bcc
            public string oname;	//オリジナル名
            public string bname;	//BASE64名
            public string addr;		//アドレス
        }

        //Addr用構造体の配列作成
        private const int MAXADDRLIST = 300;
        /// <summary>
        /// Filled in order from index 0; the first entry whose mode is 0 ends the list for
        /// SetAddrList's search for a free slot and for both loops in SendMessage.
        /// </summary>
        private Addrlist[] addrlist = new Addrlist[MAXADDRLIST];

        /// <summary>
        /// Created by Connect, used by sendData and Recieve through ns, and closed by Send after
        /// each session.
        /// </summary>
        private TcpClient tcp;
        private NetworkStream ns;
        private string host = "";
        private SendMode gSendmode;
        /// <summary>
        /// Set at the start of each Send down to the microsecond and used as the log file name, so
        /// one Send writes one file.
        /// </summary>
        private string gStarttime;

        /// <summary>
        /// Defaults to SendMode.Normal; the host is checked only when Send runs.
        /// </summary>
        public Smtp(string smtpserver)
        {
            this.host = smtpserver;
            this.gSendmode = SendMode.Normal;
        }

        //SendModeをつけたコンストラクタ
        public Smtp(string smtpserver, SendMode sendmode)
        {
            this.host = smtpserver;
            this.gSendmode = sendmode;
        }

        #region　ユーザメソッド
        /// <summary>
        /// Returns false for an empty or missing path; only the path is stored, and the file is
        /// read when Send runs, so its contents at that moment are what gets sent.
        /// </summary>
        public bool AddAttachement(string filepath)
        {
            if (string.IsNullOrEmpty(filepath))
            {
                return false;
            }

            if (!System.IO.File.Exists(filepath))
            {
                return false;
            }

            this.attachement.Add(filepath);
            return true;
        }


        /// <summary>
        /// Returns 0 on success, -1 for bad settings, -2 when no address survives parsing and -3
        /// without a usable From. It returns -4 when the TCP connect fails and -5 when the greeting
        /// cannot be read. It returns -6 when the greeting code is neither 220 nor 250, or when any
        /// later step fails.
        /// </summary>
        public int Send()
        {
            string rtncode;
            Assembly assm = Assembly.GetExecutingAssembly();
            string ver;
            int adrcnt;
            // Must be set before the first WriteLog call, because it names the log file for this
            // whole send.
            this.gStarttime = DateTime.Now.ToString("yyyyMMdd_HHmmss_ffffff");

            if (string.IsNullOrEmpty(this.host))
            {
                this.WriteLog("ERROR:接続先Hostの指定は必須です。");
                return -1;
            }
            // Test mode exists only to check a login, so it is meaningless without PLAIN.
            if (this.gSendmode == Smtp.SendMode.Test && this.auth != MailAuth.Plain)
            {
                this.WriteLog("ERROR:認証確認モード時はPlainの指定は必須です。");
                return -1;
            }

            if (this.auth == Smtp.MailAuth.Plain)
            {
                if (this.login == null)
                {
                    this.WriteLog("ERROR:PLAIN認証時はLoginの指定は必須です。");
                    return -1;
                }
                if (this.password == null)
                {
                    this.WriteLog("ERROR:PLAIN認証時はPasswordの指定は必須です。");
                    return -1;
                }
            }

            ver = assm.GetName().Version.ToString();

            //まずはアドレス整理開始
            this.addrlist[0].mode = 0;

            // Clearing slot 0's mode empties the table, so the three SetAddrList calls append To,
            // Cc and Bcc in turn. Each call starts at the first free slot, so the count returned
            // by the Bcc call is the total; for example, 2 To, 1 Cc and 0 Bcc addresses give 3.
            adrcnt = 0;
            SetAddrList(1, this.to);
            SetAddrList(2, this.cc);
            adrcnt = SetAddrList(3, this.bcc);

            //通常送信モードに限って
            if (this.gSendmode == Smtp.SendMode.Normal)
            {
                // Checked only in Normal mode, since Test mode sends no mail and needs neither
                // recipients nor From.
                if (adrcnt == 0)
                {
                    this.WriteLog("ERROR:ひとつ以上の正常な宛先アドレスが必要です。");
                    return -2;
                }
                if (ExtractMailaddr(this.from) == "")
                {
                    this.WriteLog("ERROR:Fromの指定は必須です。");
                    return -3;
                }
            }

            this.WriteLog(string.Format("====<通信開始 Galviro.Mail Ver.{0}>====", ver));
            if (this.gSendmode == Smtp.SendMode.Test)
            {
                this.WriteLog("処理モード：PLAIN認証確認のみ");
            }
            this.WriteLog(string.Format("[HOST:{0}]", this.host));
            this.WriteLog(string.Format("[PORT:{0}]", this.port));
            if (!string.IsNullOrEmpty(this.from)) { this.WriteLog(string.Format("[FROM:{0}]", this.from)); }
            if (!string.IsNullOrEmpty(this.to)) { this.WriteLog(string.Format("[TO:{0}]", this.to)); }
            if (!string.IsNullOrEmpty(this.cc)) { this.WriteLog(string.Format("[CC:{0}]", this.cc)); }
            if (!string.IsNullOrEmpty(this.bcc)) { this.WriteLog(string.Format("[BCC:{0}]", this.bcc)); }
            if (!string.IsNullOrEmpty(this.subject)) { this.WriteLog(string.Format("[SUBJECT:{0}]", this.subject)); }

            //送信開始
            rtncode = this.Connect();
            // Connect returns an empty string only when the TCP connection could not be opened.
            if ("" == rtncode)
            {
                this.WriteLog(string.Format("ERROR:Host({0}:{1})に接続できませんでした。", this.host, this.port));
                this.WriteLog("====<通信終了>==================================\n");
                return -4;
            }
            // 999 comes from Recieve when the greeting could not be read because the connection
            // closed or the read timed out.
            if (rtncode == "999")
            {
                this.tcp.Close();
                this.WriteLog("====<通信終了>==================================\n");
                return -5;
            }
            //"220","250" 以外はエラー
            if (rtncode.Substring(0, 3) != "220" && rtncode.Substring(0, 3) != "250")
            {
                this.tcp.Close();
                this.WriteLog("相手サーバが接続を拒否しました\n");
                this.WriteLog("====<通信終了>==================================\n");
                return -6;
            }

            // Runs the whole exchange after the greeting and returns 000 on success or 998 as soon
            // as a reply code differs from the expected one.
            rtncode = this.SendMessage();

            if (rtncode != "999")
            {
                // Recieve does not store QUIT's 221 reply in Message, so the reply that made
                // SendMessage fail stays visible to the caller.
                this.sendData("QUIT");
                this.Recieve();
            }

            this.tcp.Close();
            this.WriteLog("====<通信終了>==================================\n");
            if (rtncode != "000")
            {
                return -6;
            }
            return 0;

        }
        #endregion
        #region プライベートメソッド
        #region 添付ファイルをBase64に
        /// <summary>
        /// Loads the whole file into memory and returns its Base64 text without line breaks. A
        /// missing file or any read error yields an empty string, which SendMessage then sends as
        /// an attachment part with no data.
        /// </summary>
        private string FileToBase64(string filepath)
        {
            //添付ファイルの存在確認
            if (!System.IO.File.Exists(filepath))
            {
                return "";
            }
            //ファイルの展開とメモリへ格納
            try
            {
                FileStream fin = new FileStream(filepath, FileMode.Open, FileAccess.Read);
                byte[] arrData = new byte[fin.Length];
                fin.Read(arrData, 0, (int)(fin.Length));
                fin.Close();
                return Convert.ToBase64String(arrData);
            }
            catch
            {
                return "";
            }
        }
        #endregion

        #region 添付ファイルのメディアタイプを判定する
        /// <summary>
        /// ファイルパスを指定するとメディアタイプを判定する
        /// </summary>
        /// <param name="filepath">ファイルのフルパス</param>
        /// <returns>メディアタイプ</returns>
        /// <remarks>レジストリからそのファイルの登録されているメディアタイプを取得する</remarks>
        private string GetMimeType(string filepath)
        {
            RegistryPermission regperm = new RegistryPermission(RegistryPermissionAccess.Read, @"\HKEY_CLASSES_ROOT");

            RegistryKey regroot;
            RegistryKey regkey;
            RegistryKey regmime;
            FileInfo fileinfo;
            string fileextl;
            string keyvalue;
            string[] mimes;

            // Looks for the content type whose registry entry lists this file's extension; the
            // extension keeps its dot and is lower-cased, so 'Report.PDF' is compared as '.pdf'
            // against each lower-cased Extension value.
            regroot = Registry.ClassesRoot;

            fileinfo = new FileInfo(filepath);
            fileextl = fileinfo.Extension.ToLower();
            //拡張子から、対象レジストリの登録先からメディアタイプを判定
            regmime = regroot.OpenSubKey(@"MIME\Database\Content Type");
            mimes = regmime.GetSubKeyNames();
            // The first matching content type key wins; keys without an Extension value are
            // skipped.
            foreach (string mimekey in mimes)
            {

                regkey = regroot.OpenSubKey(@"MIME\Database\Content Type\" + mimekey);
                keyvalue = (string)regkey.GetValue("Extension");
                regkey.Close();
                if (string.IsNullOrEmpty(keyvalue)) { continue; }
                if (keyvalue.ToLower() == fileextl)
                {
                    regmime.Close();
                    return mimekey;
                }
            }

            //ファイルが見つからなかった場合
            regmime.Close();
            // An empty result makes SendMessage fall back to application/octet-stream.
            return "";
        }
        #endregion

        #region 乱数生成
        private char Chr(int i)
        {
            return Convert.ToChar(i);
        }

        /// <summary>
        /// Builds iLength lowercase hex digits from cryptographic random bytes. Each byte modulo 16
        /// gives 0 to 15; values 0 to 9 are added to 48 for '0' to '9', and 10 to 15 are added to
        /// 87 for 'a' to 'f'. For example, byte 171 gives 11, and 87 + 11 = 98, which is 'b'.
        /// </summary>
        private string CreateCode(int iLength)
        {
            string NewCode = "";
            int RandNum;
            byte[] rndArray = new byte[iLength];
            RNGCryptoServiceProvider rdNum = new RNGCryptoServiceProvider();
            rdNum.GetBytes(rndArray);

            for (int iPos = 0; iPos < iLength; iPos++)
            {
                RandNum = rndArray[iPos] % 16;
                if (RandNum > 9)
                {
                    NewCode = NewCode + Chr(87 + RandNum);
                }
                else
                {
                    NewCode = NewCode + Chr(48 + RandNum);
                }
            }
            return NewCode;
        }
        #endregion


        #region ＢＡＳＥ６４ENCODE
        /// <summary>
        /// Always encodes with code page 50220, whatever the Encoding property says, to match the
        /// iso-2022-jp label written in every encoded word.
        /// </summary>
        private string StrToBase64(string str)
        {
            byte[] arrData = System.Text.Encoding.GetEncoding(50220).GetBytes(str);
            return Convert.ToBase64String(arrData);
        }
        #endregion

        #region 通信接続
        /// <summary>
        /// Opens the socket, sets the read timeout and returns the server's greeting; an empty
        /// string means the connection failed, and 999 means the greeting could not be read.
        /// </summary>
        private string Connect()
        {
            //通信先へConnect（TCPだよ）
            try
            {
                this.tcp = new TcpClient(this.host, this.port);
            }
            catch
            {
                return "";
            }

            // Must be set before the first read, because Recieve relies on it to stop waiting on a
            // silent server.
            this.tcp.ReceiveTimeout = this.receivetimeout;
            this.ns = this.tcp.GetStream();

            //受信したデータを返す
            return Recieve();
        }
        #endregion

        #region メールデータ送信
        /// <summary>
        /// Each reply must carry its exact expected code (250, 235 or 354) or the method returns
        /// 998 and sends nothing more. 000 means the server accepted the data or, in Test mode, the
        /// login.
        /// </summary>
        private string SendMessage()
        {

            //EnvelopのFROMを取得
            string fromaddr = ExtractMailaddr(this.from);

            // The EHLO reply usually spans several lines; Recieve collects them all, and only its
            // first three characters decide.
            sendData("EHLO " + StripLineBreaks(this.domain));
            string stat = this.Recieve().Substring(0, 3);
            if (stat != "250")
            {
                return "998";
            }
            //認証ありなら
            if (this.auth != Smtp.MailAuth.NoAuth)
            {
                //PLAINの認証
                //サーバへ送信
                sendData("AUTH PLAIN " + StrToBase64(this.login + "\0" + this.login + "\0" + this.password));
                // The AUTH PLAIN argument is Base64 of login, NUL, login, NUL, password, so the
                // login serves as both identities; sendData masks the whole line in the log.
                stat = this.Recieve().Substring(0, 3);
                if (stat != "235")
                {
                    return "998";
                }
            }

            //PLAIN確認モードならここで脱出
            if (this.gSendmode == Smtp.SendMode.Test)
            {
                return "000";
            }

            //MAIL FROMを送信
            sendData("MAIL FROM:<" + fromaddr + ">");
            stat = this.Recieve().Substring(0, 3);
            if (stat != "250")
            {
                return "998";
            }

            //通信する
            int i;
            // Sends one RCPT TO per valid address of any mode, which is how Bcc recipients get the
            // mail without being named in a header; the loop stops at the first empty slot.
            for (i = 0; i < MAXADDRLIST; i++)
            {
                if (this.addrlist[i].mode == 0) { break; }
                //RCPT TOを送信
                sendData(string.Format("RCPT TO:<{0}>", this.addrlist[i].addr));
                stat = this.Recieve().Substring(0, 3);
                if (stat != "250")
                {
                    return "998";
                }
            }
            //DATAを送信
            sendData("DATA");
            stat = this.Recieve().Substring(0, 3);
            if (stat != "354")
            {
                return "998";
            }
            sendData("From: " + EncodeFrom(this.from));

            //To：宛先メールアドレスを設定する
            string wrkstr = "";
            int j = 0;
            // Builds one folded To header in which later entries are joined by a comma, CRLF and a
            // tab; two entries give 'To: "A" <a@x>,' and then a tab-indented second line.
            for (i = 0; i < MAXADDRLIST; i++)
            {
                if (this.addrlist[i].mode == 1)
                {
                    if (j == 0) { wrkstr = "To: "; }
                    if (j > 0) { wrkstr += ",\r\n\t"; }
                    wrkstr += string.Format("\"{1}\" <{0}>", this.addrlist[i].addr, this.addrlist[i].bname);
                    j++;
                }
            }
            if (j > 0)
            {
                sendData(wrkstr);
            }
            else
            {
                // Sent when no To address exists, for example when the mail goes only to Cc or Bcc
                // recipients.
                sendData("To: <Undisclosed-Recipient:;>");
            }
            //Cc：メールアドレスを設定する
            wrkstr = "";
            j = 0;
            for (i = 0; i < MAXADDRLIST; i++)
            {
                if (this.addrlist[i].mode == 2)
                {
                    if (j == 0) { wrkstr = "Cc: "; }
                    if (j > 0) { wrkstr += ",\r\n\t"; }
                    wrkstr += string.Format("\"{1}\" <{0}>", this.addrlist[i].addr, this.addrlist[i].bname);
                    j++;
                }
            }
            if (j > 0)
            {
                sendData(wrkstr);
            }

            //Reply-To
            if (this.replyto != "")
            {
                sendData(string.Format("Reply-To: {0}", EncodeFrom(this.replyto)));
            }

            //優先度
            switch (this.priority)
            {
                case Smtp.MailPriority.High:
                    sendData("X-Priority: 1");
                    sendData("X-MSMail-Priority: High");
                    sendData("Priority: urgent");
                    sendData("Importance: High");
                    break;
                case Smtp.MailPriority.Low:
                    sendData("X-Priority: 5");
                    sendData("X-MSMail-Priority: Low");
                    sendData("Priority: non-urgent");
                    sendData("Importance: Low");
                    break;
            }

            //件名
            sendData("Subject: " + EncodeSubject(this.subject));
            sendData("Mime-Version: 1.0");
            if (this.xmailer != "")
            {
                sendData("X-Mailer: " + StripLineBreaks(this.xmailer));
            }

            //本文の文字セット名
            string charset = this.encoding == 50220 ? "iso-2022-jp" : enc.WebName;

            //添付ファイル無しなら
            if (this.attachement.Count == 0)
            {
                // Without attachments the body is the whole message; charset is iso-2022-jp for
                // the default code page and the encoding's web name otherwise.
                sendData(string.Format("Content-Type: text/plain; charset=\"{0}\"", charset));
                sendData("Content-Transfer-Encoding: 7bit");
                sendData("");
                sendData(StuffDots(this.body));
                // A line holding only a dot ends the DATA section, and StuffDots has kept body
                // lines from ending it early.
                sendData(".");
            }
            else
            {
                //Multipart用のBoundaryをつくる
                string boundary = "----=_Part_"
                    + CreateCode(4) + "-"
                    + CreateCode(4) + "-"
                    + CreateCode(8) + "."
                    + CreateCode(8) + "_";

                // The boundary is fixed text plus 24 random hex digits, so it is unlikely to occur
                // inside the body or the Base64 data.
                sendData(string.Format("Content-Type: multipart/mixed; boundary=\"{0}\"", boundary));
                //本文を作る
                sendData("\r\n--" + boundary);
                sendData(string.Format("Content-Type: text/plain; charset=\"{0}\"", charset));
                sendData("Content-Transfer-Encoding: 7bit");
                sendData("");
                sendData(StuffDots(this.body));

                foreach (string file in this.attachement)
                {
                    string fname = System.IO.Path.GetFileName(file);
                    // A non-ASCII file name becomes an encoded word, the same as a subject.
                    string outfilename = EncodeSubject(fname);

                    string mimetype = this.GetMimeType(file);
                    if (string.IsNullOrEmpty(mimetype))
                    {
                        mimetype = "application/octet-stream";
                    }

                    //添付ファイルヘッター追加
                    sendData("\r\n--" + boundary);
                    sendData(string.Format("Content-Type: {0}; name=\"{1}\"", mimetype, outfilename));
                    sendData("Content-Transfer-Encoding: base64");
                    sendData(string.Format("Content-Disposition: attachment; filename=\"{0}\"", outfilename));
                    sendData("");

                    string fdata = this.FileToBase64(file);
                    int linespilt = 0;
                    StringBuilder postbase64 = new StringBuilder();
                    // Splits the Base64 text into 76-character lines; the last piece gets no CRLF
                    // because sendData adds one. For example, 200 characters give lines of 76, 76
                    // and 48, and exactly 152 give two lines of 76.
                    while (fdata.Length > linespilt)
                    {
                        if ((fdata.Length - linespilt) > 76)
                        {
                            postbase64.Append(fdata.Substring(linespilt, 76) + "\r\n");
                        }
                        else
                        {
                            postbase64.Append(fdata.Substring(linespilt));
                        }
                        linespilt += 76;
                    }
                    sendData(postbase64.ToString());
                }
                // The closing boundary with two trailing dashes ends the multipart body before the
                // final dot.
                sendData("--" + boundary + "--");

                sendData(".");
            }

            //リターンで終わるかね
            stat = this.Recieve().Substring(0, 3);
            // This reply answers the whole message after the final dot, and 250 means the server
            // accepted it.
            if (stat != "250")
            {
                return "998";
            }
            return "000";
        }

        /// <summary>
        /// Appends CRLF and writes the line in the chosen byte encoding; a line starting with AUTH
        /// PLAIN is logged masked, so the credentials do not reach the log file.
        /// </summary>
        private void sendData(string sendMsg)
        {
            if (sendMsg.StartsWith("AUTH PLAIN "))
            {
                this.WriteLog("S:AUTH PLAIN ********");
            }
            else
            {
                this.WriteLog("S:" + sendMsg);
            }
            byte[] sendBytes = enc.GetBytes(sendMsg + "\r\n");
            this.ns.Write(sendBytes, 0, sendBytes.Length);
        }
        #endregion

        #region アスキー判定
        /// <summary>
        /// True when every character lies in U+0000 to U+007F; an empty string also matches, so an
        /// empty name counts as ASCII.
        /// </summary>
        private bool IsAscii(string str)
        {
            const string ascii = @"^\p{IsBasicLatin}*$";
            return Regex.IsMatch(str, ascii);
        }

        /// <summary>
        /// Removes CR and LF so a value stays on the single header or command line it is written
        /// into; null passes through unchanged.
        /// </summary>
        private static string StripLineBreaks(string s)
        {
            if (s == null) { return s; }
            return s.Replace("\r", "").Replace("\n", "");
        }

        /// <summary>
        /// Doubles a leading dot on each line, because a line holding only a dot would end DATA;
        /// '.x' becomes '..x'. Splitting on LF leaves any CR at the end of its piece, so CRLF text
        /// is handled the same way.
        /// </summary>
        private static string StuffDots(string text)
        {
            if (string.IsNullOrEmpty(text)) { return text; }
            string[] lines = text.Split('\n');
            for (int k = 0; k < lines.Length; k++)
            {
                if (lines[k].StartsWith(".")) { lines[k] = "." + lines[k]; }
            }
            return string.Join("\n", lines);
        }
        #endregion

        #region envelop用のフォーマットに直す(From)
        private string ExtractMailaddr(string from)
        {
            if (from == null) { return ""; }
            from = StripLineBreaks(from);
            string addr;
            //display-nameを落とす
            if (from.IndexOf('<') == -1)
            {
                addr = from.Trim();
                if (addr.Length == 0)
                {
                    return "";
                }
            }
            else
            {
                int p = from.IndexOf('<');
                int p2 = from.IndexOf('>');
                if (p2 < p) { return ""; }
                addr = from.Substring(p + 1, p2 - p - 1).Trim();
                if (addr.Length == 0)
                {
                    return "";
                }
            }
            return addr;
        }
        #endregion

        #region 件名をMIMEヘッダエンコードする
        /// <summary>
        /// A non-ASCII value becomes one encoded word for the whole text, without folding; an ASCII
        /// value only loses its line breaks.
        /// </summary>
        private string EncodeSubject(string str)
        {
            if (str == null) { return ""; }
            if (IsAscii(str))
            {
                return StripLineBreaks(str);
            }
            return string.Format("=?iso-2022-jp?B?{0}?=", StrToBase64(str));
        }
        #endregion

        #region 差出人の表示名をMIMEヘッダエンコードする
        /// <summary>
        /// Rebuilds an address for a header. Bare or nameless input gives '&lt;addr&gt;', an ASCII
        /// name gives '"name" &lt;addr&gt;', and any other name becomes a quoted iso-2022-jp
        /// encoded word. Malformed brackets or an empty address give an empty string.
        /// </summary>
        private string EncodeFrom(string from)
        {
            if (from == null) { return ""; }
            from = StripLineBreaks(from);
            string addr;
            //display-nameを抜き出す
            if (from.IndexOf('<') == -1)
            {
                addr = from.Trim();
                if (addr.Length == 0)
                {
                    return "";
                }
                return "<" + addr + ">";
            }

            string dispname;

            int p = from.IndexOf('<');
            int p2 = from.IndexOf('>');
            if (p2 < p) { return ""; }
            addr = from.Substring(p + 1, p2 - p - 1).Trim();
            if (addr.Length == 0)
            {
                return "";
            }

            if (p == 0)
            {
                return "<" + addr + ">";
            }

            dispname = from.Substring(0, p).Trim();
            if (dispname.Length == 0)
            {
                return "<" + addr + ">";
            }
            if (IsAscii(dispname))
            {
                return string.Format("\"{0}\" <{1}>", dispname, addr);
            }
            return string.Format("\"=?iso-2022-jp?B?{0}?=\" <{1}>", StrToBase64(dispname), addr);
        }

        #endregion

        #region 入力メールアドレスがおかしくないか
        /// <summary>
        /// Accepts any ASCII string holding one or more characters, an '@' and one or more further
        /// characters; the pattern is not anchored, so it checks only that shape and not full
        /// address syntax.
        /// </summary>
        private bool IsMailAddr(string s)
        {
            if (!IsAscii(s))
            {
                return false;
            }

            Regex regex = new Regex("(?<user>[^@]+)@(?<host>.+)");
            Match match = regex.Match(s);
            if (match.Success)
            {
                return true;
            }

            return false;
        }
        #endregion

        #region アドレス作成
        private int SetAddrList(int mode, string to)
        {
            int retcnt = 0;
            int i;

            //空いているロケーションを探す
            for (i = 0; i < MAXADDRLIST; i++)
            {
                //もう両無いよー
                if (this.addrlist[i].mode == 0)
                {
                    // Writing starts at the first free slot, after the entries added by earlier
                    // calls.
                    retcnt = i;
                    break;
                }
            }
            //ヌルなら終わり 戻りは
            if (to == null) { return retcnt; }
            to = StripLineBreaks(to);

            //最後に切り取るためにスラの付与
            to = to.Replace(',', ';');
            if (to.IndexOf(';') == -1)
            {
                to += ";";
            }

            string[] toArray;
            int p;
            int p2;
            toArray = to.Split(';');
            for (int j = 0; j < toArray.Length; j++)
            {
                if (toArray[j].IndexOf('<') == -1)
                {
                    //display-nameないよ
                    if (toArray[j] == null) { continue; }
                    // The slot at retcnt is filled tentatively and joins the list only if its mode
                    // is set below; otherwise the next piece overwrites it.
                    this.addrlist[retcnt].addr = toArray[j].Trim();
                    if (this.addrlist[retcnt].addr.Length == 0) { continue; }
                    this.addrlist[retcnt].oname = this.addrlist[retcnt].addr;
                    this.addrlist[retcnt].bname = this.addrlist[retcnt].oname;

                }
                else
                {
                    string wrkOname;

                    //display-nameあるよ
                    p = toArray[j].IndexOf('<');
                    p2 = toArray[j].IndexOf('>');
                    if (p2 < p) { continue; }
                    this.addrlist[retcnt].addr = toArray[j].Substring(p + 1, p2 - p - 1).Trim();
                    if (this.addrlist[retcnt].addr.Length == 0) { continue; }
                    // With no text before '<', or only spaces there, the address itself is used as
                    // the display name.
                    if (p == 0)
                    {
                        wrkOname = this.addrlist[retcnt].addr;
                    }
                    else
                    {
                        wrkOname = toArray[j].Substring(0, p).Trim();
                        if (wrkOname.Length == 0) { wrkOname = this.addrlist[retcnt].addr; }
                    }
                    this.addrlist[retcnt].oname = wrkOname;
                    // bname is what the To and Cc headers print, so a non-ASCII name is turned
                    // into an iso-2022-jp encoded word here.
                    if (IsAscii(this.addrlist[retcnt].oname))
                    {
                        //アスキーがです
                        this.addrlist[retcnt].bname = this.addrlist[retcnt].oname;
                    }
                    else
                    {
                        //アスキーじゃないよ
                        this.addrlist[retcnt].bname = "=?iso-2022-jp?B?" + StrToBase64(this.addrlist[retcnt].oname) + "?=";
                    }
                }

                //ちゃんとしたメールアドレスということが判明しておるね
                if (IsMailAddr(this.addrlist[retcnt].addr))
                {
                    // Only entries passing IsMailAddr get a mode and advance retcnt, so invalid
                    // pieces are dropped without any message and are not counted.
                    this.addrlist[retcnt].mode = mode;
                    retcnt++;
                }
            }

            //最後に入れておこうか、空のところに
            this.addrlist[retcnt].mode = 0;

            //戻りの個数を返す
            return retcnt;
        }
        #endregion

        #region ロギング処理
        /// <summary>
        /// Appends one timestamped line to LogFolder plus gStarttime plus '.txt' in Shift_JIS (code
        /// page 932), opening and closing the file on each call. Any failure returns false, and no
        /// caller here checks that result, so logging problems do not stop a send.
        /// </summary>
        private bool WriteLog(string strmsg)
        {
            //最後に改行入れておこうと
            if (!strmsg.EndsWith("\n"))
            {
                strmsg = strmsg + "\n";
            }

            //ログフォルダ指定時
            if (this.logmode == MailLogMode.Standard)
            {
                try
                {
                    //ログロケーション作る
                    if (!this.logfolder.EndsWith("\\"))
                    {
                        // This changes the stored LogFolder value itself, so the property returns
                        // it with the trailing backslash afterwards.
                        this.logfolder = this.logfolder + "\\";
                    }
                    //ここでロギングする送信分のファイル名を決める
                    string logname = string.Format("{0}{1}.txt", this.logfolder, this.gStarttime);
                    //ストリーム開く（シフトＪＩＳやで）
                    StreamWriter sr = new StreamWriter(logname, true, System.Text.Encoding.GetEncoding(932));
                    //レタイム作る
                    string loggingTime = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.ffffff");
                    //ログるで
                    sr.Write(string.Format("{0} {1}", loggingTime, strmsg));
                    //すとりーむ閉じる
                    sr.Close();
                }
                catch
                {
                    return false;
                }
            }
            return true;
        }
        #endregion

        #region リターン
        /// <summary>
        /// Reads 256-byte chunks until no more data is waiting and the text ends with a final reply
        /// line: three digits followed by anything but a hyphen. '250-SIZE\r\n250 OK\r\n' stops
        /// after '250 OK', while '250-SIZE\r\n' alone keeps reading. A closed connection or any
        /// read exception, such as the receive timeout, returns 999.
        /// </summary>
        private string Recieve()
        {
            byte[] resBytes = new byte[256];
            MemoryStream ms = new MemoryStream();

            int resSize;
            do
            {
                try
                {
                    resSize = this.ns.Read(resBytes, 0, resBytes.Length);
                    //クライアントから切断された
                    if (resSize == 0)
                    {
                        this.WriteLog("クライアントが切断しました。");
                        return "999";
                    }
                    //受信したデータを蓄積する
                    ms.Write(resBytes, 0, resSize);
                }
                catch (System.Exception e)
                {
                    this.WriteLog(e.GetType().FullName + "の例外が発生しました。（タイムアウト等）");
                    return "999";
                }

            } while (this.ns.DataAvailable || !Regex.IsMatch(enc.GetString(ms.ToArray()), @"(^|\n)\d{3}[^-\n][^\n]*\n$"));
            string resMsg = enc.GetString(ms.ToArray());

            ms.Close();

            this.WriteLog("R:" + resMsg);
            // A 221 reply to QUIT is not kept, so Message still shows the reply that came before
            // it.
            if (resMsg.Substring(0, 3) != "221")
            {
                this.message = resMsg;
            }
            return resMsg;
        }
        #endregion
        #endregion
    }
}
