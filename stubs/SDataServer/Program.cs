// Stand-in for the SData web service: starts the server from the settings (App.config) and arguments:
//   SDataServer.exe [-port N] [-pagesize N] [-user email:password[:dataset]]... [-data folder]
// -data loads the service's records: each {kind}.xml of the folder, an Atom feed, into that kind.
using System;
using System.Configuration;
using System.IO;
using System.Threading;
using System.Xml.Linq;

namespace SDataServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = int.Parse(ConfigurationManager.AppSettings["Port"] ?? "8399");
            int pageSize = int.Parse(ConfigurationManager.AppSettings["PageSize"] ?? "10");
            SDataServer server = null;
            try
            {
                for (int i = 0; i + 1 < args.Length; i += 2)
                {
                    if (args[i] == "-port")
                        port = int.Parse(args[i + 1]);
                    else if (args[i] == "-pagesize")
                        pageSize = int.Parse(args[i + 1]);
                }
                server = new SDataServer(port);
                server.PageSize = pageSize;
                for (int i = 0; i + 1 < args.Length; i += 2)
                {
                    if (args[i] == "-user")
                    {
                        string[] parts = args[i + 1].Split(':');
                        server.AddUser(parts[0], parts.Length > 1 ? parts[1] : string.Empty, parts.Length > 2 ? parts[2] : null);
                    }
                    else if (args[i] == "-data")
                    {
                        foreach (string file in Directory.GetFiles(args[i + 1], "*.xml"))
                            server.Load(Path.GetFileNameWithoutExtension(file), XDocument.Load(file).Root);
                    }
                }
            }
            catch (FormatException)
            {
                Console.Error.WriteLine("usage: SDataServer.exe [-port N] [-pagesize N] [-user email:password[:dataset]]... [-data folder]");
                return 2;
            }

            server.Log = Console.Out;
            server.Start();
            Console.WriteLine("SData stand-in server on {0} (page size {1})", server.BaseUrl, server.PageSize);

            ManualResetEvent stop = new ManualResetEvent(false);
            Console.CancelKeyPress += delegate(object sender, ConsoleCancelEventArgs e) { e.Cancel = true; stop.Set(); };
            stop.WaitOne();
            server.Stop();
            return 0;
        }
    }
}
