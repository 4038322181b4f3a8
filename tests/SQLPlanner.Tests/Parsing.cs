using System;
using System.Collections.Generic;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Execution;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Token_Types.Literals;
using SQL_Planner.SQL_Token_Types.Unknown;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SQLPlanner.Tests
{
    public class Parsing
    {
        private static readonly Utilities.Renamer AsWritten = part => part.ToString();

        // Tokens and patterns as SQLExecuter makes them, written with plain double-quoted names.
        private static SELECTQuery Parse(string sql)
        {
            Utilities.CurrentSQLExecutionContext = Utilities.SQLExecutionContext.Native;
            Utilities.EvdaviaSQLStandardID = -1;
            PatternParser parser = new PatternParser(sql);
            parser.Parse(new TokenScanner().Parse(sql));
            return new SELECTQuery(parser.SELECT, parser.FROM, parser.WHERE, parser.GROUPBY, parser.HAVING, parser.ORDERBY);
        }

        [Theory]
        [InlineData("'it''s'", typeof(SingleQuoteStringLiteral), "'it''s'")]
        [InlineData("\"unit price\"", typeof(UNKOWNWord), "unit price")]
        [InlineData("[unit price]", typeof(UNKOWNWord), "unit price")]
        [InlineData("{d '2024-01-05'}", typeof(ODBCDateLiteral), "{d '2024-01-05'}")]
        [InlineData("{ts '2024-01-05 10:30:00'}", typeof(ODBCTimestampLiteral), "{ts '2024-01-05 10:30:00'}")]
        [InlineData("#01/05/2024#", typeof(ACCESSDateLiteral), "#01/05/2024#")]
        [InlineData("12.5", typeof(NumberLiteral), "12.5")]
        public void EachLiteralIsOneToken(string literal, Type tokenType, string text)
        {
            List<ISQLEater> tokens = new TokenScanner().Parse("SELECT " + literal);

            Assert.Equal(3, tokens.Count);
            Assert.IsType(tokenType, tokens[2]);
            Assert.Equal(text, tokens[2].AtePortion);
        }

        [Fact]
        public void SelectClauseTakesTopFieldsAndAliases()
        {
            SELECTQuery q = Parse("SELECT TOP 5 c.name AS who, UPPER(c.city) town FROM c");

            Assert.Equal(5, q.SELECT.TOP.NumberOfRows);
            Assert.Equal(3, q.SELECT.Items.Count);
            Assert.Equal("who", ((IOperand)q.SELECT.Items[1]).Alias);
            Assert.Equal("UPPER(\"c\".\"city\")", Utilities.GetCorrectToString(q.SELECT.Items[2], AsWritten));
            Assert.Equal("town", ((IOperand)q.SELECT.Items[2]).Alias);
        }

        [Fact]
        public void FromClauseTakesTheFirstTableAndItsJoins()
        {
            SELECTQuery q = Parse("SELECT c.name FROM customers c INNER JOIN orders AS o ON c.id = o.customer_id " +
                                  "LEFT OUTER JOIN 2.items i ON (i.order_id = o.id AND i.qty > 1) FULL JOIN notes ON notes.order_id = o.id");

            Assert.IsType<FIRSTTABLE>(q.FROM.Items[0]);
            Assert.IsType<INNERJOIN>(q.FROM.Items[1]);
            Assert.IsType<LEFTJOIN>(q.FROM.Items[2]);
            Assert.IsType<FULLJOIN>(q.FROM.Items[3]);
            Assert.Equal("2", q.FROM.Tables[2].ConnectionID);
            Assert.Equal(6, q.FROM.FieldsInvolved.Count);
            Assert.Equal("FROM ((\"customers\" AS \"c\" INNER JOIN \"orders\" AS \"o\" ON  \"c\".\"id\" = \"o\".\"customer_id\" )" +
                         " LEFT JOIN \"items\" AS \"i\" ON ( \"i\".\"order_id\" = \"o\".\"id\"  AND  \"i\".\"qty\" > 1 ))" +
                         " FULL JOIN \"notes\" ON  \"notes\".\"order_id\" = \"o\".\"id\" ", q.FROM.ToString());
        }

        [Fact]
        public void WhereClauseGroupsAndOrConditions()
        {
            SELECTQuery q = Parse("SELECT c.name FROM c WHERE c.amount > 50 AND (c.city = 'Paris' OR c.city = 'Rome')");

            CONDITIONCONTAINER where = Assert.IsType<CONDITIONCONTAINER>(Assert.Single(q.WHERE.Items));
            Assert.Equal(3, where.Parts.Count);
            Assert.IsType<CONDITION>(where.Parts[0]);
            Assert.IsAssignableFrom<IBooleanOperator>(where.Parts[1]);
            CONDITIONCONTAINER inner = Assert.IsType<CONDITIONCONTAINER>(where.Parts[2]);
            Assert.True(inner.IsContained);
            Assert.Equal(3, inner.Parts.Count);
        }

        [Fact]
        public void GroupByHavingAndOrderByClausesAreWrittenBack()
        {
            SELECTQuery q = Parse("SELECT c.city, SUM(o.amount) FROM c INNER JOIN o ON c.id = o.cid " +
                                  "GROUP BY c.city HAVING SUM(o.amount) > 100 ORDER BY c.city DESC, c.name");

            Assert.Equal(" GROUP BY \"c\".\"city\"", q.GROUPBY.ToString(AsWritten));
            Assert.Equal(" HAVING  SUM(\"o\".\"amount\") > 100 ", q.HAVING.ToString(AsWritten));
            Assert.Equal(" ORDER BY \"c\".\"city\" DESC,\"c\".\"name\"", q.ORDERBY.ToString(AsWritten));
        }

        [Theory]
        [InlineData("NOW()", "GETDATE()")]
        [InlineData("YEAR(c.joined)", "DATEPART(year,\"c\".\"joined\")")]
        [InlineData("CAST(c.qty AS NVARCHAR(20))", "CAST(\"c\".\"qty\" AS NVARCHAR(20))")]
        [InlineData("DATEPART(month, c.joined)", "DATEPART(month,\"c\".\"joined\")")]
        [InlineData("LEFT(c.name, 2)", "SUBSTRING(\"c\".\"name\",1,2)")]
        [InlineData("IIF(c.qty > 1, 'many', 'one')", "CASE WHEN ( \"c\".\"qty\" > 1 ) THEN 'many' ELSE 'one' END ")]
        [InlineData("MID(c.name, 2, 3)", "SUBSTRING(\"c\".\"name\",2,3)")]
        [InlineData("c.qty * 2 + 1", "\"c\".\"qty\" * 2 + 1")]
        [InlineData("NOW", "GETDATE()")]
        [InlineData("DATEPART(QUARTER, c.joined)", "DATEPART(QUARTER,\"c\".\"joined\")")]
        public void EachFunctionFamilyIsWrittenInTheWorkerDialect(string expression, string written)
        {
            SELECTQuery q = Parse("SELECT " + expression + " FROM c");

            Assert.Equal(written, Utilities.GetCorrectToString(Assert.Single(q.SELECT.Items), AsWritten));
        }

        [Theory]
        [InlineData("c.id IN(1,2)")]
        [InlineData("c.id IN ( 1, 2 )")]
        public void InListsAreReadWithOrWithoutSpaces(string condition)
        {
            SELECTQuery q = Parse("SELECT c.id FROM c WHERE " + condition);

            Assert.Equal(" \"c\".\"id\" IN (1,2) ", Utilities.GetCorrectToString(Assert.Single(q.WHERE.Items), AsWritten));
        }

        [Fact]
        public void FieldWithAConnectionNumberKeepsItsTableAndName()
        {
            SELECTQuery q = Parse("SELECT 2.c.name FROM c");

            Assert.Equal("\"c\".\"name\"", Utilities.GetCorrectToString(Assert.Single(q.SELECT.Items), AsWritten));
        }
    }
}
