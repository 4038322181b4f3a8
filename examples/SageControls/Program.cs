// Example: Sage controls (024) on a BaseForm (015) bound to a business object (001).
// "--parse-error" types a malformed amount into the credit limit and validates it.
using System;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;

namespace SageControls
{
    public static class Program
    {
        [STAThread]
        public static void Main(string[] args)
        {
            // (Mono keeps the culture of Windows Forms apart from the thread's)
            Application.CurrentCulture = Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            Customer customer = new Customer();
            customer.Name = "Ada Lovelace";
            customer.CreditLimit = 2500m;
            customer.Visits = 12;
            customer.NextCall = new DateTime(2024, 3, 15);
            customer.Category = "Wholesale";
            customer.Active = true;
            Console.WriteLine("Customer: {0}", customer);

            Application.Run(new CustomerForm(customer, Array.IndexOf(args, "--parse-error") >= 0));
        }
    }
}
