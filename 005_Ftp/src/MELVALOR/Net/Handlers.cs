/*
 * Declares the event delegates, the event arguments and the option enums the FTP client exposes,
 * together with the logon contract. IFtpLogon drives the login dialogue as a loop. Initialize is
 * called once. Logon is then given each reply, starting with the greeting, and returns the next
 * line to send and whether to keep going. Exit does the same for logoff.
 */
using System;
using System.ComponentModel;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace MELVALOR.Net
{
    /// <summary>
    /// Both message delegates share MessageArgs. Its Type, a MessageTypes value, tells sends from
    /// receives in the message log.
    /// </summary>
    public delegate void MessageReceiveHandler(object sender, MessageArgs e);

    public delegate void MessageSendHandler(object sender, MessageArgs e);

    internal delegate void ConnectionEventHandler(object sender, ProgressArgs e);

    public delegate void CertificateValidationHandler(object sender, CertificateValidationArgs e);

    /// <summary>
    /// 検証に失敗したサーバー証明書です。Cancel を false にすると受け入れます。
    /// </summary>
    public class CertificateValidationArgs : CancelEventArgs
    {
        public readonly X509Certificate Certificate;
        public readonly X509Chain Chain;
        public readonly SslPolicyErrors SslPolicyErrors;

        /// <summary>
        /// base(true) starts Cancel as true, so the failed certificate is rejected unless a handler
        /// sets Cancel to false.
        /// </summary>
        public CertificateValidationArgs(X509Certificate Certificate, X509Chain Chain, SslPolicyErrors SslPolicyErrors)
            : base(true)
        {
            this.Certificate = Certificate;
            this.Chain = Chain;
            this.SslPolicyErrors = SslPolicyErrors;
        }
    }

    public enum MessageTypes
    {
        Send,
        Receive
    }

    /// <summary>
    /// 暗号化の方式です。None は暗号化しない FTP です。
    /// </summary>
    public enum AuthenticationProtocols
    {
        None,
        Implicit,
        Explicit_SSL,
        Explicit_TLS
    }

    /// <summary>
    /// データコネクションの方式です。Client はクライアントの設定に従います。
    /// </summary>
    public enum ConnectionModes
    {
        Active,
        Passive,
        Client
    }

    public enum TransferTypes
    {
        ASCII,
        BINARY
    }

    public enum ListType
    {
        LIST,
        NLST,
        NLSTExtend
    }

    /// <summary>
    /// ログオン、ログオフで送信する内容を決めます。
    /// </summary>
    public interface IFtpLogon
    {
        /// <summary>
        /// ログオンの前に呼ばれます。
        /// </summary>
        void Initialize();

        /// <summary>
        /// 直前の応答(初めは挨拶)を受けて、次に送信する行を返します。続けて送信するなら true です。
        /// </summary>
        bool Logon(string reply, out string sendText);

        /// <summary>
        /// 直前の応答(初めは null)を受けて、ログオフで次に送信する行を返します。続けて送信するなら true です。
        /// </summary>
        bool Exit(string lastReply, out string sendText);
    }
}
