// Stand-in for BICore.exe, the BI engine (report manager, administrator, viewer, request runner and
// licence manager) that the Integration SDK's Launcher starts. The engine is a host program that is not
// in this repository: this stand-in takes its command line as the Launcher builds it
// ("<mode> [-I<user>] [-9{ROWMASK:…}{…}] -J{NAME=value}…", each dash inside the -J block written as [__]),
// writes what it was asked to do to BICore.log beside itself and ends. It runs no module and makes no
// metadata. Its licence manager (SERIALISE, LICMAN) and trial reset (KILLTIMEBOMB) always refuse.
using System;
using System.IO;

namespace BIEngine
{
    static class Program
    {
        static int Main(string[] args)
        {
            // The engine reads its command line as one text: values in the -J block may hold spaces.
            string command = string.Join(" ", args);
            string mode = args.Length > 0 ? args[0] : "";
            int block = command.IndexOf(" -J");
            if (block >= 0)
            {
                command = command.Substring(0, block) + command.Substring(block).Replace("[__]", "-");
            }

            bool refused = mode == "SERIALISE" || mode == "LICMAN" || mode == "KILLTIMEBOMB";
            string line = string.Format("{0:yyyy-MM-dd HH:mm:ss} {1}{2}", DateTime.Now, command, refused ? " refused: not licensed" : "");
            string folder = Path.GetDirectoryName(typeof(Program).Assembly.Location);
            // Engines started one after another may write at once: each waits for the other.
            for (int attempt = 0; ; attempt++)
            {
                try
                {
                    File.AppendAllText(Path.Combine(folder, "BICore.log"), line + Environment.NewLine);
                    break;
                }
                catch (IOException)
                {
                    if (attempt == 50) throw;
                    System.Threading.Thread.Sleep(100);
                }
            }
            return refused ? 1 : 0;
        }
    }
}
