using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// The signature for the event that fires when a property has invalid data 
    /// </summary>
    public delegate void ValidationProblemEventHandler(object sender, ValidationProblemEventArgs e);

    /// <summary>
    /// The message type that the validation process will return
    /// </summary>
    public enum ValidationResult
    {
        Warning,
        Error,
        GenericError,
        ResultFailure,
        ParseError
    }

    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = true)]
    public class ReadOnlyInUIAttribute : SageAttribute
    { }

    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = true)]
    public class ValidationMethodAttribute : MethodBaseAttribute
    {
        private int m_priorityOrder = 999999999;

        public ValidationMethodAttribute(string methodName)
            : base(methodName)
        { }

        public ValidationMethodAttribute(string methodName, Type classType)
            : base(methodName, classType)
        { }

        public int PriorityOrder
        {
            get { return m_priorityOrder; }
            set { m_priorityOrder = value; }
        }
    }
}
