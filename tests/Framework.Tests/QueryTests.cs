using System.Data;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Sql;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using SageFramework;
using Xunit;

namespace Framework.Tests
{
    [Collection("db")]
    public class QueryTests
    {
        public class CreditSettings : QuerySettings
        {
            public decimal Minimum;
        }

        /// <summary>A host query: contacts with at least the given credit limit.</summary>
        public class CreditQuery : QueryManager
        {
            public CreditQuery(CreditSettings settings) : base(settings)
            {
            }

            protected override QueryExecutor Executor
            {
                get { return new CreditExecutor(); }
            }

            private class CreditExecutor : QueryExecutor
            {
                public override DataSet Execute(QuerySettings settings, DbOperationContext dbOperation)
                {
                    IDbCommand command = dbOperation.CreateCommand(StripControlChars("SELECT ID, Name\n\tFROM contact\r\n WHERE CreditLimit >= ?"));
                    command.Parameters.Add(DbManager.Instance.CreateParameter("Minimum", ((CreditSettings)settings).Minimum, DbType.Decimal));
                    DataSet result = new DataSet();
                    dbOperation.FillDataAdapter(dbOperation.CreateDataAdapter(command), result);
                    return result;
                }
            }
        }

        private static EntityFilter SortedBy(ContactProperty property, PropertySortDirection direction)
        {
            EntityFilter filter = new EntityFilter();
            filter.SortOrders.Add(new PropertySortOrder(property, direction));
            return filter;
        }

        [Fact]
        public void SortOrderBuildsTheKeyQuery()
        {
            ContactDLO dlo = new ContactDLO();
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            using (IDbCommand command = operation.CreateCommand())
            {
                dlo.BuildSelectKeysCommand(command, SortedBy(ContactProperty.Name, PropertySortDirection.Descending), null, null, true, true);
                Assert.Equal("SELECT d.ID  FROM contact d ORDER BY  Name DESC OFFSET 0 ROWS FETCH NEXT 2 ROWS ONLY", command.CommandText);

                dlo.BuildSelectKeysCommand(command, new EntityFilter(), "Revision", null, false, true);
                Assert.Equal("SELECT d.ID , Revision FROM contact d", command.CommandText);
                Assert.Equal("EntityFilter with sort order: Name DESC", SortedBy(ContactProperty.Name, PropertySortDirection.Descending).ToString());
            }
        }

        [Fact]
        public void FirstAndLastKeyFollowTheSortOrder()
        {
            EntityTests.NewContact("Low", 0m);
            Contact high = EntityTests.NewContact("High", 99999m);
            ContactDLO dlo = new ContactDLO();
            bool isLast, isFirst;
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                KeyInfoBase newest = dlo.GetFirstKey(out isLast, SortedBy(ContactProperty.ID, PropertySortDirection.Descending), operation);
                Assert.Equal(new KeyInfo<int>(high.ID), newest);
                Assert.False(isLast);
                KeyInfoBase last = dlo.GetLastKey(out isFirst, SortedBy(ContactProperty.ID, PropertySortDirection.Ascending), operation);
                Assert.Equal(new KeyInfo<int>(high.ID), last);
                Assert.False(isFirst);
                Assert.NotNull(dlo.GetFirstKey(out isLast, null, operation));
                Assert.False(isLast);
                Assert.NotNull(dlo.GetLastKey(out isFirst, new EntityFilter(), operation));
            }

            ContactList list = new ContactList();
            list.Load(SortedBy(ContactProperty.CreditLimit, PropertySortDirection.Descending));
            Assert.True(list.Count >= 2);
            for (int i = 1; i < list.Count; i++)
            {
                Assert.True(list[i - 1].CreditLimit >= list[i].CreditLimit);
            }
        }

        [Fact]
        public void QueryManagerRunsItsExecutor()
        {
            Contact rich = EntityTests.NewContact("Rich", 88888m);
            CreditQuery query = new CreditQuery(new CreditSettings { Minimum = 88888m });
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                DataTable rows = query.Execute(operation).Tables[0];
                Assert.Contains(rows.Select(), row => (int)row["ID"] == rich.ID);
                foreach (DataRow row in rows.Rows)
                {
                    Assert.True(Contact.Load((int)row["ID"]).CreditLimit >= 88888m);
                }
            }
        }

        [Fact]
        public void DbQueryWhereJoinsPredicatesWithParameters()
        {
            DbQuery where = DbQuery.Where(DbQuery.And, new DbPredicate[] { DbPredicate.Eq("RLdgrId", 4), DbPredicate.Eq("RTrans", "T-1") });
            Assert.Equal("(RLdgrId = ?) AND (RTrans = ?)", where.Text);
            Assert.Equal(new object[] { 4, "T-1" }, where.Values);
            Assert.Equal("ARHouse", DbQuery.From("ARHouse").Text);
        }

        [Fact]
        public void CommandDumpSubstitutesParameters()
        {
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(false))
            using (IDbCommand command = operation.CreateCommand("SELECT * FROM contact WHERE ID = ? AND Name = ?"))
            {
                EntityDLO.AddParameter(command, "ID", DbType.Int32, 3);
                EntityDLO.AddParameter(command, "Name", DbType.String, "Ann");
                string dump = Helpers.DumpCommandAndParameters(command);
                Assert.DoesNotContain("?", dump);
                Assert.Contains("3", dump);
                Assert.Contains("Ann", dump);
            }
        }
    }
}
