namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// The QuickBooksVersion constants.
    /// </summary>
    public static class QuickBooksVersion
    {
        /// <summary>
        /// The text value for the new database starting year.
        /// </summary>
        ///
        public const int NewDBStartYear = 2006;

        /// <summary>
        /// The text value for the "In use" i.e. QB file open in single user mode.
        /// </summary>
        ///
        public const string InUse = "In Use";

        ///<summary>
        /// The text value for the "No Exist" QB file couldnot be found.
        /// </summary>
        public const string NoExist = "NOEXIST";
    }
}
