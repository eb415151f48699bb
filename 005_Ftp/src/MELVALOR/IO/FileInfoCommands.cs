/*
 * Turns server-side operations on a file object into FTP commands and raises their failures as
 * exceptions. Each private helper builds a command through FtpClient.Transfer and hands it to Run,
 * which executes it on the shared client and throws the command's own exception when it failed.
 * LoadCache lists the parent folder, parses that listing with the client's ListDataLoader, and
 * records in listingCache whether the file's name was found, applying the matching entry when it
 * was. The nested FileStream keeps contents in memory and, when built with a file, passes itself
 * to that file's Upload on dispose.
 */
using System;
using System.IO;

using Ftp.PathString;
using MELVALOR.Net;
using Ftp.Net.Command;

namespace MELVALOR.IO
{
    /// <summary>
    /// ファイルリストの文字列を<see cref="ListData"/>に変換します。
    /// </summary>
    public interface IListDataLoader
    {
        ListData[] GetDatas(string StringData);
    }

    /// <summary>
    /// Values combine bitwise, so Readable | Writable is 6 and all three give 7, the same as one
    /// octal digit of a Unix mode.
    /// </summary>
    [Flags]
    public enum PermissionFlag
    {
        none = 0,
        Executable = 1,
        Writable = 2,
        Readable = 4
    }

    /// <summary>
    ///フォルダへのアクセス用のクラスです。
    /// </summary>
    public sealed class DirectoryInfo
    {
        public readonly FtpClient FtpClient;
        public readonly string FullName;

        public DirectoryInfo(FtpClient FtpClient, string DirectoryName)
        {
            this.FtpClient = FtpClient;
            // FullPath2 is the form DirectoryPath gives as IPathString.Key, which ends with a
            // separator.
            FullName = new DirectoryPath(DirectoryName).FullPath2;
        }
    }

    public sealed partial class FileInfo
    {
        private void Run(FtpCommand command)
        {
            FtpClient.Execute(command);
            if (command.IsFailed)
            {
                throw command.Exception;
            }
        }

        private DateTime RetrieveTime()
        {
            TimedCommandBase command = FtpClient.Transfer.CreateTimeCommand(filePath);
            Run(command);
            return command.ModifiedTime;
        }

        private void SetTime(DateTime time)
        {
            Run(FtpClient.Transfer.CreateModifyTimeCommand(filePath, time));
            // The cache is updated only after Run returns, so a failed command, which throws,
            // leaves the cached time unchanged.
            attributeCache.SetModified(time);
        }

        private void SetPermission(Permission permission)
        {
            Run(FtpClient.Transfer.CreateChmodCommand(permission, filePath));
        }

        /// <summary>
        /// 親フォルダのリストからこのファイルを探し、キャッシュに記録します。
        /// </summary>
        private void LoadCache()
        {
            CachedListingCommand command = FtpClient.Transfer.CreateListCommand(filePath.Parent);
            Run(command);
            foreach (ListData data in FtpClient.ListDataLoader.GetDatas(command.Listing))
            {
                // The first entry whose name matches exactly ends the scan.
                if (data.Name.Equals(filePath.Name))
                {
                    ApplyListData(data);
                    listingCache.SetValue(true);
                    return;
                }
            }
            // Recording false caches a missing file as absent too.
            listingCache.SetValue(false);
        }

        // No command class for TYPE, RETR or STOR exists, so files cannot be transferred.
        private void Download(Stream stream)
        {
            throw new NotSupportedException();
        }

        private void Upload(Stream stream)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// FTP上のファイルの内容を保持するストリームです。書き込み用は閉じるときにアップロードします。
        /// </summary>
        public sealed class FileStream : MemoryStream
        {
            private readonly FileInfo file;

            /// <summary>
            /// The bytes are copied into a read-only stream, and file stays null, so disposing this
            /// stream uploads nothing.
            /// </summary>
            internal FileStream(MemoryStream data) : base(data.ToArray(), false)
            {
            }

            internal FileStream(FileInfo file)
            {
                this.file = file;
            }

            protected override void Dispose(bool disposing)
            {
                if (disposing && file != null && CanRead)
                {
                    // The stream is rewound so Upload reads from the start. CanRead is false once
                    // disposed, so a repeated Dispose does not upload again.
                    Position = 0;
                    file.Upload(this);
                }
                base.Dispose(disposing);
            }
        }
    }
}
