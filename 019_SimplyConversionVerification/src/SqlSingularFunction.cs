namespace Simply.Conversion.Verification
{
    /// <summary>
    /// A SQL function applied to one operand, such as ISNULL(lId) or COUNT(*)
    /// </summary>
    internal class SqlSingularFunction : SqlFunction
    {
        private SqlFunctionType m_functionType;
        private SqlFunction m_operand;

        public SqlSingularFunction(SqlFunctionType functionType, SqlFunction operand) : base()
        {
            m_functionType = functionType;
            m_operand = operand;
        }

        public override string CreateFunction()
        {
            string operand = m_operand.CreateFunction();
            switch (m_functionType)
            {
                case SqlFunctionType.NONE:
                    return operand;
                case SqlFunctionType.NOT:
                    return "NOT " + operand;
                default:
                    return string.Format("{0}({1})", m_functionType, operand);
            }
        }
    }
}
