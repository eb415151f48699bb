/*
 * Fetches an NLST name listing, with a caller-supplied mode string placed before the path, over a
 * data connection into an in-memory stream exposed as Data. Execute chooses how the path appears
 * and sends the command. After a preliminary reply it has the data command's connection copy the
 * transfer into the stream, then reads the final reply. Only the closing-data-connection code
 * counts as success; timeouts and other codes are stored in Error and false is returned.
 */
using Ftp.PathString;
using Ftp.Net.DataConnection;

using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// ファイル名リスト取得用情報を保持するクラス
    /// </summary>
    internal class NlstCommand : FtpCommand
    {
        private DataCommand _data;
        private System.IO.MemoryStream _stream;
        private IPathString _file;
        /// <summary>
        /// Inserted verbatim between NLST and the path, and sent alone after NLST when the target
        /// is the current directory.
        /// </summary>
        private string mode;

        public NlstCommand(
            DataCommand data,
            string mode,
            IPathString file
        )
        {
            this._data = data;
            this._stream = new System.IO.MemoryStream();
            this._file   = file;
            this.mode = mode;
        }

        public System.IO.MemoryStream Data { get { return this._stream; } }

        /// <summary>
        /// 送信手順
        /// </summary>
        protected override bool Execute()
        {
            // Later checks overwrite earlier ones. Key is used by default, FullPath for a Unix
            // path directly under the current directory, and NLST plus mode only for the current
            // directory itself; for example, mode -a gives NLST -a.
            string command = string.Concat("NLST ", this.mode, " ", this._file.Key);
            if(this._file is UnixPath && this._file.Parent.Equals(PathConstants.Current))
            {
                command = string.Concat("NLST ", this.mode, " ", this._file.FullPath);
            }
            if(this._file is DirectoryPath && this._file.Equals(PathConstants.Current))
            {
                command = string.Concat("NLST ", this.mode);
            }
            this.Execute(command);

            switch(this.Reply.Code)
            {
            case ResponseCode.OpenDataConnection:
            case ResponseCode.FileActionStarting:
                // The preliminary reply is cleared before the transfer. Execute(null) then
                // collects the reply that follows the data, and that reply alone decides success.
                this.Reply.Reset();
                if(this._data.Connection.ConnectStream(this._stream))
                {
                    this.Execute(null);

                    switch(this.Reply.Code)
                    {
                    case ResponseCode.ClosingDataConnection:
                        return true;
                    case ResponseCode.NoResponse:
                        this.Error = new FtpCommandException(
                            this.Reply,
                            command,
                            "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。"
                        );
                        return false;
                    default:
                        this.Error = new FtpCommandException(
                            this.Reply,
                            command
                        );
                        return false;
                    }
                }
                else
                {
                    // Unlike the control-reply failures, this error carries only the NoResponse
                    // code and the message, not the command text.
                    this.Error = new FtpCommandException(
                        ResponseCode.NoResponse,
                        "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。"
                    );
                    return false;
                }
            case ResponseCode.NoResponse:
                this.Error = new FtpCommandException(
                    this.Reply,
                    command,
                    "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。"
                );
                return false;
            default:
                this.Error = new FtpCommandException(
                    this.Reply,
                    command
                );
                return false;
            }
        }
    }
}
