/*
 * Session-level FTP commands, each run on the control stream: reading the greeting, AUTH and PBSZ
 * for TLS, the logon exchange, PWD, PROT, SITE, and a command that sends nothing. Each one checks
 * the reply code and leaves any failure in Error. LogonCommand lets an IFtpLogon choose every line
 * from the previous reply.
 */
using System.Security.Authentication;
using Ftp.PathString;
using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// 接続直後のサーバーの挨拶(220)を読みます。何も送信しません。
    /// </summary>
    internal class WelcomeCommand : FtpCommand
    {
        private string welcome;

        public string Welcome
        {
            get { return welcome; }
        }

        protected override bool Execute()
        {
            // Passing null sends nothing and only waits for the greeting, which must be 220.
            if (!Execute(null, ResponseCode.ServiceReady))
            {
                return false;
            }
            welcome = Reply.Text;
            return true;
        }
    }

    /// <summary>
    /// AUTH TLS / AUTH SSL を送信します。
    /// </summary>
    internal class AuthenticateCommand : FtpCommand
    {
        private readonly SslProtocols protocol;

        public AuthenticateCommand(SslProtocols protocol)
        {
            this.protocol = protocol;
        }

        protected override bool Execute()
        {
            // Only Ssl3 selects AUTH SSL. Any other protocol value sends AUTH TLS, and 234 is
            // required either way.
            return Execute(protocol == SslProtocols.Ssl3 ? "AUTH SSL" : "AUTH TLS", ResponseCode.SecurityDataExchangeComplete);
        }
    }

    internal class ProtectionBufferSizeCommand : FtpCommand
    {
        protected override bool Execute()
        {
            // Sends a protection buffer size of 0, and the server must answer 200.
            return Execute("PBSZ 0", ResponseCode.CommandOkay);
        }
    }

    /// <summary>
    /// ログオンのやり取りを<see cref="IFtpLogon"/>に従って行います。230 で成功です。
    /// </summary>
    internal class LogonCommand : FtpCommand
    {
        private readonly IFtpLogon m_LogonObject;
        private readonly string m_Welcome;

        public LogonCommand(IFtpLogon LogonObject, string Welcome)
        {
            m_LogonObject = LogonObject;
            m_Welcome = Welcome;
        }

        protected override bool Execute()
        {
            // The first reply handed to the logon object is the greeting text passed in. Later
            // ones are the full reply sentence.
            string Sentense = m_Welcome;
            string SendText;
            bool Continue;

            do
            {
                Continue = m_LogonObject.Logon(Sentense, out SendText);
                // Reply is cleared before each send so that the code checked below comes from this
                // round.
                Reply.Reset();
                if (!Execute(SendText))
                {
                    Error = new FtpCommandException(Reply, string.Empty, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
                    return false;
                }
                // A 230 ends with success at any step, even while the logon object still has lines
                // to send.
                if (Reply.Code == ResponseCode.LoggedIn)
                {
                    return true;
                }
                // Only the requests for a password or an account let the exchange go on.
                if (Reply.Code != ResponseCode.UserNameOkay && Reply.Code != ResponseCode.NeedAccount)
                {
                    break;
                }
                Sentense = Reply.Sentence;
            } while (Continue);

            // Reached when the server rejects a step, or when the logon object has no more lines
            // while the server still asks for a password or an account.
            Error = new FtpCommandException(Reply, string.Empty, "ログオンに失敗しました。");
            return false;
        }
    }

    /// <summary>
    /// PWD でカレントディレクトリを取得し、セッションに記録します。
    /// </summary>
    internal class PrintWorkingDirectoryCommand : FtpCommand
    {
        protected override bool Execute()
        {
            if (!Execute("PWD", ResponseCode.PathCreated))
            {
                return false;
            }
            // 257 "/a/b" is the current directory; a quote inside the name is doubled.
            string text = Reply.GetLineText((int)ResponseCode.PathCreated);
            // Example: the reply 257 "/a""b" is current gives /a"b once the outer quotes are
            // removed and doubled quotes are halved.
            int start = text.IndexOf('"');
            int end = text.LastIndexOf('"');
            // With fewer than two quotes, end is not greater than start, and the reply is treated
            // as malformed.
            if (end <= start)
            {
                Error = new FtpCommandException(Reply, "PWD");
                return false;
            }
            Session.WorkingDirectory = new DirectoryPath(text.Substring(start + 1, end - start - 1).Replace("\"\"", "\""));
            return true;
        }
    }

    /// <summary>
    /// PROT P / PROT C を、状態が変わるときだけ送信します。
    /// </summary>
    internal class SetDataProtectionCommand : FtpCommand
    {
        private readonly TransferSettings.EncryptionHolder holder;
        private readonly bool encrypt;

        public SetDataProtectionCommand(TransferSettings.EncryptionHolder holder, bool encrypt)
        {
            this.holder = holder;
            this.encrypt = encrypt;
        }

        protected override bool Execute()
        {
            TransferSettings.EncryptionStage stage = encrypt ? TransferSettings.EncryptionStage.Active : TransferSettings.EncryptionStage.None;
            // Nothing is sent when the holder is already at the wanted stage.
            if (holder.Stage == stage)
            {
                return true;
            }
            // Requested stays set if the server refuses, so the next transfer asks again.
            holder.Stage = TransferSettings.EncryptionStage.Requested;
            if (!Execute(encrypt ? "PROT P" : "PROT C", ResponseCode.CommandOkay))
            {
                return false;
            }
            // The holder moves to Active or None only after a 200 reply.
            holder.Stage = stage;
            return true;
        }
    }

    /// <summary>
    /// 何も送信しないコマンドです。
    /// </summary>
    internal class InitialResponseCommand : FtpCommand
    {
        protected override bool Execute()
        {
            // Succeeds without sending or reading anything.
            return true;
        }
    }

    internal class SiteCommand : FtpCommand
    {
        private readonly string argument;

        public SiteCommand(string argument)
        {
            this.argument = argument;
        }

        protected override bool Execute()
        {
            // The argument is appended after SITE as it is, and success requires 200.
            return Execute("SITE " + argument, ResponseCode.CommandOkay);
        }
    }
}
