using log4net.Core;
using log4net.Appender;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// File appender used for error output.
	/// </summary>
	public class ErrorFileAppender : FileAppender
	{
		protected override void Append(LoggingEvent loggingEvent)
		{
			base.Append(loggingEvent);
		}
	}
}
