/*
 * Loads a resource file into a two-dimensional string table via the CSV reader, rethrowing any
 * failure as a new exception that names the file.
 */
using System;

namespace Evdavia.NET.Globalization
{
    public class Resources
    {
        public Resources()
        {

        }

        public string[,] Strings(string FileName)
        {
            try
            {
                string[,] table;
                Evdavia.NET.IO.CSV csv = new IO.CSV();
                table = csv.ToArray(FileName);
                csv = null;
                return table;
            }
            catch (Exception ex)
            {
                // The original error's ToString text, including its stack trace, is embedded in
                // the message.
                throw new Exception(string.Format("Load of resource file {0} failed. The error was {1}", FileName, ex.ToString()));
            }
        }
    }
}
