using System;
using System.IO;

namespace ImportIntuitQuickBooks.Tests
{
    /// <summary>
    /// Writes company files for the reader stand-in into a folder of their own.
    /// </summary>
    internal static class CompanyFile
    {
        internal static string NewFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "qbtest-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>
        /// A company file of the given year; each table is "[number name]" then its lines, fields split by '|'.
        /// </summary>
        internal static string Write(string folder, string name, string year, params string[] tables)
        {
            string path = Path.Combine(folder, name);
            File.WriteAllText(path, "OFFICEQ " + year + "\n" + string.Join("\n", tables).Replace('|', '\t') + "\n");
            return path;
        }

        internal static string Make(string year, params string[] tables)
        {
            return Write(NewFolder(), "Company.qbw", year, tables);
        }

        internal static string Table(string header, params string[] lines)
        {
            return header + "\n" + string.Join("\n", lines);
        }
    }
}
