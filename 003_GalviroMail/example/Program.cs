/*
 * Builds one message with a temporary text attachment from the command-line host, port and
 * recipient. It sends the message through Smtp with PLAIN authentication and prints the value
 * Send() returns, followed by the Message text.
 */
namespace Galviro.Mail.Example
{
    using System;
    using System.IO;

    //ローカルのSMTPサーバ経由で添付付きメールを1通送り、Send()の戻り値を表示する
    //使い方: mono GalviroMail.Example.exe [ホスト] [ポート] [宛先]
    class Program
    {
        static int Main(string[] args)
        {
            string host = args.Length > 0 ? args[0] : "localhost";
            // int.Parse throws on a non-numeric port argument. With no second argument, port 587
            // is used.
            int port = args.Length > 1 ? int.Parse(args[1]) : 587;
            string to = args.Length > 2 ? args[2] : "tuser@localhost";

            string file = Path.Combine(Path.GetTempPath(), "galviro_example.txt");
            File.WriteAllText(file, "添付ファイルのテストです。\r\n");

            Smtp smtp = new Smtp(host);
            smtp.Port = port;
            smtp.Auth = Smtp.MailAuth.Plain;
            smtp.Login = "tuser";
            smtp.Password = "tpass123";
            smtp.From = "送信者 <" + to + ">";
            smtp.To = "受信者 <" + to + ">";
            smtp.Subject = "Galviro.Mail サンプル " + DateTime.Now.ToString("yyyyMMdd_HHmmss");
            smtp.Body = "こんにちは。Galviro.Mail からのテストメールです。\r\n";
            smtp.AddAttachement(file);

            int rtn = smtp.Send();
            Console.WriteLine("Send() = {0}", rtn);
            Console.WriteLine(smtp.Message);
            // Any nonzero Send() result, e.g. -4, becomes process exit code 1.
            return rtn == 0 ? 0 : 1;
        }
    }
}
