using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.DataTypes;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using SageFramework;
using Xunit;

namespace Framework.Tests
{
    public class ValidationTests
    {
        /// <summary>A component with the validation attributes the entity does not carry.</summary>
        public class Card : ValidatingComponent
        {
            private string m_email;
            private string m_code;
            private string m_tag;

            [ValidateEmailAddress(AllowMultipleAddresses = true, Separator = ';', MaxLength = 40)]
            public string Email
            {
                get { return m_email; }
                set { PrePropertySet("Email", m_email, value); m_email = value; PostPropertySet("Email", value); }
            }

            [ValidateForInvalidCharacters(ValidateForInvalidCharactersAttribute.InvalidCharSets.eId)]
            public string Code
            {
                get { return m_code; }
                set { PrePropertySet("Code", m_code, value); m_code = value; PostPropertySet("Code", value); }
            }

            [ValidateForInvalidCharacters("#%")]
            public string Tag
            {
                get { return m_tag; }
                set { PrePropertySet("Tag", m_tag, value); m_tag = value; PostPropertySet("Tag", value); }
            }

            public override object Clone()
            {
                Card card = new Card();
                card.m_email = m_email;
                card.m_code = m_code;
                card.m_tag = m_tag;
                return card;
            }
        }

        private static ValidationProblem Refused(Action set)
        {
            ValidationException e = Assert.Throws<ValidationException>(set);
            Assert.Equal(1, e.ProblemList.Count);
            Assert.True(e.ProblemList.HadAnError);
            return e.ProblemList[0];
        }

        [Fact]
        public void StringLength()
        {
            Contact contact = new Contact();
            contact.Name = new string('a', 40);
            ValidationProblem tooLong = Refused(() => contact.Name = new string('a', 41));
            Assert.Equal("Name", tooLong.PropertyName);
            Assert.Contains("40", tooLong.Message);
            Refused(() => contact.Name = "");
            Assert.Equal(new string('a', 40), contact.Name);
        }

        [Fact]
        public void DecimalRange()
        {
            Contact contact = new Contact();
            contact.CreditLimit = 0m;
            contact.CreditLimit = 100000m;
            Assert.Contains("less than 0", Refused(() => contact.CreditLimit = -0.01m).Message);
            Assert.Contains("greater than 100000", Refused(() => contact.CreditLimit = 100000.01m).Message);
            Assert.Equal(100000m, contact.CreditLimit);
        }

        [Fact]
        public void EmailAddress()
        {
            Card card = new Card();
            card.Email = "someone@example.com";
            card.Email = "a@example.com;b@example.org";
            card.Email = "";
            Refused(() => card.Email = "someone.example@com");
            Refused(() => card.Email = "a@example.com;nobody");
            Assert.Contains("too long", Refused(() => card.Email = new string('a', 30) + "@example.com").Message);
        }

        [Fact]
        public void InvalidCharacters()
        {
            Card card = new Card();
            card.Code = "AB-12";
            Assert.IsType<ValidationProblemInvalidCharacter>(Refused(() => card.Code = "AB*12"));
            Refused(() => card.Code = "A?");
            card.Tag = "A*?";
            Assert.Contains("#%", Refused(() => card.Tag = "50%").Message);
        }

        [Fact]
        public void WholeObjectValidationWhenPropertyChecksAreSkipped()
        {
            Contact contact = new Contact();
            contact.SkipPropertyLevelValidation = true;
            contact.Name = new string('b', 50);
            contact.CreditLimit = -1m;
            int validating = 0;
            contact.Validating += delegate(object sender, ValidatingEventArgs e) { validating++; };

            ValidationProblemList problems = new ValidationProblemList();
            Assert.False(contact.Validate(problems));
            Assert.Equal(2, problems.Count);
            Assert.Equal(1, validating);
            Assert.Throws<ValidationException>(() => contact.Save());
        }

        private static T RoundTrip<T>(T value)
        {
            BinaryFormatter formatter = new BinaryFormatter();
            using (MemoryStream stream = new MemoryStream())
            {
                formatter.Serialize(stream, value);
                stream.Position = 0;
                return (T)formatter.Deserialize(stream);
            }
        }

        [Fact]
        public void ExceptionsKeepTheirDataAcrossSerialization()
        {
            Contact contact = new Contact();
            ValidationException refused = Assert.Throws<ValidationException>(() => contact.CreditLimit = -1m);
            ValidationException copy = RoundTrip(refused);
            Assert.Equal(refused.Message, copy.Message);
            Assert.Equal("CreditLimit", copy.ProblemList[0].PropertyName);

            CalcFieldDependancyException circular = new CalcFieldDependancyException("Contact.Doubled");
            Assert.Equal(circular.Message, RoundTrip(circular).Message);
            MissingDataException missing = RoundTrip(new MissingDataException(42));
            Assert.Equal(42, missing.KeyMissingData);
            Assert.Equal("Key value 42 not found in data source", missing.Message);
            Assert.Equal("7", RoundTrip(new RecordNotFoundException("7", "gone")).Key);
        }

        [Fact]
        public void HandlersCanCancelOrAddProblems()
        {
            Contact contact = new Contact();
            contact.ValidationProblemEvent += delegate(object sender, ValidationProblemEventArgs e) { e.CancelProblem = e.PropertyName == "CreditLimit"; };
            contact.CreditLimit = -5m;
            Assert.Equal(-5m, contact.CreditLimit);

            contact.ValidatingProperty += delegate(object sender, ValidatingPropertyEventArgs e)
            {
                if (e.PropertyName == "Name" && ((Contact)e.ObjectAfterPropertyIsSet).Name == "Nobody")
                {
                    e.ProblemList.Add(new ValidationProblem(ValidationResult.Error, e.TargetObject, e.PropertyName, "reserved"));
                }
            };
            contact.Name = "Somebody";
            Assert.Equal("reserved", Refused(() => contact.Name = "Nobody").Message);

            contact.Validating += delegate(object sender, ValidatingEventArgs e)
            {
                e.ProblemList.Add(new ValidationProblem(ValidationResult.Error, e.TargetObject, "Name", "whole object"));
            };
            Assert.Equal("whole object", Assert.Throws<ValidationException>(() => contact.Validate()).ProblemList[0].Message);

            ValidationProblemList warnings = new ValidationProblemList();
            warnings.Add(new ValidationProblem(ValidationResult.Warning, contact, "Name", "just a warning"));
            Assert.True(warnings.HadNoErrors);
        }
    }
}
