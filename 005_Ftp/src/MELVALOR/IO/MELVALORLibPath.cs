using System;
using System.IO;
using System.Text.RegularExpressions;
using IO = System.IO;

namespace MELVALOR.IO
{
	/// <summary>
	/// Path
	/// </summary>
	public class Path
	{
		/// <summary>
		/// パスの区切り文字。
		/// </summary>
		/// <example>
		/// /tmp/hoge.txt
		/// </example>
		public static readonly char DirectorySeparatorChar = '/';

		/// <summary>
		/// 二つの文字列を結合して、一つの文字列にします。
		/// </summary>
		/// <remarks>
		/// System.IO.Path.Combineと同じく結合しますが、区切り文字は DirectorySeparatorChar です。
		/// </remarks>
		/// <param name="path1"></param>
		/// <param name="path2"></param>
		/// <returns></returns>
		public static string Combine(string path1, string path2)
		{
			// As System.IO.Path.Combine, but with DirectorySeparatorChar, not the local separator
			// ('\' on Windows): an empty path1 or a rooted path2 gives path2.
			if(path1.Length == 0 || path2.StartsWith(DirectorySeparatorChar.ToString(), StringComparison.Ordinal)) return path2;
			if(path2.Length == 0 || path1.EndsWith(DirectorySeparatorChar.ToString(), StringComparison.Ordinal)) return path1 + path2;
			return path1 + DirectorySeparatorChar + path2;
		}

		/// <summary>
		/// path の拡張子を返します。(. は含まれます)
		/// </summary>
		/// <param name="path"></param>
		/// <returns></returns>
		public static string GetExtension(string path)
		{
			return System.IO.Path.GetExtension(path);
		}

		/// <summary>
		/// object を作成します。
		/// </summary>
		private Path() {}
	}

	/// <summary>
	/// ファイルパスを操作する機能を備えます。
	/// </summary>
	public abstract class FileSystemInfo {
		/// <summary>
		/// MELVALOR.IO.FileSystemInfo の新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="FtpClient"></param>
		protected FileSystemInfo(MELVALOR.Net.FtpClient FtpClient) {
			this.FtpClient = FtpClient;
			// Both caches use the client's validity interval as read at construction. Later
			// changes to the interval do not affect this instance.
			this.attributeCache = new Ftp.IO.Cache.CachedFileEntry(FtpClient.FileSystemCacheValidityInterval);
			this.listingCache = new Ftp.IO.Cache.ExpiringFlag(FtpClient.FileSystemCacheValidityInterval);
		}

		private const int RefTime = 60 /* 分 */;
		
		/// <summary>
		/// FtpClient
		/// </summary>
		public readonly MELVALOR.Net.FtpClient FtpClient;
        
		internal readonly Ftp.IO.Cache.CachedFileEntry attributeCache;


		internal readonly Ftp.IO.Cache.ExpiringFlag listingCache;

		/// <summary>
		/// このクラスが扱っているパスを取得。
		/// </summary>
		internal abstract Ftp.PathString.IPathString ItemPath { get; }

		/// <summary>
		/// 更新時刻を取得、設定します。
		/// </summary>
		public System.DateTime LastWriteTime
		{
			// Both names refer to the same value, because only one timestamp comes from the
			// listing.
			get { return CreationTime; }
			set { CreationTime = value; }
		}

		/*
		 * インスタンスで持たせるべき共通項目
		 */

		/// <summary>
		/// ファイル名を取得します。
		/// </summary>
		public abstract string Name { get; }

		/// <summary>
		/// フルパスを取得します。
		/// </summary>
		public string FullName
		{
			get { return ItemPath.Key; }
		}

		/// <summary>
		/// 拡張子を取得します。(. を含む)
		/// </summary>
		public string Extension
		{
			get { return Path.GetExtension(Name); }
		}


		/// <summary>
		/// パスの更新時刻を取得、設定します。
		/// </summary>
		public abstract DateTime CreationTime {get; set;}

		/// <summary>
		/// パスのパーミュレーションを取得、設定します。
		/// </summary>
		public abstract Permission Permission { get; set; }


        /// <summary>
        /// 記憶している Pathを変更
        /// </summary>
        /// <param name="filepath"></param>
		internal abstract void AssignPath(Ftp.PathString.IPathString filepath);

		/// <summary>
		/// ListDataから作られたキャッシュを通知。
		/// </summary>
		/// <param name="Data"></param>
		/// <param name="ParentPath"></param>
		internal void ApplyListData(ListData Data, Ftp.PathString.DirectoryPath ParentPath)
		{
			this.attributeCache.SetData(Data.Permission, Data.OwnerUser, Data.OwnerGroup, Data.Date, Data.Length);
		}

		/// <summary>
		/// ListDataから作られたキャッシュを通知。
		/// </summary>
		/// <param name="Data"></param>
		internal void ApplyListData(ListData Data)
		{
			this.ApplyListData(Data, null);
		}

		/// <summary>
		/// このパスのキャッシュを破棄します。
		/// </summary>
		public virtual void Refresh()
		{
			this.attributeCache.ResetCache();
			this.listingCache.ResetCache();
			// The client's own entry for this path is cleared as well, so stale data is not served
			// after a refresh.
			this.FtpClient.RefreshCacheEntry(this.ItemPath);
		}
		
		/// <summary>
		/// Converts a wildcard string &apos;*pattern*&apos; to a regular expressssion
		/// string '^.*pattern.*$'.
		/// </summary>
		/// <param name="pattern">the wildcard string pattern(only * and ? are supported)</param>
		/// <returns>the corresponding regular expression string</returns>
		internal Regex ToWildcardRegex(string pattern)
		{
			// We ignore all special characters in .NET reg-exps except the wildcard.
			// In particular, we do not support explicit .NET reg-exp notation.
			string regpattern = String.Empty;
			foreach (char c in pattern) 
			{
				switch(c) 
				{
					case '*':
						// Both '*' and '?' match any character, including '/', so a pattern spans
						// directory separators.
						regpattern += ".*";
						break;
					case '?':
						regpattern += ".";
						break;
					case '+':
					case '(':
					case ')':
					case '-':
					case '[':
					case ']':
					case '{':
					case '}':
					case '\\':
					case '|':
					case '^':
					case '.':
					case '$':
						// Regex metacharacters are escaped so they match literally. For example
						// "a.b" becomes "a\.b".
						regpattern += "\\" + c;
						break;
					default:
						regpattern += c;
						break;
				}
			}
			// Anchors make the pattern match the whole name. For example "*.txt" becomes
			// "^.*\.txt$".
			return new System.Text.RegularExpressions.Regex("^" + regpattern + '$');
		}
	}
}
