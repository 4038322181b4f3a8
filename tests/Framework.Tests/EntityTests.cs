using System;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using SageFramework;
using Xunit;

namespace Framework.Tests
{
    [Collection("db")]
    public class EntityTests
    {
        internal static Contact NewContact(string name, decimal creditLimit)
        {
            Contact contact = new Contact();
            contact.Name = name;
            contact.CreditLimit = creditLimit;
            contact.Save();
            return contact;
        }

        [Fact]
        public void SaveLoadUpdateDelete()
        {
            Contact contact = NewContact("Grace", 10m);
            Assert.True(contact.ID > 0);
            Assert.False(contact.IsAdded);

            Contact loaded = Contact.Load(contact.ID);
            Assert.Equal("Grace", loaded.Name);
            Assert.Equal(10m, loaded.CreditLimit);
            Assert.True(loaded.IsUnchanged);

            loaded.CreditLimit = 20m;
            Assert.True(loaded.IsModified);
            loaded.Save();
            Assert.Equal(20m, Contact.Load(contact.ID).CreditLimit);
            int open = DbOperationContext.OpenConnectionCount;
            Assert.True(loaded.Lock());
            Assert.True(loaded.TryLock());
            Assert.True(loaded.LockAndCheckConcurrency());
            Assert.Equal(open, DbOperationContext.OpenConnectionCount);

            loaded.Delete();
            Assert.False(loaded.DoesEntityExist(new KeyInfo<int>(contact.ID)));
            Assert.Throws<RecordNotFoundException>(() => Contact.Load(contact.ID));
        }

        [Fact]
        public void SavingAStaleCopyIsAConcurrencyError()
        {
            Contact contact = NewContact("Stale", 1m);
            Contact first = Contact.Load(contact.ID);
            Contact second = Contact.Load(contact.ID);
            first.CreditLimit = 2m;
            first.Save();

            second.CreditLimit = 3m;
            Assert.Throws<ConcurrencyException>(() => second.Save());
            Assert.Equal(2m, Contact.Load(contact.ID).CreditLimit);
        }

        [Fact]
        public void StaleSaveWithAMergeRuleTakesTheOtherChanges()
        {
            Contact contact = NewContact("Merge", 1m);
            MergingContact mine = MergingContact.Load(contact.ID);
            mine.MergeRule = TableMergeRule.All;
            Contact other = Contact.Load(contact.ID);
            other.Name = "Merged";
            other.Save();

            mine.CreditLimit = 7m;
            mine.Save();

            Contact stored = Contact.Load(contact.ID);
            Assert.Equal("Merged", stored.Name);
            Assert.Equal(7m, stored.CreditLimit);
        }

        [Fact]
        public void ConflictingChangeOfTheSamePropertyIsNotMerged()
        {
            Contact contact = NewContact("Conflict", 1m);
            MergingContact mine = MergingContact.Load(contact.ID);
            mine.MergeRule = TableMergeRule.All;
            Contact other = Contact.Load(contact.ID);
            other.CreditLimit = 5m;
            other.Save();

            mine.CreditLimit = 6m;
            ConcurrencyException e = Assert.Throws<ConcurrencyException>(() => mine.Save());
            Assert.IsType<MergePropertyException>(e.InnerException);
        }

        [Fact]
        public void EntityStateRules()
        {
            Contact added = new Contact();
            Assert.Throws<InvalidOperationException>(() => added.MarkAsDeleted());
            Assert.Throws<InvalidOperationException>(() => added.PerformDelete());

            Contact contact = NewContact("Deleted", 1m);
            contact.MarkAsDeleted();
            Assert.Throws<InvalidOperationException>(() => contact.Name = "x");
            Assert.Throws<InvalidOperationException>(() => contact.Save());
        }

        [Fact]
        public void SavedAndDeletedEventsFire()
        {
            Contact contact = new Contact();
            contact.Name = "Events";
            int saved = 0, deleted = 0;
            contact.Saved += delegate(object sender, SavedEventArgs e) { saved++; };
            contact.Deleted += delegate(object sender, DeletedEventArgs e) { deleted++; };
            contact.Save();
            contact.Delete();
            Assert.Equal(1, saved);
            Assert.Equal(1, deleted);
        }
    }

    /// <summary>
    /// A contact that merges the row on disk into its own changes (Entity's merge hooks).
    /// </summary>
    public class MergingContact : Contact
    {
        public static new MergingContact Load(int id)
        {
            MergingContact contact = new MergingContact();
            contact.Load(new KeyInfo<int>(id));
            return contact;
        }

        protected override Entity NewBasedOnCurrent()
        {
            return Contact.Load(ID);
        }

        public override void Merge(object fromDisk, bool throwIfMergeRequired)
        {
            Contact disk = (Contact)fromDisk;
            Name = (string)MergeProperty("Name", Name, disk.Name, throwIfMergeRequired);
            CreditLimit = (decimal)MergeProperty("CreditLimit", CreditLimit, disk.CreditLimit, throwIfMergeRequired);
        }

        private object MergeProperty(string propertyName, object mine, object disk, bool throwIfMergeRequired)
        {
            object original;
            bool changed = GetOriginalFieldValue(propertyName, out original);
            switch (MergeHelper.Merge(changed, original, disk, mine, throwIfMergeRequired))
            {
                case MergeAction.PullValue:
                    return disk;
                case MergeAction.Fail:
                    throw new MergePropertyException(GetType().Name, propertyName, mine, disk);
                default:
                    return mine;
            }
        }
    }
}
