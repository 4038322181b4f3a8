// The example's form: a BaseForm whose BindingAgent binds the Sage controls to one Customer.
using System;
using System.Drawing;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.UI;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;
using Sage.DALRONO.RALNONO.Framework.UI.Controls;

namespace SageControls
{
    public class CustomerForm : BaseForm
    {
        public const string Markup =
            "<SageLabelMarkup><HotSpot Type=\"Text\">Customer card: </HotSpot>" +
            "<HotSpot Type=\"SolidUnderline\" ID=\"show\" Color=\"Blue\" HoverColor=\"Red\">show the customer</HotSpot></SageLabelMarkup>";

        private readonly Customer m_customer;
        private readonly bool m_parseError;

        internal readonly SageLabel Title = new SageLabel();
        internal readonly SageTextBox NameBox = new SageTextBox();
        internal readonly SageDecimalEdit CreditLimitEdit = new SageDecimalEdit();
        internal readonly SageInt32Edit VisitsEdit = new SageInt32Edit();
        internal readonly SageDateTimePicker NextCallPicker = new SageDateTimePicker();
        internal readonly SageComboBoxEx CategoryBox = new SageComboBoxEx();
        internal readonly SageCheckBox ActiveBox = new SageCheckBox();
        internal readonly Label Status = new Label();

        public CustomerForm(Customer customer, bool parseError)
        {
            m_customer = customer;
            m_parseError = parseError;

            Text = "Sage controls";
            ClientSize = new Size(420, 300);

            Title.SetBounds(12, 12, 396, 20);
            Title.FlatStyle = FlatStyle.System;
            Title.MarkupText = Markup;
            Title.HotSpotClicked += delegate(object sender, HotSpotMouseEventArgs e) { Status.Text = m_customer.ToString(); };
            Controls.Add(Title);

            AddRow("Name", NameBox, 44);
            CreditLimitEdit.DisplayFormatMode = DecimalFormatMode.Currency;
            AddRow("Credit limit", CreditLimitEdit, 76);
            VisitsEdit.MinValue = 0;
            AddRow("Visits", VisitsEdit, 108);
            AddRow("Next call", NextCallPicker, 140);
            CategoryBox.Items.AddRange(new object[] { "Retail", "Wholesale", "Government" });
            AddRow("Category", CategoryBox, 172);
            ActiveBox.Text = "Active customer";
            ActiveBox.FlatStyle = FlatStyle.System;
            ActiveBox.SetBounds(120, 204, 200, 24);
            Controls.Add(ActiveBox);
            Status.SetBounds(12, 240, 396, 48);
            Controls.Add(Status);

            BindingAgent agent = MyBindingAgent;
            agent.AddControlMapping(NameBox, "Text", m_customer, "Name");
            agent.AddControlMapping(CreditLimitEdit, "NullableValue", m_customer, "CreditLimit");
            agent.AddControlMapping(VisitsEdit, "NullableValue", m_customer, "Visits");
            agent.AddControlMapping(NextCallPicker, "NullableValue", m_customer, "NextCall", ValidateAndPushEvent.Validating);
            agent.AddControlMapping(CategoryBox, "Text", m_customer, "Category");
            agent.AddControlMapping(ActiveBox, "Checked", m_customer, "Active");
            agent.ValidationFailure += OnValidationFailure;
            agent.ValidationSuccess += OnValidationSuccess;
        }

        private void AddRow(string caption, Control control, int top)
        {
            Label label = new Label();
            label.Text = caption;
            label.SetBounds(12, top + 3, 100, 20);
            control.SetBounds(120, top, 200, 22);
            Controls.Add(label);
            Controls.Add(control);
        }

        private void OnValidationFailure(object sender, BindingValidationFailureEventArgs e)
        {
            Status.Text = e.Binding.BoundObjectPropertyName + ": " + e.Validation.Message;
            Console.WriteLine("Validation failure on {0}: {1}", e.Binding.BoundObjectPropertyName, e.Validation.Message);
        }

        private void OnValidationSuccess(object sender, BindingValidationSuccessEventArgs e)
        {
            Console.WriteLine("Pushed {0}: {1}", e.Binding.BoundObjectPropertyName, m_customer);
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            Console.WriteLine("Shown: name '{0}', credit limit '{1}', visits '{2}', next call '{3}', category '{4}', active {5}",
                NameBox.Text, CreditLimitEdit.Text, VisitsEdit.Text, NextCallPicker.Text, CategoryBox.Text, ActiveBox.Checked);
            if (m_parseError)
            {
                CreditLimitEdit.Text = "12x5";
                ValidateChildren();
            }
        }
    }
}
