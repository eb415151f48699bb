/*
 * Represents one remote file reached through an FtpClient. It reads size, existence, time and
 * permission from caches that are filled on demand, and moves file content between the server and
 * local streams or files. Each property first calls EnsureListing or EnsureAttributes. These
 * return at once when the relevant cache is valid and otherwise call LoadCache. CreationTime may
 * also ask the server separately for the time when the client has DateTimeDetails on. CopyTo,
 * OpenRead and WriteTo all download into a stream, and ReadFrom uploads from one. The public
 * constructor collapses repeated separators in the path, while the internal one fills the caches
 * from a listing entry.
 */
using System;
using System.IO;

using Ftp.PathString;
using MELVALOR.Net;
using Ftp.Net.Command;

namespace MELVALOR.IO
{
    /// <summary>
    ///ファイルへのアクセス用のクラスです。
    /// </summary>
    /// <include file='MELVALOR.IO/FileInfo.xml' path='Messages/ClassMemo' />
    public sealed partial class FileInfo : FileSystemInfo
    {
        private TransferTypes transferType;
        private UnixPath filePath;
        private MELVALOR.Net.ConnectionModes connectionMode;
        /// <summary>
        /// Returns the UnixPath set by the constructors or by AssignPath.
        /// </summary>
        internal override IPathString ItemPath
        {
            get
            {
                return filePath;
            }
        }

        /// <summary>
        ///ファイルの転送の型です。
        /// </summary>
        public MELVALOR.Net.TransferTypes TransferType
        {
            get
            {
                return transferType;
            }
            set
            {
                transferType = value;
            }
        }

        /// <summary>
        /// データコネクションのモードです
        /// </summary>
        public MELVALOR.Net.ConnectionModes ConnectionMode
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
        
        /// <summary>
        ///ファイルのサイズです。
        /// </summary>
        public long Length
        {
            get
            {
                // The check may load the listing first. For a missing file this throws
                // FileNotFoundException instead of returning a size.
                if (Exists)
                {
                    return attributeCache.Size;
                }
                else
                {
                    throw new FileNotFoundException();
                }
            }
        }

        /// <summary>
        /// ファイルの有無を示します。
        /// </summary>
        public bool Exists
        {
            get
            {
                EnsureListing();
                return listingCache.Value;
            }
        }

        /// <summary>
        /// フォルダ名です
        /// </summary>
        public string DirectoryName
        {
            get
            {
                return filePath.Parent.FullPath2;
            }
        }

        /// <summary>
        /// ファイルが配置されているフォルダのディレクトリ情報です
        /// </summary>
        public DirectoryInfo Directory
        {
            get
            {
                // A new DirectoryInfo is built on every read and uses this file's FtpClient.
                return new DirectoryInfo(FtpClient, DirectoryName);
            }
        }

        /// <summary>
        ///ファイルの名前です。
        /// </summary>
        public override string Name
        {
            get
            {
                return filePath.Name;
            }
        }

        /// <summary>
        ///ファイルの作成日時です。
        /// </summary>
        public override DateTime CreationTime
        {
            get
            {
                EnsureAttributes();
                // The separate time query runs only when DateTimeDetails is on and no time has
                // been stored through SetModified since the last ResetCache. Otherwise the time
                // from the listing is returned.
                if (FtpClient.DateTimeDetails && !attributeCache.IsDateKnown)
                {
                    attributeCache.SetModified(RetrieveTime());
                }
                return attributeCache.Modified;
            }
            set
            {
                SetTime(value);
            }
        }

        /// <summary>
        /// ファイルのパーミッションです。
        /// </summary>
        public override Permission Permission
        {
            get
            {
                EnsureAttributes();
                return attributeCache.Permission;
            }
            set
            {
                // The setter always ends with Refresh after SetPermission.
                SetPermission(value);
                Refresh();
            }
        }
        
        /// <summary>
        /// FileInfo クラスのインスタンスを初期化します
        /// </summary>
        /// <param name="FtpClient">通信に使用する<see cref="FtpClient"/>インスタンスです。</param>
        /// <param name="FileName">該当のファイル名パス文字列です。</param>
        public FileInfo(FtpClient FtpClient, string FileName)
            : base(FtpClient)
        {
            string path = FileName;
            // Defaults are binary transfer and ConnectionModes.Client. When Client is passed to
            // TransferSettings.CreateDataCommand, it is replaced by the client-wide mode.
            transferType = MELVALOR.Net.TransferTypes.BINARY;
            connectionMode = MELVALOR.Net.ConnectionModes.Client;

            string separator, doubleSeparator;
            // This is the local platform's separator. On Windows it is a backslash, so forward
            // slashes in the name are not collapsed there.
            char separatorChar = Path.DirectorySeparatorChar;
            separator = separatorChar.ToString();
            doubleSeparator = separator + separator;
            // The loop is needed because one Replace pass leaves runs behind. For example, four
            // separators in a row become two after the first pass and one after the second.
            while (path.Contains(doubleSeparator))
            {
                path = path.Replace(doubleSeparator, separator);
            }

            filePath = new UnixPath(path);

        }



        /// <summary>
        /// Builds the file from one listing entry without asking the server. Calling the other
        /// constructor with string.Empty sets the defaults, and filePath is then replaced with the
        /// parent path joined to the listed name.
        /// </summary>
        internal FileInfo(FtpClient FtpClient, DirectoryPath ParentPath, ListData ListData)
            : this(FtpClient, string.Empty)
        {
            ApplyListData(ListData, ParentPath);
            filePath = new UnixPath(ParentPath, ListData.Name);
            // Marks the file as existing, so Exists does not reload the listing while this cache
            // stays valid.
            listingCache.SetValue(true);
        }


        internal override void AssignPath(IPathString path)
        {
            // The cast throws InvalidCastException for any path that is not a UnixPath.
            filePath = (UnixPath)path;
        }


        private void EnsureListing()
        {
            if (listingCache.IsValid)
            {
                return;
            }

            LoadCache();
        }

        private void EnsureAttributes()
        {
            if (attributeCache.IsValid)
            {
                return;
            }
            LoadCache();
        }

        /// <summary>
        ///既存のファイルをファイルにコピーし、必要に応じて上書きします。
        /// </summary>
        /// <param name="destFileName">コピー先のファイルのパス</param>
        /// <param name="overwrite">既存ファイルを上書きするかどうかを指定するブール値</param>
        /// <returns>コピー先のファイル情報です。</returns>
        public System.IO.FileInfo CopyTo(string destFileName, bool overwrite)
        {
            System.IO.FileInfo file = new System.IO.FileInfo(destFileName);
            // An existing target with overwrite set to false throws IOException before any data is
            // requested.
            if (file.Exists && !overwrite)
            {
                throw new IOException();
            }
            // FileMode.Create empties an existing target, so the copy starts from zero length.
            using (System.IO.FileStream stream = file.Open(System.IO.FileMode.Create, System.IO.FileAccess.Write))
            {
                try
                {
                    Download(stream);
                }
                catch (FtpCommandException ex)
                {
                    // Only an FtpCommandException leads to the partly written local file being
                    // closed and deleted before the exception is rethrown.
                    stream.Close();
                    file.Delete();

                    throw ex;
                }

                return file;
            }
        }

        /// <summary>
        ///既存のファイルをファイルにコピーします。
        /// 上書きは行われません。（エラー）
        /// </summary>
        /// <param name="destFileName">コピー先のファイルのパス</param>
        /// <returns>コピー先のファイル情報です。</returns>
        public System.IO.FileInfo CopyTo(string destFileName)
        {
            return CopyTo(destFileName, false);
        }

        /// <summary>
        /// 読み取り用の FileStream を開きます。
        /// </summary>
        public FileStream OpenRead()
        {
            // The whole file is downloaded into memory before a stream is returned, so memory use
            // grows with the file size.
            System.IO.MemoryStream data = new System.IO.MemoryStream();

            Download(data);

            return new FileStream(data);

        }

        /// <summary>
        /// 書き込み用の FileStream を開きます。
        /// </summary>
        public FileStream OpenWrite()
        {
            return new FileStream(this);
        }

        /// <summary>
        /// ストリームにNetStream.ReadToEndに相当する機能を実装します。
        /// </summary>
        /// <param name="WriteStream">NetStreamまたはSystem.IO.Stream</param>
        public void WriteTo(Stream WriteStream)
        {
            // A target that cannot be written is rejected before any download starts.
            if (!WriteStream.CanWrite)
            {
                throw new NotSupportedException();
            }
            Download(WriteStream);
        }

        /// <summary>
        /// ローカルファイルにファイルの内容を書き込みます。
        /// </summary>
        /// <param name="path">書き込み先のローカルファイルのパス</param>
        public void WriteTo(string path)
        {
            System.IO.FileInfo file = new System.IO.FileInfo(path);
            using (System.IO.Stream stream = file.OpenWrite())
            {
                WriteTo(stream);
                // OpenWrite keeps the old length: a longer old file is cut where the new content ends.
                stream.SetLength(stream.Position);
            }
        }

        /// <summary>
        /// ストリームにNetStream.Writeに相当する機能を実装します。
        /// </summary>
        /// <param name="ReadStream">NetStreamまたはSystem.IO.Stream</param>
        public void ReadFrom(Stream ReadStream)
        {
            if (!ReadStream.CanRead)
            {
                throw new NotSupportedException();
            }
            Upload(ReadStream);
        }

        /// <summary>
        /// ローカルファイルの内容をファイルに書き込みます。
        /// </summary>
        /// <param name="path">読み込み元のローカルファイルのパス</param>
        public void ReadFrom(string path)
        {
            System.IO.FileInfo file = new System.IO.FileInfo(path);
            // A missing local file is skipped: nothing is uploaded and no exception is thrown.
            if (file.Exists)
            {
                using (System.IO.Stream stream = file.OpenRead())
                {
                    ReadFrom(stream);
                }
            }
        }
    }

}
