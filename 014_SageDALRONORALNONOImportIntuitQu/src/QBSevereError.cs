/*
 * Declares a serializable framework exception for severe QuickBooks errors. Its three constructors
 * pass an optional message and inner exception straight to the base class.
 */
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{

    /// <summary>
    /// Exception for severe QuickBooks errors.
    /// </summary>
    [Serializable()]
    public class QBSevereError : FrameworkException
    {

        public QBSevereError() : base() { }
        public QBSevereError(string message, Exception innerException) : base(message, innerException) { }
        public QBSevereError(string message) : base(message) { }

    }

}
