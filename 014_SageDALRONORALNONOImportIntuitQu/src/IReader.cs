using System;
using System.Collections.Specialized;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// QuickBooks reader inteface
	/// </summary>
    public interface IReader : IDisposable
    {
        #region Reading Methods

		int     SetOptions              ( string options);
        void CacheDatabaseAsync ( string path, string options, CachingStatusHandler callback );
        bool IsStillCaching { get; }
        bool IsDataAvaliable ( RepresentativeQBTables entity );
        /// <summary>
        /// Syncronous function
        /// </summary>
        /// <param name="path">path to the QB DB file</param>
        /// <param name="options">read options</param>
        /// <returns></returns>
        int CacheDatabase  ( string path, string options );
        int GetRecordCount ( RepresentativeQBTables tableIdentifier );

        /// <summary>
        /// Returns a single row by key key
        /// </summary>
        /// <param name="tableIdentifier"></param>
        /// <param name="key"></param>
        /// <param name="record"></param>
        /// <returns></returns>
        int FindRecordByKey ( RepresentativeQBTables tableIdentifier, int key, ref string record, bool doBaseLine );

        /// <summary>
        /// Returns a single by position
        /// </summary>
        /// <param name="tableIdentifier"></param>
        /// <param name="index"></param>
        /// <param name="record"></param>
        /// <returns></returns>
        int FindRecordByPosition ( RepresentativeQBTables tableIdentifier, int index, ref string record);

        string GetColumnValue ( string record, string column);

        string Diagnose          ( string operation );
        int GetColumnArrayCount  ( string column );
        string GetColumnArrayValue( string column, int index );

        NameValueCollection ConvertRecordToMatrix(string record);
        void ConvertMatrixToRecord(NameValueCollection collection, ref String record);
        #endregion

        #region Handlers
        string ApplicationName { get; set; }
        string ReaderName { get; }
        #endregion

        #region Warnings
        bool IsPayrollDataAvailable { get; }
        #endregion
    }
}
