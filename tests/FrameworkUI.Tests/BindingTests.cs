using System;
using System.ComponentModel;
using System.Linq;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Sage.DALRONO.RALNONO.Framework.UI;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;
using Sage.DALRONO.RALNONO.Framework.UI.Controls;
using Xunit;

namespace FrameworkUI.Tests
{
    public class BindingTests : IDisposable
    {
        private readonly BaseForm m_form = new BaseForm();
        private readonly SageDecimalEdit m_edit =
            EditControlTests.InUS<SageDecimalEdit, decimal, SageDecimalParser>(new SageDecimalEdit());
        private readonly Account m_account = new Account();
        private ValidationProblem m_failure;

        public BindingTests()
        {
            m_form.Controls.Add(m_edit);
            m_account.Balance = 10m;
            m_form.MyBindingAgent.AddControlMapping(m_edit, "NullableValue", m_account, "Balance");
            m_form.MyBindingAgent.ValidationFailure += delegate(object sender, BindingValidationFailureEventArgs e) { m_failure = e.Validation; };
            m_form.MyBindingAgent.PullDataFromAllBoundObjects();
        }

        public void Dispose()
        {
            m_form.Dispose();
        }

        private bool Leave(string text)
        {
            EditControlTests.Type(m_edit, text);
            CancelEventArgs e = new CancelEventArgs();
            m_edit.OnValidatingExternal(e);
            return !e.Cancel;
        }

        [Fact]
        public void ControlValuePushesIntoTheEntity()
        {
            Assert.Equal("10.00", m_edit.Text);
            Assert.True(Leave("250.75"));
            Assert.Equal(250.75m, m_account.Balance);
            Assert.Null(m_failure);
        }

        [Fact]
        public void EntityChangeShowsInTheControl()
        {
            m_account.Balance = 99.5m;
            Assert.Equal(99.5m, m_edit.NullableValue);
            Assert.Equal("99.50", m_edit.Text);
        }

        [Fact]
        public void EntityValidationFailureComesBack()
        {
            Assert.False(Leave("5000"));
            Assert.Equal(10m, m_account.Balance);
            Assert.NotNull(m_failure);
            Assert.Equal("Balance", m_failure.PropertyName);
            Assert.Same(m_account, m_failure.Object);
            Assert.Contains("1000", m_failure.Message);
            Assert.Same(m_failure, m_edit.YourValidationProblem);
        }

        [Fact]
        public void ParseErrorComesBackAsTheFailureAndPushesNothing()
        {
            Assert.False(Leave("1O0"));
            Assert.Equal(10m, m_account.Balance);
            Assert.IsType<ValidationProblemInvalidFormat>(m_failure);
            Assert.Equal("Balance", m_failure.PropertyName);
        }

        [Fact]
        public void SuspendedBindingNeitherPushesNorPulls()
        {
            m_form.MyBindingAgent.SuspendBinding();
            Assert.True(Leave("20"));
            Assert.Equal(10m, m_account.Balance);
            m_account.Balance = 30m;
            Assert.Equal(20m, m_edit.NullableValue);
            m_form.MyBindingAgent.ResumeBinding();
            m_form.MyBindingAgent.PushDataFromAllControls();
            Assert.Equal(20m, m_account.Balance);
        }

        [Fact]
        public void CheckBoxPushesWhenChecked()
        {
            SageCheckBox box = new SageCheckBox();
            m_form.Controls.Add(box);
            m_form.MyBindingAgent.AddControlMapping(box, "Checked", m_account, "Closed");
            box.Checked = true;
            Assert.True(m_account.Closed);
        }

        [Fact]
        public void ComboBoxCompletesATypedLetterAndPushesTheItem()
        {
            SageComboBoxEx box = new SageComboBoxEx();
            box.Items.AddRange(new object[] { "Retail", "Wholesale", "Government" });
            m_form.Controls.Add(box);
            m_form.MyBindingAgent.AddControlMapping(box, "Text", m_account, "Category");
            m_form.Show();
            SageTextBox text = box.Controls.OfType<SageTextBox>().Single();
            EditControlTests.Type(text, "G");
            Assert.Equal("Government", box.Text);
            Assert.Equal("overnment", text.SelectedText);
            box.OnValidatingExternal(new CancelEventArgs());
            Assert.Equal("Government", m_account.Category);
        }
    }
}
