/*
 * Property attribute that binds ValidationHelpers.ValidateDecimalMinMax with inclusive decimal
 * bounds; with min 0 and max 100, a value of 100 passes and 100.5 is reported as too high.
 */
using System;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Validates that a decimal property lies between a minimum and a maximum value.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = true)]
    public sealed class ValidateDecimalRangeAttribute : ValidationMethodAttribute
    {
        private readonly decimal m_max;
        private readonly decimal m_min;

        /// <summary>
        /// Bounds arrive as double because decimal cannot be an attribute argument; the casts throw
        /// OverflowException for values a decimal cannot hold.
        /// </summary>
        public ValidateDecimalRangeAttribute(double min, double max)
            : base("ValidateDecimalMinMax", typeof(ValidationHelpers))
        {
            m_min = (decimal)min;
            m_max = (decimal)max;
        }

        public decimal Max
        {
            get { return m_max; }
        }

        public decimal Min
        {
            get { return m_min; }
        }
    }
}
