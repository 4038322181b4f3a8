using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Details a validation problem when a property's value does not parse
    /// or is not in the legal set of values.
    /// </summary>
    [System.Serializable]
    public class ValidationProblemInvalidFormat : ValidationProblem
    {
        #region Constructors
        /// <summary>
        /// Creates a new instance of <code>ValidationProblemInvalidFormat</code>.
        /// </summary>
        /// <param name="result">Whether the validation is a warning or an error.</param>
        /// <param name="target">The object being validated.</param>
        /// <param name="propertyName">The property being validated.</param>
        /// <param name="value">The value that is of the wrong format.</param>
        /// <param name="msg">The message to display; if null, a default message is built from <code>value</code>.</param>
        public ValidationProblemInvalidFormat(
            ValidationResult result,
            ValidatingComponent target, string propertyName,
            string value,
            string msg)
            : base(result, target, propertyName, msg)
        {
            if (msg == null)
            {
                Message = string.Format("Input ({0} is not in the correct format.", value);
            }
        }

        public ValidationProblemInvalidFormat(ValidationResult result, string value)
            : this(result, null, null, value, null)
        {
        }

        #endregion
    }
}
