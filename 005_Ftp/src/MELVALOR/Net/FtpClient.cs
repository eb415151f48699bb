/*
 * Runs one FTP client session. It holds the connection settings, builds an FtpConnection on
 * Connect, can upgrade that connection to SSL/TLS, logs on, records the starting directory, and
 * tears everything down on Close. Settings made before Connect are kept in fields and copied onto
 * the new connection. The timeout, keep-alive and charset setters also push their values to a live
 * connection. Data-transfer settings live in one TransferSettings object, which is given the
 * connection and the shared SessionState. Commands go through Execute, which requires an
 * established session. Connection events are raised again as this class's own events, and Idle
 * notifications send a NOOP on a background thread when KeepAlive is on.
 */
using System;
using System.Net;
using System.Threading;
using System.Text;
using System.Net.Sockets;
using Ftp.Net.Command;
using Ftp.Net.DataConnection;
using Ftp.PathString;
using MELVALOR.IO;
using System.Net.Security;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;

using Timer = System.Timers.Timer;

namespace MELVALOR.Net
{
    /// <summary>
    ///クライアントとして動作する、FTP接続を提供します。
    /// </summary>
    /// <include file='MELVALOR.Net/FtpClient.xml' path='Message/ClassMemo' />
    public class FtpClient
    {
        /// <summary>
        /// Created in the constructor and given this client.
        /// </summary>
        private CommandList commandList;
        private string hostName;
        private int port;
        private MessageLog messageLog;
        private Logger logger;
        private SessionState session;
        private TransferSettings transferSettings;
        private FtpConnection connection;
        private int timeOutInterval;
        private int keepAliveInterval;
        private Encoding fileNameEncoding;

        /// <summary>
        /// このクライアントに対するコマンドの一覧です。
        /// </summary>
        public CommandList CommandList
        {
            get
            {
                return commandList;
            }
        }

        /// <summary>
        /// メッセージ受信時に発生するイベントハンドラです。
        /// </summary>
        public event MessageReceiveHandler MessageReceive;

        /// <summary>
        /// メッセージ受信時に発生するイベントメソッドです。
        /// </summary>
        protected virtual void OnMessageReceive(MessageArgs e)
        {
            if (MessageReceive != null)
            {
                MessageReceive(this, e);
            }
        }

        /// <summary>
        /// メッセージ送信時に発生するイベントハンドラです。
        /// </summary>
        public event MessageSendHandler MessageSend;

        /// <summary>
        /// メッセージ送信時に発生するイベントメソッドです。
        /// </summary>
        protected virtual void OnMessageSend(MessageArgs e)
        {
            if (MessageSend != null)
            {
                MessageSend(this, e);
            }
        }

        /// <summary>
        /// コネクション接続開始時に発生するイベントハンドラです。
        /// </summary>
        public event EventHandler ConnectionOpening;

        /// <summary>
        /// コネクション接続開始時に発生するイベントメソッドです。
        /// </summary>
        protected virtual void OnConnectionOpening(EventArgs e)
        {
            if (ConnectionOpening != null)
            {
                ConnectionOpening(this, e);
            }
        }

        /// <summary>
        /// コネクション接続確立時に発生するイベントハンドラです。
        /// </summary>
        public event EventHandler ConnectionOpened;

        /// <summary>
        /// コネクション接続確立時に発生するイベントメソッドです。
        /// </summary>
        protected virtual void OnConnectionOpened(EventArgs e)
        {
            if (ConnectionOpened != null)
            {
                ConnectionOpened(this, e);
            }
        }

        /// <summary>
        /// コネクション切断時に発生するイベントハンドラです。
        /// </summary>
        public event EventHandler ConnectionClosed;

        /// <summary>
        /// コネクション切断時に発生するイベントメソッドです。
        /// </summary>
        protected virtual void OnConnectionClosed(EventArgs e)
        {
            if (ConnectionClosed != null)
            {
                ConnectionClosed(this, e);
            }
        }

        /// <summary>
        /// 証明書検証時に発生するイベントハンドラです。
        /// </summary>
        public event CertificateValidationHandler CertificateValidation;

        /// <summary>
        /// 証明書検証時に発生するイベントメソッドです。
        /// </summary>
        protected virtual void OnCertificateValidation(CertificateValidationArgs e)
        {
            if(CertificateValidation!=null)
            {
                CertificateValidation(this, e);
            }
        }

        /// <summary>
        /// Supplied by the caller. Connect calls Initialize on it and passes it to LogonCommand,
        /// and Close passes it to LogoffCommand.
        /// </summary>
        private IFtpLogon logon;

        /// <summary>
        /// ログオン時に使用する情報が含まれた<see cref="IFtpLogon"/>実装クラスです。
        /// 値を取得できます。
        /// </summary>
        internal IFtpLogon Logon
        {
            get
            {
                return logon;
            }
        }

        /// <summary>
        /// 送受信された、全てのメッセージの記録です。
        /// </summary>
        public MessageLog MessageLog
        {
            get
            {
                return messageLog;
            }
        }

        /// <summary>
        /// データコネクション接続につかわれる情報が一まとめになったクラスです。
        /// </summary>
        internal TransferSettings Transfer
        {
            get
            {
                return transferSettings;
            }
        }

        /// <summary>
        /// コントロールコネクション接続に対してのタイムアウト時間の値です。
        /// </summary>
        public int TimeOutInterval
        {
            get
            {
                return timeOutInterval;
            }
            // The value is kept for the next Connect and, if a connection object exists, applied
            // to it at once. The constructor sets it to 20.
            set
            {
                timeOutInterval = value;
                if (connection != null)
                {
                    connection.Timeout = timeOutInterval;
                }
            }
        }

        /// <summary>
        /// コントロールコネクションに対する、キープアライブの間隔です。
        /// </summary>
        public int KeepAliveInterval
        {
            get
            {
                return keepAliveInterval;
            }
            // Applied as the connection's PollTimeout, now and on later Connects. The constructor
            // sets it to 30.
            set
            {
                keepAliveInterval = value;
                if (connection != null)
                {
                    connection.PollTimeout = keepAliveInterval;
                }
            }
        }

        /// <summary>
        /// ファイル・リスト情報伝達に使われる、文字エンコードの名前です。
        /// </summary>
        public string FileNameCharset
        {
            get
            {
                // Returns the encoding's web name, which is "shift_jis" by default.
                return fileNameEncoding.WebName;
            }
            set
            {
                // Encoding.GetEncoding throws for an unknown name before the field is assigned, so
                // the previous encoding stays in use.
                fileNameEncoding = Encoding.GetEncoding(value);
                if (connection != null)
                {
                    connection.Encoding = fileNameEncoding;
                }
            }
        }

        /// <summary>
        /// 自動キープアライブの有無です。
        /// </summary>
        public bool KeepAlive
        {
            get
            {
                return keepAlive;
            }
            set
            {
                keepAlive = value;
            }
        }

        private bool connected;

        /// <summary>
        /// 接続の有無です。
        /// </summary>
        public bool Connected
        {
            get
            {
                return connected;
            }
        }

        private string systemName;

        /// <summary>
        /// FTPサーバーのシステム名です。
        /// 値は初めて要求された時に聞きに行きます。
        /// </summary>
        public string SystemName
        {
            get
            {
                // The server is asked through a SystemCommand only on the first read while
                // connected. The answer is kept until Close clears it. Before Connect, this
                // returns null.
                if (systemName == null && connection != null && connected)
                {
                    systemName = RetrieveSystemName();
                }

                return systemName;
            }
        }

        private int fileSystemCacheValidityInterval;
        /// <summary>
        /// ファイルシステム系、ディレクトリ操作系のコマンドの一時キャッシュ有効時間です。
        /// 負の値でキャッシュ無効、0の物は制限無しで保持します。
        /// </summary>
        public int FileSystemCacheValidityInterval
        {
            get
            {
                return fileSystemCacheValidityInterval;
            }
            set
            {
                fileSystemCacheValidityInterval = value;
            }
        }

        /// <summary>
        /// フルパスでのアクセスに対応していないサーバーで、例外なく処理するために用います。
        /// </summary>
        public bool NoFullPathAccess
        {
            get
            {
                // Stored on the SessionState, where TransferSettings.CreateChangeDirectoryCommand
                // reads it.
                return session.NoFullPathAccess;
            }
            set
            {
                session.NoFullPathAccess = value;
            }
        }
        
        /// <summary>
        /// このSDKの動作状況に関してのデバッグログ出力先のファイル名です。
        /// </summary>
        public string DebugLogFileName
        {
            get
            {
                return logger.LogPath;
            }
            set
            {
                logger.LogPath = value;
                // Setting the path also writes the current charset name to the log.
                logger.LogMessage("FileNameCharset  -> "+FileNameCharset);
            }
        }

        internal Logger DebugLogger
        {
            get
            {
                return logger;
            }
        }

        /// <summary>
        /// Defaults to a UnixListDataLoader, set in the constructor.
        /// </summary>
        private IListDataLoader listDataLoader;

        /// <summary>
        /// リストデータ解析用の、パーサーを設定または取得します。
        /// デフォルトはUnix型です。
        /// </summary>
        public IListDataLoader ListDataLoader
        {
            get
            {
                return listDataLoader;
            }
            set
            {
                listDataLoader = value;
            }
        }

        private bool dateTimeDetails;
        /// <summary>
        /// ファイル作成日時、更新日時の取得を可能にします。
        /// </summary>
        public bool DateTimeDetails
        {
            get
            {
                return dateTimeDetails;
            }
            set
            {
                dateTimeDetails = value;
            }
        }

        private string startPath;
        /// <summary>
        /// サーバーに接続して取得した最初のカレント・ディレクトリです。
        /// </summary>
        public string StartPath
        {
            get
            {
                return startPath;
            }
        }

        private AuthenticationProtocols authenticationProtocol;
        /// <summary>
        /// 認証プロトコルを強制指定したい場合に指定します。
        /// </summary>
        public AuthenticationProtocols AuthenticationProtocol
        {
            get
            {
                return authenticationProtocol;
            }
            set
            {
                authenticationProtocol = value;
            }
        }

        /// <summary>
        /// 接続が暗号化されているかどうか取得します。
        /// </summary>
        public bool IsEncrypted
        {
            get
            {
                // Returns false while no connection object exists, for example before Connect or
                // after Close.
                if (connection != null && connection.IsSecure) return true;
                return false;
            }
        }

        /// <summary>
        /// ファイル転送に暗号化を使用するかどうか取得、または設定します。
        /// </summary>
        public bool IsFileTransferEncrypted
        {
            get
            {
                return transferSettings.FileTransferEncrypted;
            }
            set
            {
                transferSettings.FileTransferEncrypted = value;
            }
        }

        /// <summary>
        /// リスト転送に暗号化を使用するかどうか取得、または設定します。
        /// </summary>
        public bool IsListTransferEncrypted
        {
            get
            {
                return transferSettings.ListTransferEncrypted;
            }
            set
            {
                transferSettings.ListTransferEncrypted = value;
            }
        }

        /// <summary>
        /// データコネクションの使用方式を指定できます。Clientは指定できません。
        /// </summary>
        public ConnectionModes ConnectionMode
        {
            get
            {
                return transferSettings.ConnectionMode;
            }
            set
            {
                // Client is rejected because TransferSettings.CreateDataCommand replaces a Client
                // request with this value. If this value were Client too, every data command
                // request would return null.
                if (value == ConnectionModes.Client)
                {
                    throw new ArgumentException("クライアントクラスではデータコネクションの接続方法を明示する必要があります。", "MELVALOR.Net.ConnectionModes.Client");
                }

                transferSettings.ConnectionMode = value;
            }
        }

        /// <summary>
        /// リスト取得方式を指定できます。
        /// </summary>
        public ListType ListType
        {
            get
            {
                return transferSettings.ListType;
            }
            set
            {
                transferSettings.ListType = value;
            }
        }

        /// <summary>
        /// 自動キャッシュ有効時間を返します。
        /// </summary>
        public int ListCacheValidityInterval
        {
            get
            {
                return transferSettings.ListCache.LifetimeSeconds;
            }
            set
            {
                transferSettings.ListCache.LifetimeSeconds = value;
            }
        }

        /// <summary>
        /// NList取得のオプションを指定できます。
        /// </summary>
        public string NLSTCommandOption
        {
            get
            {
                return transferSettings.NlstOption;
            }
            set
            {
                transferSettings.NlstOption = value;
            }
        }

        /// <summary>
        /// 送信データ量の累計です。
        /// </summary>
        public long SendDataLength
        {
            get
            {
                return transferSettings.SendDataLength;
            }
            set
            {
                transferSettings.SendDataLength = value;
            }
        }
        /// <summary>
        /// 受信データ量の累計です。
        /// </summary>
        public long ReceiveDataLength
        {
            get
            {
                return transferSettings.ReceiveDataLength;
            }
            set
            {
                transferSettings.ReceiveDataLength = value;
            }
        }

        /// <summary>
        /// 送信用バッファサイズです
        /// </summary>
        public int SendBufferSize
        {
            get
            {
                return transferSettings.SendBufferSize;
            }
            set
            {
                transferSettings.SendBufferSize = value;
            }
        }

        /// <summary>
        /// 受信用バッファサイズです。
        /// </summary>
        public int ReceiveBufferSize
        {
            get
            {
                return transferSettings.ReceiveBufferSize;
            }
            set
            {
                transferSettings.ReceiveBufferSize = value;
            }
        }

        /// <summary>
        /// 送信する時の秒当たりの速度をバイト単位で制限してくれる値です。
        /// </summary>
        public int SendLimitRate
        {
            get
            {
                return transferSettings.LimitRate.SendLimit;
            }
            set
            {
                // Zero and negative values throw, so this setter has no value that removes the
                // limit.
                if (value <= 0)
                {
                    throw new ArgumentOutOfRangeException("value", "帯域制限値は0より大きな値にする必要が有ります。");
                }
                transferSettings.LimitRate.SendLimit = value;
            }
        }

        /// <summary>
        /// 受信する時の秒当たりの速度をバイト単位で制限してくれる値です。
        /// </summary>
        public int ReceiveLimitRate
        {
            get
            {
                return transferSettings.LimitRate.ReceiveLimit;
            }
            set
            {
                if (value <= 0)
                {
                    throw new ArgumentOutOfRangeException("value", "帯域制限値は0より大きな値にする必要が有ります。");
                }
                transferSettings.LimitRate.ReceiveLimit = value;
            }
        }

        /// <summary>
        /// パッシブモード時のIPアドレス保持の指定です。
        /// </summary>
        public bool PassiveModeIPHold
        {
            get
            {
                return transferSettings.PassiveModeIPHold;
            }
            set
            {
                transferSettings.PassiveModeIPHold = value;
            }
        }

        /// <summary>
        /// アクティブモードで使用するローカルアドレスです。
        /// </summary>
        public IPAddress ActiveModeLocalAddress
        {
            get
            {
                return transferSettings.ActiveModeLocalAddress;
            }
            set
            {
                transferSettings.ActiveModeLocalAddress = value;
            }
        }

        /// <summary>
        /// サーバーとの時刻の差です。
        /// </summary>
        public TimeSpan TimeDifference
        {
            get
            {
                return transferSettings.TimeDifference;
            }
            set
            {
                transferSettings.TimeDifference = value;
            }
        }
        /// <summary>
        /// FtpClientクラスのインスタンスを初期化します
        /// </summary>
        /// <param name="FtpLogon">ログオン情報を含んだ、<see cref="IFtpLogon"/>実装クラスです。</param>
        /// <param name="Address">ホストのIPアドレスです。</param>
        /// <param name="Port">接続対象のポート番号</param>
        public FtpClient(IFtpLogon FtpLogon, IPAddress Address, int Port)
            : this(FtpLogon, Address, Port, new PortEntry())
        {
        }

        /// <summary>
        /// FtpClientクラスのインスタンスを初期化します
        /// </summary>
        /// <param name="FtpLogon">ログオン情報を含んだ、<see cref="IFtpLogon"/>実装クラスです。</param>
        /// <param name="Address">ホストのIPアドレスです。</param>
        /// <param name="LocalPortEntry">使用するポートの範囲、及の分布処理の指定です。</param>
        /// <param name="Port">接続対象のポート番号</param>
        public FtpClient(IFtpLogon FtpLogon, IPAddress Address, int Port, PortEntry LocalPortEntry)
            : this(FtpLogon, Address.ToString(), Port, LocalPortEntry)
        {
        }
        /// <summary>
        /// FtpClientクラスのインスタンスを初期化します
        /// </summary>
        /// <param name="FtpLogon">ログオン情報を含んだ、<see cref="IFtpLogon"/>実装クラスです。</param>
        /// <param name="HostName">ホスト名です。</param>
        /// <param name="Port">接続対象のポート番号</param>
        public FtpClient(IFtpLogon FtpLogon, string HostName, int Port)
            : this(FtpLogon, HostName, Port, new PortEntry())
        {
        }

        /// <summary>
        /// A lock object used only by Connect.
        /// </summary>
        private object syncRoot;
        /// <summary>
        /// FtpClientクラスのインスタンスを初期化します
        /// </summary>
        /// <param name="FtpLogon">ログオン情報を含んだ、<see cref="IFtpLogon"/>実装クラスです。</param>
        /// <param name="HostName">ホスト名です。</param>
        /// <param name="LocalPortEntry">使用するポートの範囲、及の分布処理の指定です。</param>
        /// <param name="Port">接続対象のポート番号</param>
        public FtpClient(IFtpLogon FtpLogon, string HostName, int Port, PortEntry LocalPortEntry)
        {
            logon = FtpLogon;
            hostName = HostName;
            port = Port;
            connected = false;
            messageLog = new MessageLog();

            // Unix-style listing parsing, a 5-second file-system cache, and the control timeout
            // and keep-alive defaults are set here.
            listDataLoader = new UnixListDataLoader();

            session = new SessionState();

            fileSystemCacheValidityInterval = 5;
            timeOutInterval = 20;
            keepAliveInterval = 30;

            fileNameEncoding = Encoding.GetEncoding("shift_jis");

            syncRoot = new object();
            logger = new Logger();
            // TransferSettings shares the logger and the SessionState. commandList is built last
            // and receives the fully initialised client.
            transferSettings = new TransferSettings(LocalPortEntry, logger, session);
            commandList = new CommandList(this);
            systemName = null;
        }

        /// <summary>
        /// FTPサーバーへ接続し、コントロールコネクションの確立を行います。
        /// ログオンの実行もされます。
        /// </summary>
        /// <returns>接続に成功したらtrue、その時点で既に接続していたらfalseが返されます。</returns>
        public bool Connect()
        {
            // The lock means two concurrent Connect calls cannot both build connections. The
            // second caller waits, sees connected, and returns false.
            lock (syncRoot)
            {
                if (connected)
                {
                    return false;
                }

                // ConnectionOpening is raised before the connection object exists.
                OnConnectionOpening(EventArgs.Empty);

                // A new connection is created on every successful Connect. The stored timeout,
                // poll interval and encoding are copied onto it before it connects.
                connection = new FtpConnection(hostName, port, messageLog, logger, session);
                connection.Timeout = timeOutInterval;
                connection.PollTimeout = keepAliveInterval;
                connection.Encoding = fileNameEncoding;

                connection.MessageSent += OnConnectionMessageSent;
                connection.MessageReceived += OnConnectionMessageReceived;
                connection.Idle += OnConnectionIdle;

                // TransferSettings must receive the new connection before any data command is
                // built, because those commands read addresses and the timeout from it. This
                // assignment also resets the encryption stage to None.
                transferSettings.Connection = connection;

                string welcome;
                try
                {
                    // In Implicit mode the TLS handshake is part of the connect call and uses
                    // ValidateServerCertificate. A failed handshake returns false while connected
                    // is still false.
                    if (authenticationProtocol == AuthenticationProtocols.Implicit)
                    {
                        welcome = connection.Connect(ValidateServerCertificate);
                    }
                    else
                    {
                        welcome = connection.Connect();
                    }
                }
                catch (AuthenticationException)
                {
                    return false;
                }
                catch (Exception ee)
                {
                    throw ee;
                }

                // Explicit modes connect in plain text first, then send AuthenticateCommand, call
                // StartSsl, and send the protection buffer command. Each failing step ends with
                // Close and a false return.
                if (authenticationProtocol == AuthenticationProtocols.Explicit_SSL || authenticationProtocol == AuthenticationProtocols.Explicit_TLS)
                {
                    // Tls is the starting value. The switch maps Explicit_SSL to Ssl3 and
                    // Explicit_TLS to Tls.
                    SslProtocols ss = SslProtocols.Tls;
                    switch (authenticationProtocol)
                    {
                        case AuthenticationProtocols.Explicit_SSL:
                            ss = System.Security.Authentication.SslProtocols.Ssl3;
                            break;
                        case AuthenticationProtocols.Explicit_TLS:
                            ss = System.Security.Authentication.SslProtocols.Tls;
                            break;
                    }
                    
                    AuthenticateCommand au = new AuthenticateCommand(ss);
                    connection.Send(au);
                    if (au.IsFailed)
                    {
                        Close();
                        return false;
                    }

                    try
                    {
                        connection.StartSsl(ss, ValidateServerCertificate);
                    }
                    catch (AuthenticationException)
                    {
                        Close();
                        return false;
                    }

                    ProtectionBufferSizeCommand pr = new ProtectionBufferSizeCommand();
                    connection.Send(pr);
                    if (pr.IsFailed)
                    {
                        Close();
                        return false;
                    }

                }

                // connected is set before logon so that Close, which does nothing while connected
                // is false, actually logs off and disconnects if logon fails.
                connected = true;

                // The logon object is initialised before LogonCommand receives it together with
                // the server's welcome text.
                logon.Initialize();

                FtpCommand[] commands = { new LogonCommand(logon, welcome) };
                foreach (FtpCommand command in commands)
                {
                    connection.Send(command);
                    if (command.IsFailed)
                    {
                        Close();

                        connected = false;

                        return false;
                    }
                }

                // ConnectionOpened is raised only after logon succeeds.
                OnConnectionOpened(EventArgs.Empty);

                PrintWorkingDirectoryCommand pwd = new PrintWorkingDirectoryCommand();
                // A failed PWD does not make Connect fail. startPath then keeps its earlier value,
                // which is null after the constructor or after Close.
                Execute(pwd);
                if (!pwd.IsFailed)
                {
                    // The path is read from the shared SessionState after the command has run.
                    startPath = session.WorkingDirectory.FullPath2;
                }

                return true;
            }
        }

        /// <summary>
        /// FTPサーバーとの接続を閉じます。
        /// ログオフを行って接続が閉じられます。
        /// すでに無接続状態ならば何もしません。
        /// 何らかの理由でエラーが発生しても切断だけは試みます。
        /// </summary>
        public void Close()
        {
            if (connected)
            {
                // Idle is unhooked first, so no keep-alive NOOP starts while the session is
                // logging off.
                connection.Idle -= OnConnectionIdle;

                // Logoff errors are swallowed so that Disconnect always runs.
                try { LogoffCommand logoff = new LogoffCommand(logon); connection.Send(logoff); }
                catch (Exception) { }

                connection.Disconnect();

                connection.MessageSent -= OnConnectionMessageSent;
                connection.MessageReceived -= OnConnectionMessageReceived;

                // After this, Execute throws, SendNoop skips sending, and the setters stop pushing
                // values until the next Connect.
                connection = null;

                connected = false;

                startPath = null;

                OnConnectionClosed(EventArgs.Empty);
                // systemName is cleared after the ConnectionClosed handlers run, so those handlers
                // still see the old value.
                systemName = null;
            }
        }

        /// <summary>
        /// 指定したクライアントのキャッシュを共有します。
        /// </summary>
        /// <param name="baseclient"></param>
        public void ListCacheSharing(FtpClient baseclient)
        {
            // This replaces this client's ListCache reference with the one held by baseclient's
            // settings.
            transferSettings.ListCache = baseclient.transferSettings.ListCache;
        }

        /// <summary>
        /// キャッシュを消去します。
        /// </summary>
        public void ListCacheRefresh()
        {
            transferSettings.ListCache.Clear();
        }

        internal void RefreshCacheEntry(IPathString path)
        {
            // Drops the cached listing for the path and for its parent directory. A root
            // DirectoryPath has no parent to drop.
            transferSettings.ListCache.RemoveEntry(path);

            // Any path that is neither a UnixPath nor a DirectoryPath fails the cast here and
            // throws.
            if (path is UnixPath || !((DirectoryPath)path).IsRoot)
            {
                transferSettings.ListCache.RemoveEntry(path.Parent);
            }
            transferSettings.ListCache.RemoveModifyTimes(path,false);
        }

        internal void RemoveCacheEntry(IPathString path)
        {
            // Unlike RefreshCacheEntry, this calls RemoveEntries and passes true to
            // RemoveModifyTimes.
            transferSettings.ListCache.RemoveEntries(path);

            if (path is UnixPath || !((DirectoryPath)path).IsRoot)
            {
                transferSettings.ListCache.RemoveEntry(path.Parent);
            }
            transferSettings.ListCache.RemoveModifyTimes(path,true);
        }

        internal bool CheckPathExists(DirectoryPath directory)
        {
            // A cached listing counts as proof of existence with no server traffic. Otherwise a
            // change-directory command is sent, and its success is the answer.
            if (transferSettings.ListCache.GetListing(directory) != null)
            {
                return true;
            }

            ChangeDirectoryCommand command = new ChangeDirectoryCommand(directory);
            Execute(command);

            return !command.IsFailed;
        }

        internal void Execute(FtpCommand command)
        {
            // Throws if Connect has not completed or if Close has run.
            if (connection == null || !connected)
            {
                throw new InvalidOperationException("FTPセッションが確立していません");
            }

            connection.Send(command);
        }

        internal string RetrieveSystemName()
        {
            SystemCommand command = new SystemCommand();
            Execute(command);
            return command.SystemType;
        }

        private void OnConnectionMessageSent(object sender, MessageArgs e)
        {
            OnMessageSend(e);
        }

        private void OnConnectionMessageReceived(object sender, MessageArgs e)
        {
            OnMessageReceive(e);
        }

        private bool keepAlive;

        private void OnConnectionIdle(object sender, EventArgs e)
        {
            // Each idle event starts a new background thread, so the NOOP is sent off the thread
            // that raised Idle and does not keep the process alive.
            if (keepAlive)
            {
                Thread t = new Thread(SendNoop);
                t.IsBackground = true;
                t.Start();
            }
        }

        private void SendNoop()
        {
            NoopCommand n = new NoopCommand();
            // connection is copied to a local first, because Close may set the field to null
            // between the check and the send.
            FtpConnection c = connection;

            if (c != null)
            {
                c.Send(n);
            }
        }

        /// <summary>
        /// データコネクションの転送を中止します。
        /// </summary>
        public void CloseDataConnection()
        {

            // Does nothing while no connection object exists.
            if (connection != null)
            {
                connection.Cancel();
            }

        }
        /// <summary>
        /// サーバー証明書の検証を行います。
        /// </summary>
        private bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            // A certificate with no policy errors is accepted. With errors, for example a
            // self-signed chain, it is rejected unless a CertificateValidation handler exists and
            // leaves Cancel false.
            if (sslPolicyErrors == SslPolicyErrors.None) return true;

            if (CertificateValidation == null) return false;

            CertificateValidationArgs e = new CertificateValidationArgs(certificate, chain, sslPolicyErrors);

            OnCertificateValidation(e);

            return !e.Cancel;
        }
    }
}
