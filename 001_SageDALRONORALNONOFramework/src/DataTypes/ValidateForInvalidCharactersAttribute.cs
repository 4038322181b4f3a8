/*
 * Property attribute that binds ValidationHelpers.ValidateForInvalidCharacters to forbidden
 * characters given as a string or as a named InvalidCharSets value; the check flags a string
 * containing any of them and passes every value while the array is null.
 */
using System;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Validates that a string property contains none of a set of invalid characters.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = true)]
    public class ValidateForInvalidCharactersAttribute : ValidationMethodAttribute
    {
        private char[] m_chInvalidCharacterArray;
        private InvalidCharSets m_eCurrentSet;

        /// <summary>
        /// Leaves the array null, so nothing is rejected until InvalidChars is set.
        /// </summary>
        public ValidateForInvalidCharactersAttribute()
            : base("ValidateForInvalidCharacters", typeof(ValidationHelpers))
        { }

        public ValidateForInvalidCharactersAttribute(string invalidChars)
            : base("ValidateForInvalidCharacters", typeof(ValidationHelpers))
        {
            // The current set stays eNone here even though an array is stored.
            m_chInvalidCharacterArray = invalidChars.ToCharArray();
        }

        public ValidateForInvalidCharactersAttribute(InvalidCharSets set)
            : base("ValidateForInvalidCharacters", typeof(ValidationHelpers))
        {
            InvalidChars = set;
        }

        public bool IsInvalidArraySet
        {
            get { return m_chInvalidCharacterArray != null; }
        }

        public InvalidCharSets InvalidChars
        {
            get { return m_eCurrentSet; }
            set
            {
                // Setting the property replaces any array from the string constructor: eId forbids
                // three characters, the question mark among them, and any other set clears the
                // array.
                if (value == InvalidCharSets.eId)
                {
                    m_chInvalidCharacterArray = new char[] { '*', '+', '?' };
                }
                else
                {
                    m_chInvalidCharacterArray = null;
                }
                m_eCurrentSet = value;
            }
        }

        public char[] InvalidCharArray
        {
            get { return m_chInvalidCharacterArray; }
        }

        public enum InvalidCharSets : int
        {
            eNone = 0,
            eId = 1
        }
    }
}
