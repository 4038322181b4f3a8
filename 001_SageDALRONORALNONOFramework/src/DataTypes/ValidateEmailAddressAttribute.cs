/*
 * Property attribute that binds ValidationHelpers.ValidateEMailFormat, which first applies the
 * inherited string-length limits and then checks that each address has an at sign followed later
 * by a period.
 */
using System;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Validates that a string property holds one or more e-mail addresses.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = true)]
    public sealed class ValidateEmailAddressAttribute : ValidateStringLengthAttribute
    {
        private bool m_allowMultipleAddresses;
        private char m_separator;

        public ValidateEmailAddressAttribute()
            : base("ValidateEMailFormat", typeof(ValidationHelpers))
        { }

        /// <summary>
        /// When true, the value is split on Separator and each piece is checked separately; empty
        /// pieces are accepted.
        /// </summary>
        public bool AllowMultipleAddresses
        {
            get { return m_allowMultipleAddresses; }
            set { m_allowMultipleAddresses = value; }
        }

        public char Separator
        {
            get { return m_separator; }
            set { m_separator = value; }
        }
    }
}
