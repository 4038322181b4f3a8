// Example: the host's part of the framework (001/029/033 on 028) against MariaDB through ODBC.
using System;
using System.Configuration;
using System.IO;
using LorriTo.DataAccess;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace SageFramework
{
    public static class Program
    {
        public static int Main()
        {
            ConnectionManager manager = ConnectionManager.Instance;
            ConnectionParameters parameters = new ConnectionParameters(
                ConfigurationManager.AppSettings["Server"], ConfigurationManager.AppSettings["Database"],
                ConfigurationManager.AppSettings["User"], ConfigurationManager.AppSettings["Password"]);
            manager.CreateCompany(parameters, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "contact.sql"));
            Console.WriteLine("Database {0} on {1}", manager.DefaultDatabase, manager.DefaultServer);

            Contact contact = new Contact();
            contact.Name = "Ada Lovelace";
            contact.CreditLimit = 2500m;
            Console.WriteLine("Created: {0} (added: {1})", contact, contact.IsAdded);

            try
            {
                contact.CreditLimit = -10m;
            }
            catch (ValidationException e)
            {
                Console.WriteLine("Credit limit -10 refused: {0}", e.Message);
            }

            contact.Save();
            Console.WriteLine("Saved: {0}", contact);

            Contact loaded = Contact.Load(contact.ID);
            Console.WriteLine("Loaded by key {0}: {1}", contact.ID, loaded);

            loaded.CreditLimit = 5000m;
            Console.WriteLine("Changed credit limit (modified: {0})", loaded.IsModified);
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                TransactionManager transaction = TransactionManagerFactory.TransactionManagerWithExternalDbOperation(operation);
                transaction.DoTransaction(delegate { loaded.Save(); });
            }
            Console.WriteLine("Saved in a transaction, loaded again: {0}", Contact.Load(contact.ID));

            EntityFilter byName = new EntityFilter();
            byName.SortOrders.Add(new PropertySortOrder(ContactProperty.Name, PropertySortDirection.Ascending));
            ContactList list = new ContactList();
            list.Load(byName);
            Console.WriteLine("Listed {0} contact(s):", list.Count);
            foreach (Contact listed in list)
            {
                Console.WriteLine("  {0}", listed);
            }

            loaded.Delete();
            Console.WriteLine("Deleted contact {0}; exists: {1}", contact.ID, loaded.DoesEntityExist(new KeyInfo<int>(contact.ID)));
            list.Load(byName);
            Console.WriteLine("Listed {0} contact(s) after delete", list.Count);
            return 0;
        }
    }
}
