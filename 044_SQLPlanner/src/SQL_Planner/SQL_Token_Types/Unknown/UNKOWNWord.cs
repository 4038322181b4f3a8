using SQL_Planner.Interfaces;
namespace SQL_Planner.SQL_Token_Types.Unknown
{
    /// <summary>
    /// This is a contiguous sequence of unknown char and white space
    /// </summary>
    class UNKOWNWord : ISQLEater
    {
        /// <summary>
        /// Implements to the accumulated string
        /// </summary>
        public string AtePortion { get; set; }
        /// <summary>
        /// Implements to the accumulated result of the
        /// sequence of unknown chars and white space
        /// </summary>
        public EatResult AteResult { get; set; }

        /// <summary>
        /// Implements throws an exception because this should never be
        /// explicitly parsed for
        /// </summary>
        /// <param name="SQLDinner"></param>
        /// <returns></returns>
        public EatResult TryEat(string SQLDinner)
        {
            throw new System.Exception("I cannot eat SQL statements directly");
        }
        /// <summary>
        /// Overidden ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return AtePortion;
        }
    }
}
