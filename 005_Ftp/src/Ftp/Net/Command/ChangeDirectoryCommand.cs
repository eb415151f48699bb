/*
 * Moves the server's working directory to a target DirectoryPath and keeps
 * Session.WorkingDirectory in step with it. Without full-path access, Execute walks the target one
 * segment at a time and updates the recorded directory after each accepted step; otherwise it
 * sends one CWD with the full path. ChangeDirectory sends CDUP or CWD through the base Execute and
 * turns the reply code into true, or into false with an FtpCommandException in Error.
 */
using System.Collections;
using MELVALOR.IO;
using MELVALOR.Net;
using Ftp.PathString;

namespace Ftp.Net.Command
{
	internal class ChangeDirectoryCommand : FtpCommand
	{
		private readonly DirectoryPath m_Directory;
		public ChangeDirectoryCommand(DirectoryPath Directory)
		{
			this.m_Directory = Directory;
		}

		protected override bool Execute()
		{
			//相対パスを使ってこのメソッドを呼び出した時
			//パス上のディレクトリが欠けるのを防ぐために、
			//ここでままでのパスを移動する。
			//
			if(this.Session.NoFullPathAccess)
			{
				// A FIFO queue sends the segments in path order. When the walk restarts from the
				// root, the whole queue is replaced.
				Queue Stack = new Queue(this.Session.WorkingDirectory.GetRelativeSegments(m_Directory));
				bool first = true;

				while(Stack.Count != 0)
				{
					string LastDirectory = (string) Stack.Dequeue();
					bool Success = ChangeDirectory(LastDirectory);

					if(Success == false)
					{
						// A 550-style FileUnavailable reply restarts the walk from the root, at
						// most once: first guards this. A second such reply, or any other failure,
						// ends the command with false.
						if(this.Reply.Code == ResponseCode.FileUnavailable && first != false)
						{
							//別ドライブを参照しようとした
							first = false;
							Stack = new Queue();
							Stack.Enqueue(Path.DirectorySeparatorChar.ToString());
							foreach(string Item in new DirectoryPath().GetRelativeSegments(m_Directory))
							{
								Stack.Enqueue(Item);
							}
							// Null marks the recorded directory as unknown until the root CWD
							// succeeds. That step then takes the branch below that builds a new
							// DirectoryPath from the segment.
							this.Session.WorkingDirectory = null;
						}
						else
						{
							return false;
						}
					}
					else
					{
						// ".." was sent as CDUP, so the recorded directory moves to its parent
						// instead of gaining a segment.
						if(LastDirectory.Equals(".."))
							this.Session.WorkingDirectory = this.Session.WorkingDirectory.Parent;
						else if(this.Session.WorkingDirectory == null)
							this.Session.WorkingDirectory = new DirectoryPath(LastDirectory);
						else
							this.Session.WorkingDirectory = new DirectoryPath(this.Session.WorkingDirectory, LastDirectory);
					}
					// The reply is cleared before the next segment is sent.
					this.Reply.Reset();
				}
				return true;
			}
			else
			{
				// With full-path access a single CWD is sent with the full path, unless the session already
				// records that directory.
				if(this.Session.WorkingDirectory.Equals(this.m_Directory))
				{
					return true;
				}
				else if(ChangeDirectory(this.m_Directory.FullPath2))
				{
					this.Session.WorkingDirectory = this.m_Directory;
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		private bool ChangeDirectory(string DirectoryName)
		{
			string Commands;

			// Only the exact text ".." maps to CDUP; every other name goes out as a CWD argument.
			if(DirectoryName.Equals(".."))
			{
				Commands = "CDUP";
			}
			else
			{
				Commands = "CWD " + DirectoryName;
			}

			base.Execute(Commands);

			switch(this.Reply.Code)
			{
				case ResponseCode.FileActionOkay:
					return true;

				case ResponseCode.SyntaxErrorInParameters:
				case ResponseCode.FileUnavailable:
					// The message names the whole target path, not just the segment that failed.
					this.Error = new FtpCommandException(this.Reply, Commands, "存在しないディレクトリを参照しようとしました。\r\n" + this.m_Directory.FullPath2);
					return false;
				
				case ResponseCode.NoResponse:
					this.Error = new FtpCommandException(this.Reply, Commands, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
					return false;

				default:
					this.Error = new FtpCommandException(this.Reply, Commands);
					return false;
			}
		}
	}
}
