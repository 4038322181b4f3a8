/*
 * Searches drives for QuickBooks company files that match a wildcard filter, queuing one
 * thread-pool work item per drive, and raises events as files are found and as drives and the
 * whole search finish. Each worker walks its drive depth-first through Search, SearchDirectory,
 * GetDirectoryList and GetFileList, opening every matching file to read its database version
 * before raising DatabaseFound. Workers poll the stop and suspend flags; on suspend each records
 * where it stopped in m_lastSearchDictionary, keyed by drive, so Resume can requeue those drives
 * and skip ahead. m_numberOfSearchesOn counts unfinished searches, and the last one to finish
 * raises SearchSuspended or SearchEnded and sets m_manualEvent, which StopSearch and Suspend block
 * on.
 */
using System;
using System.Threading;
using System.Diagnostics;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using RALNONOAdapter = Sage.DALRONO.RALNONO;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    public partial class QuickBooksDatabaseFinder
    {
        /// <summary>
        /// Drive roots to search; when null, StartSearch fills it with the local fixed drives. Each
        /// entry becomes a key in m_lastSearchDictionary.
        /// </summary>
        private string[] m_drivesToSearch;
        /// <summary>
        /// Directories that Search skips while walking the drives. It is searched with
        /// Array.BinarySearch and a case-insensitive comparer, so it must be sorted that way for
        /// matches to be found.
        /// </summary>
        private string[] m_firstSearchLocations;
        /// <summary>
        /// Set by StopSearch and polled by worker threads between directories and between files.
        /// </summary>
        private bool m_shouldStopSearch;
        private DatabaseFoundHandler m_dbFoundHandler;
        /// <summary>
        /// Each pool thread's drive key into m_lastSearchDictionary, set in SearchConcurrently;
        /// being per-thread, concurrent drive searches each keep their own key.
        /// </summary>
        [ThreadStatic]
        private static string s_currentSearchKey;
        // if it is true we should suspend all searches
        private volatile bool m_shouldSuspendSearch;
        /// <summary>
        /// Number of queued searches not yet finished; it is raised before work is queued and
        /// lowered once per finished search in EndStatusUpdateCore.
        /// </summary>
        private volatile int m_numberOfSearchesOn;
        private bool m_isSearching;
        private bool m_isSuspended;

        public event DatabaseFoundHandler DatabaseFound;
        public event SearchStartedHandler SearchStarted;
        public event SearchSuspendedHandler SearchSuspended;
        public event SearchResumedHandler SearchResumed;
        public event SearchEndedHandler DriveSearchEnded;
        public event SearchEndedHandler SearchEnded;
        public event SearchingHandler Searching;

        /// <summary>
        /// Called from SearchDirectory, which Search runs on thread-pool threads, so handlers can
        /// be invoked from several threads at once. The public event is raised first, then the
        /// handler passed to StartSearch(handler).
        /// </summary>
        protected virtual void OnDatabaseFound(object sender, DatabaseFoundArgs e)
        {
            DatabaseFoundHandler databaseFoundHandler = DatabaseFound;
            if (databaseFoundHandler != null)
                DatabaseFound(this, e);
            DatabaseFoundHandler dbFoundHandler = m_dbFoundHandler;
            if (dbFoundHandler != null)
                dbFoundHandler(this, e);
        }
        protected virtual void OnSearchStarted(object sender, System.EventArgs e)
        {
            SearchStartedHandler searchStartedhandler = SearchStarted;
            if (searchStartedhandler != null)
                SearchStarted(sender, e);
        }
        protected virtual void OnSearchSuspended(object sender, SearchArgs e)
        {

            SearchSuspendedHandler searchSuspendedHandler = SearchSuspended;
            if (searchSuspendedHandler != null)
                SearchSuspended(sender, e);
            // Releases the caller blocked in Suspend.
            m_manualEvent.Set();
        }

        protected virtual void OnSearchResumed(object sender, SearchArgs e)
        {
            SearchResumedHandler searchResumedArgs = SearchResumed;
            if (searchResumedArgs != null)
                SearchResumed(sender, e);
        }
        /// <summary>
        /// Removing the drive's key means a later Resume won't search this drive again; the lock
        /// guards against other workers reading the dictionary at the same time.
        /// </summary>
        protected virtual void OnDriveSearchEnded(object sender, SearchArgs e)
        {
            lock (m_syncRoot)
            {
                m_lastSearchDictionary.Remove(s_currentSearchKey);
            }
            SearchEndedHandler driveSearchEndedArgs = DriveSearchEnded;
            if (driveSearchEndedArgs != null)
                DriveSearchEnded(sender, e);
        }
        protected virtual void OnSearchEnded(object sender, SearchArgs e)
        {
            // Cleared before handlers run; the Set below releases a caller blocked in StopSearch.
            m_isSearching = false;
            SearchEndedHandler searchEndedHandler = SearchEnded;
            if (searchEndedHandler != null)
                SearchEnded(sender, e);
            m_manualEvent.Set();
        }
        /// <summary>
        /// Maps each drive key to where its search stopped: the drive root at the start, or
        /// directory plus separator plus file name after a suspend. Keys are removed as drives
        /// finish, and StopSearch clears the whole map.
        /// </summary>
        private Dictionary<string, string> m_lastSearchDictionary = new Dictionary<string, string>();
        public string[] DrivesToSearch
        {
            get { return m_drivesToSearch; }
            set
            {
                // Changing the drive list is refused while suspended; StopSearch clears the
                // suspended state.
                if (m_isSuspended)
                    throw new InvalidOperationException(
                        "Can't set this property on Suspended searches... Call StopSearch()  first");
                m_drivesToSearch = value;
            }
        }
        public string[] FirstSearchLocations
        {
            get { return m_firstSearchLocations; }
            set
            {
                if (m_isSuspended)
                    throw new InvalidOperationException(
                        "Can't set this property on Suspended searches... Call StopSearch()  first");
                m_firstSearchLocations = value;
            }
        }
        
        // Prevents simultaneous access to this object.
        private object m_syncRoot = new object();

        /// <summary>
        /// Default wildcard, replaced by the three-argument constructor; it is passed to
        /// Directory.GetFiles for every directory visited.
        /// </summary>
        private string m_searchFilter = "*.qbw";
        /// <summary>
        /// An AutoResetEvent: each Set releases one waiter and then resets, so one Set pairs with
        /// one WaitOne in StopSearch or Suspend.
        /// </summary>
        private AutoResetEvent m_manualEvent = new AutoResetEvent( false );

        #region Constructors

        /// <summary>
        /// Leaves the drives null, so StartSearch searches the local fixed drives, and keeps the
        /// default *.qbw filter.
        /// </summary>
        public QuickBooksDatabaseFinder()
        {
        }

        public QuickBooksDatabaseFinder( string[] drives )
            : this( drives, null )
        {
        }

        public QuickBooksDatabaseFinder( string[] drives, string[] firstSeachLocations )
            : this( drives, firstSeachLocations, "*.qbw" )
        {
        }

        public QuickBooksDatabaseFinder( string[] drives, string[] firstSearchLocations, string searchFilter )
        {
            m_drivesToSearch = drives;
            m_firstSearchLocations = firstSearchLocations;
            m_searchFilter = searchFilter;
        }
        #endregion Constructors

        #region DriveEnumerator


        /// <summary>
        /// FindAll predicate for GetLocalFixedDrives, which blanks out non-fixed drives; any
        /// non-empty string passes.
        /// </summary>
        private static bool IsFixedDrive( string drive )
        {
            return( !string.IsNullOrEmpty( drive ) );
        }

        /// <summary>
        /// Get all the fixed drives in this machine.
        /// </summary>
        private string[] GetLocalFixedDrives()
        {
            // Get all the drives on this machine.
            string[] logicalDrives = Directory.GetLogicalDrives();
            // Example: {C:\, D:\} with D:\ not a fixed drive becomes {C:\, ""} and then, after
            // FindAll, {C:\}.
            for( int i = 0; i < logicalDrives.Length; i++ )
            {
                // Only accept fixed drives.
                DriveInfo driveInfo = new DriveInfo( logicalDrives[i] );

                // Not fixed, store an empty string.
                if( driveInfo.DriveType != DriveType.Fixed )
                    logicalDrives[i] = String.Empty;
            }
            return Array.FindAll<string>( logicalDrives, IsFixedDrive );
        }

        #endregion

        #region StartSearch and StopSearch

        /// <summary>
        /// Raises SearchStarted on the caller's thread and calls SearchFirstLocations(false), then
        /// queues the drive searches and returns without waiting for them.
        /// </summary>
        public void StartSearch()
        {
            if( IsSuspended )
                throw new InvalidOperationException( "Can't Start() as Suspended Search()" );

            m_isSearching = true;
            m_shouldStopSearch = false;
            // Clears any leftover signal, so a later StopSearch or Suspend waits for this run's
            // workers.
            m_manualEvent.Reset();

            OnSearchStarted( this, new System.EventArgs() );
            SearchFirstLocations( false );
            // A drive list set earlier, including one set by StartSearch(string), is reused by
            // later starts.
            if( m_drivesToSearch == null )
                m_drivesToSearch = GetLocalFixedDrives();
            Search();
        }

        // If you pass null, we'll search  the local machine
        public void StartSearch( string drive )
        {
            m_drivesToSearch = ( drive == null ) ? null : new string[] { drive };
            StartSearch();
        }

        /// <summary>
        /// Puts the Searching state machine in Stop state. Near instantaneous.
        /// </summary>
        public void StopSearch()
        {
            // While searching, this blocks until the last worker reaches OnSearchEnded. While
            // suspended no worker runs, so only the flags and saved positions are cleared. In any
            // other state it does nothing.
            if( m_isSearching )
            {
                m_shouldStopSearch = true;
                m_manualEvent.WaitOne();
                m_isSearching = false;
                m_isSuspended = false;

                m_lastSearchDictionary.Clear();
            }
            else if( m_isSuspended )
            {
                m_isSuspended = false;
                m_shouldSuspendSearch = false;
                m_lastSearchDictionary.Clear();
            }
        }

        public void RestartSearch()
        {
            StopSearch();
            StartSearch();
        }
        #endregion

        #region SearchFirstLocations
        public void SearchFirstLocations()
        {
            SearchFirstLocations( true );
        }
        #endregion

        /// <summary>
        /// Starts a full Search. If pass a handler,
        /// Handler will be called when each database is found.
        /// </summary>
        /// <param name="handler"></param>
        public void StartSearch( DatabaseFoundHandler handler )
        {
            m_dbFoundHandler = handler;
            StartSearch();
        }

        /// <summary>
        /// Adds the full drive count before queuing anything, so a drive that finishes early can't
        /// bring the count to zero and end the whole search while other drives still wait to be
        /// queued.
        /// </summary>
        public void Search()
        {
            // Search each drives
            Interlocked.Add( ref m_numberOfSearchesOn, m_drivesToSearch.Length );
            foreach( string drive in m_drivesToSearch )
            {
                // Dictionary.Add throws on a duplicate key, such as a drive listed twice. Each
                // drive's first saved position is its own root.
                m_lastSearchDictionary.Add( drive, drive );

                ThreadPool.QueueUserWorkItem( new WaitCallback( SearchConcurrently ), drive );
            }        
        }

        /// <summary>
        /// Pool threads are reused and a thread's Name can be set only once, hence the null check.
        /// The thread-static key and store flag are set here because a [ThreadStatic] initializer
        /// applies on only one thread.
        /// </summary>
        protected virtual void SearchConcurrently( object state )
        {
            if( Thread.CurrentThread.Name == null )
                Thread.CurrentThread.Name = string.Format( "Drive {0} Searcher", state.ToString() );
            s_currentSearchKey = state.ToString();
            s_storeLastSearchRef = true;

            // Level 0 marks the drive root, so this call finishes with EndStatusUpdateCore.
            Search( state.ToString(), 0 );
        }

        protected virtual void SearchDirectoryConcurrently( object state )
        {
            // Level 0 makes SearchDirectory end the status update itself, which counts as one
            // finished search.
            SearchDirectory( state.ToString(), 0 );
        }

        public bool IsSuspended
        {
            get { return m_isSuspended; }
        }

        public bool IsSearching
        {
            get
            {
                return m_isSearching;
            }
        }
        public int NumberOfSearchsOn
        {
            get { return m_numberOfSearchesOn; }
        }
        /// <summary>
        /// Suspends the Search. After this returns you are guaranteed that there will be no
        /// activity.
        /// To resume call Resume
        /// </summary>
        public void Suspend()
        {
            // Blocks until the last worker reaches OnSearchSuspended; each worker first records
            // where it stopped. Does nothing when no search is running.
            if( m_isSearching )
            {
                m_shouldSuspendSearch = true;
                m_manualEvent.WaitOne();
                m_isSearching = false;
                m_isSuspended = true;
            }
        }

        /// <summary>
        /// Resumes search at the state where suspended. This assumes you called Suspend() method.
        /// </summary>
        public void Resume()
        {
            if( m_isSuspended )
            {
                m_isSuspended = false;
                m_shouldSuspendSearch = false;
                m_isSearching = true;

                OnSearchResumed( this, new SearchArgs() );

                // Every drive finished before the suspend, so no worker will signal. Setting the
                // event here keeps a later StopSearch from blocking.
                if( m_lastSearchDictionary.Keys.Count == 0 )
                {
                    m_manualEvent.Set();
                    return;
                }
                // The keys are copied first because workers remove keys as their drives end. Each
                // drive restarts at its root, and GetDirectoryList and GetFileList skip ahead to
                // the saved position.
                List<string> startDirectories = new List<string>( m_lastSearchDictionary.Keys );
                Interlocked.Add( ref m_numberOfSearchesOn, startDirectories.Count );
                foreach( string startDirectory in startDirectories )
                {
                    ThreadPool.QueueUserWorkItem( new WaitCallback( SearchConcurrently ), startDirectory );
                }

            }
            else
            {
                throw new InvalidOperationException( "Resume() can only be called on Suspended searches.  Call StartSearch()" );
            }
        }

        public void ResumeAt( string location )
        {
            // Throws while suspended; otherwise it returns with no effect.
            if( m_isSuspended )
            {
                throw new Exception( "Not supported" );
            }
        }

        /// <summary>
        /// Depth-first walk: the files in startDirectory first, then each subdirectory recursively,
        /// one level deeper. Errors are traced and swallowed so one unreadable directory doesn't
        /// end the drive, and the level-0 call still reaches EndStatusUpdateCore after an
        /// exception.
        /// </summary>
        protected virtual void Search( string startDirectory, int level )
        {
            try
            {
                if( Directory.Exists( startDirectory ) ) // To avoid drives that have no disk
                    SearchDirectory( startDirectory );

                if( (!m_shouldSuspendSearch) && (!m_shouldStopSearch) )
                {
                    // For a missing directory, GetDirectoryList raises NotFound and returns an
                    // empty list, so the recursion stops here.
                    string[] subDirectories = GetDirectoryList( startDirectory );
                    
                    foreach( string directory in subDirectories )
                    {
                        // Directories listed in m_firstSearchLocations are skipped.
                        if( ( m_firstSearchLocations == null ) ||
                            Array.BinarySearch( m_firstSearchLocations, directory, new CaseInsensitiveComparer() ) < 0 )
                        {
                            Search( directory, ++level );
                            --level;
                        }
                        // Records this directory as the resume point, unless a deeper call already
                        // stored one, and stops this level; each enclosing level then breaks the
                        // same way.
                        if( m_shouldSuspendSearch || m_shouldStopSearch )
                        {
                            CheckUpdateLastSearchLocation( directory );
                            break;
                        }
                    }
                }

            }
            catch( System.IO.IOException ioe )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", ioe.Message, startDirectory ) );
            }
            catch( System.UnauthorizedAccessException uae )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", uae.Message, startDirectory ) );
            }
            catch( System.AccessViolationException ae )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", ae.Message, startDirectory ) );
            }
            catch( System.Exception e )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", e.Message, startDirectory ) );
            }
            if( level == 0 )
            {
                EndStatusUpdateCore();
            }
        }

        /// <summary>
        /// Returns the matching files in directory, trimmed to this thread's saved resume position,
        /// and reports the outcome through OnSearching.
        /// </summary>
        private string[] GetFileList( string directory )
        {
            SearchArgs searchArgs = new SearchArgs();
            searchArgs.DirectoryName = directory;
            searchArgs.SearchStatus = SearchStatus.InProgress;

            string lastSearch = string.Empty;

            lock( m_syncRoot )
                lastSearch = m_lastSearchDictionary[s_currentSearchKey].ToString();

            if( !directory.EndsWith( System.IO.Path.DirectorySeparatorChar.ToString() ) )
                directory += System.IO.Path.DirectorySeparatorChar.ToString();

            // split the search into directories and file
            string lastFile = System.IO.Path.GetFileName( lastSearch ).ToLower();
            // A saved value ending in a file name, such as C:\Data\a.qbw, splits into lastFile
            // a.qbw and lastSearch C:\Data\.
            if( lastFile != string.Empty )
                lastSearch = System.IO.Path.GetDirectoryName( lastSearch ) + System.IO.Path.DirectorySeparatorChar;

            string[] files = new string[0];
            // Example with saved C:\Data\Sub\: C:\ and C:\Data\ are FolderSkipped with no files,
            // C:\Data\Sub\ is listed, and C:\Other\ is listed in full. At the start the saved
            // value is the drive root, so nothing is skipped.
            if( lastSearch.StartsWith( directory ) )
            {
                if( lastSearch == directory )
                {
                    files = Directory.GetFiles( directory, m_searchFilter );
                    if( lastFile != string.Empty )
                    {
                        // The comparer ignores case, so the lowercased saved name still matches.
                        // The file found is kept, so the file under examination at the suspend is
                        // examined again.
                        int lastSearchLocation = Array.BinarySearch( files, directory + lastFile, new CaseInsensitiveComparer() );
                        if( lastSearchLocation >= 0 )
                        {
                            searchArgs.FileName = lastFile;
                            searchArgs.SearchStatus = SearchStatus.FileSkipped;

                            int newLen = files.Length - lastSearchLocation;
                            Array newFiles = Array.CreateInstance( typeof( string ), newLen );
                            Array.Copy( files, lastSearchLocation, newFiles, 0, newLen );
                            files = ( string[] )newFiles;
                        }
                    }
                }
                else
                {
                    searchArgs.SearchStatus = SearchStatus.FolderSkipped;
                }
            }
            else
            {
                files = Directory.GetFiles( directory, m_searchFilter );
            }
            OnSearching( this, searchArgs );

            return files;
        }

        /// <summary>
        /// Lists the subdirectories of directory, dropping those before the saved resume path so a
        /// resumed walk goes straight back down it. A missing directory, such as a drive with no
        /// disk, raises NotFound and yields an empty list.
        /// </summary>
        private string[] GetDirectoryList( string directory )
        {
            string[] subDirectories = new string[0];
            SearchArgs searchArgs = new SearchArgs();

            if( Directory.Exists( directory ) ) // To avoid floppies that have no disk
            {
                // Retrieve the last search state from the dictionary
                string lastSearch = string.Empty;
                string directoryLetter = System.IO.Directory.GetDirectoryRoot( directory );
                lock( m_syncRoot )
                    lastSearch = m_lastSearchDictionary[s_currentSearchKey].ToString();
                string lastSearchFileName = System.IO.Path.GetFileName( lastSearch );
                if( lastSearchFileName != string.Empty )
                    lastSearch = System.IO.Path.GetDirectoryName( lastSearch );

                subDirectories = Directory.GetDirectories( directory );

                // When the saved location is the drive root, as at the start of a search, nothing
                // is trimmed.
                if( directoryLetter != lastSearch )
                {
                    //Find the right dir
                    string[] shouldContains = lastSearch.Split( '\\' );
                    string tempDirectory = string.Empty;
                    bool noBreak = false;
                    if( !directory.EndsWith( System.IO.Path.DirectorySeparatorChar.ToString() ) )
                        directory += System.IO.Path.DirectorySeparatorChar;

                    // Builds the saved path one component at a time until it equals directory,
                    // then adds one more and stops. Example: directory C:\Data with saved
                    // C:\Data\Sub\ gives tempDirectory C:\Data\Sub\, the child to resume in. If
                    // directory isn't on the saved path, noBreak stays false and nothing is
                    // trimmed.
                    for( int i = 0; i < shouldContains.Length - 1; i++ )
                    {
                        if( tempDirectory == directory )
                            noBreak = true;
                        tempDirectory += shouldContains[i] + System.IO.Path.DirectorySeparatorChar;
                        if( noBreak )
                            break;
                    }
                    if( noBreak )
                    {
                        int nextSearchLocation = Array.BinarySearch( subDirectories, StringUtilities.Head( tempDirectory, tempDirectory.Length - 1 ).ToLower(), new CaseInsensitiveComparer() );
                        // A miss gives a negative index and leaves the list whole, as does index
                        // 0.
                        if( nextSearchLocation > 0 )
                        {
                            int newLen = subDirectories.Length - nextSearchLocation;
                            Array newDirs = Array.CreateInstance( typeof( string ), newLen );
                            Array.Copy( subDirectories, nextSearchLocation, newDirs, 0, newLen );
                            subDirectories = ( string[] )newDirs;
                        }
                    }
                }
            }
            else
            {
                searchArgs.DirectoryName = directory;
                searchArgs.SearchStatus = SearchStatus.NotFound;
                OnSearching( this, searchArgs );
            }
            return subDirectories;
        }

        public string SearchFilter
        {
            get { return m_searchFilter; }
            set { m_searchFilter = value; }
        }

        /// <summary>
        /// Searches a single directory without ending the status update.
        /// </summary>
        /// <param name="startDirectory"></param>
        private string SearchDirectory( string startDirectory )
        {
            return SearchDirectory( startDirectory, -1 );
        }

        protected virtual void OnSearching( object sender, SearchArgs e )
        {
            SearchingHandler sendArgs = Searching;
            // Skipped statuses clear s_storeLastSearchRef, so a suspend while a resumed walk is
            // still skipping keeps the saved point instead of storing a shallower one; any other
            // status sets the flag again.
            s_storeLastSearchRef = ( ( ( e.SearchStatus != SearchStatus.FolderSkipped ) &&
                                            ( e.SearchStatus != SearchStatus.FileSkipped ) ) );
            if( sendArgs != null )
                Searching( sender, e );
        }

        /// <summary>
        /// Per-thread; its initializer applies on only one thread, which is why SearchConcurrently
        /// sets it explicitly.
        /// </summary>
        [ThreadStatic]
        static bool s_storeLastSearchRef = true;

        /// <summary>
        /// Opens each matching file to read its QuickBooks version, then raises DatabaseFound, and
        /// returns the name of the last file looked at, or empty. Level 0 ends the status update;
        /// the one-argument overload passes -1 so that its caller ends it instead.
        /// </summary>
        private string SearchDirectory( string startDirectory, int level )
        {
            string databaseFileName = string.Empty;

            try
            {
                string[] allFiles = GetFileList( startDirectory );

                // Search this directory
                foreach( string file in allFiles )
                {

                    FileInfo fileInfo = new FileInfo( file );

                    databaseFileName = fileInfo.Name;

                    string version = string.Empty;
                    QuickBooksConnection connection = null;
                    try
                    {
                        // The lock makes opening files one at a time across all drive threads.
                        lock( m_syncRoot )
                        {
                            connection = new QuickBooksConnection( fileInfo.FullName );
                            // Get the QB version
                            version = connection.CurrentDatabaseVersion;
                            connection.Close();
                        }
                    }
                    catch( QuickBookFileFormatException )
                    {
                        // A file that fails the format check is still reported, with version
                        // Unavailable; any other exception ends this directory's loop in the outer
                        // catch.
                        version = "Unavailable";
                    }

                    // Checked after the file is opened and before it is reported, so a file
                    // reached during a suspend isn't raised; its name is saved below, so resuming
                    // starts with it.
                    if( ( m_shouldSuspendSearch ) || ( m_shouldStopSearch ) )
                    {
                        break; // of for
                    }

                    DatabaseFoundArgs dfArgs = new DatabaseFoundArgs( fileInfo, version );
                    OnDatabaseFound( this, dfArgs );
                }

            }
            catch( System.UnauthorizedAccessException uae )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", uae.Message, startDirectory ) );
            }
            catch( System.AccessViolationException ae )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", ae.Message, startDirectory ) );
            }
            catch( System.Exception e )
            {
                Trace.WriteLine(
                    string.Format( "Exception '{0}' while searching {1}", e.Message, startDirectory ) );
            }
            // Runs even after an exception, but records something only when a suspend was
            // requested.
            CheckUpdateLastSearchLocation( startDirectory, databaseFileName );

            if( level == 0 ) // End
            {
                EndStatusUpdateCore();
            }
            return databaseFileName;
        }



        protected void CheckUpdateLastSearchLocation( string directory )
        {
            CheckUpdateLastSearchLocation( directory, string.Empty );
        }

        /// <summary>
        /// Stores directory plus separator plus fileName for this thread's drive only on suspend,
        /// not on stop, and only once per thread, because the flag is cleared. This keeps the
        /// unwinding recursion, which calls this again at each shallower level, from overwriting
        /// the deepest point. Example: a suspend in C:\Data\Sub at a.qbw stores C:\Data\Sub\a.qbw.
        /// </summary>
        protected void CheckUpdateLastSearchLocation( string directory, string fileName )
        {
            if( ( m_shouldSuspendSearch ) || ( m_shouldStopSearch ) )
            {
                if( m_shouldSuspendSearch && s_storeLastSearchRef )
                {
                    lock( m_syncRoot )
                    {
                        m_lastSearchDictionary.Remove( s_currentSearchKey );
                        m_lastSearchDictionary.Add( s_currentSearchKey, directory + System.IO.Path.DirectorySeparatorChar +
                                fileName );
                    }
                    s_storeLastSearchRef = false;
                }
            }
        }

        /// <summary>
        /// Called once per finished search; DirectoryName carries a text dump of every saved
        /// position. The last search to finish raises SearchSuspended, or a final DriveComplete and
        /// then SearchEnded with Ended, or UserAbort when stopped. An earlier finisher raises
        /// DriveComplete unless a suspend is pending, so suspended drives keep their positions.
        /// </summary>
        protected void EndStatusUpdateCore()
        {
            int remainingSearches = Interlocked.Decrement( ref m_numberOfSearchesOn );

            SearchArgs searchArgs = new SearchArgs();
            string current = string.Empty;
            lock( m_syncRoot )
            foreach( string search in m_lastSearchDictionary.Keys )
            {
                current += string.Format( "\nKey: {0} \n Value: {1}\n", search, m_lastSearchDictionary[search] );
            }
            searchArgs.DirectoryName = current;

            if( remainingSearches == 0 )
            {
                if( m_shouldSuspendSearch )
                {
                    searchArgs.SearchStatus = SearchStatus.Suspended;
                    OnSearchSuspended( this, searchArgs );
                }
                else
                {
                    if( !m_shouldStopSearch )
                    {
                        searchArgs.SearchStatus = SearchStatus.DriveComplete;
                        searchArgs.Drive = s_currentSearchKey;
                        OnDriveSearchEnded( this, searchArgs );

                        searchArgs.Drive = String.Empty;
                        searchArgs.SearchStatus = SearchStatus.Ended;
                    }
                    else
                    {
                        searchArgs.SearchStatus = SearchStatus.UserAbort;
                    }

                    OnSearchEnded( this, searchArgs );
                }
            }
            else if( !m_shouldSuspendSearch )
            {
                searchArgs.SearchStatus = SearchStatus.DriveComplete;
                searchArgs.Drive = s_currentSearchKey;
                OnDriveSearchEnded( this, searchArgs );
            }
        }
    }
    /// <summary>
    /// Data for DatabaseFound: the file found and its version text, which is Unavailable when the
    /// format check failed.
    /// </summary>
    public class DatabaseFoundArgs : EventArgs
    {
        public DatabaseFoundArgs( System.IO.FileInfo fileInfo, string version )
        {
            m_version = version;
            m_fileInfo = fileInfo;
        }

        private string m_version;
        private System.IO.FileInfo m_fileInfo;

        public string Version
        {
            get { return ( m_version ); }
            set { m_version = value; }
        }

        public System.IO.FileInfo FileInfo
        {
            get { return ( m_fileInfo ); }
            set { m_fileInfo = value; }
        }
    }

    /// <summary>
    /// Progress data for the Searching, drive and end events; which fields are filled depends on
    /// SearchStatus.
    /// </summary>
    public class SearchArgs
    {
        private string m_directoryName, m_drive, m_fileName;
        private SearchStatus m_searchStatus;

        public string Drive
        {
            get { return m_drive; }
            set { m_drive = value; }
        }

        public string DirectoryName
        {
            get { return m_directoryName; }
            set { m_directoryName = value; }
        }

        public string FileName
        {
            get { return m_fileName; }
            set { m_fileName = value; }
        }


        public SearchStatus SearchStatus
        {
            get { return m_searchStatus; }
            set { m_searchStatus = value; }
        }

        public SearchArgs() { }
    }

    /// <summary>
    /// Status report for a caching operation; ResultCode can be set only from within this assembly.
    /// </summary>
    public class CachingStatusEventArgs : EventArgs
    {
        #region Member variables

        int m_resultCode;
        Exception m_exception;
        CachingStatus m_status;
        string m_statusText;
        int m_percentComplete;
        bool m_isDeterministic;
        #endregion

        ///<summary>
        /// A flag to indicate to the end-user if the status reporting is deterministic
        /// or not; an indeterministic status update is usually something like "working..."
        /// the UI can handle fixed or indeterministic status display if IsDeterministic is false.
        /// InProgressPercent is not reliable then the UI should not reference InProgressPercent
        ///</summary>
        public bool IsDeterministic
        {
            get { return m_isDeterministic; }
            set { m_isDeterministic = value; }
        }

        ///<summary>
        /// Text of the current status of the caching operation
        ///</summary>
        public string StatusText
        {
            get { return m_statusText; }
            set { m_statusText = value; }
        }
        ///<summary>
        /// Current status code of the caching operation
        ///</summary>
        public CachingStatus Status
        {
            get { return m_status; }
            set { m_status = value; }
        }
        ///<summary>
        /// The percentage of the overall operation to indicate the completion
        ///</summary>
        public int PercentComplete
        {
            get { return m_percentComplete; }
            set { m_percentComplete = value; }
        }
        ///<summary>
        /// The result code returned from executing the requested operation; tells if the 
        /// operation was still in progress or if it was terminated because it was complete, an error
        /// occured, the job was cancelled, etc.
        ///</summary>
        public int ResultCode
        {
            get { return m_resultCode; }
            internal set { m_resultCode = value; }
        }
        ///<summary>
        /// The exception that goes along with the reason the operation may have terminated before
        /// it was complete
        ///</summary>
        public Exception Exception
        {
            get { return m_exception; }
            set { m_exception = value; }
        }

        /// <summary>
        /// A multi-line dump of every property, headed by the hash code; a null Exception prints as
        /// empty text.
        /// </summary>
        public override string ToString()
        {
            string returnValue =
                "Hashcode {0}\n" +
                "IsDeterministic: {1}\n" +
                "StatusText: {2}\n" +
                "Status: {3}\n" +
                "PercentComplete: {4}\n" +
                "ResultCode: {5}\n" +
                "Exception: {6}\n";

            return string.Format( returnValue, this.GetHashCode(),
            IsDeterministic, StatusText,
            Status.ToString(), PercentComplete,
            ResultCode, ( Exception == null ? string.Empty : Exception.Message ) );
        }
    }
}
