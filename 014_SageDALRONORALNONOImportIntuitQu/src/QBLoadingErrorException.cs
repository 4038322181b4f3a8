/*
 * Defines a serializable framework exception for QuickBooks loading failures that carries only a
 * message.
 */
using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for QBLoadingErrorException.
	/// </summary>
	[Serializable()]
	public class QBLoadingErrorException : FrameworkException
    {
        public QBLoadingErrorException(string message) : base(message)
		{
		}
	}
}
