using System;

namespace simupload
{
    static class Program
    {
        /// <summary>
        /// Uploads the help-usage files: simupload "folder of ctrackdata.NNN" year country
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            if (args.Length == 3)
            {
                new SimUploadClient(args[0], args[1], args[2]);
            }
        }
    }
}
