/*
 * Core of the FTP command layer. The connection thread calls the four-argument Execute, which
 * binds the stream, encoding, session and timeout, runs the subclass's parameterless Execute, and
 * records failure and readiness. Commands send a line and read the reply with Execute(line), or
 * require one code with Execute(line, success). CommandGroup runs its children on the same stream
 * through RunChild and stops at the first failure. The file also holds listing-cache path matching
 * and freshness, a per-path table of cache entries, and a base for commands that carry a path, a
 * time and the cache.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using Ftp.PathString;
using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// FTPの応答コードです。0は応答が無かったことを表します。
    /// </summary>
    internal enum ResponseCode
    {
        /// <summary>
        /// Zero is used when nothing was received, for example after a timeout. -1 marks a port
        /// that could not be opened.
        /// </summary>
        NoResponse = 0,
        PortOpenFailed = -1,
        FileActionStarting = 125,
        OpenDataConnection = 150,
        CommandOkay = 200,
        FileStatus = 213,
        HelpMessage = 214,
        SystemName = 215,
        ServiceReady = 220,
        ClosingDataConnection = 226,
        EnteringPassiveMode = 227,
        LoggedIn = 230,
        SecurityDataExchangeComplete = 234,
        FileActionOkay = 250,
        PathCreated = 257,
        UserNameOkay = 331,
        NeedAccount = 332,
        FileActionPending = 350,
        SyntaxError = 500,
        SyntaxErrorInParameters = 501,
        NotLoggedIn = 530,
        FileUnavailable = 550
    }

    internal abstract partial class FtpCommand
    {
        public event MessageSendHandler SendMessage
        {
            add { sendHandle += value; }
            remove { sendHandle -= value; }
        }

        public event MessageReceiveHandler MessageReceive
        {
            add { recHandle += value; }
            remove { recHandle -= value; }
        }

        /// <summary>
        /// 失敗したときのエラーです。
        /// </summary>
        internal FtpCommandException Exception
        {
            get { return Error; }
        }

        /// <summary>
        /// ファイル名の文字コードです。
        /// </summary>
        protected Encoding Encoding
        {
            get { return encode; }
        }

        /// <summary>
        /// コネクションスレッドから呼ばれ、コマンドを実行して結果を記録します。
        /// </summary>
        internal void Execute(Stream net, Encoding encode, SessionState session, int timeout)
        {
            // These fields must be set before the subclass Execute runs, because Execute(line)
            // writes to net using encode.
            this.net = net;
            this.encode = encode;
            this.Session = session;
            this.ReceiveTimeout = timeout;
            bool result;
            try
            {
                result = Execute();
            }
            catch (System.Exception e)
            {
                // An exception would end the connection thread, so it becomes the command's error.
                Error = new FtpCommandException(ResponseCode.NoResponse, e.Message);
                result = false;
            }
            // Failure is recorded before readiness and before OnFinished, whether Execute returned
            // false or threw.
            isFailed = !result;
            isReady = true;
            OnFinished();
        }

        /// <summary>
        /// 一行を送信して応答を待ちます。null なら送信せずに応答だけを待ちます。
        /// </summary>
        protected bool Execute(string line)
        {
            if (line != null)
            {
                // CRLF is appended here, so callers pass the command without a line ending. The
                // Send message is raised only after the write and flush.
                byte[] data = encode.GetBytes(line + crlf);
                net.Write(data, 0, data.Length);
                net.Flush();
                RaiseMessage(new MessageArgs(line, MessageTypes.Send));
            }
            // With a null line nothing is written, which lets a command read a reply it did not
            // ask for, such as the greeting.
            return Receive();
        }

        /// <summary>
        /// 一行を送信し、応答が success でなければエラーを記録して false を返します。
        /// </summary>
        protected bool Execute(string line, ResponseCode success)
        {
            // The bool returned here is ignored. Only Reply.Code decides success below.
            Execute(line);
            if (Reply.Code == success)
            {
                return true;
            }
            // NoResponse gets a timeout message. Any other unexpected code, e.g. 550 when 250 was
            // wanted, keeps the server's reply in the error.
            if (Reply.Code == ResponseCode.NoResponse)
            {
                Error = new FtpCommandException(Reply, line, "サーバーからのレスポンスがありませんでした。\r\n通信はタイムアウトしました。");
            }
            else
            {
                Error = new FtpCommandException(Reply, line);
            }
            return false;
        }

        /// <summary>
        /// 同じストリームとセッションで別のコマンドを実行します。
        /// </summary>
        protected bool RunChild(FtpCommand child)
        {
            // The child shares this command's stream, encoding, session and timeout. Its Error
            // stays on the child, so the caller must copy it, as CommandGroup does.
            child.Execute(net, encode, Session, ReceiveTimeout);
            return !child.IsFailed;
        }

        protected void DoReceive(MessageArgs args)
        {
            Messages.Enqueue(new MessageQueue.QueuedMessage(MessageQueue.QueuedMessage.MessageKind.Incoming, args));
            if (recHandle != null)
            {
                recHandle(this, args);
            }
        }

        public virtual void Close()
        {
        }
    }

    internal partial class FtpReply
    {
        /// <summary>
        /// 応答の全文です。応答が無ければ null です。
        /// </summary>
        public string Sentence
        {
            // A code of zero means no reply, so Sentence is null then, whatever responseMessage
            // holds.
            get { return responseCode == 0 ? null : responseMessage; }
        }

        private partial class ReplyLine
        {
            public string FtpMessage
            {
                get { return ftpMessage; }
            }

            public void AddResponse(string text)
            {
                // Continuation text is appended with no separator added between parts.
                ftpMessage += text;
            }
        }
    }

    internal partial class CommandGroup
    {
        /// <summary>
        /// 順に実行し、最初に失敗したコマンドのエラーで止まります。
        /// </summary>
        protected override bool Execute()
        {
            foreach (FtpCommand command in commands)
            {
                // The handlers are attached only while this child runs, so its sent and received
                // lines are forwarded through the group and then detached.
                command.SendMessage += ForwardSent;
                command.MessageReceive += ForwardReceived;
                bool result = RunChild(command);
                command.SendMessage -= ForwardSent;
                command.MessageReceive -= ForwardReceived;
                if (!result)
                {
                    // The group takes the failing child's error, and the remaining commands are
                    // not run.
                    Error = command.Exception;
                    return false;
                }
            }
            return true;
        }
    }

    internal partial class ListCache
    {
        private partial class CachedListing
        {
            public bool Matches(IPathString target)
            {
                string key = target.Key;
                // Adds a trailing separator when it is missing, so a target written with or
                // without one compares the same against Path.
                if (!key.EndsWith(MELVALOR.IO.Path.DirectorySeparatorChar.ToString(), StringComparison.Ordinal))
                {
                    key += MELVALOR.IO.Path.DirectorySeparatorChar;
                }
                return Path.Equals(key);
            }

            public bool IsFresh(int maxAge)
            {
                // Fresh means fewer than maxAge seconds have passed since InTime. With maxAge 0,
                // an entry is stale at once.
                return DateTime.Now < InTime.AddSeconds(maxAge);
            }
        }
    }

    /// <summary>
    /// パスごとの更新時刻の記録です。
    /// </summary>
    internal class ModifyTimeTable
    {
        private readonly Hashtable entries = new Hashtable();

        public ListCache.CacheEntry this[IPathString path]
        {
            get { return (ListCache.CacheEntry)entries[path.Key]; }
        }

        public void Register(ListCache.CacheEntry entry)
        {
            // Entries are keyed by the path's Key string, and registering a second entry for the
            // same key replaces the first.
            entries[entry.Path.Key] = entry;
        }

        public void Reset()
        {
            entries.Clear();
        }

        public void RemoveByPath(IPathString path)
        {
            entries.Remove(path.Key);
        }

        /// <summary>
        /// path 自身と、その下にある全ての記録を消します。
        /// </summary>
        public void RemoveTree(IPathString path)
        {
            // Example with separator '/': for /a the prefix is /a/, so /a/b and /a/b/c are removed
            // but /ab is kept.
            string under = path.Key.TrimEnd(MELVALOR.IO.Path.DirectorySeparatorChar) + MELVALOR.IO.Path.DirectorySeparatorChar;
            // The keys are copied first, because removing from a Hashtable while enumerating it
            // throws.
            foreach (string key in new ArrayList(entries.Keys))
            {
                // The exact key is matched on its own because it may lack the trailing separator
                // that the prefix has.
                if (key.Equals(path.Key) || key.StartsWith(under, StringComparison.Ordinal))
                {
                    entries.Remove(key);
                }
            }
        }
    }

    /// <summary>
    /// 時刻を指定してパスに対して行うコマンドです。
    /// </summary>
    internal abstract class TimestampedCommand : FtpCommand
    {
        protected readonly IPathString targetPath;
        protected readonly DateTime timestamp;
        protected readonly ListCache cache;

        public TimestampedCommand(IPathString targetPath, DateTime timestamp, ListCache cache)
        {
            this.targetPath = targetPath;
            this.timestamp = timestamp;
            this.cache = cache;
        }
    }
}
