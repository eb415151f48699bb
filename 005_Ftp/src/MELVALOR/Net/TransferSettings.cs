/*
 * Holds the data-connection settings for one client and builds the commands for data connections,
 * listings, protection level, directory changes, chmod and file times. The Create methods read the
 * control connection set through Connection, so Connection must be assigned before any data or
 * protection command is built. Assigning it also resets the shared encryption stage to None. Every
 * data command built here has its Progress and Completed events wired to handlers that add to
 * SendDataLength and ReceiveDataLength. The current ListCache is passed to every list and time
 * command.
 */
using System;
using System.Net;
using System.Net.Sockets;

using Ftp.Net.DataConnection;

using Ftp.Net.Command;

using Timer = System.Timers.Timer;
using Ftp.PathString;
using MELVALOR.IO;

namespace MELVALOR.Net
{
    internal class TransferSettings
    {
        /// <summary>
        /// 送信バッファの既定値を参照します
        /// </summary>
        public const int DefaultSendBufferSize = 2048;

        /// <summary>
        /// 受信バッファの既定値を参照します
        /// </summary>
        public const int DefaultReceiveBufferSize = 2048;

        /// <summary>
        /// One holder is passed to every SetDataProtectionCommand built here, so all of them share
        /// a single stage value.
        /// </summary>
        private EncryptionHolder encryption;

        /// <summary>
        /// ファイル転送のみ、暗号化を行う時のフラグです。
        /// </summary>
        public bool FileTransferEncrypted
        {
            get
            {
                return fileTransferEncrypted;
            }
            set
            {
                fileTransferEncrypted = value;
            }
        }
        private bool fileTransferEncrypted;

        /// <summary>
        /// Nlst、ListCommandsのみ、暗号化を行う時のフラグです。
        /// </summary>
        public bool ListTransferEncrypted
        {
            get
            {
                return listTransferEncrypted;
            }
            set
            {
                listTransferEncrypted = value;
            }
        }
        private bool listTransferEncrypted;

        /// <summary>
        /// データコネクションに何を使うかの指定です。
        /// </summary>
        public ConnectionModes ConnectionMode
        {
            get
            {
                return connectionMode;
            }
            set
            {
                connectionMode = value;
            }
        }
        private ConnectionModes connectionMode;

        /// <summary>
        /// Nlst、ListCommandsの使用方法の設定です。
        /// </summary>
        public ListType ListType
        {
            get
            {
                return listType;
            }
            set
            {
                listType = value;
            }
        }
        private ListType listType;

        /// <summary>
        /// NLST、LIST属性指定情報文字列です。
        /// </summary>
        public string NlstOption
        {
            get
            {
                return nlstOption;
            }
            set
            {
                nlstOption = value;
            }
        }
        private string nlstOption;

        private PortEntry portEntry;

        /// <summary>
        /// ポート情報のプロパティーです。
        /// </summary>
        public PortEntry PortEntryValue
        {
            get
            {
                return portEntry;
            }
        }

        private FtpConnection connection;
        /// <summary>
        /// コントロールコネクション情報を設定します。
        /// </summary>
        public FtpConnection Connection
        {
            set
            {
                connection = value;
                // A new control connection always starts with the stage at None.
                encryption.Stage = EncryptionStage.None;
            }
        }

        private int sendBufferSize;

        /// <summary>
        /// 送信用バッファのサイズです。
        /// </summary>
        public int SendBufferSize
        {
            get
            {
                return sendBufferSize;
            }
            set
            {
                sendBufferSize = value;
            }
        }
        
        private int receiveBufferSize;

        /// <summary>
        /// 受信用バッファのサイズです。
        /// </summary>
        public int ReceiveBufferSize
        {
            get
            {
                return receiveBufferSize;
            }
            set
            {
                receiveBufferSize = value;
            }
        }

        private Logger logger;

        /// <summary>
        /// Replaced as a whole when FtpClient.ListCacheSharing assigns another client's cache.
        /// </summary>
        private ListCache listCache;
        /// <summary>
        /// Listコマンドのキャッシュの管理クラスです。
        /// </summary>
        public ListCache ListCache
        {
            get
            {
                return listCache;
            }
            set
            {
                listCache = value;
            }
        }

        private long sendDataLength;

        /// <summary>
        /// 送信データ量の累計です。
        /// </summary>
        public long SendDataLength
        {
            get
            {
                return sendDataLength;
            }
            set
            {
                sendDataLength = value;
            }
        }

        private long receiveDataLength;

        /// <summary>
        /// 受信データ量の累計です。
        /// </summary>
        public long ReceiveDataLength
        {
            get
            {
                return receiveDataLength;
            }
            set
            {
                receiveDataLength = value;
            }
        }

        private SessionState session;

        private bool passiveModeIPHold;
        /// <summary>
        /// パッシブモード時のIPアドレス保持の指定です。
        /// </summary>
        public bool PassiveModeIPHold
        {
            get
            {
                return passiveModeIPHold;
            }
            set
            {
                passiveModeIPHold = value;
            }
        }

        private IPAddress activeModeLocalAddress;

        /// <summary>
        /// アクティブモードで使用するローカルアドレスです。
        /// </summary>
        public IPAddress ActiveModeLocalAddress
        {
            get
            {
                return activeModeLocalAddress;
            }
            set
            {
                activeModeLocalAddress = value;
            }
        }

        private TransferRateLimiter limitRate;
        /// <summary>
        /// 帯域制限の設定です。
        /// </summary>
        public TransferRateLimiter LimitRate
        {
            get
            {
                return limitRate;
            }
            set
            {
                limitRate = value;
            }
        }

        private TimeSpan timeDifference;

        /// <summary>
        /// ファイルの取得、設定時にずれがあればその差
        /// </summary>
        public TimeSpan TimeDifference
        {
            get
            {
                return timeDifference;
            }
            set
            {
                timeDifference = value;
            }
        }
        /// <summary>
        /// TransferSettingsクラスのインスタンスを初期化します
        /// </summary>
        public TransferSettings(PortEntry portEntry, Logger logger, SessionState session)
        {
            // Defaults are Active mode, 2048-byte buffers, the "-al" listing option, no time
            // difference, no encryption, and a new rate limiter.
            connectionMode = ConnectionModes.Active;
            this.portEntry = portEntry;
            sendBufferSize = DefaultSendBufferSize;
            receiveBufferSize = DefaultReceiveBufferSize;
            nlstOption = "-al";
            this.logger = logger;
            listCache = new ListCache();
            this.session = session;

            timeDifference = TimeSpan.Zero;

            passiveModeIPHold = false;
            activeModeLocalAddress = null;

            encryption = new EncryptionHolder();

            listTransferEncrypted = false;
            fileTransferEncrypted = false;
            limitRate = new TransferRateLimiter();
        }

        internal FtpCommand CreateListProtectionCommand()
        {
            return CreateProtectionCommand(listTransferEncrypted);
        }

        internal FtpCommand CreateFileProtectionCommand()
        {
            return CreateProtectionCommand(fileTransferEncrypted);
        }

        private FtpCommand CreateProtectionCommand(bool encrypted)
        {
            // On a connection that is not secure, an InitialResponseCommand is returned instead of
            // a protection command. On a secure connection, the flag chooses between protected and
            // unprotected data.
            if (connection.IsSecure)
            {
                if (encrypted)
                {
                    return new SetDataProtectionCommand(encryption, true);
                }
                return new SetDataProtectionCommand(encryption, false);
            }
            return new InitialResponseCommand();
        }

        internal DataCommand CreateFileDataCommand(ConnectionModes mode)
        {
            return CreateDataCommand(mode, fileTransferEncrypted);
        }

        internal DataCommand CreateListDataCommand()
        {
            return CreateDataCommand(connectionMode, listTransferEncrypted);
        }

        private DataCommand CreateDataCommand(ConnectionModes requestedMode, bool encrypted)
        {
            DataCommand command = null;
            ConnectionModes mode;
            // A Client request is replaced by the configured mode. For example, a file request
            // with Client while ConnectionMode is Passive builds a PassiveModeCommand.
            if (requestedMode == ConnectionModes.Client)
            {
                mode = connectionMode;
            }
            else
            {
                mode = requestedMode;
            }
            
            // Addresses, timeout, host and certificate callback come from the control connection.
            // The connection's SSL protocol is passed only when this transfer is encrypted, and
            // SslProtocols.None otherwise.
            DataConnectionOptions options = new DataConnectionOptions(portEntry, connection.LocalEndPoint.Address, connection.RemoteEndPoint.Address, sendBufferSize, receiveBufferSize, connection.Timeout, passiveModeIPHold, activeModeLocalAddress, encrypted ? connection.SslProtocol : System.Security.Authentication.SslProtocols.None, limitRate, connection.Host, connection.CertificateValidation);

            switch (mode)
            {
                case(  ConnectionModes.Active):
                    command = new PortCommand(options);
                    break;
                case( ConnectionModes.Passive):
                    command = new PassiveModeCommand(options);
                    break;
                case(  ConnectionModes.Client):
                default:
                    // Reached only when the configured mode is also Client. Null is returned and
                    // no events are wired.
                    return null;
            }

            // Progress events add to the send total and Completed events add to the receive total,
            // through the handlers below.
            command.Progress += OnProgress;
            command.Completed += OnCompleted;

            return command;
        }

        internal CachedListingCommand CreateListCommand(DirectoryPath directory)
        {
            // NLSTExtend and NLST differ only in the boolean they pass. LIST and any other value
            // build a LIST command.
            switch(listType)
            {
                case( ListType.NLSTExtend):
                    return new CachedNlstCommand(CreateListDataCommand(), nlstOption, true, directory, listCache, logger);
                case( ListType.NLST):
                    return new CachedNlstCommand(CreateListDataCommand(), nlstOption, false, directory, listCache, logger);
                case( ListType.LIST):default:
                    return new CachedListCommand(CreateListDataCommand(), directory, listCache, logger);
            }
        }

        internal CachedListingCommand CreateListCommand(UnixPath file)
        {
            // For a single file, NLSTExtend is handled like NLST and passes false.
            switch (listType)
            {
                case( ListType.NLST):
                case(  ListType.NLSTExtend):
                    return new CachedNlstCommand(CreateListDataCommand(), nlstOption, false, file, listCache, logger);
                case( ListType.LIST):default:
                    return new CachedListCommand(CreateListDataCommand(), file, listCache, logger);
            }
        }

        internal FtpCommand CreateChmodCommand(Permission permission, IPathString path)
        {
            // Changes to the parent directory first, then sends a SITE command, grouped as one
            // command. For example, digit code 644 and /a/b.txt give "CHMOD 644 /a/b.txt".
            FtpCommand changeDirectory = new ChangeDirectoryCommand(path.Parent);
            string command = "CHMOD " + permission.DigitCode + " " + path.FullPath;
            FtpCommand site = new SiteCommand(command);

            return new CommandGroup(changeDirectory, site);
        }

        internal FtpCommand CreateChangeDirectoryCommand(DirectoryPath directory)
        {
            // When full paths are allowed no directory change is needed, and an
            // InitialResponseCommand is returned in its place.
            if (session.NoFullPathAccess)
            {
                return new ChangeDirectoryCommand(directory);
            }
            else
            {
                return new InitialResponseCommand();
            }
        }

        internal TimedCommandBase CreateTimeCommand(IPathString path)
        {
            return new TimedCommand(path, timeDifference, listCache);
        }

        internal TimestampedCommand CreateModifyTimeCommand(IPathString path, DateTime time)
        {
            // The time sent is the local value minus TimeDifference. For example, 12:00 with a
            // one-hour difference is sent as 11:00.
            return new ModifyTimeCommand(path, time - timeDifference, listCache);
        }

        private void OnProgress(object sender, ProgressArgs args)
        {
            // Adds the bytes reported by each Progress event to the send total.
            sendDataLength += args.BytesTransferred;
        }

        private void OnCompleted(object sender, ProgressArgs args)
        {
            // Adds the bytes reported by each Completed event to the receive total.
            receiveDataLength += args.BytesTransferred;
        }

        /// <summary>
        /// A mutable class, so every command holding the same instance sees one shared Stage value.
        /// </summary>
        public class EncryptionHolder
        {
            public EncryptionStage Stage;

            public EncryptionHolder()
            {
                Stage = EncryptionStage.None;
            }
        }

        public enum EncryptionStage
        {
            None,
            Requested,
            Active
        }
    }
}
