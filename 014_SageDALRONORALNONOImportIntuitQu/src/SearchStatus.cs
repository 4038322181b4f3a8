using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	// Search status that will be passed as SearchStatus
	// in SearchArgs
	[Flags]
	public enum SearchStatus : int
	{
        InProgress,     /* We've just begun to look for the given file */
		FolderSkipped,  /* Skipping a folder */
		FileSkipped,    /* Skipped an individual file */
        NotFound,       /* Search failed to find the file */
        Suspended,      /* The search operation is currently suspended */
        Resumed,        /* The search has resumed */
        DriveComplete,  /* The scanning operation has finished scanning a drive, probably incorrect drive*/
        Ended,          /* root search has completed successfully */
        UserAbort       /* Search Operation was aborted by user */
    }
}
