/*
 * Gets a file's modification time. It uses a time already cached in ListCache for the path if
 * there is one; otherwise it sends MDTM and stores the parsed answer back in the cache. The result
 * goes into lastUpdated, which the base class's ModifiedTime reads.
 */
using System;

namespace Ftp.Net.Command
{
	/// <summary>
	/// ファイルの更新時刻を MDTM で取得するコマンドです。
	/// </summary>
	internal class TimedCommand : TimedCommandBase
	{
		/// <summary>
		/// TimedCommandを作成します。
		/// </summary>
        /// <param name="File"></param>
        /// <param name="TimeDifference"></param>
        /// <param name="cache"></param>
        public TimedCommand(Ftp.PathString.IPathString File, TimeSpan TimeDifference, ListCache cache) :
            base(File, TimeDifference, cache)
        {
		}   

		/// <summary>
		/// 記録済みの時刻があればそれを使い、無ければ MDTM で問い合わせます。
		/// </summary>
		protected override bool Execute()
		{
			// A cache hit returns at once, with no exchange with the server.
			ListCache.CacheEntry entry = cache.FindEntry(path);
			if(entry != null)
			{
				lastUpdated = entry.Date;
				return true;
			}

			string command = "MDTM " + path.Key;
			Execute(command);
			switch(Reply.Code)
			{
				case ResponseCode.FileStatus:
					// After trimming, the reply line must be exactly fourteen digits in
					// yyyyMMddHHmmss form, or ParseExact throws. The time is stored in the cache
					// unadjusted; TimeDifference is added only when ModifiedTime is read.
					lastUpdated = DateTime.ParseExact(Reply.GetLineText((int)ResponseCode.FileStatus).Trim(), "yyyyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture);
					cache.SetEntry(path, lastUpdated);
					return true;
				case ResponseCode.NoResponse:
					Error = new MELVALOR.Net.FtpCommandException(Reply, command, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
					return false;
				default:
					Error = new MELVALOR.Net.FtpCommandException(Reply, command);
					return false;
			}
		}
	}
}
