using System;
using System.IO;
using System.Threading;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;
using Xunit;

namespace ImportIntuitQuickBooks.Tests
{
    public class ConnectionTests
    {
        [Theory]
        [InlineData("2004", typeof(OfficeQReader), false)]
        [InlineData("2008 R3", typeof(OfficeQ6Reader), true)]
        public void ReaderIsChosenByTheFileYear(string year, Type readerType, bool allTransactions)
        {
            string path = CompanyFile.Make(year, CompanyFile.Table("[21 Vendor]", "nKey|sName", "1|Acme"));

            QuickBooksConnection connection = new QuickBooksConnection(path);

            Assert.IsType(readerType, connection.Reader);
            Assert.Equal(year.Substring(0, 4), connection.CurrentDatabaseVersion);
            Assert.True(connection.IsOpen);
            Assert.Equal(allTransactions, connection.SupportAllTransactions());
            Assert.Equal(0, connection.Reader.CacheDatabase(path, string.Empty));
            Assert.Equal(1, connection.Reader.GetRecordCount(RepresentativeQBTables.Vendor));

            connection.Close();
            Assert.False(connection.IsOpen);
        }

        [Fact]
        public void FileNotRecognizedOrOfAYearNoReaderReadsThrowsFormatException()
        {
            string folder = CompanyFile.NewFolder();
            string notCompany = Path.Combine(folder, "notes.qbw");
            File.WriteAllText(notCompany, "just some notes\n");
            string future = CompanyFile.Write(folder, "future.qbw", "2015");

            Exception corrupt = Assert.Throws<QuickBookFileFormatException>(() => new QuickBooksConnection(notCompany));
            Exception noReader = Assert.Throws<QuickBookFileFormatException>(() => new QuickBooksConnection(future));

            Assert.Equal("The company file is not recognized or is damaged.", corrupt.Message);
            Assert.Equal("No reader reads company files of version 2015.", noReader.Message);
        }

        [Fact]
        public void MissingFileThrowsFileNotFound()
        {
            string path = Path.Combine(CompanyFile.NewFolder(), "missing.qbw");

            Assert.Throws<FileNotFoundException>(() => new QuickBooksConnection(path));
        }

        [Fact]
        public void FileHeldOpenElsewhereIsInUseAndItsReaderVersionIsChecked()
        {
            string path = CompanyFile.Make("2009");
            using (new FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
            {
                QuickBooksConnection connection = new QuickBooksConnection(path);
                string actualVersion;

                Assert.Equal(QuickBooksVersion.InUse, connection.CurrentDatabaseVersion);
                Assert.IsType<OfficeQ6Reader>(connection.Reader);
                Assert.True(connection.ValidateReaderLibraryVersion(out actualVersion));
                Assert.Equal(QuickBooksConnection.REQUIRED_OFFICEQ6_VERSION, actualVersion);
            }
        }

        [Fact]
        public void ReaderVersionIsCheckedForFilesFrom2006OnOnly()
        {
            string actualVersion;

            Assert.True(new QuickBooksConnection(CompanyFile.Make("2005")).ValidateReaderLibraryVersion(out actualVersion));
            Assert.Equal(string.Empty, actualVersion);
            Assert.True(new QuickBooksConnection(CompanyFile.Make("2006")).ValidateReaderLibraryVersion(out actualVersion));
            Assert.Equal(QuickBooksConnection.REQUIRED_OFFICEQ6_VERSION, actualVersion);
        }

        [Fact]
        public void WaitingForTheFileToBeOpenedElsewhereCallsBackOnceItIs()
        {
            string path = CompanyFile.Make("2010");
            ManualResetEvent opened = new ManualResetEvent(false);
            using (new FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
            {
                QuickBooksConnection.BlockUntilOpenAsync(path, delegate { opened.Set(); });

                Assert.True(opened.WaitOne(10000));
                Assert.False(QuickBooksConnection.ShouldBlockUntilOpen);
            }
        }

        [Fact]
        public void WaitingForAMissingFileEndsWithoutACallback()
        {
            bool called = false;
            QuickBooksConnection.BlockUntilOpenAsync(Path.Combine(CompanyFile.NewFolder(), "Missing.qbw"), delegate { called = true; });

            Thread.Sleep(1000);
            Assert.False(called);
            Assert.False(QuickBooksConnection.ShouldBlockUntilOpen);
        }

        [Fact]
        public void CachingInTheBackgroundReportsTheResultAndTheErrorOfAFailure()
        {
            string path = CompanyFile.Make("2008");
            IReader reader = new QuickBooksConnection(path).Reader;
            File.WriteAllText(path, "damaged\n");
            CachingStatusEventArgs failed = Cache(reader, path);
            CompanyFile.Write(Path.GetDirectoryName(path), Path.GetFileName(path), "2008");
            CachingStatusEventArgs done = Cache(reader, path);

            Assert.Equal(CachingStatus.Error, failed.Status);
            Assert.Equal(-26, failed.ResultCode);
            Assert.Equal(OfficeQErrorCode.QBERROR_FILE_TYPE_ILLEGAL, Assert.IsType<DalroNexException>(failed.Exception).ErrorCode);
            Assert.Equal(CachingStatus.Complete, done.Status);
            Assert.False(reader.IsStillCaching);
        }

        private static CachingStatusEventArgs Cache(IReader reader, string path)
        {
            CachingStatusEventArgs result = null;
            ManualResetEvent called = new ManualResetEvent(false);
            reader.CacheDatabaseAsync(path, string.Empty, delegate(object sender, CachingStatusEventArgs e) { result = e; called.Set(); });
            Assert.True(called.WaitOne(10000));
            return result;
        }
    }
}
