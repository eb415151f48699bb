/*
 * Keeps every sent and received message in order and lets a reader walk through them with a
 * cursor. Dequeue returns the next message without removing it, MoveFirst rewinds the cursor and
 * Clear empties the list. Enqueue sets a new-message flag; ClearNewFlag lowers it and raises
 * MessageNew, which FtpConnection calls after each command.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;

namespace MELVALOR.Net
{
	/// <summary>
	/// クライアントがサーバーから得たメッセージを保存します。
	/// </summary>
	public class MessageLog
	{
		private EventHandler m_MessageNew;
		private object m_lockobj;
		/// <summary>
		/// Index of the next message Dequeue returns. Only Dequeue moves it forward, and Eof is
		/// true once it reaches Count.
		/// </summary>
		private int m_FrontPosition;
		private ArrayList m_Messages;
		private bool hasNewMessage;

		/// <summary>
		/// コマンド処理が終了し、クライアントがメッセージを受け取ったことを通知します。
		/// </summary>
		public event EventHandler MessageNew
		{
			[MethodImpl(MethodImplOptions.Synchronized)] add { m_MessageNew += value; }
			[MethodImpl(MethodImplOptions.Synchronized)] remove { m_MessageNew -= value; }
		}

		/// <summary>
		/// MessageNew イベントを発生させます。
		/// </summary>
		/// <param name="e"></param>
		protected virtual void OnMessageNew(EventArgs e)
		{
			if(m_MessageNew != null)
				m_MessageNew(this, e);
		}

		/// <summary>
		/// 新しいメッセージが追加されたかを取得します。
		/// </summary>
		internal bool HasNewMessage
		{
            get { return hasNewMessage; }
		}

		internal MessageLog()
		{
			this.m_Messages = new ArrayList();
			this.hasNewMessage = false;
			m_FrontPosition = 0;
			m_lockobj = new Object();
		}

		/// <summary>
		/// ログの最後のメッセージを取り出したあと次のフレームを取得しようとするとtrue。
		/// </summary>
		/// <returns></returns>
		public bool Eof()
		{
			lock(this.m_lockobj)
			{
				return this.m_Messages.Count <= m_FrontPosition;
			}
		}

		/// <summary>
		/// DequeueしてきたForcus位置を最初に戻します。
		/// </summary>
		public void MoveFirst()
		{
			lock(this.m_lockobj)
			{
				this.m_FrontPosition = 0;
			}
		}

		internal void Enqueue(MessageArgs e)
		{
			lock(this.m_lockobj)
			{
				this.m_Messages.Add(e);
				// The flag stays up until ClearNewFlag, however many messages arrive in between.
				this.hasNewMessage = true;
			}
		}

		/// <summary>
		/// 次のメッセージを取り出します。ない場合は null を返します。
		/// </summary>
		/// <returns></returns>
		public MessageArgs Dequeue()
		{
			lock(this.m_lockobj)
			{
				// Returns null at the end instead of throwing. Entries are kept, so MoveFirst can
				// replay them.
				if(this.m_Messages.Count <= m_FrontPosition)
					return null;

				MessageArgs Returns = (MessageArgs) this.m_Messages[m_FrontPosition];
				m_FrontPosition++;
				return Returns;
			}
		}

		/// <summary>
		/// MessageLog.Dequeueと反し、次Enqueueされるオブジェクトが、
		/// 初めのメッセージであることにします。
		/// </summary>
		public void Clear()
		{
			lock(this.m_lockobj)
			{
				// Also resets the cursor, so the next Dequeue returns the first message added
				// after this call.
				m_Messages.Clear();
				m_FrontPosition = 0;
			}
		}


		/// <summary>
		/// 新着フラグを下ろし、MessageNew イベントを発生させます。
		/// </summary>
		internal void ClearNewFlag()
		{
			// Runs outside m_lockobj; MessageNew handlers run on the calling thread, which is the
			// connection thread when FtpConnection calls this.
			this.hasNewMessage = false;
			this.OnMessageNew(System.EventArgs.Empty);
		}
	}
}
