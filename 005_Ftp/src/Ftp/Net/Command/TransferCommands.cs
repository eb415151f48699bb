/*
 * Passive data setup and two cached listing commands. PassiveModeCommand sends PASV and lets the
 * shared settings parse the 227 reply into an endpoint. It then connects a TcpDataConnection and
 * hooks its progress and completion events. The listing commands add a data command followed by
 * NLST or LIST, then decode the received bytes with the file name encoding.
 */
using Ftp.PathString;
using Ftp.Net.DataConnection;
using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// PASV を送信し、サーバーの示したポートへデータコネクションを接続します。
    /// </summary>
    internal class PassiveModeCommand : DataCommand
    {
        public PassiveModeCommand(DataConnectionOptions settings) : base(settings)
        {
        }

        protected override bool Execute()
        {
            const string command = "PASV";
            if (!Execute(command, ResponseCode.EnteringPassiveMode))
            {
                return false;
            }
            // The endpoint must be parsed before TcpDataConnection reads it.
            if (!settings.ParsePortReply(Reply.Text))
            {
                Error = new FtpCommandException(Reply, command);
                return false;
            }
            // The connection is built from the same settings object that ParsePortReply has just
            // filled in.
            dataConnection = new TcpDataConnection(settings);
            if (!dataConnection.TryConnect())
            {
                Error = new FtpCommandException(Reply, command, "データコネクションの接続に失敗しました。");
                return false;
            }
            // The handlers are attached only after a successful connect, so a failed attempt
            // leaves no events wired.
            dataConnection.Progress += new ConnectionEventHandler(HandleDataProgress);
            dataConnection.Completed += new ConnectionEventHandler(HandleDataCompleted);
            return true;
        }
    }

    /// <summary>
    /// NLST によるリスト取得です。
    /// </summary>
    internal class CachedNlstCommand : CachedListingCommand
    {
        private readonly NlstCommand list;

        public CachedNlstCommand(DataCommand data, string option, bool extended, IPathString target, ListCache cache, Logger logger)
            : base(target, cache, logger)
        {
            list = new NlstCommand(data, option, target);
            // The data command is added before NLST so the data connection is set up first.
            AddCommand(data);
            AddCommand(list);
        }

        protected override string GetListingText()
        {
            // The listing bytes are decoded with the same encoding that the control connection
            // uses for file names.
            return Encoding.GetString(list.Data.ToArray());
        }
    }

    /// <summary>
    /// LIST によるリスト取得です。
    /// </summary>
    internal class CachedListCommand : CachedListingCommand
    {
        private readonly ListCommand list;

        public CachedListCommand(DataCommand data, IPathString target, ListCache cache, Logger logger)
            : base(target, cache, logger)
        {
            list = new ListCommand(data, target);
            AddCommand(data);
            AddCommand(list);
        }

        protected override string GetListingText()
        {
            return Encoding.GetString(list.Data.ToArray());
        }
    }
}
