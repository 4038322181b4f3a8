namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Provides an interface for building SQL functions
    /// 
    /// Classes Derived from this may be used to create operations 
    /// performed in DBVerifier using SQL statements
    /// </summary>
    internal abstract class SqlFunction
    {
        /// <summary>
        /// Create an object for creating SQL functions
        /// </summary>
        public SqlFunction()
        {
        }

        /// <summary>
        /// Creates a SQL function
        /// </summary>
        /// <returns>A SQL statement fragment specifying a function on one 
        /// or more operands</returns>
        public abstract string CreateFunction();
    }

    /// <summary>
    /// Provides a class for contain a SQL operand statement fragment
    /// </summary>
    internal class SqlValueFunction : SqlFunction
    {
        /// <summary>
        /// Create an object for containing a SQL operand statement fragment
        /// indirectly for building SQL statements
        /// </summary>
        /// <param name="value">A string fragment containing a SQL operand</param>
        public SqlValueFunction(string value) : base()
        {
            m_value = value;
        }

        /// <summary>
        /// Returns the string fragment containing a SQL operand
        /// this function overrides the CreateFunction from a parent class
        /// </summary>
        /// <returns>The string fragment containing a SQL operand</returns>
        public override string CreateFunction()
        {
            return m_value;
        }

        private string m_value;
    }
}
