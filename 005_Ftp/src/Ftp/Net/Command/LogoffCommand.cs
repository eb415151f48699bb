/*
 * Runs the logoff exchange. Each round, an IFtpLogon object supplies the line to send, and the
 * server's reply is fed back to it until it says to stop. EndsConnectionThread makes the
 * connection thread end after this command.
 */
using MELVALOR.Net;

namespace Ftp.Net.Command
{
	/// <summary>
	/// CommandExit
	/// </summary>
	internal class LogoffCommand : FtpCommand
	{
        /// <summary>
        /// このプロパティがtrueの場合、コネクションスレッドは
        /// このコマンドの送信後に終了します。
        /// </summary>
        public override bool EndsConnectionThread
        {
            get { return true; }
        }

		private IFtpLogon m_LogonObject;
		/// <summary>
		/// LogoffCommandを初期化。
		/// </summary>
		public LogoffCommand(IFtpLogon LogonObject)
		{
			m_LogonObject = LogonObject;
		}

		/// <summary>
		/// 終了のやり取りをサーバーに送信します。
		/// </summary>
		protected override bool Execute()
		{
			string Sentense = null;
            string ByeText;
			bool Continue;

			do
			{
                // Sentense is null on the first pass and afterwards holds the last reply sentence.
                // Exit returns whether another line follows.
                Continue = m_LogonObject.Exit(Sentense, out ByeText);

				if(base.Execute(ByeText))
				{
					Sentense = this.Reply.Sentence;
				}
				else
				{
					this.Error = new FtpCommandException(this.Reply, string.Empty, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
					return false;
				}

				// A reply with no sentence ends the exchange as failed, even if more lines were
				// due.
				if(Sentense == null)
					return false;
			} while(Continue == true);

			return true;
		}
	}
}
