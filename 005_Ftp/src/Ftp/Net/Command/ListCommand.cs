/*
 * Retrieves a LIST directory listing over a separate data connection into an in-memory stream that
 * callers read through Data. Execute chooses the path form for the command and sends it on the
 * control connection. On a preliminary reply it pulls the transfer into the stream through the
 * data command's connection, then reads the final reply. Success needs the closing-data-connection
 * code; a timeout or any other code fills Error and returns false.
 */
using System.IO;
using Ftp.PathString;
using Ftp.Net.DataConnection;

using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// リスト取得用情報を保持するクラス
    /// </summary>
    internal class ListCommand : FtpCommand
    {
        private DataCommand _data;
        private MemoryStream _stream;
        private IPathString _file;

        public ListCommand(
            DataCommand data,
            IPathString file
        )
        {
            this._data  = data;
            this._stream  = new MemoryStream();
            this._file    = file;
        }

        /// <summary>
        /// Holds the full listing only after Execute has returned true; the same stream, created in
        /// the constructor, is what ConnectStream fills.
        /// </summary>
        public MemoryStream Data { get { return this._stream; } }

        protected override bool Execute()
        {
            // The checks run in order, and a later match overwrites command. A Unix path whose
            // parent is the current directory is sent by FullPath, and the current directory
            // itself sends bare LIST; otherwise Key is used.
            string command = string.Concat("LIST ", this._file.Key);
            if(this._file is UnixPath && this._file.Parent.Equals(PathConstants.Current))
            {
                command = string.Concat("LIST ", this._file.FullPath);
            }
            if(this._file is DirectoryPath && this._file.Equals(PathConstants.Current))
            {
                command = "LIST";
            }
            this.Execute(command);

            string buf;
            switch(this.Reply.Code)
            {
            case ResponseCode.OpenDataConnection:
            case ResponseCode.FileActionStarting:
                // Reply is cleared of the preliminary reply before the transfer. Execute is then
                // called with null to collect the reply that follows the data.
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
                    // A failed data transfer is reported as NoResponse, without the command text
                    // that the control-reply errors carry.
                    buf = "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。\r\n";
                    this.Error = new FtpCommandException(
                        ResponseCode.NoResponse,
                        buf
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
