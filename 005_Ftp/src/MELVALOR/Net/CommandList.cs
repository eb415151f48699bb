/*
 * Wraps each public operation in a one-off FTP command executed on the owning FtpClient, and
 * reports failure as false, null or DateTime.MinValue instead of throwing. Run executes the
 * command and then reads IsFailed. The listing methods first send the list protection command and
 * then a cached listing command built on client.Transfer.ListCache. Rename drops the cache entries
 * for both of its paths, whatever the result.
 */
using System;
using Ftp.Net.Command;
using Ftp.PathString;
using MELVALOR.IO;

namespace MELVALOR.Net
{
    /// <summary>
    /// クライアントから実行できるコマンドの一覧です。パスはサーバー上の絶対パスです。
    /// </summary>
    public class CommandList
    {
        private readonly FtpClient client;

        internal CommandList(FtpClient client)
        {
            this.client = client;
        }

        private bool Run(FtpCommand command)
        {
            client.Execute(command);
            return !command.IsFailed;
        }

        /// <summary>
        /// カレントディレクトリを変更します。(CWD)
        /// </summary>
        public bool ChangeDirectory(string path)
        {
            // The path is wrapped as a DirectoryPath, while Rename and the time methods use
            // UnixPath.
            return Run(new ChangeDirectoryCommand(new DirectoryPath(path)));
        }

        /// <summary>
        /// ディレクトリの内容を<see cref="FtpClient.ListDataLoader"/>で解析して返します。(LIST) 失敗したら null です。
        /// </summary>
        public ListData[] List(string path)
        {
            string listing = Listing(new CachedListCommand(client.Transfer.CreateListDataCommand(), new DirectoryPath(path), client.Transfer.ListCache, client.DebugLogger));
            return listing == null ? null : client.ListDataLoader.GetDatas(listing);
        }

        /// <summary>
        /// <see cref="FtpClient.NLSTCommandOption"/>を付けた NLST の結果の文字列です。失敗したら null です。
        /// </summary>
        public string Nlst(string path)
        {
            // The tests show the effect: with option -al, Nlst("/x") sends "NLST -al /x/", because
            // DirectoryPath adds the trailing separator.
            return Listing(new CachedNlstCommand(client.Transfer.CreateListDataCommand(), client.NLSTCommandOption, false, new DirectoryPath(path), client.Transfer.ListCache, client.DebugLogger));
        }

        private string Listing(CachedListingCommand command)
        {
            // The || short-circuits: if the protection command fails, the listing command is never
            // sent. Either failure gives null.
            if (!Run(client.Transfer.CreateListProtectionCommand()) || !Run(command))
            {
                return null;
            }
            return command.Listing;
        }

        /// <summary>
        /// 名前を変更します。(RNFR, RNTO)
        /// </summary>
        public bool Rename(string from, string to)
        {
            UnixPath source = new UnixPath(from);
            UnixPath destination = new UnixPath(to);
            bool result = Run(new RenameCommand(source, destination));
            // Both entries are removed even when Run returned false.
            client.RemoveCacheEntry(source);
            client.RemoveCacheEntry(destination);
            return result;
        }

        /// <summary>
        /// サーバーが受け付けるコマンドの一覧です。(HELP) 失敗したら null です。
        /// </summary>
        public string[] Help(string topic = null)
        {
            HelpCommand command = topic == null ? new HelpCommand() : new HelpCommand(topic);
            // The Run result is not checked; the returned value comes from Commands alone.
            Run(command);
            return command.Commands;
        }

        /// <summary>
        /// 更新時刻を<see cref="FtpClient.TimeDifference"/>で補正して返します。(MDTM) 失敗したら DateTime.MinValue です。
        /// </summary>
        public DateTime GetModifyTime(string path)
        {
            TimedCommandBase command = client.Transfer.CreateTimeCommand(new UnixPath(path));
            // ModifiedTime is read only after a successful Run. A missing file, as in the tests,
            // gives DateTime.MinValue.
            return Run(command) ? command.ModifiedTime : DateTime.MinValue;
        }

        /// <summary>
        /// 更新時刻を設定します。(MDTM 時刻 パス)
        /// </summary>
        public bool SetModifyTime(string path, DateTime time)
        {
            return Run(client.Transfer.CreateModifyTimeCommand(new UnixPath(path), time));
        }

        /// <summary>
        /// サーバーのシステム名です。(SYST)
        /// </summary>
        public string SystemType()
        {
            return client.RetrieveSystemName();
        }
    }
}
