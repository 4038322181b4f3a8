namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Two SQL operands joined by an operator, in parentheses: (left op right)
    /// </summary>
    internal class SqlExpressionFunction : SqlFunction
    {
        private SqlFunction m_leftOperand;
        private SqlOperatorType m_operatorType;
        private SqlFunction m_rightOperand;

        public SqlExpressionFunction(SqlFunction leftOperand, SqlOperatorType operatorType, SqlFunction rightOperand) : base()
        {
            m_leftOperand = leftOperand;
            m_operatorType = operatorType;
            m_rightOperand = rightOperand;
        }

        public override string CreateFunction()
        {
            return string.Format("({0} {1} {2})", m_leftOperand.CreateFunction(), GetOperatorString(m_operatorType), m_rightOperand.CreateFunction());
        }

        private static string GetOperatorString(SqlOperatorType operatorType)
        {
            switch (operatorType)
            {
                case SqlOperatorType.ADD: return "+";
                case SqlOperatorType.MINUS: return "-";
                case SqlOperatorType.MULTIPLY: return "*";
                case SqlOperatorType.DIVIDE: return "/";
                case SqlOperatorType.AND: return "AND";
                case SqlOperatorType.OR: return "OR";
                case SqlOperatorType.EQUAL: return "=";
                case SqlOperatorType.GREATER: return ">";
                case SqlOperatorType.GREATEREQUAL: return ">=";
                case SqlOperatorType.LESSER: return "<";
                default: return "<=";
            }
        }
    }
}
