using System;
using System.Data;
using Xunit;

namespace Simply.Conversion.Verification.Tests
{
    public class SqlBuilderTests
    {
        private static string NullRecordsQuery(SqlBuilder builder)
        {
            SqlClauseBuilder clause = builder.CreateSqlClauseBuilder();
            clause.BuildSqlClauseString(SqlFunctionType.ISNULL, new object[] { new SqlColumnNameDataType("lId"), new SqlColumnNameDataType("dtJournal", "tITRec") }, SqlOperatorType.OR);
            builder.BuildSelectAllSqlString("tITRec");
            return builder.InsertWhereClause(clause);
        }

        private static string ValuesInsert(SqlBuilder builder)
        {
            return builder.BuildInsertValuesSqlString("tITRec", new string[] { "sRef", "dtJournal", "lId" },
                new object[] { "say \"hi\"", new DateTime(2011, 3, 4), 7 });
        }

        [Fact]
        public void QueriesQuoteNamesAndValuesForEachDialect()
        {
            Assert.Equal("SELECT * FROM tITRec WHERE (ISNULL(lId) OR ISNULL(tITRec.dtJournal))", NullRecordsQuery(new MySqlBuilder()));
            Assert.Equal("SELECT * FROM tITRec WHERE (ISNULL([lId]) OR ISNULL(tITRec.[dtJournal]))", NullRecordsQuery(new OleDbSqlBuilder()));

            Assert.Equal("INSERT INTO tITRec (sRef, dtJournal, lId) VALUES (\"say \"\"hi\"\"\", '2011-3-4', 7)", ValuesInsert(new MySqlBuilder()));
            Assert.Equal("INSERT INTO tITRec ([sRef], [dtJournal], [lId]) VALUES (\"say \"\"hi\"\"\", #3/4/2011#, 7)", ValuesInsert(new OleDbSqlBuilder()));
        }

        [Fact]
        public void GroupedCountAndJoinedSubqueriesAreBuilt()
        {
            SqlBuilder builder = new MySqlBuilder();
            builder.BuildSelectSqlString("tRptOpts", "lId");
            builder.InsertGroupBySqlString(new string[] { "lId" });
            SqlClauseBuilder having = builder.CreateSqlClauseBuilder();
            having.BuildSqlClauseString(SqlFunctionType.COUNT, new SqlColumnNameDataType(null), SqlOperatorType.GREATER, SqlFunctionType.NONE, 1);
            Assert.Equal("SELECT tRptOpts.lId FROM tRptOpts GROUP BY lId HAVING (COUNT(*) > 1)", builder.InsertHavingSqlString(having));

            builder.BeginBuildJoinSubQueriesSqlString("tITLULi");
            builder.InsertJoinSqlString("tITLULi", "tITLU", SqlBuilder.JoinTypes.JoinType_Left, new string[] { "lITRecId" }, new string[] { "lITRecId" });
            builder.InsertJoinSqlString("tITLU", "tITRec", SqlBuilder.JoinTypes.JoinType_Left, new string[] { "lITRecId" }, new string[] { "lId" });
            Assert.Equal("((tITLULi LEFT JOIN tITLU ON (tITLULi.lITRecId = tITLU.lITRecId)) LEFT JOIN tITRec ON (tITLU.lITRecId = tITRec.lId))",
                builder.EndBuildJoinSubQueriesSqlString());
        }

        [Fact]
        public void TablesAreDefinedAndCopiedInEachDialect()
        {
            DataTable table = new DataTable("tITRLine");
            DataColumn id = table.Columns.Add("lITRecId", typeof(int));
            id.AllowDBNull = false;
            table.Columns.Add("sRef", typeof(string)).MaxLength = 20;
            table.Columns.Add("bData", typeof(byte[]));
            UniqueConstraint key = new UniqueConstraint("PRIMARY", id, true);
            table.Constraints.Add(key);

            SqlBuilder mySql = new MySqlBuilder();
            Assert.Equal("CREATE TABLE tITRLine (lITRecId int NOT NULL, sRef varchar(20) NULL, bData longblob NULL)", mySql.BuildCreateTableSqlString(table));
            Assert.Equal("ALTER TABLE tITRLine ADD CONSTRAINT PRIMARY KEY (lITRecId)", mySql.BuildAddConstraintSqlString("tITRLine", key));
            Assert.Equal("CREATE TABLE dbver_tITRLine SELECT * FROM tITRLine", mySql.BuildCopyTableSqlString("tITRLine", "dbver_tITRLine"));

            SqlBuilder jet = new OleDbSqlBuilder();
            Assert.Equal("CREATE TABLE tITRLine ([lITRecId] LONG NOT NULL, [sRef] TEXT(20) NULL, [bData] LONGBINARY NULL)", jet.BuildCreateTableSqlString(table));
            Assert.Equal("ALTER TABLE tITRLine ADD CONSTRAINT PRIMARY PRIMARY KEY ([lITRecId])", jet.BuildAddConstraintSqlString("tITRLine", key));
            Assert.Equal("SELECT * INTO dbver_tITRLine FROM tITRLine", jet.BuildCopyTableSqlString("tITRLine", "dbver_tITRLine"));
        }
    }
}
