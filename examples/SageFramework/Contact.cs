// The host program's entity on the framework: one table (contact.sql), its row holder (DHO),
// its data layer object (DLO), the business entity and its list.
using System;
using System.Data;
using System.Text;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace SageFramework
{
    public enum ContactProperty
    {
        ID,
        Name,
        CreditLimit
    }

    [Serializable]
    public class ContactDHO : EntityDHO
    {
        public int ID;
        public string Name = string.Empty;
        public decimal CreditLimit;

        public override KeyInfoBase Key
        {
            get { return new KeyInfo<int>(ID); }
        }

        public override Revision CreateNewRevision()
        {
            return new IntRevision();
        }
    }

    public class ContactDLO : EntityDLO
    {
        public override string TableName
        {
            get { return "contact"; }
        }

        public override string RevisionColumnNames
        {
            get { return "Revision"; }
        }

        public override string PrimaryKeyColumnNames
        {
            get { return "ID"; }
        }

        public override bool HasAutoIncrementKey
        {
            get { return true; }
        }

        public override EntityDHO CreateDHO()
        {
            return new ContactDHO();
        }

        public override KeyInfoBase GetKeyFromReader(IDataRecord reader)
        {
            return new KeyInfo<int>(GetInt32(reader, 0));
        }

        public override Revision GetRevisionFromReader(IDataRecord reader, int columnIndex)
        {
            return new IntRevision((uint)GetInt32(reader, columnIndex));
        }

        protected override string[] LookupKeyColumnNames(KeyInfoBase key)
        {
            return new string[] { "ID" };
        }

        protected override string SelectFieldsForGroup(int groupNumber)
        {
            return "ID, Name, CreditLimit, Revision";
        }

        protected override void FillDHOFromReader(int groupNumber, IDataRecord record, EntityDHO dho, ref int currentColumn)
        {
            ContactDHO contact = (ContactDHO)dho;
            contact.ID = GetInt32(record, currentColumn++);
            contact.Name = GetString(record, currentColumn++);
            contact.CreditLimit = GetDecimal(record, currentColumn++);
            contact.Revision = GetRevisionFromReader(record, currentColumn++);
            contact.IsUnchanged = true;
        }

        protected override void GetInsertColumns(StringBuilder columnNames, StringBuilder paramStr)
        {
            columnNames.Append("Name, CreditLimit, Revision");
            paramStr.Append("?, ?, ?");
        }

        protected override void AddInsertCommandParametersForDHO(EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
            ContactDHO contact = (ContactDHO)baseDHO;
            AddParameter(command, "Name", DbType.String, contact.Name);
            AddParameter(command, "CreditLimit", DbType.Decimal, contact.CreditLimit);
            // the row is stored with the revision it will have once the entity accepts the save
            AddParameter(command, "Revision", DbType.Int32, (int)((IntRevision)contact.Revision).RevisionNumber + 1);
        }

        protected override string GetUpdateColumnsForGroup(int groupNumber)
        {
            return "Name = ?, CreditLimit = ?, Revision = Revision + 1";
        }

        protected override string GetWhereClause()
        {
            return "ID = ? AND Revision = ?";
        }

        protected override void AddUpdateCommandParametersForDHO(int groupNumber, EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
            ContactDHO contact = (ContactDHO)baseDHO;
            AddParameter(command, "Name", DbType.String, contact.Name);
            AddParameter(command, "CreditLimit", DbType.Decimal, contact.CreditLimit);
        }

        protected override void AddUpdateWhereParametersForDHO(int groupNumber, EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
            ContactDHO contact = (ContactDHO)baseDHO;
            AddParameter(command, "ID", DbType.Int32, contact.ID);
            AddParameter(command, "Revision", DbType.Int32, (int)((IntRevision)contact.Revision).RevisionNumber);
        }

        protected override void SetAutoIncrementIDField(EntityDHO dho, int ID)
        {
            // last_insert_id() is read after every save; only a new row takes it.
            if (dho.IsAdded)
            {
                ((ContactDHO)dho).ID = ID;
            }
        }

        protected override string ColumnNameFromEnum(Enum value)
        {
            return value.ToString();
        }
    }

    public class Contact : Entity
    {
        private static readonly ContactDLO s_DLO = new ContactDLO();

        public Contact()
        {
        }

        internal Contact(EntityDHO dho)
        {
            DHO = dho;
        }

        /// <summary>Loads the contact with the given key.</summary>
        public static Contact Load(int id)
        {
            Contact contact = new Contact();
            contact.Load(new KeyInfo<int>(id));
            return contact;
        }

        private ContactDHO Row
        {
            get { return (ContactDHO)DHO; }
        }

        public int ID
        {
            get { return Row.ID; }
        }

        [ValidateStringLength(MinLength = 1, MaxLength = 40)]
        public string Name
        {
            get { return Row.Name; }
            set
            {
                PrePropertySet("Name", Row.Name, value);
                Row.Name = value;
                PostPropertySet("Name", value);
            }
        }

        [ValidateDecimalRange(0, 100000)]
        public decimal CreditLimit
        {
            get { return Row.CreditLimit; }
            set
            {
                PrePropertySet("CreditLimit", Row.CreditLimit, value);
                Row.CreditLimit = value;
                PostPropertySet("CreditLimit", value);
            }
        }

        protected override EntityDLO DLO
        {
            get { return s_DLO; }
        }

        protected override EntityDHO CreateDHO()
        {
            return new ContactDHO();
        }

        protected override void LoadHelper(KeyInfoBase keyInfo, DbOperationContext dbOperation)
        {
            PerformLoad(keyInfo, dbOperation);
        }

        protected override void SaveHelper(TableMergeRule mergeRule)
        {
            PerformSave(mergeRule);
        }

        protected override void DeleteHelper()
        {
            PerformDelete();
        }

        public override string ToString()
        {
            return string.Format("Contact {0}: {1}, credit limit {2}", ID, Name, CreditLimit);
        }
    }

    public class ContactList : EntityList<ContactDHO>
    {
        private static readonly ContactDLO s_DLO = new ContactDLO();

        protected override EntityDLO DLO
        {
            get { return s_DLO; }
        }

        protected override Entity TransformDHO(EntityDHO dho)
        {
            return new Contact(dho);
        }

        public Contact this[int index]
        {
            get { return (Contact)GetItemAtIndex(index); }
        }

        public void Add(Contact contact)
        {
            base.Add(contact);
        }
    }
}
