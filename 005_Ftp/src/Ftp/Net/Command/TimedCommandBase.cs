using System;

namespace Ftp.Net.Command
{
	internal abstract class TimedCommandBase : FtpCommand
	{
		protected DateTime lastUpdated;
		protected Ftp.PathString.IPathString path;
		protected readonly ListCache session;
		private readonly TimeSpan m_diferences;

		/// <summary>
		/// この転送のCacheがﾛｰｶﾙ側では切れるTimeを取得します。
		/// </summary>
		public DateTime ExpiresAt
		{
			// The entry expires Diferences after the last update, so lastUpdated must be set
			// before this is read.
			get { return lastUpdated + m_diferences; }
		}

		/// <summary>
		/// TimedCommandBaseオブジェクトを作成します。
		/// </summary>
		/// <param name="File"></param>
		/// <param name="Diferences"></param>
		/// <param name="cache"></param>
		public TimedCommandBase(Ftp.PathString.IPathString File, TimeSpan Diferences, ListCache cache)
		{
			path = File;
			session = cache;
			m_diferences = Diferences;
		}
	}
}
