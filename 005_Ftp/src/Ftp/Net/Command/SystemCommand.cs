/*
 * Asks the server for its system type with SYST and keeps the trimmed text of the reply line
 * carrying the system-name code, readable through SystemType once Execute returns true.
 */
using MELVALOR.Net;

namespace Ftp.Net.Command
{
    internal class SystemCommand : FtpCommand
    {
        private string systemName;

        /// <summary>
        /// Null until Execute has succeeded.
        /// </summary>
        public string SystemType
        {
            get
            {
                return this.systemName;
            }
        }

        public SystemCommand() : base()
        {}

        protected override bool Execute()
        {
            string command = "SYST";
            this.Execute(command);
            switch(this.Reply.Code)
            {
            case ResponseCode.SystemName:
                // Only the line tagged with the system-name code is taken, with surrounding
                // whitespace trimmed.
                this.systemName = this.Reply.GetLineText((int)ResponseCode.SystemName).Trim();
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
    }
}
