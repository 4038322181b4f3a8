// Example host of the company-file import: what the conversion wizard does with the part, and no more.
// Usage: QuickBooksImport.exe [folder]   (default: the Company folder beside the program)
using System;
using System.Data;
using System.IO;
using System.Threading;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;

namespace QuickBooksImport
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            string folder = Path.GetFullPath(args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Company"));

            // Find the company files in the folder.
            string companyFile = null;
            ManualResetEvent searchEnded = new ManualResetEvent(false);
            QuickBooksDatabaseFinder finder = new QuickBooksDatabaseFinder();
            finder.DatabaseFound += delegate(object sender, DatabaseFoundArgs e)
            {
                Console.WriteLine("Found {0} (version {1})", e.FileInfo.FullName, e.Version);
                if (companyFile == null)
                    companyFile = e.FileInfo.FullName;
            };
            finder.SearchEnded += delegate { searchEnded.Set(); };
            finder.StartSearch(folder);
            searchEnded.WaitOne();
            if (companyFile == null)
            {
                Console.WriteLine("No company file in {0}", folder);
                return 1;
            }

            // Open it.
            QuickBooksConnection connection = new QuickBooksConnection(companyFile);
            string readerVersion;
            if (!connection.ValidateReaderLibraryVersion(out readerVersion))
            {
                Console.WriteLine("Reader version {0} is older than the required {1}", readerVersion, QuickBooksConnection.REQUIRED_OFFICEQ6_VERSION);
                return 1;
            }
            Console.WriteLine("Reader {0} {1}, file version {2}", connection.Reader.ReaderName, readerVersion, connection.CurrentDatabaseVersion);
            int result = connection.Reader.CacheDatabase(companyFile, string.Empty);
            if (result < 0)
                throw DalroNexException.ComposeFromErrorCode(result);

            // Adapt some lists and one transaction type.
            Print(new ChartOfAccountAdapter().Fill(connection.Reader));
            VendorAdapter vendors = new VendorAdapter();
            Print(vendors.Fill(connection.Reader));
            Console.WriteLine("Currencies used by vendors: {0}", string.Join(", ", vendors.UsedCurrencyList.ToArray()));
            Print(new CustomerTypeAdapter().Fill(connection.Reader));
            Print(new PurchasesInvoicesAdapter().Fill(connection.Reader));

            connection.Close();
            return 0;
        }

        /// <summary>
        /// Prints each table's row count and its first rows (the values that are set).
        /// </summary>
        private static void Print(DataSet dataSet)
        {
            Console.WriteLine();
            Console.WriteLine(dataSet.DataSetName);
            foreach (DataTable table in dataSet.Tables)
            {
                Console.WriteLine("  {0}: {1} rows", table.TableName, table.Rows.Count);
                for (int i = 0; i < table.Rows.Count && i < 3; i++)
                {
                    string line = string.Empty;
                    foreach (DataColumn column in table.Columns)
                    {
                        object value = table.Rows[i][column];
                        if (value is DateTime)
                            value = ((DateTime)value).ToString("yyyy-MM-dd");
                        if (!Convert.IsDBNull(value) && value.ToString().Length > 0)
                            line += string.Format("{0}={1}  ", column.ColumnName, value);
                    }
                    Console.WriteLine("    " + line.TrimEnd());
                }
            }
        }
    }
}
