using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Sage.DALRONO.RALNONO.Framework.UI.Controls;
using Xunit;

namespace FrameworkUI.Tests
{
    public class EditControlTests
    {
        private static readonly CultureInfo s_us = new CultureInfo("en-US");

        // the controls format and parse as in the United States
        internal static E InUS<E, T, P>(E edit) where E : SageParsedTextBox<T, P>
            where T : struct, IComparable<T> where P : class, ISageParser<T>, new()
        {
            IFormatProvider provider = typeof(T) == typeof(DateTime) ? (IFormatProvider)s_us.DateTimeFormat : s_us.NumberFormat;
            edit.EditFormatProvider = provider;
            edit.DisplayFormatProvider = provider;
            return edit;
        }

        private static SageDecimalEdit Amount()
        {
            return InUS<SageDecimalEdit, decimal, SageDecimalParser>(new SageDecimalEdit());
        }

        // what a user typing into the control does
        internal static void Type(SageTextBox control, string text)
        {
            control.SelectAll();
            control.SelectedText = text;
        }

        // what a user leaving the control does: validate its text
        private static CancelEventArgs Validate(SageTextBox control)
        {
            CancelEventArgs e = new CancelEventArgs();
            control.OnValidatingExternal(e);
            return e;
        }

        [Fact]
        public void DecimalEditShowsItsValueInTheDisplayFormatMode()
        {
            using (SageDecimalEdit edit = Amount())
            {
                edit.NullableValue = 1234.5m;
                Assert.Equal("1,234.50", edit.Text);
                edit.DisplayFormatMode = DecimalFormatMode.Currency;
                Assert.Equal("$1,234.50", edit.Text);
                edit.CustomDisplayFormat = "0.000";
                edit.DisplayFormatMode = DecimalFormatMode.Custom;
                Assert.Equal("1234.500", edit.Text);
                Assert.Equal(1234.5m, edit.Value);
            }
        }

        [Fact]
        public void IntegerEditShowsItsValueInTheDisplayFormatMode()
        {
            using (SageInt32Edit edit = InUS<SageInt32Edit, int, SageInt32Parser>(new SageInt32Edit()))
            {
                edit.NullableValue = 1234567;
                Assert.Equal("1234567", edit.Text);
                edit.DisplayFormatMode = IntegerFormatMode.Numeric;
                Assert.Equal("1,234,567", edit.Text);
            }
            using (SageUInt64Edit edit = InUS<SageUInt64Edit, ulong, SageUInt64Parser>(new SageUInt64Edit()))
            {
                edit.DisplayFormatMode = IntegerFormatMode.Numeric;
                edit.Value = ulong.MaxValue;
                Assert.Equal("18,446,744,073,709,551,615", edit.Text);
            }
        }

        [Fact]
        public void ValidatedTextBecomesTheValue()
        {
            using (SageDecimalEdit edit = Amount())
            {
                edit.DisplayFormatMode = DecimalFormatMode.Currency;
                edit.NullableValue = 1m;
                Type(edit, "$2,000.25");
                Assert.False(Validate(edit).Cancel);
                Assert.Equal(2000.25m, edit.NullableValue);
                Assert.Equal("$2,000.25", edit.Text);

                // an emptied control has no value
                Type(edit, "");
                Assert.False(Validate(edit).Cancel);
                Assert.Null(edit.NullableValue);
                Assert.Throws<InvalidOperationException>(() => edit.Value);
            }
        }

        [Fact]
        public void MalformedTextFailsValidationAndKeepsTheValue()
        {
            using (SageDecimalEdit edit = Amount())
            {
                edit.NullableValue = 5m;
                Type(edit, "12x5");
                CancelEventArgs e = Validate(edit);
                Assert.True(e.Cancel);
                Assert.IsType<ValidationProblemInvalidFormat>(edit.YourValidationProblem);
                Assert.Equal(ValidationResult.ResultFailure, edit.YourValidationProblem.Result);
                Assert.Equal(5m, edit.NullableValue);
                Assert.Equal("12x5", edit.Text);
            }
        }

        [Fact]
        public void ValueOutsideMinAndMaxFailsValidation()
        {
            using (SageInt16Edit edit = new SageInt16Edit())
            {
                edit.MinValue = 0;
                Type(edit, "-3");
                Assert.True(Validate(edit).Cancel);
                ValidationProblemRangeViolation<short> problem = Assert.IsType<ValidationProblemRangeViolation<short>>(edit.YourValidationProblem);
                Assert.Equal((short)-3, problem.DesiredValue);
                Assert.Equal(ValidationResult.ParseError, problem.Result);

                Type(edit, "32767");
                Assert.False(Validate(edit).Cancel);
                Assert.Null(edit.YourValidationProblem);
                Assert.Equal(short.MaxValue, edit.Value);
            }
        }

        [Fact]
        public void DateEditParsesAndKeepsItsDateRange()
        {
            using (SageDateEdit edit = InUS<SageDateEdit, DateTime, SageDateParser>(new SageDateEdit()))
            {
                edit.MinDate = new DateTime(2024, 1, 1);
                edit.MaxDate = new DateTime(2024, 12, 31);
                edit.Text = "3/15/2024";
                Assert.False(Validate(edit).Cancel);
                Assert.Equal(new DateTime(2024, 3, 15), edit.Value);
                Assert.Equal("3/15/2024", edit.Text);

                Type(edit, "1/2/2025");
                Assert.True(Validate(edit).Cancel);
                Assert.IsType<ValidationProblemRangeViolation<DateTime>>(edit.YourValidationProblem);

                // a date edit restores its last good value
                Assert.Equal("3/15/2024", edit.Text);
                Assert.Equal(new DateTime(2024, 3, 15), edit.NullableValue);

                edit.DisplayDateFormat = System.Windows.Forms.DateTimePickerFormat.Long;
                Assert.Equal("Friday, March 15, 2024", edit.Text);
            }
        }

        [Fact]
        public void KeyInputMustParseForTheType()
        {
            using (SageUInt16Edit unsigned = new SageUInt16Edit())
            using (SageInt16Edit signed = new SageInt16Edit())
            using (SageDecimalEdit amount = Amount())
            {
                Assert.True(unsigned.ValidText("65535"));
                Assert.False(unsigned.ValidText("65536"));
                Assert.False(unsigned.ValidText("-1"));
                Assert.False(signed.ValidText("1.5"));
                // a sign alone is the start of a number
                Assert.True(signed.ValidText("-"));
                Assert.True(amount.ValidText("-."));
                Assert.True(amount.ValidText("1,000.5"));
                Assert.False(amount.ValidText("1a"));
            }
        }

        [Fact]
        public void SignThatTheRangeCannotTakeIsMalformed()
        {
            using (SageInt32Edit edit = new SageInt32Edit())
            {
                edit.MinValue = 0;
                edit.MaxValue = 100;
                Assert.False(edit.ValidText("-5"));
                Assert.True(edit.ValidText("5"));
            }
        }

        [Fact]
        public void DecimalEditPlacesTheAutoDecimalPoint()
        {
            using (SageDecimalEdit edit = Amount())
            {
                edit.AutoDecimalPosition = 2;
                Type(edit, "12345");
                Assert.False(Validate(edit).Cancel);
                Assert.Equal(123.45m, edit.NullableValue);
                Type(edit, "5");
                Validate(edit);
                Assert.Equal(0.05m, edit.NullableValue);
            }
        }

        [Fact]
        public void ParseErrorNotifiesTheUser()
        {
            RecordingNotifier notifier = new RecordingNotifier();
            ISageControlUserNotifier saved = SageControlUserNotificationManager.Instance;
            SageControlUserNotificationManager.Instance = notifier;
            try
            {
                using (SageDecimalEdit edit = Amount())
                {
                    Type(edit, "abc");
                    Validate(edit);
                    Assert.Same(edit, notifier.Control);
                    Assert.True(notifier.Audio);
                    Assert.True(notifier.Visual);

                    notifier.Control = null;
                    edit.ControlValidationMode = ValidationMode.None;
                    Validate(edit);
                    Assert.Null(notifier.Control);
                }
            }
            finally
            {
                SageControlUserNotificationManager.Instance = saved;
            }
        }

        [Fact]
        public void GridCellRefusesTextThatDoesNotParse()
        {
            SageDecimalEditGridCell cell = new SageDecimalEditGridCell();
            cell.ExtendedStyle = cell.CreateExtendedStyle();
            Assert.Equal(5m, cell.ParseFormattedValue("5", null, null, null));
            Assert.Throws<FormatException>(() => cell.ParseFormattedValue("12x5", null, null, null));
        }

        [Fact]
        public void FlashingRestoresTheBackColour()
        {
            using (SageControlUserNotifier notifier = new SageControlUserNotifier(Color.Red, 2, 10, null))
            using (Panel panel = new Panel())
            {
                panel.BackColor = Color.Yellow;
                notifier.Notify(panel, false, true);
                DateTime end = DateTime.Now.AddMilliseconds(500);
                while (DateTime.Now < end)
                {
                    Application.DoEvents();
                    Thread.Sleep(5);
                }
                Assert.Equal(Color.Yellow, panel.BackColor);
            }
        }

        private class RecordingNotifier : ISageControlUserNotifier
        {
            public object Control;
            public bool Audio;
            public bool Visual;

            public void Notify(object control, bool useAudio, bool useVisual)
            {
                Control = control;
                Audio = useAudio;
                Visual = useVisual;
            }
        }
    }
}
