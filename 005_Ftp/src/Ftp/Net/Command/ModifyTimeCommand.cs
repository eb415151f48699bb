/*
 * Sets a remote file's modification time with an MDTM command carrying the new timestamp, and on
 * success records that time in the shared list cache. The target path, timestamp and cache come
 * from the base class. Execute builds the command, sends it, and maps the reply code either to
 * success or to an FtpCommandException stored in Error.
 */
using System;
using Ftp.PathString;

using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// タイムスタンプ更新通信を司るクラス
    /// </summary>
    internal class ModifyTimeCommand : TimestampedCommand
    {
        public ModifyTimeCommand(
            IPathString file,
            DateTime time,
            ListCache cache
        ) : base (file, time, cache)
        { }

        # region 基本機能

        /// <summary>
        /// タイムスタンプ変更手順
        /// </summary>
        protected override bool Execute()
        {
            string command;

            // A path whose parent is the current directory is sent by FullPath, and any other path
            // by Key.
            if(this.targetPath.Parent.Equals(PathConstants.Current))
            {
                command = string.Concat(
                    "MDTM ",
                    this.timestamp.ToString("yyyyMMddHHmmss"),
                    " ",
                    this.targetPath.FullPath
                );
            }
            else
            {
                command = string.Concat(
                    "MDTM ",
                    this.timestamp.ToString("yyyyMMddHHmmss"),
                    " ",
                    this.targetPath.Key
                );
            }

            this.Execute(command);
            // Case label order has no effect in C#; default catches every code not listed,
            // including codes whose labels appear after it.
            switch(this.Reply.Code)
            {
            case ResponseCode.FileUnavailable:
                this.Error = new FtpCommandException(
                    this.Reply,
                    command,
                    string.Concat("時刻の変更に失敗しました。\r\n", this.targetPath.Key)
                );
                return false;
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
            case ResponseCode.FileStatus:
            case ResponseCode.FileActionOkay:
                this.Reply.GetLineText((int)ResponseCode.FileStatus).Trim();
                // The cache is updated only after the server accepts the change, so a failed MDTM
                // leaves the cached entry as it was.
                this.cache.SetEntry(this.targetPath, this.timestamp);
                return true;
            }
        }

        # endregion
    }
}
