// Starts the submitter stand-ins (see SubmitterService.cs) until the process is stopped.
using System;
using System.Configuration;
using System.IO;
using System.Threading;

namespace SubmitterService
{
    static class Program
    {
        static void Main(string[] args)
        {
            string store = args.Length > 0 ? args[0] : "submitted";
            Start(ConfigurationManager.AppSettings["LogSubmitterPrefix"], Path.Combine(store, "LogSubmitter"));
            Start(ConfigurationManager.AppSettings["HelpDataPrefix"], Path.Combine(store, "HelpData"));
            Thread.Sleep(Timeout.Infinite);
        }

        private static void Start(string prefix, string folder)
        {
            SubmitterService service = new SubmitterService(prefix, folder);
            service.UploadReceived += delegate(Upload upload)
            {
                int chars = 0;
                foreach (string line in upload.Lines)
                    chars += line.Length;
                Console.WriteLine("{0}: {1} line(s), {2} character(s){3} -> {4}", prefix, upload.Lines.Count, chars,
                    upload.DbVersion.HasValue ? ", db version " + upload.DbVersion : "", upload.FileName);
            };
            service.Start();
            Console.WriteLine("Listening on {0}, storing in {1}", prefix, Path.GetFullPath(folder));
        }
    }
}
