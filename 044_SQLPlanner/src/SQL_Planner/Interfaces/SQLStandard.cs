namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// The SQL standards a source database may follow; each value is the EvdaviaSQLStandardID
    /// that the host hands to SQLExecuter (Utilities picks delimiters and join styles by it).
    /// </summary>
    public enum SQLStandard
    {
        ANSISQL92 = 1,
        Oracle10 = 2,
        NCR_TERADATA_8_2 = 5,
        MSSQLServer2005_2010 = 6,
        DB2_OS390_7 = 7
    }
}
