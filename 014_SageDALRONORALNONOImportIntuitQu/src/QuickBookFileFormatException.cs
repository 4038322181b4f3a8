using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// The company file is not recognized, or no reader reads its version.
    /// </summary>
    [Serializable()]
    public class QuickBookFileFormatException : FrameworkException
    {
        public QuickBookFileFormatException(string message) : base(message)
        {
        }
    }
}
