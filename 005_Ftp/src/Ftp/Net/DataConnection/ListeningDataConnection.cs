/*
 * Receiving side of a data connection, plus the active-mode listener. ConnectStream accepts the
 * server's connection first when none is active, and wraps it in SslStream when a protocol is set.
 * It copies every byte to the destination under the rate limiter, raising progress per read and
 * Completed with the total, and closes in every case. ListeningDataConnection listens on a local
 * endpoint, advertised through the PORT argument, and accepts one connection within the timeout.
 */
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Security.Authentication;
using MELVALOR.Net;

namespace Ftp.Net.DataConnection
{
    internal abstract partial class DataConnectionBase
    {
        public event ConnectionEventHandler Completed
        {
            // Add and remove lock the instance, so handlers can be changed from another thread
            // while a transfer runs.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { completed += value; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { completed -= value; }
        }

        /// <summary>
        /// データコネクションから受信した全てを dest に書き込み、コネクションを閉じます。
        /// </summary>
        public bool ConnectStream(Stream dest)
        {
            try
            {
                // In active mode isActive stays false until AcceptConnection takes the server's
                // connection. An already active connection skips the accept.
                if (!isActive && !AcceptConnection())
                {
                    return false;
                }
                Stream source = client.GetStream();
                if (settings.SslProtocol != SslProtocols.None)
                {
                    SslStream ssl = new SslStream(source, false, certificateValidation);
                    // The host name is passed as the expected server name. No client certificates
                    // are sent, and revocation is not checked.
                    ssl.AuthenticateAsClient(settings.HostName, null, settings.SslProtocol, false);
                    source = ssl;
                }
                byte[] buffer = new byte[receiveBufferSize];
                long total = 0;
                int count;
                while (true)
                {
                    while (!settings.RateLimiter.CanReceive)
                    {
                    }
                    count = source.Read(buffer, 0, buffer.Length);
                    // A read of zero bytes means the server closed the data connection, which ends
                    // the transfer.
                    if (count == 0)
                    {
                        break;
                    }
                    dest.Write(buffer, 0, count);
                    settings.RateLimiter.RecordReceived(count);
                    total += count;
                    OnProgress(new ProgressArgs(count));
                }
                isFinished = true;
                if (completed != null)
                {
                    completed(this, new ProgressArgs(total));
                }
                return true;
            }
            catch
            {
                // Any failure, including a rejected handshake, returns false, and the finally
                // block still closes the connection.
                return false;
            }
            finally
            {
                Close();
            }
        }

        public virtual void Close()
        {
            if (client != null)
            {
                client.Close();
            }
            isClosed = true;
        }
    }

    /// <summary>
    /// アクティブモードのデータコネクションです。ローカルのポートで待ち受け、サーバーからの接続を受けます。
    /// </summary>
    internal class ListeningDataConnection : DataConnectionBase
    {
        private readonly IPEndPoint localEP;
        private TcpListener listener;

        public ListeningDataConnection(IPEndPoint localEP, DataConnectionOptions options) : base(options)
        {
            this.localEP = localEP;
            isActive = false;
        }

        public override bool TryConnect()
        {
            listener = new TcpListener(localEP);
            try
            {
                // A backlog of 1 allows a single pending connection.
                listener.Start(1);
            }
            catch (SocketException)
            {
                return false;
            }
            // The server connects only after LIST or RETR, so listening counts as connected.
            isConnected = true;
            return true;
        }

        protected override bool AcceptConnection()
        {
            // Poll takes microseconds, so Timeout is read as seconds: e.g. 30 becomes 30,000,000.
            // If no connection is pending within that time, the result is false.
            if (!listener.Server.Poll(settings.Timeout * 1000000, SelectMode.SelectRead))
            {
                return false;
            }
            client = listener.AcceptTcpClient();
            // Listening stops once the connection is taken. Setting isActive tells ConnectStream
            // not to accept again.
            listener.Stop();
            isActive = true;
            return true;
        }

        public override void Close()
        {
            listener.Stop();
            base.Close();
        }

        /// <summary>
        /// PORT コマンドの引数を返します。
        /// </summary>
        public string GetPortArgument()
        {
            // The listener's local port is formatted into the PORT argument by the settings.
            return settings.FormatPortArgument(localEP.Port);
        }
    }
}
