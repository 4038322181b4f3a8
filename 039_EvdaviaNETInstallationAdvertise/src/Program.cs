/*
 * Adds this program's directory to the semicolon-separated AppPaths value under a fixed HKLM key,
 * or removes it when run with -U. Main reads the existing list, checks whether the directory is
 * already in it, then writes the extended or reduced list back, and reports any exception in a
 * message box.
 */
namespace Evdavia.NET.Installation.Advertise
{
    using Microsoft.Win32;
    using System;
    using System.IO;
    using System.Windows.Forms;

    internal class Program
    {
        private static void Main(string[] args)
        {
            try
            {
                string registryKeyPathHKLMLessInit;
                string currentValue;
                bool registered = false;
                bool alreadyRegistered = false;
                bool unistall = false;
                // Only the first argument is checked, ignoring case; no argument or any other
                // argument means install.
                if ((args.GetLength(0) > 0) && (args[0].ToUpper() == "-U"))
                {
                    unistall = true;
                }

                registryKeyPathHKLMLessInit = @"HKEY_LOCAL_MACHINE\SOFTWARE\Evdavia (Pty) Ltd\BICORE";

                string newValue = "AppPaths";
                string currentPath = getExecutingPath();

                registered = true;

                // CreateSubKey takes a path relative to LocalMachine, so the hive prefix is
                // removed. Creating the key first means GetValue below returns the "" default
                // rather than null when the value is missing.
                string registryKeyPathHKLMLess = registryKeyPathHKLMLessInit.Replace(@"HKEY_LOCAL_MACHINE\", "");
                RegistryKey root = Microsoft.Win32.Registry.LocalMachine;
                RegistryKey key = root.CreateSubKey(registryKeyPathHKLMLess);

                currentValue = Microsoft.Win32.Registry.GetValue(registryKeyPathHKLMLessInit, newValue, "").ToString();

                if (currentValue.Length > 0)
                {
                    // Counts as present when it is the whole list, or appears with a separator
                    // after or before it; for example "C:\A;C:\B" already holds "C:\B" through
                    // ";C:\B".
                    if ((currentValue == currentPath) || (currentValue.Contains(currentPath + ";")) || (currentValue.Contains(";" + currentPath)))
                    {
                        alreadyRegistered = true;
                    }

                    if (registered && !alreadyRegistered)
                    {
                        // Appends to the existing list, so "C:\A" plus "C:\B" becomes "C:\A;C:\B";
                        // with an empty list the directory alone is written.
                        currentPath = currentValue + ";" + currentPath;
                    }
                }

                if (!alreadyRegistered && !unistall)
                {
                    Microsoft.Win32.Registry.SetValue(registryKeyPathHKLMLessInit, newValue, currentPath);
                }

                if (unistall)
                {
                    // Removal example: "C:\A;C:\B;C:\C" minus "C:\B" gives "C:\A;;C:\C", and
                    // collapsing ";;" gives "C:\A;C:\C".
                    currentPath = currentValue.Replace(currentPath, "");
                    currentPath = currentPath.Replace(";;", ";");

                    // A removed first or last entry leaves a stray separator, as in "C:\A;" from
                    // "C:\A;C:\B".
                    if (currentPath.EndsWith(";"))
                    {
                        currentPath = currentPath.Substring(0, currentPath.Length - 1);
                    }

                    if (currentPath.StartsWith(";"))
                    {
                        currentPath = currentPath.Substring(1);
                    }

                    currentPath = currentPath.Trim();
                    Microsoft.Win32.Registry.SetValue(registryKeyPathHKLMLessInit, newValue, currentPath);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("An Error Ocurred. Message: \n\r " +
                                "\n\r" +
                                ex.Message.ToString() +
                                "\n\r " +
                                "\n\rDetail: \n\r " +
                                "\n\r" +
                                ex.ToString() +
                                "\n\r",
                                "Installation Publish Error",
                                MessageBoxButtons.OK);
            }
        }

        // returns the currently executing path
        private static string getExecutingPath()
        {
            // CodeBase is a file URI, so GetDirectoryName yields "file:\C:\..." (or "file:/..." under
            // Mono) and the prefix is stripped below.
            string path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase);
            path = path.Replace("file:\\", "").Replace("file:", "");
            return path;
        }
    }
}
