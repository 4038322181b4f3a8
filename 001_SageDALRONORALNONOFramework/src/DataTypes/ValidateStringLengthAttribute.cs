/*
 * Property attribute that binds ValidationHelpers.ValidateStringLength to optional minimum and
 * maximum lengths, with -1 meaning a limit is not set.
 */
using System;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Validates the minimum and/or maximum length of a string property.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = true)]
    public class ValidateStringLengthAttribute : ValidationMethodAttribute
    {
        /// <summary>
        /// -1 is the unset marker read by IsMinLengthSet and IsMaxLengthSet, so assigning -1 turns
        /// a limit off again.
        /// </summary>
        private int m_maxLength = -1;
        private int m_minLength = -1;

        public ValidateStringLengthAttribute()
            : base("ValidateStringLength", typeof(ValidationHelpers))
        { }

        /// <summary>
        /// Protected constructors let subclasses bind a different validation method while reusing
        /// these length properties.
        /// </summary>
        protected ValidateStringLengthAttribute(string methodName)
            : base(methodName)
        { }

        protected ValidateStringLengthAttribute(string methodName, Type classType)
            : base(methodName, classType)
        { }

        public bool IsMinLengthSet
        {
            get { return m_minLength != -1; }
        }

        /// <summary>
        /// With MinLength 3, a null or two-character value is reported as too short; the minimum
        /// check runs after the maximum one and replaces its problem.
        /// </summary>
        public int MinLength
        {
            get { return m_minLength; }
            set { m_minLength = value; }
        }

        public bool IsMaxLengthSet
        {
            get { return m_maxLength != -1; }
        }

        public int MaxLength
        {
            get { return m_maxLength; }
            set { m_maxLength = value; }
        }
    }
}
