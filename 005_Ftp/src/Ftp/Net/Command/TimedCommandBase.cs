using System;

namespace Ftp.Net.Command
{
	internal abstract class TimedCommandBase : FtpCommand
	{
		protected DateTime lastUpdated;
		protected Ftp.PathString.IPathString path;
		protected readonly ListCache cache;
		private readonly TimeSpan m_TimeDifference;

		/// <summary>
		/// サーバーの更新時刻を時刻の差で補正して取得します。
		/// </summary>
		public DateTime ModifiedTime
		{
			// The server's modify time plus TimeDifference, so lastUpdated must be set before this
			// is read.
			get { return lastUpdated + m_TimeDifference; }
		}

		/// <summary>
		/// TimedCommandBaseオブジェクトを作成します。
		/// </summary>
		/// <param name="File"></param>
		/// <param name="TimeDifference"></param>
		/// <param name="cache"></param>
		public TimedCommandBase(Ftp.PathString.IPathString File, TimeSpan TimeDifference, ListCache cache)
		{
			path = File;
			this.cache = cache;
			m_TimeDifference = TimeDifference;
		}
	}
}
