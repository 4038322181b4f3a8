/*
 * Entry point: sets the UI culture, then needs exactly two arguments, a database version and the
 * path of an existing file, before it runs the submit form. Otherwise it exits without showing
 * anything.
 */
using System;
using System.Windows.Forms;
using System.IO;
using LorriTo.Globals;

namespace LogSubmitter
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            try
            {
                // Done before any form is built, so localized resources load in the chosen
                // language.
                SimplyConstants.SetCulture();

                if (args.Length == 2)
                {
                    // Non-numeric or out-of-range input, such as "40000", throws and is caught
                    // below.
                    short dbVersion = Int16.Parse(args[0]);
                    string fileName = string.Copy(args[1]);

                    if (File.Exists(fileName))
                    {
                        Application.EnableVisualStyles();
                        Application.SetCompatibleTextRenderingDefault(false);
                        Application.Run(new LogSubmitterForm(dbVersion, fileName));
                    }
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
