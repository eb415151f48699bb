/*
 * Sends an FTP HELP request, with or without an argument, and turns a help reply into a flat array
 * of words exposed through Commands. Execute builds the command text and reads the reply. On the
 * help-message code it splits each body line on spaces. Any other code is recorded in Error, and
 * the call returns false.
 */
using System.IO;
using System.Collections;
using Ftp.Net.DataConnection;

using MELVALOR.Net;

namespace Ftp.Net.Command
{
    /// <summary>
    /// 一時保管用文字列分割文字列を保持するクラス
    /// ※ これは HELP コマンドの戻り値を保管するクラス
    /// </summary>
    internal class HelpCommand : FtpCommand
    {
        // HELP コマンドのパラメータによってリスト分割した文字列を保持する
        private string[] list;

        private string arg;

        /// <summary>
        /// Null until Execute has succeeded once; each success replaces the array.
        /// </summary>
        public string[] Commands
        {
            get
            {
                return this.list;
            }
        }

        // コンストラクタ
        public HelpCommand(string mode) : base()
        {
            // The leading space lets Execute append arg straight after HELP, so a mode of SITE
            // yields HELP SITE.
            this.arg = " " + mode;
        }

        public HelpCommand() : base()
        {
            // An empty arg makes the request plain HELP.
            this.arg = string.Empty;
        }

        # region 基本機能

        /// <summary>
        /// 送信手順
        /// </summary>
        protected override bool Execute()
        {
            string command = string.Concat("HELP", this.arg);
            this.Execute(command);
            switch(this.Reply.Code)
            {
            case ResponseCode.HelpMessage:
                StringReader sr = new StringReader(this.Reply.Text);
                var lst = new ArrayList();
                while(sr.Peek() != -1)
                {
                    string buf = sr.ReadLine();
                    // Lines that begin with the numeric text of the reply code are skipped; only
                    // the remaining lines contribute words.
                    if(buf.StartsWith(
                        ((int)this.Reply.Code).ToString(),
                        System.StringComparison.Ordinal
                    ) == false)
                    {
                        string[] splitter = buf.Split(new char[]{' '});
                        foreach(string s in splitter)
                        {
                            // Runs of spaces make Split return empty pieces, which are dropped
                            // here, so "  USER   PASS" yields just USER and PASS.
                            if(s.Length == 0)
                            { continue; }
                            lst.Add(s);
                        }
                    }
                }
                this.list = (string[])lst.ToArray(typeof(string));
                return true;
            default:
                this.Error = new FtpCommandException(
                    this.Reply,
                    command
                );
                return false;
            }
        }

        # endregion
    }
}
