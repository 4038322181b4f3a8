namespace Simply.SystemTrayIcon
{
	/// <summary>
	/// Tells the user that the Connection Manager service could not be stoped
	/// (the same dialog, with the message of its own resources).
	/// </summary>
	public class ServiceCannotStopDlg : ServiceCannotStartDlg
	{
	}
}
