using System.Collections.Generic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.DataTypes;
using SageFramework;
using Xunit;

namespace Framework.Tests
{
    public class ChangeTrackingTests
    {
        public class DoubledContact : Contact
        {
            [DependsOn("CreditLimit")]
            public decimal Doubled
            {
                get { return CreditLimit * 2; }
            }
        }

        public class CircularContact : Contact
        {
            [DependsOn("Loop")]
            public int Loop
            {
                get { return 0; }
            }
        }

        [Fact]
        public void TrackedChangesAndGoingBack()
        {
            Contact contact = new Contact();
            contact.TrackChanges = true;
            Assert.False(contact.IsModified);

            contact.CreditLimit = 5m;
            Assert.True(contact.IsModified);
            Assert.True(contact.HasPropertyChanged("CreditLimit"));
            Assert.False(contact.HasPropertyChanged("Name"));

            contact.CreditLimit = 0m;
            Assert.False(contact.IsModified);

            contact.CreditLimit = 8m;
            contact.ClearChangeList();
            Assert.False(contact.IsModified);
        }

        [Fact]
        public void UntrackedChangeMarksTheRowModified()
        {
            Contact contact = new Contact();
            Assert.False(contact.IsModified);
            contact.CreditLimit = 5m;
            Assert.True(contact.IsModified);
        }

        [Fact]
        public void PropertyChangedReachesDependentProperties()
        {
            DoubledContact contact = new DoubledContact();
            List<string> changed = new List<string>();
            contact.PropertyChanged += delegate(object sender, System.ComponentModel.PropertyChangedEventArgs e) { changed.Add(e.PropertyName); };
            contact.CreditLimit = 4m;
            Assert.Equal(new[] { "IsModified", "IsUnchanged", "CreditLimit", "Doubled" }, changed);
            Assert.Equal(8m, contact.Doubled);
        }

        [Fact]
        public void CircularDependencyIsRefused()
        {
            CircularContact contact = new CircularContact();
            Assert.Throws<CalcFieldDependancyException>(() => contact.CreditLimit = 1m);
        }

        [Fact]
        public void CloneCopiesValuesAndChangeList()
        {
            Contact contact = new Contact();
            contact.TrackChanges = true;
            contact.Name = "Original";
            Contact copy = (Contact)contact.Clone();
            Assert.Equal("Original", copy.Name);
            Assert.True(copy.HasPropertyChanged("Name"));
            copy.Name = "Copy";
            Assert.Equal("Original", contact.Name);
        }
    }
}
