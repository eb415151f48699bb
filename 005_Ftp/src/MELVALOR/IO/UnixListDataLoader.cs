/*
 * Turns a Unix ls-style directory listing into ListData items, one for each line that matches one
 * of the configured regular expressions, tried in order. For each match, Read decodes the
 * ten-character mode string into a Permission and takes the owner, group, size and name.
 * GetDateTime rebuilds a timestamp from the month, the day and either a year or a time of day,
 * shifting times of day by TimeDifference. Lines that match nothing, throw while being decoded, or
 * name . or .. are left out.
 */
using System;
using System.Collections;
using System.Text.RegularExpressions;
using MELVALOR.IO;

namespace MELVALOR.IO
{
	/// <summary>
	/// UNIX の dir コマンドによって得たファイルリストデータをListDataに変更します。
	/// サポートする Pattren は次のとおりです。
	/// (?&lt;Permission&gt;[ldrwxsStT\-]{10}) +[^ ]+ +(?&lt;User&gt;[^ ]+) +(?&lt;Group&gt;[^ ]+) +(?&lt;Length&gt;[\d]+) +(?&lt;Month&gt;[\w]+) +(?&lt;Day&gt;[\d]+) +((?&lt;Year&gt;[\d]+)|(?&lt;Hour&gt;[\d]+):+(?&lt;Minute&gt;[\d]+)) +(?&lt;Name&gt;.+)
	/// (?&lt;Permission&gt;[ldrwxsStT\-]{10}) +[^ ]+ +(?&lt;User&gt;[^ ]+) +(?&lt;Length&gt;[\d]+) +(?&lt;Month&gt;[\w]+) +(?&lt;Day&gt;[\d]+) +((?&lt;Year&gt;[\d]+)|(?&lt;Hour&gt;[\d]+):+(?&lt;Minute&gt;[\d]+)) +(?&lt;Name&gt;.+)
	/// (?&lt;Permission&gt;[ldrwxsStT\-]{10}) +[^ ]+ +(?&lt;User&gt;[^ ]+) +(?&lt;Group&gt;[^ ]+) +(?&lt;Length&gt;[\d]+) +(?&lt;Month&gt;[\d]+)月 +(?&lt;Day&gt;[\d]+)日 +((?&lt;Year&gt;[\d]+)|(?&lt;Hour&gt;[\d]+):+(?&lt;Minute&gt;[\d]+)) +(?&lt;Name&gt;.+)
	/// </summary>
	public class UnixListDataLoader : IListDataLoader
	{
		#region ＤＩＲコマンドの出力フォーマットの正規表現文字列
		/// <summary>
		/// Unix互換のファイルリストにマッチする正規表現文字列
		/// </summary>
		private const string UnixPattren = @"(?<Permission>[ldrwxsStT\-]{10}) +[^ ]+ +(?<User>[^ ]+) +(?<Group>[^ ]+) +(?<Length>[\d]+) +(?<Month>[\w]+) +(?<Day>[\d]+) +((?<Year>[\d]+)|(?<Hour>[\d]+):+(?<Minute>[\d]+)) +(?<Name>.+)";
		/// <summary>
		/// Unix互換のファイルリストにマッチする正規表現文字列
		/// </summary>
		private const string UnixPattren2 = @"(?<Permission>[ldrwxsStT\-]{10}) +[^ ]+ +(?<User>[^ ]+) +(?<Length>[\d]+) +(?<Month>[\w]+) +(?<Day>[\d]+) +((?<Year>[\d]+)|(?<Hour>[\d]+):+(?<Minute>[\d]+)) +(?<Name>.+)";
		/// <summary>
		/// Unix(JA)互換のファイルリストにマッチする正規表現文字列
		/// </summary>
		private const string UnixPattrenJA = @"(?<Permission>[ldrwxsStT\-]{10}) +[^ ]+ +(?<User>[^ ]+) +(?<Group>[^ ]+) +(?<Length>[\d]+) +(?<Month>[\d]+)月 +(?<Day>[\d]+)日 +((?<Year>[\d]+)|(?<Hour>[\d]+):+(?<Minute>[\d]+)) +(?<Name>.+)";
		#endregion

		/// <summary>
		/// Tolerance in minutes: a listed time without a year that is up to this far ahead of the
		/// local clock stays in the current year.
		/// </summary>
		private const int RefTime = 60 /* 分 */;
		/// <summary>
		/// Added only to entries that show a time of day; entries that show a year keep midnight
		/// unshifted.
		/// </summary>
		private TimeSpan m_TimeDifference;
		/// <summary>
		/// Compiled Regex objects are tried in list order, and the first one that matches a line
		/// supplies all the groups read afterwards.
		/// </summary>
		private ArrayList m_Pattrens;

		/// <summary>
		/// 得たファイルリストの時刻を進めるか、遅らせるか。
		/// </summary>
		/// <remarks>
		/// 場所によっては、時計を大幅に遅らせたり、進めたりしていることがあります。
		/// このプロパティでオフセットをかけることによって、常に正しい日付、時刻を
		/// ファイルリストから拾うことができます。
		/// </remarks>
		public TimeSpan TimeDifference {
			get { return m_TimeDifference; }
			set { m_TimeDifference = value; }
		}

		/// <summary>
		/// 日時を取得するのに用いる C# 正規表現パターンを設定、取得します。
		/// </summary>
		/// <remarks>
		/// C# 正規表現パターンを追加することによって、細かく設定することが可能です。
		/// </remarks>
		public string[] Pattrens {
			get {
				string[] Returns = new string[m_Pattrens.Count];
				for(int i = 0 ; i < m_Pattrens.Count ; i++) {
					// Reads back each Regex's source text, so the getter returns the same strings
					// the setter received.
					Returns[i] = ((Regex)m_Pattrens[i]).ToString();
				}
				return Returns;
			}
			set {
				// Setting replaces the three default patterns entirely rather than adding to them.
				m_Pattrens = new ArrayList();
				foreach(string Pattren in value) {
					m_Pattrens.Add(new Regex(Pattren, RegexOptions.Compiled));
				}
			}
		}

		/// <summary>
		/// Instantiates a MELVALOR.UnixListDataLoader object.
		/// </summary>
		public UnixListDataLoader()
		{
			m_Pattrens = new ArrayList();
			// The default order is: owner and group, then owner only, then the Japanese month and
			// day form.
			m_Pattrens.Add(new Regex(UnixPattren, RegexOptions.Compiled));
			m_Pattrens.Add(new Regex(UnixPattren2, RegexOptions.Compiled));
			m_Pattrens.Add(new Regex(UnixPattrenJA, RegexOptions.Compiled));
			m_TimeDifference = TimeSpan.Zero;
		}

		/// <summary>
		/// ListDataを返します。
		/// </summary>
		/// <param name="StringData"></param>
		/// <returns></returns>
		public ListData[] GetDatas(string StringData)
		{
			ArrayList Returns = new ArrayList();
			// CRLF is folded to LF before splitting, so no line keeps a trailing CR. Empty
			// elements simply fail to match.
			string Data = StringData.Replace("\r\n", "\n");
			string[] Lines = Data.Split('\n');

			foreach(string Line in Lines)
			{
				ListData Item = Read(Line);

				if(Item != null)
				{
					Returns.Add(Item);
				}
			}

			return (ListData[]) Returns.ToArray(typeof(ListData));
		}

		private ListData Read(string Line)
		{
			try
			{
				Match regm = null;
				// regm ends as the first successful match or the last failed one. It stays null
				// only when the pattern list is empty.
				foreach(Regex regUnix in m_Pattrens)
				{
					regm = regUnix.Match(Line);
					if(regm.Success)
						break;
				}
				if(regm == null || !regm.Success)
					return null;
				
				ListData Newone = new ListData();
				string PermissionTxt = regm.Groups["Permission"].Value;

				if(PermissionTxt[0] == 'd')
				{ Newone.IsDirectory = true; }
				else
				{ Newone.IsDirectory = false; }

				// Indexes 3, 6 and 9 are the user, group and other execute slots, where s/S or t/T
				// mark setuid, setgid and sticky.
				bool Suid = (PermissionTxt[3] == 's' || PermissionTxt[3] == 'S');
				bool Sgid = (PermissionTxt[6] == 's' || PermissionTxt[6] == 'S');
				bool Sticky = (PermissionTxt[9] == 't' || PermissionTxt[9] == 'T');

				// Read, write and execute add 4, 2 and 1. A lowercase s (or t for other) also adds
				// execute, because it means both that bit and execute are set; for example,
				// rwsr-x--- gives 7 for the user.
				PermissionFlag User = (PermissionFlag) ((PermissionTxt[1] == 'r' ? 4 : 0) + (PermissionTxt[2] == 'w' ? 2 : 0) +
					(PermissionTxt[3] == 'x' ? 1 : 0) + (PermissionTxt[3] == 's' ? 1 : 0));
				PermissionFlag Group = (PermissionFlag) ((PermissionTxt[4] == 'r' ? 4 : 0) + (PermissionTxt[5] == 'w' ? 2 : 0) +
					(PermissionTxt[6] == 'x' ? 1 : 0) + (PermissionTxt[6] == 's' ? 1 : 0));
				PermissionFlag Other = (PermissionFlag) ((PermissionTxt[7] == 'r' ? 4 : 0) + (PermissionTxt[8] == 'w' ? 2 : 0)
					+ (PermissionTxt[9] == 'x' ? 1 : 0) + (PermissionTxt[9] == 't' ? 1 : 0));
				Newone.Permission = new Permission(Newone.IsDirectory, User, Group, Other,
					Suid, Sgid, Sticky);
				
				Newone.OwnerUser = regm.Groups["User"].Value;
				// A pattern without a Group group, such as the owner-only one, leaves OwnerGroup
				// as an empty string.
				Newone.OwnerGroup = regm.Groups["Group"].Value;
				// An absent Length group reads as empty and gives 0. A number too large for long
				// throws, and the catch below drops the line.
				Newone.Length = regm.Groups["Length"].Value == String.Empty ? 0 : long.Parse(regm.Groups["Length"].Value);
				Newone.Date = GetDateTime(regm);

                string filename = regm.Groups["Name"].Value;
                if (PermissionTxt[0] == 'l') {
                    //リンクファイルのときは名前が"link -> file"というような
                    //フォーマットで返ってくるため、通常のパスから、"link"という
                    //ファイル名を取得する
                    int p = filename.IndexOf("->", StringComparison.Ordinal);
                    // Moving back one before the arrow drops the space: in "link -> target" the
                    // arrow is at 5, so Substring(0, 4) gives "link". With no arrow, Substring
                    // throws and the line is dropped.
                    p--;
                    filename = filename.Substring(0, p);
                } 

				if(filename.IndexOf('/') == -1)
				{
					Newone.Name = filename;
				} else {
					// Keeps only the text after the last '/', so a listing that prints paths still
					// yields bare names.
					Newone.Name = filename.Substring(filename.LastIndexOf('/') + 1);
				}

				// The current and parent directory entries are never returned as items.
				if(Newone.Name.Equals(".") || Newone.Name.Equals(".."))
					return null;

				return Newone;
			}
			catch
			{
				// Any exception while decoding a matched line drops only that line; GetDatas
				// carries on with the rest.
				return null;
			}
		}

		private DateTime GetDateTime(Match regm)
		{
			string txttime = String.Empty;
			string year = regm.Groups["Year"].Value;
			// Builds text in the form "yyyy M dd HH mm ss" from the groups. A missing year uses
			// the current local year, and missing hour and minute give 00:00.
			txttime = year == String.Empty ? DateTime.Now.ToString("yyyy") : regm.Groups["Year"].Value.PadLeft(4, '0');
			string month = regm.Groups["Month"].Value;
			// Month text is used as it is: "Jan" matches MMM, "3" matches M and "03" matches MM.
			txttime += " " + (month == String.Empty ? "01" : regm.Groups["Month"].Value);
			string day = regm.Groups["Day"].Value;
			txttime += " " + (day == String.Empty ? "01" : regm.Groups["Day"].Value.PadLeft(2, '0'));
			string hour = regm.Groups["Hour"].Value;
			txttime += " " + (hour == String.Empty ? "00" : regm.Groups["Hour"].Value.PadLeft(2, '0'));
			string min = regm.Groups["Minute"].Value;
			txttime += " " + (min == String.Empty ? "00" : regm.Groups["Minute"].Value.PadLeft(2, '0'));
			// None of the default patterns has a Second group, so seconds are 00 unless a custom
			// pattern supplies one.
			string sec = regm.Groups["Second"].Value;
			txttime += " " + (sec == String.Empty ? "00" : regm.Groups["Second"].Value.PadLeft(2, '0'));
			string[] timeformats = {"yyyy M dd HH mm ss", "yyyy MM dd HH mm ss", "yyyy MMM dd HH mm ss"};
			DateTime time;

			try
			{
				// DateTime.MinValue stands in for text that fits none of the formats.
				time = DateTime.ParseExact(txttime, timeformats,
					System.Globalization.DateTimeFormatInfo.InvariantInfo,
					System.Globalization.DateTimeStyles.None);
			}
			catch
			{
				//フォーマットに沿っていない
				time = DateTime.MinValue;
			}

			// Listings show a time instead of a year for recent files. For example, a "Dec 31
			// 23:00" entry read in January would land in the future, so it is moved back one year.
			// The time compared is the one corrected by TimeDifference below.
			if(0 == year.Length)
			{
				// Only entries with a time of day are compared after adding TimeDifference,
				// matching the shift applied below. With RefTime at 60, a time up to an hour after
				// now still counts as this year.
				if(DateTime.Now.AddMinutes(UnixListDataLoader.RefTime) < (0 != hour.Length ? time + TimeDifference : time))
				{
					time = time.AddYears(-1);
				}
			}

            /*
             * 時刻に関するの情報がなければ0:00と扱う
             * →このとき、時刻に対してTimeDifferenceを揃えると、不正な値になる
             */
			if(0 != hour.Length)
			{
				time += TimeDifference;
			}

			return time;
		}
	}
}
