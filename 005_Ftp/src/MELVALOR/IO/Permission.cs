/*
 * Stores Unix permission bits as three PermissionFlag values, plus setuid, setgid and sticky flags
 * and a directory mark. It renders them as octal digits or as an ls-style string. The public
 * constructor leaves the special bits and the directory mark off; the internal one sets every
 * field and is used by Clone and the listing parser.
 */
using System;

namespace MELVALOR.IO
{
	/// <summary>
	/// UNIX 形式のパーミッションを表します。
	/// </summary>
	public class Permission
	{
		/// <summary>
		/// 所有ユーザーの権限。
		/// </summary>
		public readonly PermissionFlag User;
		/// <summary>
		/// 所有グループの権限。
		/// </summary>
		public readonly PermissionFlag Group;
		/// <summary>
		/// その他のユーザーの権限。
		/// </summary>
		public readonly PermissionFlag Other;
		/// <summary>
		/// Only ToString reads this flag, to write the leading 'd'.
		/// </summary>
		private readonly bool m_IsDirectory;
		/// <summary>
		/// スティッキービット。
		/// </summary>
		public readonly bool Sticky;
		/// <summary>
		/// SUID ビット。
		/// </summary>
		public readonly bool Suid;
		/// <summary>
		/// SGID ビット。
		/// </summary>
		public readonly bool Sgid;

		/// <summary>
		/// Permission オブジェクトを作成します。
		/// </summary>
		/// <param name="UserPermission"></param>
		/// <param name="GroupPermission"></param>
		/// <param name="OtherPermission"></param>
		public Permission(PermissionFlag UserPermission, PermissionFlag GroupPermission, PermissionFlag OtherPermission)
		{
			User = UserPermission;
			Group = GroupPermission;
			Other = OtherPermission;
			Sticky = false;
			Suid = false;
			Sgid = false;
			m_IsDirectory = false;
		}

		internal Permission(bool Directory, PermissionFlag UserPermission, PermissionFlag GroupPermission, PermissionFlag OtherPermission,
			bool Suid, bool Sgid, bool Sticky)
		{
			User = UserPermission;
			Group = GroupPermission;
			Other = OtherPermission;
			this.Suid = Suid;
			this.Sgid = Sgid;
			this.Sticky = Sticky;
			m_IsDirectory = Directory;
		}

		/// <summary>
		/// 特殊ビットを含む数値形式のパーミッションを取得します。
		/// </summary>
		public string PermissionCode
		{
			get
			{
				string Returns = String.Empty;
				if(Suid || Sgid || Sticky)
				{
					// Special bits add a leading digit only when at least one is set. For example,
					// setuid plus sticky gives 5, so rwxr-xr-x becomes 5755; with none set the
					// code stays three digits, such as 755.
					Returns += ((Suid ? 4 : 0) + (Sgid ? 2 : 0) + (Sticky ? 1 : 0)).ToString();
				}
				return Returns + DigitCode;
			}
		}

		/// <summary>
		/// 特殊ビットを含まない数値形式のパーミッションを取得します。
		/// </summary>
		internal string DigitCode
		{
			get
			{
				// The listing parser builds each flag as r=4, w=2 and x=1, so each cast yields one
				// octal digit: rwxr-xr-x gives 7, 5 and 5, which makes "755".
				return ((int) User).ToString() + ((int) Group).ToString() + ((int) Other).ToString();
			}
		}

		internal Permission Clone()
		{
			return new Permission(m_IsDirectory, User, Group, Other, Suid, Sgid, Sticky);
		}

		/// <summary>
		/// "drwxr-xr-x" の形式の文字列を返します。
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			// Starts from ten dashes. Index 0 is the type, and indexes 1, 4 and 7 begin the user,
			// group and other triples.
			char[] Chars = new string('-', 10).ToCharArray();

			if(m_IsDirectory)
				Chars[0] = 'd';

			WriteFlags(Chars, 1, User, Suid, 's', 'S');
			WriteFlags(Chars, 4, Group, Sgid, 's', 'S');
			WriteFlags(Chars, 7, Other, Sticky, 't', 'T');

			return new string(Chars);
		}

		private static void WriteFlags(char[] Chars, int Offset, PermissionFlag Flag, bool Special, char ExecutableMark, char NotExecutableMark)
		{
			// Whether execute is set is read before the special bit can overwrite the execute
			// slot.
			bool Executable = (Flag & PermissionFlag.Executable) != 0;

			if((Flag & PermissionFlag.Readable) != 0)
				Chars[Offset] = 'r';
			if((Flag & PermissionFlag.Writable) != 0)
				Chars[Offset + 1] = 'w';
			if(Executable)
				Chars[Offset + 2] = 'x';
			// A special bit replaces the execute character: lowercase when execute is also set,
			// uppercase when it is not. For example, setuid on rw- shows rwS.
			if(Special)
				Chars[Offset + 2] = Executable ? ExecutableMark : NotExecutableMark;
		}
	}
}
