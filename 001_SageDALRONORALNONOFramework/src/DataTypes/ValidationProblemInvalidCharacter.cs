using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    [System.Serializable]
    public class ValidationProblemInvalidCharacter : ValidationProblem
    {
        #region Constructors
        /// <summary>
        /// Creates a new instance of <code>ValidationProblemInvalidCharacter</code>.
        /// </summary>
        /// <param name="result">Whether the validation is a warning or an error.</param>
        /// <param name="target">The object being validated.</param>
        /// <param name="propertyName">The property being validated.</param>
        /// <param name="msg">The message to display.</param>
        public ValidationProblemInvalidCharacter(
            ValidationResult result,
            ValidatingComponent target, string propertyName,
            string msg)
            : base(result, target, propertyName, msg)
        {
        }
        #endregion
    }
}
