namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Provides an interface for creating operations performed in DBVerifier 
    /// using SQL statements for expression fragments
    /// </summary>
    internal class SqlClauseBuilder
    {
        private SqlBuilderUtility m_sqlBuilderUtility;

        /// <summary>
        /// Creates an interface for producing SQL expression statements
        /// </summary>
        /// <param name="builderUtility">The SqlBuilderUtility object to help convert generic objects to strings</param>
        public SqlClauseBuilder(SqlBuilderUtility builderUtility)
        {
            m_sqlBuilderUtility = builderUtility;
        }

        /// <summary>
        /// Exposes the underlying object of a class for converting objects into strings used by SQL 
        /// statements
        /// </summary>
        public SqlBuilderUtility SqlBuilderUtility
        {
            get { return m_sqlBuilderUtility; }
        }

        public string GetSqlClauseString()
        {
            return m_sqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL expression statement using an object and function
        /// </summary>
        /// <param name="function">The function to perform on the operand</param>
        /// <param name="operand">The operand on which the function is performed</param>
        /// <returns>A string with the SQL expression statement to perform the operation</returns>
        public string BuildSqlClauseString(SqlFunctionType function, object operand)
        {
            SqlBuilderUtility.Reset();

            SqlFunction opFunction = SqlBuilderUtility.CreateValueFunction(operand);
            SqlFunction singularFunction = SqlBuilderUtility.CreateSingularFunction(function, opFunction);
            SqlBuilderUtility.AppendString((singularFunction == null) ? "" : singularFunction.CreateFunction());

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL expression statement using a set of objects, a function with a string seperator
        /// </summary>
        /// <param name="function">The function to perform on each operand</param>
        /// <param name="operands">The list of operands on which the function is performed</param>
        /// <param name="joinOperator">The string to use to seperate the results of each function</param>
        /// <returns>A string with the SQL expression statement to perform the operation</returns>
        public string BuildSqlClauseString(SqlFunctionType function, object[] operands, SqlOperatorType joinOperator)
        {
            SqlBuilderUtility.Reset();

            SqlFunction sqlFunction = null;
            foreach (object op in operands)
            {
                SqlFunction opFunction = SqlBuilderUtility.CreateValueFunction(op);
                SqlFunction singularFunction = SqlBuilderUtility.CreateSingularFunction(function, opFunction);
                if (sqlFunction == null)
                {
                    sqlFunction = singularFunction;
                }
                else
                {
                    sqlFunction = SqlBuilderUtility.CreateExpressionFunction(sqlFunction, joinOperator, singularFunction);
                }
            }
            SqlBuilderUtility.AppendString(
                (sqlFunction == null) ? "" : sqlFunction.CreateFunction());
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL expression statement using a function, an expression function and two operands
        /// </summary>
        /// <param name="leftFunction">The function to perform on the left operand</param>
        /// <param name="leftOperand">Left operand</param>
        /// <param name="expressionOperator">Expression operator, for example greater then or equal to</param>
        /// <param name="rightFunction">The function to perform on the right operand</param>
        /// <param name="rightOperand">Right operand</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildSqlClauseString(SqlFunctionType leftFunction, object leftOperand,
            SqlOperatorType expressionOperator,
            SqlFunctionType rightFunction, object rightOperand)
        {
            SqlBuilderUtility.Reset();

            SqlFunction lOperand = SqlBuilderUtility.CreateValueFunction(leftOperand);
            SqlFunction lOperator = SqlBuilderUtility.CreateSingularFunction(leftFunction, lOperand);
            SqlFunction rOperand = SqlBuilderUtility.CreateValueFunction(rightOperand);
            SqlFunction rOperator = SqlBuilderUtility.CreateSingularFunction(rightFunction, rOperand);
            SqlFunction eOperator = SqlBuilderUtility.CreateExpressionFunction(lOperator, expressionOperator, rOperator);

            SqlBuilderUtility.AppendString((eOperator == null) ? "" : eOperator.CreateFunction());
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement using a function, a list of expression functions and two lists of operands
        /// </summary>
        /// <param name="leftFunction">The function to perform on each left operand</param>
        /// <param name="leftOperands">The list of left operands</param>
        /// <param name="expressionOperator">The expression operator, for example greater then or equal to</param>
        /// <param name="rightFunction">The function to perform on each right operand</param>
        /// <param name="rightOperands">The list of right operands</param>
        /// <param name="joinOperator">The operator joining each expression</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildSqlClauseString(SqlFunctionType leftFunction, object[] leftOperands,
            SqlOperatorType expressionOperator,
            SqlFunctionType rightFunction, object[] rightOperands, SqlOperatorType joinOperator)
        {
            SqlBuilderUtility.Reset();

            if (leftOperands.Length == 0
                || leftOperands.Length != rightOperands.Length)
            {
                return "";
            }

            SqlFunction sqlFunction = null;
            for (int idx = 0; idx < leftOperands.Length; idx++)
            {
                SqlFunction lOperand = SqlBuilderUtility.CreateValueFunction(leftOperands[idx]);
                SqlFunction lOperator = SqlBuilderUtility.CreateSingularFunction(leftFunction, lOperand);
                SqlFunction rOperand = SqlBuilderUtility.CreateValueFunction(rightOperands[idx]);
                SqlFunction rOperator = SqlBuilderUtility.CreateSingularFunction(rightFunction, rOperand);
                SqlFunction eOperator = SqlBuilderUtility.CreateExpressionFunction(lOperator, expressionOperator, rOperator);

                if (sqlFunction == null)
                {
                    sqlFunction = eOperator;
                }
                else
                {
                    sqlFunction = SqlBuilderUtility.CreateExpressionFunction(sqlFunction, joinOperator, eOperator);
                }
            }
            SqlBuilderUtility.AppendString((sqlFunction == null) ? "" : sqlFunction.CreateFunction());
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL expression statement using two expression fragments and an operator
        /// </summary>
        /// <param name="leftClause">Left expression fragment</param>
        /// <param name="expressionOperator">The operator joining the fragments</param>
        /// <param name="rightClause">Right expression fragment</param>
        /// <returns>A string with the SQL expression statement to perform the operation</returns>
        public string BuildSqlClauseString(SqlClauseBuilder leftClause, SqlOperatorType expressionOperator, SqlClauseBuilder rightClause)
        {
            SqlBuilderUtility.Reset();

            SqlFunction lClause = SqlBuilderUtility.CreateClauseFunction(leftClause);
            SqlFunction rClause = SqlBuilderUtility.CreateClauseFunction(rightClause);
            SqlFunction eOperator = SqlBuilderUtility.CreateExpressionFunction(lClause, expressionOperator, rClause);

            SqlBuilderUtility.AppendString((eOperator == null) ? "" : eOperator.CreateFunction());
            return SqlBuilderUtility.GetSqlString();
        }
    }
}
