using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    public partial class QuickBooksDatabaseFinder
    {
        /// <summary>
        /// Searches the first search locations (each folder itself, not below it) before the drives;
        /// the full search skips them. Ends the search when called on its own.
        /// </summary>
        private void SearchFirstLocations( bool endSearch )
        {
            if( m_firstSearchLocations != null )
            {
                // The drive search looks these up with a binary search.
                Array.Sort( m_firstSearchLocations, new System.Collections.CaseInsensitiveComparer() );

                foreach( string location in m_firstSearchLocations )
                {
                    lock( m_syncRoot )
                        m_lastSearchDictionary[location] = location;
                    s_currentSearchKey = location;
                    s_storeLastSearchRef = true;

                    SearchDirectory( location );

                    lock( m_syncRoot )
                        m_lastSearchDictionary.Remove( location );
                }
            }

            if( endSearch )
            {
                SearchArgs searchArgs = new SearchArgs();
                searchArgs.SearchStatus = SearchStatus.Ended;
                OnSearchEnded( this, searchArgs );
            }
        }
    }
}
