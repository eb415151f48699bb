/*
 * FtpClient drives the logon through UserLogon. Each server reply is passed to Logon, and its bool
 * result says whether another line follows. Once Connect succeeds, CommandList issues the session
 * commands, and Close ends the session, with Exit supplying QUIT. The exit code is 1 only when
 * Connect fails.
 */
using System;
using MELVALOR.IO;
using MELVALOR.Net;

// Logs on to an FTP server plainly, without TLS (default localhost:21, tuser/tpass123), lists the start folder,
// renames its first file and back, prints SYST and HELP, and logs off.
// Usage: mono Example.exe [host [port [user [password]]]]
class Program
{
    class UserLogon : IFtpLogon
    {
        private readonly string user, password;

        public UserLogon(string user, string password)
        {
            this.user = user;
            this.password = password;
        }

        public void Initialize()
        {
        }

        // USER after the greeting, then PASS.
        public bool Logon(string reply, out string sendText)
        {
            // A reply starting with 220 gets the USER line. Any other reply, such as 331, gets
            // PASS, and returning false then ends the exchange after that line.
            bool greeting = reply.StartsWith("220", StringComparison.Ordinal);
            sendText = greeting ? "USER " + user : "PASS " + password;
            return greeting;
        }

        public bool Exit(string lastReply, out string sendText)
        {
            sendText = "QUIT";
            // Returning false means QUIT is the only line sent when logging off.
            return false;
        }
    }

    static int Main(string[] args)
    {
        string host = args.Length > 0 ? args[0] : "localhost";
        int port = args.Length > 1 ? int.Parse(args[1]) : 21;
        FtpClient client = new FtpClient(new UserLogon(args.Length > 2 ? args[2] : "tuser", args.Length > 3 ? args[3] : "tpass123"), host, port);
        client.ConnectionMode = ConnectionModes.Passive;
        if (!client.Connect())
        {
            Console.WriteLine("logon failed");
            return 1;
        }
        Console.WriteLine("start folder: " + client.StartPath);
        Console.WriteLine("SYST: " + client.CommandList.SystemType());
        Console.WriteLine("HELP: " + string.Join(" ", client.CommandList.Help()));

        ListData[] list = client.CommandList.List(client.StartPath);
        foreach (ListData item in list)
        {
            Console.WriteLine("{0} {1,8} {2:yyyy-MM-dd HH:mm} {3}", item.Permission, item.Length, item.Date, item.Name);
        }
        // Array.Find returns null when the listing is empty or holds only directories, and the
        // rename step is then skipped.
        ListData file = Array.Find(list, item => !item.IsDirectory);
        if (file != null)
        {
            string name = client.StartPath + file.Name;
            Console.WriteLine("rename {0} -> {0}.renamed: {1}", name, client.CommandList.Rename(name, name + ".renamed"));
            // The second rename restores the original name, so the folder ends as it started
            // whenever both calls succeed.
            Console.WriteLine("rename back: {0}", client.CommandList.Rename(name + ".renamed", name));
        }
        client.Close();
        return 0;
    }
}
