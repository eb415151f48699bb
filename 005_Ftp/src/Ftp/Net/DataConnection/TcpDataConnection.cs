/*
 * A data connection that dials out with TcpClient to the remote endpoint given in the options. It
 * connects when TryConnect is called rather than waiting for the server.
 */
using System.Net;
using System.Net.Sockets;

namespace Ftp.Net.DataConnection
{
    /// <summary>
    /// データコネクションクラス
    /// </summary>
    internal class TcpDataConnection : DataConnectionBase
    {
        private IPEndPoint remoteEP;

        public TcpDataConnection(DataConnectionOptions options) : base(options)
        {
            remoteEP = options.RemoteEndPoint;
            isActive = false;
            // Marked connected before TryConnect runs; TryConnect reports the real outcome of the connect.
            isConnected = true;
        }

        public override bool TryConnect()
        {
            // Each call replaces client with a new TcpClient; any exception from Connect becomes
            // false.
            client = new TcpClient();

            try
            {
                client.Connect(remoteEP);
            }
            catch
            { return false; }

            return true;
        }

        protected override bool AcceptConnection()
        {
            // Does no socket work; it only marks the connection active.
            isActive = true;
            return true;
        }
    }
}
