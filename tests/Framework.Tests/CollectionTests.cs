using System;
using System.Collections;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.Common.Collections;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataAccess.Collections;
using SageFramework;
using Xunit;

namespace Framework.Tests
{
    [Collection("db")]
    public class CollectionTests
    {
        private enum Group
        {
            Urgent,
            Later
        }

        public class ContactSource : DHODataSource
        {
            private static readonly ContactDLO s_DLO = new ContactDLO();

            protected override EntityDLO DLO
            {
                get { return s_DLO; }
            }

            protected override Type ItemType
            {
                get { return typeof(ContactDHO); }
            }
        }

        [BindableEntityList(typeof(Contact))]
        public class ContactRows : EntityDHOList
        {
            public ContactRows() : base(new ContactSource())
            {
            }
        }

        public class LateRows : KeyedDataList
        {
            public override object Clone()
            {
                return MemberwiseClone();
            }
        }

        public class Listener
        {
            public int Calls;

            public void Handle(object sender, EventArgs e)
            {
                Calls++;
            }
        }

        [Fact]
        public void KeyedDataListFindsRowsByKey()
        {
            Contact contact = EntityTests.NewContact("Keyed", 12m);
            KeyInfo<int> key = new KeyInfo<int>(contact.ID);
            EntityDHOList rows = new EntityDHOList(new ContactSource());
            rows.LoadAll();
            IKeyedDataList keyed = rows;

            Assert.True(keyed.ContainsKey(key));
            Assert.Equal("Keyed", ((ContactDHO)keyed[key]).Name);
            Assert.Same(keyed[key], rows[keyed.IndexOfKey(key)]);
            int count = rows.Count;

            keyed.RemoveByKey(key);
            Assert.False(keyed.ContainsKey(key));
            Assert.Equal(count - 1, rows.Count);
            Assert.Null(keyed[key]);
        }

        [Fact]
        public void DataListNeedsItsBindableEntityListAttribute()
        {
            ContactRows rows = new ContactRows();
            Assert.Equal(typeof(Contact), rows.ItemType);
            Assert.NotNull(rows.GetItemProperties(null).Find("CreditLimit", false));
            Assert.Throws<InvalidOperationException>(() => new EntityDHOList(new ContactSource()).ItemType);
        }

        [Fact]
        public void DataSourceCanBeGivenAfterConstruction()
        {
            EntityTests.NewContact("Late", 1m);
            LateRows rows = new LateRows();
            rows.DataSource = new ContactSource();
            Assert.True(rows.Count > 0);
        }

        [Fact]
        public void KeyValuePairListFindsAPairsKeyAndCopiesNonNullValues()
        {
            KeyValuePairList list = new KeyValuePairList();
            list.Add(new KeyValuePair(1, "one"));
            list.Add(new KeyValuePair(2));
            Assert.True(list.ContainsKey(new KeyValuePair(1)));
            Assert.Equal(new object[] { "one" }, new ArrayList(list.NonNullValues).ToArray());
        }

        [Fact]
        public void PriorityGroupQueueServesTheLatestGroupFirst()
        {
            PriorityGroupQueue queue = new PriorityGroupQueue();
            queue.SetupGroup(Group.Later, PriorityGroupQueue.GroupType.LIFO);
            queue.Enqueue(Group.Urgent, "u1");
            queue.Enqueue(Group.Urgent, "u2");
            queue.Enqueue(Group.Later, "l1");
            queue.Enqueue(Group.Later, "l2");
            Assert.Equal(4, queue.Count());
            Assert.Equal(2, queue.GroupCount);

            Assert.Equal("l2", queue.Dequeue());
            Assert.Equal("u1", queue.Dequeue(Group.Urgent));
            queue.Enqueue(Group.Urgent, "u3");
            Assert.Equal("u2", queue.Dequeue());
            Assert.Equal("u3", queue.Dequeue());
            Assert.False(queue.Contains(Group.Urgent));
            Assert.Equal("l1", queue.Dequeue());
            Assert.Null(queue.Dequeue());
        }

        [Fact]
        public void SafeDelegateCombinesUniqueAndRemoves()
        {
            Listener first = new Listener();
            Listener second = new Listener();
            SafeDelegate handlers = SafeDelegate.CombineUnique(null, new EventHandler(first.Handle));
            handlers = SafeDelegate.CombineUnique(handlers, new EventHandler(first.Handle));
            handlers = SafeDelegate.CombineUnique(handlers, new EventHandler(second.Handle));
            handlers.InvokeSafe(this, EventArgs.Empty);
            Assert.Equal(1, first.Calls);
            Assert.Equal(1, second.Calls);

            handlers = SafeDelegate.Remove(handlers, new EventHandler(first.Handle));
            handlers.InvokeSafe(this, EventArgs.Empty);
            Assert.Equal(1, first.Calls);
            Assert.Equal(2, second.Calls);

            Assert.Null(SafeDelegate.Remove(SafeDelegate.Remove(handlers, new EventHandler(second.Handle)), new EventHandler(second.Handle)));
        }

        [Fact]
        public void BasicListIsAnIBasicList()
        {
            BasicList<int> list = new BasicList<int>();
            IBasicList basic = list;
            basic.AddRange(new ArrayList { 3, 1, 2 });
            basic.Sort(Comparer.Default);
            Assert.Equal(new[] { 1, 2, 3 }, list);
            BasicList<int> copy = (BasicList<int>)basic.Clone();
            copy.RemoveRange(0, 2);
            Assert.Equal(new[] { 3 }, copy);
            Assert.Equal(3, list.Count);
        }
    }
}
