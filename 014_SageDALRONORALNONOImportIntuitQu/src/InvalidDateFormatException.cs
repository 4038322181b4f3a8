using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for InvalidDateFormatException.
	/// </summary>
	[Serializable()]
	public class InvalidDateFormatException : Sage.DALRONO.RALNONO.Framework.DataTypes.FrameworkException
    {
        public InvalidDateFormatException(string message) : base(message)
		{
		}

		public InvalidDateFormatException(string message, string date) : base(message)
		{
			//Data exists from base class, can add more key-value pairs
			Data.Add("DateTime", date);
		}

		public string Date
		{ 
			get
			{
                if (Data.Contains("DateTime"))
					return (string) Data["DateTime"];
				else
					return "";
			}
		}
	}
}
