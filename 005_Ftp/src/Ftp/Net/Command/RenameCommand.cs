/*
 * Renames a remote file or folder with the two-step RNFR then RNTO exchange on the control
 * connection. Execute sends RNFR and continues only when the reply is FileActionPending. It then
 * resets Reply, sends RNTO, and returns true only for FileActionOkay. Every failure sets Error and
 * returns false, and a NoResponse code gets a timeout message.
 */
using System;

using Ftp.PathString;

using Ftp.Net.DataConnection;

using MELVALOR.Net;

namespace Ftp.Net.Command
{
    internal  class RenameCommand : FtpCommand
    {
        private readonly IPathString source;
        private readonly IPathString destination;

        public RenameCommand(IPathString source, IPathString destination)
        {
            this.source = source;
            this.destination = destination;
        }

        protected override bool Execute()
        {
            string sourceName;
            string destinationName;
            // The full-path form is used when the source's parent equals the session's working
            // directory; for example, source /a/b.txt with working directory /a. Any other parent
            // uses the Key form.
            if (source.Parent.Equals(Session.WorkingDirectory))
            {
                sourceName = source.FullPath;
                destinationName = destination.FullPath;
            }
            else
            {
                sourceName = source.Key;
                destinationName = destination.Key;
            }

            string command = "RNFR " + sourceName;

            Execute(command);
            ResponseCode code = Reply.Code;

            // RNTO is never sent unless the server first accepts RNFR.
            if (code != ResponseCode.FileActionPending)
            {
                if (code == ResponseCode.NoResponse)
                {
                    Error = new FtpCommandException(Reply, command, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
                    return false;
                }
                Error = new FtpCommandException(Reply ,command);
                return false;
            }

            // Reply is cleared so that the RNTO result is not mixed with the RNFR reply.
            Reply.Reset();

            command = "RNTO " + destinationName;
            
            Execute(command);

            switch (Reply.Code)
            {
                case( ResponseCode.FileActionOkay):
                    return true;
                case( ResponseCode.NoResponse):
                    Error = new FtpCommandException(Reply, command, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
                    return false;
                default:
                    Error = new FtpCommandException(Reply, command);
                    return false;
            }
        }

    }
}
