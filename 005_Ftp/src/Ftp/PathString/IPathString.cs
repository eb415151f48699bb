namespace Ftp.PathString
{
	/// <summary>
	/// サーバー上の絶対パスを表します。
	/// </summary>
	internal interface IPathString
	{
		/// <summary>
		/// 絶対パスです。ディレクトリは区切り文字で終わります。
		/// </summary>
		string Key { get; }
		DirectoryPath Parent { get; }
		/// <summary>
		/// 末尾に区切り文字を付けない絶対パスです。
		/// </summary>
		string FullPath { get; }
	}

	internal static class PathConstants
	{
		/// <summary>
		/// カレントディレクトリを表す相対パス "./" です。絶対パスとは一致しません。
		/// </summary>
		public static readonly DirectoryPath Current = new DirectoryPath(".");
	}

	internal partial class DirectoryPath
	{
		string IPathString.Key { get { return FullPath2; } }

		public string FullPath { get { return trimmedPath; } }
	}
}
