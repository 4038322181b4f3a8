// Stand-in for the host accounting program's LorriTo.Domain.Entities.CustomerListRecMgr: the customers'
// list records in the order of their names, as the program's customer lists show them.
using System;
using LorriTo.Domain.Entities.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace LorriTo.Domain.Entities
{
    public class CustomerListRecMgr
    {
        private static readonly CustomerListRecMgr s_instance = new CustomerListRecMgr();
        private CustomerList m_list;

        public static CustomerListRecMgr Instance
        {
            get { return s_instance; }
        }

        /// <summary>Finds the index of the customer of the name (loading the list anew); false when there is none.</summary>
        public bool FindNdxByName(string name, ref int index)
        {
            m_list = Load();
            for (int i = 0; i < m_list.Count; i++)
            {
                if (string.Equals(m_list[i].Name, name, StringComparison.OrdinalIgnoreCase))
                {
                    index = i;
                    return true;
                }
            }
            return false;
        }

        /// <summary>The id of the customer at the index of the list last searched.</summary>
        public int GetIdByNdx(int index)
        {
            return (m_list ?? (m_list = Load()))[index].ID;
        }

        /// <summary>The customer's list record; null when there is none.</summary>
        public ListRec GetRecById(int id)
        {
            Customer customer = new Customer(id);
            return customer.Load() ? customer : null;
        }

        private static CustomerList Load()
        {
            EntityFilter byName = new EntityFilter();
            byName.SortOrders.Add(new PropertySortOrder(CustomerColumn.sName, PropertySortDirection.Ascending));
            CustomerList list = new CustomerList();
            list.Load(byName);
            return list;
        }

        private enum CustomerColumn
        {
            sName
        }
    }
}
