using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
    public class ValidationHelpers
    {
        /// <summary>
        /// Diagnose the validity of a proposed property value.
        /// </summary>
        /// <param name="target">The object to validating.</param>
        /// <param name="propertyName">The name of the property being validated.</param>
        /// <param name="value">The proposed value for the property.</param>
        /// <param name="attribute">The <code>Attribute</code> on the property <code>propertyName</code> on object <code>target</code>.</param>
        /// <returns>If <code>value</code> is valid, returns <code>null</code>.  Otherwise returns
        ///  a <code>ValidationProblem</code> that identified the issue(s) with validating the provided parameters.</returns>
        public static ValidationProblem ValidateDecimalMinMax(ValidatingComponent target, string propertyName, object value, ValidationMethodAttribute attribute)
        {
            ValidateDecimalRangeAttribute attrib = attribute as ValidateDecimalRangeAttribute;

            ValidationProblem vp = null;

            if (value != null && typeof(decimal) == value.GetType())
            {
                decimal decValue = (decimal)value;

                if (decValue > attrib.Max)
                {
                    string msg = string.Format("The value entred is too high. It must not be greater than {0}", attrib.Max);
                    vp = new ValidationProblem(ValidationResult.Error, target, propertyName, msg);
                }
                else if (decValue < attrib.Min)
                {

                    string msg = string.Format("The value entred is too low. It must not be less than {0}", attrib.Min);
                    vp = new ValidationProblem(ValidationResult.Error, target, propertyName, msg);
                }
            }


            return vp;
        }

        /// <summary>
        /// Diagnose the validity of a proposed property value.
        /// </summary>
        /// <param name="target">The object to validating.</param>
        /// <param name="propertyName">The name of the property being validated.</param>
        /// <param name="emailAddressObj">The proposed value for the property.</param>
        /// <param name="attribute">The <code>Attribute</code> on the property <code>propertyName</code> on object <code>target</code>.</param>
        /// <returns>If <code>value</code> is valid, returns <code>null</code>.  Otherwise returns
        ///  a <code>ValidationProblem</code> that identified the issue(s) with validating the provided parameters.</returns>
        public static ValidationProblem ValidateEMailFormat(ValidatingComponent target, string propertyName, object emailAddressObj, ValidationMethodAttribute attribute)
        {
            ValidationProblem vp = ValidateStringLength(target, propertyName, emailAddressObj, attribute);

            if (vp == null && emailAddressObj != null)
            {
                ValidateEmailAddressAttribute attrib = (ValidateEmailAddressAttribute)attribute;
                bool bIsProblem = false;

                // get our list of addresses to validate
                string emailAddresses = emailAddressObj as string;

                // in case it's not a string
                if (emailAddresses == null)
                {
                    vp = new ValidationProblem(ValidationResult.Error, target, propertyName, "Wrong type given for Email Address");
                }

                string[] emailAddressArray = null;

                // if we dont allow multiple e-mail address in the string
                if (!attrib.AllowMultipleAddresses)
                {
                    // make an array of one
                    emailAddressArray = new string[] { emailAddresses };
                }
                else
                {
                    // break apart the e-mail address list
                    emailAddressArray = emailAddresses.Split(new char[] { attrib.Separator });
                }

                foreach (string emailAddress in emailAddressArray)
                {
                    bIsProblem = false;

                    // an empty address is accepted
                    if (emailAddress.Length == 0)
                    {
                        bIsProblem = true;
                    }

                    // the address is accepted if it has an at sign
                    // and there is a period in the string AFTER the at sign
                    if (emailAddress.IndexOf("@") > -1 && emailAddress.IndexOf(".", emailAddress.IndexOf("@")) > emailAddress.IndexOf("@"))
                    {
                        bIsProblem = true;
                    }

                    // if it is a problem, set the validation problem field
                    // since it might be the first or middle of a range, just override the 
                    // problem on the complete set
                    if (bIsProblem == false)
                    {
                        vp = new ValidationProblem(ValidationResult.Error, target, propertyName, "EMail must be valid e-mail address format.\nFor example 'someone@example.com'");
                    }
                }


            }  // end if

            return vp;
        }

        /// <summary>
        /// Diagnose the validity of a proposed property value.
        /// </summary>
        /// <param name="target">The object to validating.</param>
        /// <param name="propertyName">The name of the property being validated.</param>
        /// <param name="value">The proposed value for the property.</param>
        /// <param name="attribute">The <code>Attribute</code> on the property <code>propertyName</code> on object <code>target</code>.</param>
        /// <returns>If <code>value</code> is valid, returns <code>null</code>.  Otherwise returns
        ///  a <code>ValidationProblem</code> that identified the issue(s) with validating the provided parameters.</returns>
        public static ValidationProblem ValidateStringLength(ValidatingComponent target, string propertyName, object value, ValidationMethodAttribute attribute)
        {
            ValidateStringLengthAttribute attrib = attribute as ValidateStringLengthAttribute;

            string stringToValidate = value as string;

            ValidationProblem vp = null;
            if (stringToValidate != null && attrib.IsMaxLengthSet && stringToValidate.Length > attrib.MaxLength)
            {
                string msg = string.Format("The string entered is too long. It must not be longer than {0} characters.", attrib.MaxLength);
                vp = new ValidationProblem(ValidationResult.Error, target, propertyName, msg);
            }

            if (attrib.IsMinLengthSet)
            {
                if (stringToValidate == null || stringToValidate.Length < attrib.MinLength)
                {
                    string msg = string.Format("The string entered is too short. It must not at least {0} characters.", attrib.MinLength);
                    vp = new ValidationProblem(ValidationResult.Error, target, propertyName, msg);
                }
            }

            return vp;
        }

        /// <summary>
        /// Diagnose the validity of a proposed property value.
        /// </summary>
        /// <param name="target">The object to validating.</param>
        /// <param name="propertyName">The name of the property being validated.</param>
        /// <param name="objId">The proposed value for the property.</param>
        /// <param name="attribute">The <code>Attribute</code> on the property <code>propertyName</code> on object <code>target</code>.</param>
        /// <returns>If <code>value</code> is valid, returns <code>null</code>.  Otherwise returns
        ///  a <code>ValidationProblem</code> that identified the issue(s) with validating the provided parameters.</returns>
        public static ValidationProblem ValidateForInvalidCharacters(ValidatingComponent target, string propertyName, object objId, ValidationMethodAttribute attribute)
        {
            ValidateForInvalidCharactersAttribute attrib = attribute as ValidateForInvalidCharactersAttribute;

            string stringToValidate = objId as string;

            ValidationProblem vp = null;

            if (stringToValidate != null && attrib.IsInvalidArraySet && stringToValidate.IndexOfAny(attrib.InvalidCharArray) != -1)
            {
                string msg = string.Format("The string entered has invalid characters. It cannot contain any of these characters ({0}).", 
                    new string(attrib.InvalidCharArray));

                vp = new ValidationProblemInvalidCharacter(ValidationResult.Error, target, 
                    propertyName, msg);
            }

            return vp;
        }
    }
}
