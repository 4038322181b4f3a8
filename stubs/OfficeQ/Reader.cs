// Stand-in for the commercial company-file reader (a COM component reached through the interop
// assemblies Interop.OfficeQ and Interop.OfficeQ6), which can't be had here. It reads a plain-text
// company file made for it, with the members the import part calls and nothing more.
//
// The company file (UTF-8 text):
//   line 1        OFFICEQ <year>[ <anything>]      e.g. "OFFICEQ 2008"; another first line: not recognized
//   "#..." lines  comments; blank lines are skipped
//   [<number> <name>]                              starts a table, e.g. "[21 Vendor]"; the reader knows a
//                                                  table by its number, the name is for the human reader
//   next line     the field names, tab-separated  e.g. "nKey<TAB>sName<TAB>sAddr1"
//   each further line up to the next "[": one record, its values tab-separated in field order.
//                 The first field is the record's key (an integer). A value of an array field (one
//                 whose name ends in "_n") holds its elements separated by "|".
// A record is handed out as a string of fields, each "\u001E" + name + "\u001C" + value; a field
// (or record) that isn't there reads as null.
// Errors come back as the reader's negative codes (-26 file type illegal, -30 file doesn't exist,
// -35 can't be opened, -45 can't be read, -55 wrong version for this reader, -102 file not read,
// -105 bad index, -115 bad key). Diag("qbw_file_year;<file>") answers the year, NORECOG, NOEXIST or
// NOSHARE (the file is held open by another user); Diag("dll_version") answers this assembly's version.
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text;

[assembly: AssemblyVersion("1.0.0.0")]

namespace Interop.OfficeQ
{
    public interface IReader
    {
        int SetOptions(ref string options);
        int ReadFile(ref string path, ref string options);
        int RecordCount(int table);
        int RecordK(int table, int key, ref string record);
        int RecordN(int table, int index, ref string record);
        string FieldV(ref string record, ref string field);
        string Diag(ref string operation);
        int FieldACount(ref string field);
        string FieldAV(ref string field, int index);
        void Done();
    }

    /// <summary>
    /// Reader of company files up to 2005.
    /// </summary>
    public class ReaderClass : IReader
    {
        private const string Header = "OFFICEQ ";
        private const char FieldMark = '\u001E';
        private const char ValueMark = '\u001C';

        private Dictionary<int, List<string>> m_tables;
        private string m_options = string.Empty;
        private string m_currentRecord;

        protected virtual bool ReadsYear(int year)
        {
            return year < 2006;
        }

        public int SetOptions(ref string options)
        {
            foreach (string option in (options ?? string.Empty).Split(';'))
                if (option.Trim().Length > 0 && option.IndexOf('=') <= 0)
                    return -1;
            m_options = options ?? string.Empty;
            return 0;
        }

        public int ReadFile(ref string path, ref string options)
        {
            if (!File.Exists(path))
                return -30;

            string[] lines;
            try
            {
                using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read))
                using (StreamReader reader = new StreamReader(stream, Encoding.UTF8))
                    lines = reader.ReadToEnd().Replace("\r", "").Split('\n');
            }
            catch (IOException)
            {
                return -35;
            }

            string year = YearOf(lines[0]);
            if (year == null)
                return -26;
            if (!ReadsYear(int.Parse(year.Substring(0, 4))))
                return -55;

            Dictionary<int, List<string>> tables = new Dictionary<int, List<string>>();
            List<string> records = null;
            string[] fields = null;
            for (int i = 1; i < lines.Length; i++)
            {
                string line = lines[i];
                if (line.Trim().Length == 0 || line.StartsWith("#"))
                    continue;
                if (line.StartsWith("["))
                {
                    int table;
                    if (!int.TryParse(line.Trim('[', ']', ' ').Split(' ')[0], out table))
                        return -45;
                    records = new List<string>();
                    tables[table] = records;
                    fields = null;
                }
                else if (records == null)
                    return -45;
                else if (fields == null)
                    fields = line.Split('\t');
                else
                {
                    string[] values = line.Split('\t');
                    if (values.Length > fields.Length)
                        return -45;
                    StringBuilder record = new StringBuilder();
                    for (int f = 0; f < values.Length; f++)
                        record.Append(FieldMark).Append(fields[f]).Append(ValueMark).Append(values[f]);
                    records.Add(record.ToString());
                }
            }
            m_tables = tables;
            return 0;
        }

        public int RecordCount(int table)
        {
            if (m_tables == null)
                return -102;
            List<string> records;
            return m_tables.TryGetValue(table, out records) ? records.Count : 0;
        }

        public int RecordK(int table, int key, ref string record)
        {
            List<string> records;
            if (m_tables == null)
                return -102;
            if (m_tables.TryGetValue(table, out records))
            {
                for (int i = 0; i < records.Count; i++)
                {
                    string first = records[i].Substring(records[i].IndexOf(ValueMark) + 1);
                    int end = first.IndexOf(FieldMark);
                    if (end >= 0)
                        first = first.Substring(0, end);
                    int recordKey;
                    if (int.TryParse(first, out recordKey) && recordKey == key)
                    {
                        record = m_currentRecord = records[i];
                        return i;
                    }
                }
            }
            record = m_currentRecord = null;
            return -115;
        }

        public int RecordN(int table, int index, ref string record)
        {
            List<string> records;
            if (m_tables == null)
                return -102;
            if (!m_tables.TryGetValue(table, out records) || index < 0 || index >= records.Count)
            {
                record = m_currentRecord = null;
                return -105;
            }
            record = m_currentRecord = records[index];
            return index;
        }

        public string FieldV(ref string record, ref string field)
        {
            if (string.IsNullOrEmpty(record))
                return null;
            string start = FieldMark + field + ValueMark;
            int at = record.IndexOf(start, StringComparison.Ordinal);
            if (at < 0)
                return null;
            at += start.Length;
            int end = record.IndexOf(FieldMark, at);
            return end < 0 ? record.Substring(at) : record.Substring(at, end - at);
        }

        public string Diag(ref string operation)
        {
            if (operation == "dll_version")
                return typeof(ReaderClass).Assembly.GetName().Version.ToString();
            if (operation == "options")
                return m_options;
            if (operation.StartsWith("qbw_file_year;"))
            {
                string path = operation.Substring("qbw_file_year;".Length);
                if (!File.Exists(path))
                    return "NOEXIST";
                try
                {
                    using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read))
                    using (StreamReader reader = new StreamReader(stream, Encoding.UTF8))
                        return YearOf(reader.ReadLine()) ?? "NORECOG";
                }
                catch (IOException)
                {
                    return "NOSHARE";
                }
            }
            return string.Empty;
        }

        public int FieldACount(ref string field)
        {
            string value = FieldV(ref m_currentRecord, ref field);
            return string.IsNullOrEmpty(value) ? 0 : value.Split('|').Length;
        }

        public string FieldAV(ref string field, int index)
        {
            string[] values = (FieldV(ref m_currentRecord, ref field) ?? string.Empty).Split('|');
            return index >= 0 && index < values.Length ? values[index] : string.Empty;
        }

        public void Done()
        {
            m_tables = null;
            m_currentRecord = null;
        }

        /// <summary>
        /// The year (and what follows it) named by the file's first line, or null when the line is not a header.
        /// </summary>
        private static string YearOf(string line)
        {
            if (line == null || !line.StartsWith(Header))
                return null;
            string year = line.Substring(Header.Length).Trim();
            int number;
            return year.Length >= 4 && int.TryParse(year.Substring(0, 4), out number) ? year : null;
        }
    }
}

namespace Interop.OfficeQ6
{
    public interface IReader
    {
        int SetOptions(ref string options);
        int ReadFile(ref string path, ref string options);
        int RecordCount(int table);
        int RecordK(int table, int key, ref string record);
        int RecordN(int table, int index, ref string record);
        string FieldV(ref string record, ref string field);
        string Diag(ref string operation);
        int FieldACount(ref string field);
        string FieldAV(ref string field, int index);
        void Done();
    }

    /// <summary>
    /// Reader of company files from 2006 on.
    /// </summary>
    public class ReaderClass : Interop.OfficeQ.ReaderClass, IReader
    {
        protected override bool ReadsYear(int year)
        {
            return year >= 2006;
        }
    }
}
