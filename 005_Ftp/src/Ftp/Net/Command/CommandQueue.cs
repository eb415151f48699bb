/*
 * Holds FtpCommand objects in first-in, first-out order between the threads that add commands and
 * the connection thread that takes them. Each operation locks the list's SyncRoot, so reading the
 * count and then dequeuing are two separate locked steps.
 */
using System;
using System.Collections;

namespace Ftp.Net.Command
{
	/// <summary>
	/// FTPコネクションが送信するコマンドのキュー
	/// </summary>
	internal class CommandQueue
	{
		private readonly ArrayList m_Commands;

		/// <summary>
		/// キューにたまっている数を取得します。
		/// </summary>
		public int PendingCount
		{
			get
			{
				// Reading the count under the lock gives the connection thread a stable value to
				// check before it waits or dequeues.
				int Returns = 0;
				lock(m_Commands.SyncRoot)
				{
					Returns = m_Commands.Count;
				}

				return Returns;
			}
		}

		/// <summary>
		/// CommandQueueを作成します。
		/// </summary>
		public CommandQueue()
		{
            m_Commands = System.Collections.ArrayList.Synchronized(new System.Collections.ArrayList());
		}

		/// <summary>
		/// キューにcommandを追加します
		/// </summary>
		/// <param name="command"></param>
		public void Enqueue(FtpCommand command)
		{
			lock(m_Commands.SyncRoot)
			{
				m_Commands.Add(command);
			}
        }

        /// <summary>
        /// 先頭を取り出す
        /// </summary>
        /// <exception cref="InvalidOperationException">キューが空の状態でDequeueを呼び出しました。</exception>
        /// <returns></returns>
        public FtpCommand Dequeue() {
            FtpCommand returns;
            lock (m_Commands.SyncRoot) {
                if (m_Commands.Count == 0) {
                    // An empty queue throws instead of returning null, so callers check
                    // PendingCount first.
                    throw new InvalidOperationException();
                }
                // Add appends at the end, so index 0 is the oldest command.
                returns = (FtpCommand)m_Commands[0];
                m_Commands.RemoveAt(0);
            }
            return returns;
        }
    }
}
