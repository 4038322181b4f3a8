using System;
using System.Runtime.CompilerServices;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// Delegate for signalling database connection availability events
	/// </summary>
	public delegate void DLOExceptionEventHandler(Exception e);

	/// <summary>
	/// Provides events for broadcasting changes to the availability of
	/// database connectivity.
	/// </summary>
	public static class DLOExceptionEvent
	{
		private static DLOExceptionEventHandler exceptionEvent;

		/// <summary>
		/// Event fires when a connection error is encountered while attempting
		/// a database operations
		/// </summary>
		public static event DLOExceptionEventHandler OnConnectionException
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				exceptionEvent += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				exceptionEvent -= value;
			}
		}

		/// <summary>
		/// Triggers broadcast of event and calls any and all registered callback
		/// methods by clients.
		/// </summary>
		/// <param name="e">The exception encountered</param>
		/// <returns>true if the event was raised; otherwise false</returns>
		public static bool HandleConnectionException(Exception e)
		{
			if (exceptionEvent != null && System.Threading.Thread.CurrentThread.ManagedThreadId == 1)
			{
				exceptionEvent(e);
				return true;
			}
			else
				return false;
		}
	}
}
