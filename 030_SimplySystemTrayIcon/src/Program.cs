using System;
using System.Windows.Forms;

namespace Simply.SystemTrayIcon
{
	/// <summary>
	/// Starts the Connection Manager tray icon
	/// </summary>
	public class Program
	{
		/// <summary>
		/// Main: [showDlgOnly] shows only the status dialog, and exits when it closes
		/// </summary>
		[STAThread]
		static void Main(string[] args)
		{
			// A running instance surfaces its dialog instead
			if (SysTrayIcon.ProcessExisted())
			{
				SysTrayIcon.ShowExistingStatDlg();
				return;
			}

			bool showDlgOnly = (args.Length > 0 && String.Compare(args[0], "showDlgOnly", true) == 0);

			Application.EnableVisualStyles();
			SysTrayIcon trayIcon = new SysTrayIcon(showDlgOnly);
			trayIcon.Start();
			Application.Run(trayIcon);
		}
	}
}
