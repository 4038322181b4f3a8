using System.Collections.Generic;
using System.IO;
using System.Threading;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;
using Xunit;

namespace ImportIntuitQuickBooks.Tests
{
    public class FinderTests
    {
        [Fact]
        public void FilesOfAFolderAndItsSubfoldersAreFoundWithTheirVersions()
        {
            string folder = CompanyFile.NewFolder();
            CompanyFile.Write(folder, "Shop.qbw", "2008");
            Directory.CreateDirectory(Path.Combine(folder, "old"));
            CompanyFile.Write(Path.Combine(folder, "old"), "Books.qbw", "2003");
            File.WriteAllText(Path.Combine(folder, "readme.txt"), "not a company file");
            QuickBooksDatabaseFinder finder = new QuickBooksDatabaseFinder();
            List<string> events = new List<string>();
            SortedDictionary<string, string> found = new SortedDictionary<string, string>();
            ManualResetEvent ended = new ManualResetEvent(false);
            SearchArgs endArgs = null;
            finder.SearchStarted += delegate { events.Add("started"); };
            finder.DatabaseFound += delegate(object sender, DatabaseFoundArgs e) { lock (found) found[e.FileInfo.Name] = e.Version; };
            finder.DriveSearchEnded += delegate(object sender, SearchArgs e) { events.Add("drive " + e.Drive); };
            finder.SearchEnded += delegate(object sender, SearchArgs e) { endArgs = e; ended.Set(); };

            finder.StartSearch(folder);

            Assert.True(ended.WaitOne(30000));
            Assert.Equal(new[] { "started", "drive " + folder }, events);
            Assert.Equal(SearchStatus.Ended, endArgs.SearchStatus);
            Assert.Equal(new Dictionary<string, string> { { "Books.qbw", "2003" }, { "Shop.qbw", "2008" } }, found);
            Assert.False(finder.IsSearching);
        }

        [Fact]
        public void FileNotRecognizedIsFoundWithItsVersionUnavailable()
        {
            string folder = CompanyFile.NewFolder();
            File.WriteAllText(Path.Combine(folder, "Damaged.qbw"), "no header\n");
            List<string> versions = new List<string>();
            QuickBooksDatabaseFinder finder = new QuickBooksDatabaseFinder(new[] { folder });
            ManualResetEvent ended = new ManualResetEvent(false);
            finder.DatabaseFound += delegate(object sender, DatabaseFoundArgs e) { versions.Add(e.Version); };
            finder.SearchEnded += delegate { ended.Set(); };

            finder.StartSearch();

            Assert.True(ended.WaitOne(30000));
            Assert.Equal(new[] { "Unavailable" }, versions);
        }

        [Fact]
        public void FirstSearchLocationsAreSearchedFirstAndNotAgain()
        {
            string folder = CompanyFile.NewFolder();
            string first = Path.Combine(folder, "Company");
            Directory.CreateDirectory(first);
            CompanyFile.Write(first, "Main.qbw", "2010");
            CompanyFile.Write(folder, "Other.qbw", "2010");
            List<string> found = new List<string>();
            QuickBooksDatabaseFinder finder = new QuickBooksDatabaseFinder(new[] { folder }, new[] { first });
            ManualResetEvent ended = new ManualResetEvent(false);
            finder.DatabaseFound += delegate(object sender, DatabaseFoundArgs e) { lock (found) found.Add(e.FileInfo.Name); };
            finder.SearchEnded += delegate { ended.Set(); };

            finder.StartSearch();

            Assert.True(ended.WaitOne(30000));
            Assert.Equal(new[] { "Main.qbw", "Other.qbw" }, found);
        }

        [Fact]
        public void ASearchStoppedWhileRunningCanBeStartedAgainWithAHandler()
        {
            string folder = CompanyFile.NewFolder();
            CompanyFile.Write(folder, "Shop.qbw", "2008");
            QuickBooksDatabaseFinder finder = new QuickBooksDatabaseFinder();
            ManualResetEvent inSearch = new ManualResetEvent(false), goOn = new ManualResetEvent(false), ended = new ManualResetEvent(false);
            finder.DatabaseFound += delegate { inSearch.Set(); goOn.WaitOne(); };
            finder.StartSearch(folder);
            Assert.True(inSearch.WaitOne(30000));
            ThreadPool.QueueUserWorkItem(delegate { Thread.Sleep(500); goOn.Set(); });
            finder.StopSearch();

            List<string> found = new List<string>();
            finder.SearchEnded += delegate { ended.Set(); };
            finder.StartSearch(delegate(object sender, DatabaseFoundArgs e) { lock (found) found.Add(e.FileInfo.Name); });

            Assert.True(ended.WaitOne(30000));
            Assert.Equal(new[] { "Shop.qbw" }, found);
        }
    }
}
