using System;

namespace Ftp.Net.Command
{
	/// <summary>
	/// キャッシュの有効期限を持つコマンドです。
	/// </summary>
	internal class TimedCommand : TimedCommandBase
	{
		/// <summary>
		/// TimedCommandを作成します。
		/// </summary>
        /// <param name="File"></param>
        /// <param name="QuitCacheTime"></param>
        /// <param name="cache"></param>
        public TimedCommand(Ftp.PathString.IPathString File, TimeSpan QuitCacheTime, ListCache cache) :
            base(File, QuitCacheTime, cache)
        {
		}   
	}
}
