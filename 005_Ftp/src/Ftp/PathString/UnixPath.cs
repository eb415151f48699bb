/*
 * Holds an absolute, slash-separated path in normalized form and derives its parent directory and
 * last segment from the last separator. The constructor collapses repeated separators, drops a
 * trailing one and adds a leading one. Equals and GetHashCode therefore compare normalized text.
 */
using System;

namespace Ftp.PathString
{
	using IO = MELVALOR.IO;

	/// <summary>
	/// UnixPathはUnixの絶対パスを表す文字列です。
	/// </summary>
	internal class UnixPath : IPathString
	{
		private readonly string m_Path;
		public string Value { get { return this.m_Path; } }

		string IPathString.Key { get { return this.Value; } }

		public string FullPath { get { return this.Value; } }

		public DirectoryPath Parent
		{
			get
			{
                string ParentPath = this.m_Path;
                // For "/a/b" the cut at index 2 leaves "/a". For "/a" the index is 0, so the
                // parent text is empty.
                ParentPath = ParentPath.Substring(0, ParentPath.LastIndexOf(IO.Path.DirectorySeparatorChar));
                return new DirectoryPath(ParentPath);
			}
		}

		public string Name
		{
			get
			{
				// Returns the text after the last separator: "/a/b" gives "b", and the root "/"
				// gives an empty name.
				return this.m_Path.Substring(this.m_Path.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1);
			}
		}

		/// <summary>
		/// UnixPathを入力された文字列を解析して初期化します。
		///  // が含まれる場合は、一つの区切り文字にまとめられます。
		/// </summary>
		/// <param name="Path"></param>
		public UnixPath(string Path)
		{
			string CommonPath = Path;
			string Seperator;
			string DoubleSeparator;

			// Repeats until no double separator remains. One Replace pass turns "a///b" into
			// "a//b", and a second pass gives "a/b".
			while(CommonPath.Contains((DoubleSeparator = (Seperator = IO.Path.DirectorySeparatorChar.ToString()) + Seperator)))
				CommonPath = CommonPath.Replace(DoubleSeparator, Seperator);

			// The root returns early so that trimming the trailing separator below cannot leave an
			// empty string.
			if(CommonPath.Equals(IO.Path.DirectorySeparatorChar.ToString()))
			{
				m_Path = CommonPath;
				return;
			}

			if(CommonPath.EndsWith(IO.Path.DirectorySeparatorChar.ToString(), StringComparison.Ordinal))
				CommonPath = CommonPath.Substring(0, CommonPath.Length - 1);

			if(!CommonPath.StartsWith(IO.Path.DirectorySeparatorChar.ToString(), StringComparison.Ordinal))
				CommonPath = IO.Path.DirectorySeparatorChar + CommonPath;

			m_Path = CommonPath;
		}

		/// <summary>
		/// Joins by plain concatenation, so the separator between the two parts depends on how
		/// FullPath2 ends. The main constructor then normalizes the result.
		/// </summary>
		public UnixPath(DirectoryPath Parent, string Path) : this(Parent.FullPath2 + Path)
		{
		}

		public IPathString WithName(string Path)
		{
			// Swaps the last segment, giving a path with the same parent directory.
			return new UnixPath(Parent, Path);
		}

		public override bool Equals(object obj)
		{
			// Anything that is not a UnixPath, null included, is not equal. The comparison is
			// case-sensitive.
			return obj is UnixPath && this.Value.Equals(((UnixPath)obj).Value);
		}

		public override int GetHashCode()
		{
			return this.Value.GetHashCode();
		}
	}
}
