using System;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using SageFramework;
using Xunit;

namespace Framework.Tests
{
    [Collection("db")]
    public class TransactionTests
    {
        private static bool Exists(int id)
        {
            return new Contact().DoesEntityExist(new KeyInfo<int>(id));
        }

        private static TransactionManager Begin(DbOperationContext operation)
        {
            return TransactionManagerFactory.TransactionManagerWithExternalDbOperation(operation);
        }

        [Fact]
        public void CommitSavesEverySubscriber()
        {
            Contact first = new Contact();
            first.Name = "First";
            Contact second = new Contact();
            second.Name = "Second";
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                Begin(operation).DoTransaction(delegate { first.Save(); second.Save(); });
            }
            Assert.True(Exists(first.ID));
            Assert.True(Exists(second.ID));
            Assert.False(first.IsAdded);
            Assert.False(TransactionManagerFactory.InTransaction);
        }

        [Fact]
        public void FailureRollsBack()
        {
            Contact contact = new Contact();
            contact.Name = "Rolled back";
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                Assert.Throws<InvalidOperationException>(() => Begin(operation).DoTransaction(delegate
                {
                    contact.Save();
                    throw new InvalidOperationException("stop");
                }));
            }
            Assert.True(contact.ID > 0);
            Assert.False(Exists(contact.ID));
            Assert.True(contact.IsAdded);
        }

        [Fact]
        public void FalseResultRollsBack()
        {
            Contact contact = new Contact();
            contact.Name = "Declined";
            bool result;
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                result = Begin(operation).DoTransaction(delegate { contact.Save(); return false; });
            }
            Assert.False(result);
            Assert.False(Exists(contact.ID));
        }

        [Fact]
        public void EntityListSavedInATransactionAcceptsItsChanges()
        {
            ContactList list = new ContactList();
            Contact contact = new Contact();
            contact.Name = "In a list";
            list.Add(contact);
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                Begin(operation).DoTransaction(list.Save);
            }
            Assert.True(Exists(contact.ID));
            Assert.False(contact.IsAdded);
            Assert.False(list.IsModified);

            list.MarkAsDeleted();
            list.Save();
            Assert.False(Exists(contact.ID));
        }

        [Fact]
        public void TransactionNeedsAnOperation()
        {
            TransactionManager manager = TransactionManagerFactory.TransactionManager;
            manager.Close();
            Assert.Throws<InvalidOperationException>(() => manager.DoTransaction(delegate { }));
        }
    }
}
