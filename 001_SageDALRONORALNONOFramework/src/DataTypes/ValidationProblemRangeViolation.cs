using System;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Details a validation problem when a value is outside of legal bounds.
    /// </summary>
    /// <typeparam name="T">The type of value involved.</typeparam>
    [Serializable]
    public class ValidationProblemRangeViolation<T> : ValidationProblem where T : struct
    {
        #region Instance Data
        /// <summary>
        /// The value type that was in conflict with the proposed value.
        /// </summary>
        public readonly Nullable<T> DesiredValue;

        /// <summary>
        /// The lowest acceptable value, or <code>null</code> if there is none.
        /// </summary>
        public readonly Nullable<T> MinAcceptableValue;

        /// <summary>
        /// The highest acceptable value, or <code>null</code> if there is none.
        /// </summary>
        public readonly Nullable<T> MaxAcceptableValue;
        #endregion

        #region Constructor
        /// <summary>
        /// Creates a new instance of <code>ValidationProblemRangeViolation</code>.
        /// </summary>
        /// <param name="result">Whether the validation is a warning or an error.</param>
        /// <param name="target">The object being validated.</param>
        /// <param name="propertyName">The property being validated.</param>
        /// <param name="desiredValue">The proposed value.</param>
        /// <param name="minAcceptableValue">The lowest possible value, or <code>null</code> if there is none.</param>
        /// <param name="maxAcceptableValue">The highest possible value, or <code>null</code> if there is none.</param>
        /// <param name="msg">The exception message to display.</param>
        public ValidationProblemRangeViolation(
                   ValidationResult result,
                   ValidatingComponent target, string propertyName,
                   T desiredValue,
                   Nullable<T> minAcceptableValue, Nullable<T> maxAcceptableValue,
                   string msg)
            : base(result, target, propertyName, msg)
        {
            DesiredValue = desiredValue;
            MinAcceptableValue = minAcceptableValue;
            MaxAcceptableValue = maxAcceptableValue;
            if (msg == null)
            {
                if (MinAcceptableValue.HasValue && MaxAcceptableValue.HasValue)
                {
                    Message = string.Format("Value ({0}) is outside of allowed range of {1} through {2}."
                        , desiredValue.ToString(), minAcceptableValue.ToString(), maxAcceptableValue.ToString());
                }
                else if (!MinAcceptableValue.HasValue && MaxAcceptableValue.HasValue)
                {
                    Message = string.Format("Value ({0}) is too high, it must not be greater than {1}."
                        , desiredValue.ToString(), maxAcceptableValue.ToString());
                }
                else if (MinAcceptableValue.HasValue && !MaxAcceptableValue.HasValue)
                {
                    Message = string.Format("Value ({0}) is too low, it must not be less than {1}."
                        , desiredValue.ToString(), minAcceptableValue.ToString());
                }
                else
                {
                    Message = string.Format("Value ({0}) is outside of allowed range."
                        , desiredValue.ToString());
                }
            }
        }

        public ValidationProblemRangeViolation(
            ValidationResult result,
            ValidatingComponent target, string propertyName,
            T desiredValue,
            Nullable<T> minAcceptableValue, Nullable<T> maxAcceptableValue)
            : this(result, target, propertyName, desiredValue, minAcceptableValue, maxAcceptableValue, null)
        { }

        public ValidationProblemRangeViolation(
            ValidationResult result, 
            T desiredValue,
            Nullable<T> minAcceptableValue, Nullable<T> maxAcceptableValue)
            : this(result, null, null, desiredValue, minAcceptableValue, maxAcceptableValue)
        {}

        public ValidationProblemRangeViolation(
            ValidationResult result,
            T desiredValue,
            T minAcceptableValue, T maxAcceptableValue)
            : this(result, null, null, desiredValue, minAcceptableValue, maxAcceptableValue)
        { } 
        #endregion
    }
}
