/*
 * Owns one control connection to an FTP server and runs every command on a background thread. Send
 * puts a command on the CommandQueue, wakes the thread through m_lockobj, then waits on
 * m_lockSendCommandFinish until the command is ready or the thread has ended. ThreadBody dequeues
 * each command, attaches the message handlers, executes it against the current stream and wakes
 * the waiters. Sent and received messages go to the shared MessageLog and Logger before
 * MessageSent and MessageReceived fire. Connect must run first, because it creates the socket,
 * stream and thread that Send relies on.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using Ftp.Net.Command;

namespace MELVALOR.Net
{
	internal class FtpConnection
	{
		private MessageReceiveHandler m_MessageReceive;
		internal event MessageReceiveHandler MessageReceived
		{
			// Synchronized accessors lock this instance while combining delegates.
			[MethodImpl(MethodImplOptions.Synchronized)] add { m_MessageReceive += value; }
			[MethodImpl(MethodImplOptions.Synchronized)] remove { m_MessageReceive -= value; }
		}
		private void OnMessageReceive(MessageArgs e)
		{
			if(m_MessageReceive != null)
				m_MessageReceive(this, e);
		}
		/// <summary>
		/// Attached to the running command: records the message in MessageLog and Logger, then
		/// forwards it to this connection's subscribers.
		/// </summary>
		private void OnMessageReceive(object sender, MessageArgs e)
		{
			m_MessageLog.Enqueue(e);
			m_Logger.LogReceive(e.Message);
			OnMessageReceive(e);
		}

		private MessageSendHandler m_MessageSend;
		internal event MessageSendHandler MessageSent
		{
			[MethodImpl(MethodImplOptions.Synchronized)] add { m_MessageSend += value; }
			[MethodImpl(MethodImplOptions.Synchronized)] remove { m_MessageSend -= value; }
		}
		private void OnMessageSend(MessageArgs e)
		{
			if(m_MessageSend != null)
				m_MessageSend(this, e);
		}
		/// <summary>
		/// Does the same as the receive handler for messages the command sends.
		/// </summary>
		private void OnMessageSend(object sender, MessageArgs e)
		{
			m_MessageLog.Enqueue(e);
			m_Logger.LogSend(e.Message);
			OnMessageSend(e);
		}

		private System.EventHandler m_Idle;
		public event System.EventHandler Idle
		{
			[MethodImpl(MethodImplOptions.Synchronized)] add { m_Idle += value; }
			[MethodImpl(MethodImplOptions.Synchronized)] remove { m_Idle -= value; }
		}
		/// <summary>
		/// Raised from ThreadBody on the connection thread when no command arrives within
		/// PollTimeout.
		/// </summary>
		private void OnIdle(System.EventArgs e)
		{
			if(m_Idle != null)
				m_Idle(this, e);
		}

		private readonly string m_Host;
		private readonly int m_Port;
		private Stream m_ServerStream;
		private TcpConnection m_Socket;
		/// <summary>
		/// Seconds; multiplied by 1000 for the socket, which takes milliseconds.
		/// </summary>
		private int m_Timeout;
		/// <summary>
		/// Seconds between Idle events while the queue is empty.
		/// </summary>
		private int m_RefreshTime;
		private readonly CommandQueue m_CommandQueue;
		private Thread m_Thread;
		private readonly MessageLog m_MessageLog;
		private Encoding m_Encoding;
		/// <summary>
		/// m_lockobj guards the hand-off of commands to the thread; m_lockSendCommandFinish is
		/// where Send waits for them to finish.
		/// </summary>
		private readonly object m_lockobj;
		readonly object m_lockSendCommandFinish;
		private readonly Logger m_Logger;
		private readonly SessionState m_Session;
		/// <summary>
		/// The command ThreadBody is running, or null between commands. Cancel reads it from other
		/// threads.
		/// </summary>
		private FtpCommand m_SendCommand;
		private RemoteCertificateValidationCallback m_CertificateValidation;

		/// <summary>
		/// コネクションのタイムアウト時間を秒で指定します。
		/// </summary>
		public int Timeout
		{
			get { return m_Timeout; }
			set
			{
				m_Timeout = value;

				// Before Connect there is no socket; Connect applies the stored value when it
				// creates one.
				if(m_Socket != null)
				{
					this.m_Socket.ReceiveTimeout = m_Timeout * 1000;
					this.m_Socket.SendTimeout = m_Timeout * 1000;
				}
			}
		}
		
		/// <summary>
		/// コマンドの待機中に Idle を通知する間隔（秒）を取得、設定します。
		/// </summary>
		public int PollTimeout
		{
			get { return m_RefreshTime; }
			set { m_RefreshTime = value; }
		}

		/// <summary>
		/// ローカル側のコネクションのエンドポイントを取得します。
		/// </summary>
		public IPEndPoint LocalEndPoint
		{
			// Needs a live socket: after Disconnect, m_Socket is null and this throws.
			get { return (IPEndPoint) m_Socket.Client.LocalEndPoint; }
		}

		/// <summary>
		/// 相手先側のコネクションのエンドポイントを取得します。
		/// </summary>
		public IPEndPoint RemoteEndPoint
		{
			get { return (IPEndPoint) m_Socket.Client.RemoteEndPoint; }
		}

		/// <summary>
		/// 接続先のホスト名を取得します。
		/// </summary>
		public string Host
		{
			get { return m_Host; }
		}

		/// <summary>
		/// SSL の接続で証明書を検証したコールバックを取得します。データコネクションも同じ検証を使います。
		/// </summary>
		public RemoteCertificateValidationCallback CertificateValidation
		{
			get { return m_CertificateValidation; }
		}

		/// <summary>
		/// メッセージを解析するところの文字コードを取得、設定します。
		/// </summary>
		public Encoding Encoding
		{
			get { return m_Encoding; }
			set { m_Encoding = value; }
		}

		/// <summary>
		/// セキュアを利用して通信しているかを表します。
		/// </summary>
		public bool IsSecure {
			get {
				if(m_ServerStream != null && m_ServerStream is SslStream) {
					return true;
				} else {
					return false;
				}
			}
		}

		/// <summary>
		/// Returns None until Connect or StartSsl has wrapped the stream in an SslStream.
		/// </summary>
		public SslProtocols SslProtocol {
			get {
				if(m_ServerStream != null && m_ServerStream is SslStream) {
					return ((SslStream) m_ServerStream).SslProtocol;
				} else {
					return SslProtocols.None;
				}
			}
		}

		/// <summary>
		/// 基本設定を行います。もう一度Connectが必要。
		/// </summary>
		/// <param name="Host"></param>
		/// <param name="Port"></param>
		/// <param name="AccessLog"></param>
		/// <param name="logger"></param>
		/// <param name="session"></param>
		public FtpConnection(string Host, int Port, MessageLog AccessLog,
            Logger logger, SessionState session)
		{
			m_Host = Host;
			m_Port = Port;
            m_CommandQueue = new CommandQueue();
			m_MessageLog = AccessLog;
			m_lockobj = new Object();
			m_lockSendCommandFinish = new Object();
            m_Logger = logger;
            m_Session = session;
		}

		/// <summary>
        /// サーバーに接続します。
        /// </summary>
        /// <exception cref="ServerConnectException">サーバーに接続できませんでした。</exception>
		public string Connect()
		{
            return Connect(false, null);
		}

        /// <summary>
        /// SSLプロトコルでサーバーに接続します。
        /// </summary>
        /// <param name="RemoteCertificateValidationCallback">sslでの通信で、認証などの微調整が必要ならば指定してください。</param>
        /// <exception cref="ServerConnectException">サーバーに接続できませんでした。</exception>
        /// <returns></returns>
        public string Connect(RemoteCertificateValidationCallback RemoteCertificateValidationCallback)
        {
            return Connect(true, RemoteCertificateValidationCallback);
        }


        private string Connect(bool useSSL,RemoteCertificateValidationCallback RemoteCertificateValidationCallback) {

            // Each Connect creates a new socket and a new worker thread.
            m_Socket = new TcpConnection();

            /* ConnectException */
            try
            {
                m_Socket.Connect(m_Host, m_Port);
            }
            catch (System.Net.Sockets.SocketException)
            {
                // Only SocketException becomes ServerConnectException; failures in the TLS
                // handshake below propagate unchanged.
                throw new ServerConnectException();
            }

            //暗号化するか否か
            if (useSSL)
            {
                SslStream sslStream = new SslStream(m_Socket.GetStream(), false, RemoteCertificateValidationCallback);
                // Implicit TLS: the handshake finishes before any FTP reply is read, with m_Host
                // as the target name.
                sslStream.AuthenticateAsClient(m_Host);
                m_CertificateValidation = RemoteCertificateValidationCallback;
                m_ServerStream = sslStream;
            }
            else
            {
                m_ServerStream = m_Socket.GetStream();
            }

            // With the default m_Timeout of 0, the socket sets no timeout and reads wait
            // indefinitely.
            this.m_Socket.ReceiveTimeout = m_Timeout * 1000;
            this.m_Socket.SendTimeout = m_Timeout * 1000;
            // The thread must be running before the greeting is read, because Send only hands work
            // to this thread.
            m_Thread = new Thread(new ThreadStart(this.ThreadBody));
            // A background thread does not keep the process alive after the other threads end.
            m_Thread.IsBackground = true;
            m_Thread.Name = "MELVALOR コネクションスレッド";
            m_Thread.Start();

            // The server's greeting is read as an ordinary command, so it goes through the same
            // queue and logging as every other exchange.
            WelcomeCommand reading = new WelcomeCommand();
            // Send waits until the worker thread has run the command, so IsFailed is final here.
            Send(reading);
            if (reading.IsFailed)
            {
                throw new ServerConnectException();
            }
            return reading.Welcome;
        }

		/// <summary>
		/// サーバーから切断します。
		/// </summary>
		public void Disconnect()
		{
			// Closes only the socket; the worker thread stays parked on the queue.
			if(m_Socket != null && m_Socket.Connected)
			{
				m_Socket.Close();
				m_Socket = null;
			}
        }


        public void StartSsl(System.Security.Authentication.SslProtocols protocol, RemoteCertificateValidationCallback RemoteCertificateValidationCallback)
        {
            SslStream sslStream = new SslStream(m_Socket.GetStream(), false, RemoteCertificateValidationCallback);
            // Upgrades the existing control connection in place with the given protocol and no
            // client certificates; false turns off the certificate revocation check.
            sslStream.AuthenticateAsClient(m_Host, new X509CertificateCollection(), protocol, false);
            m_CertificateValidation = RemoteCertificateValidationCallback;
            // Commands run after this use the TLS stream, because ThreadBody passes m_ServerStream
            // to each Execute.
            m_ServerStream = sslStream;
        }
   
		public void Send(FtpCommand command)
		{
			lock(m_lockobj)
			{
				// Enqueueing and pulsing under m_lockobj means the thread, which checks the count
				// and waits on that same monitor, cannot miss the wake-up.
				m_CommandQueue.Enqueue(command);
				Monitor.PulseAll(m_lockobj);
			}
			// The 100 ms bound makes the loop check IsReady and IsAlive again, so a pulse sent
			// before this Wait began delays Send by at most that long.
			lock(m_lockSendCommandFinish)
			{
				// Waits for the worker thread to finish the command; a worker that has ended never will.
				while(!command.IsReady && m_Thread.IsAlive)
					Monitor.Wait(m_lockSendCommandFinish, 100);
			}
		}

		/// <summary>
		/// 実行中のコマンドを中止します。
		/// </summary>
		public void Cancel()
		{
			// Copied to a local first, because the thread may set the field to null between the
			// check and Close.
			FtpCommand command = m_SendCommand;
			if(command != null)
				command.Close();
		}

		private void ThreadBody()
		{
			while(true)
			{
				lock(m_lockobj)
				{
					while(m_CommandQueue.PendingCount == 0)
					{
						// The wait length is PollTimeout in seconds. Each idle interval raises
						// Idle, and the loop keeps waiting.
						if(!Monitor.Wait(m_lockobj, new TimeSpan(0, 0, 0, this.m_RefreshTime)))
						{
							OnIdle(System.EventArgs.Empty);
						}
					}
				}

                // Dequeued outside m_lockobj; only this thread removes entries, so the non-zero
                // count seen above still holds.
                m_SendCommand = m_CommandQueue.Dequeue();
				// Handlers are attached only while the command runs. Removing them with new
				// delegate instances works because delegate equality compares the target and the
				// method.
				m_SendCommand.SendMessage += new MessageSendHandler(this.OnMessageSend);
				m_SendCommand.MessageReceive += new MessageReceiveHandler(this.OnMessageReceive);
                m_SendCommand.Execute(m_ServerStream, m_Encoding, m_Session, this.m_Timeout);
				m_SendCommand.SendMessage -= new MessageSendHandler(this.OnMessageSend);
				m_SendCommand.MessageReceive -= new MessageReceiveHandler(this.OnMessageReceive);
				// MessageNew fires once per command that produced at least one message.
				if(m_MessageLog.HasNewMessage)
					m_MessageLog.ClearNewFlag();

				lock(m_lockSendCommandFinish) {
					// Wakes every Send waiting for completion. Each waiter checks its own
					// command's IsReady.
					Monitor.PulseAll(m_lockSendCommandFinish);
				}

				if(m_SendCommand.EndsConnectionThread)
				{
					// The logoff ends the worker thread, and anything queued after it is not
					// sent by this thread.
					break;
				}

				// Cleared so that Cancel does nothing until the next command is dequeued.
				m_SendCommand = null;
			}
		}

		private class TcpConnection : TcpClient
		{
			public TcpConnection()
			{
			}
		}
	}
}
