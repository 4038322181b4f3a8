using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Timers;
using Simply.ConnectionManagerService;
using LorriTo.Globals;

namespace Simply.SystemTrayIcon
{
	/// <summary>
	/// Hidden form that owns the system tray icon.
	/// </summary>
	public class SysTrayIcon : Form
	{
		#region Windows Designed Fields
		private NotifyIcon		m_icon;
		private ContextMenu		m_menu;
		private MenuItem		m_itemStatus;
		private MenuItem		m_itemStartStop;
		private SimplyConnStatDlg m_connStatDlg;
		private System.Timers.Timer	m_trayIconTimer;
		private System.ComponentModel.IContainer m_components;

		#endregion Windows Designed Fields

		private const int	SW_RESTORE = 9;
		private SimplyConnStat	m_simplyConnStat;
		private bool			m_showDlgOnly;	// Forces connection manager dialog (doesn't display icon or context menu)
		private bool			m_isMenuStart = true;

		/// <summary>
		/// Constructor passes show dialog flag
		/// </summary>
		/// <param name="showDlgOnly">Show only the status dialog</param>
		public SysTrayIcon(bool showDlgOnly)
		{
			m_components = new System.ComponentModel.Container();

			// Keep the form hidden and out of the taskbar
			ShowInTaskbar = false;
			WindowState = FormWindowState.Minimized;
			Visible = false;
			Hide();
			Load += new EventHandler(OnLoad);

			m_showDlgOnly = showDlgOnly;

			// Create some resources
			m_simplyConnStat = new SimplyConnStat();

			m_icon = new NotifyIcon(m_components);
			m_menu = new ContextMenu();
			m_itemStatus = new MenuItem(Resources.MENU_STATUS);
			m_itemStartStop = new MenuItem(Resources.BUTTON_STARTSERVICE);
			m_connStatDlg = new SimplyConnStatDlg(m_simplyConnStat, m_showDlgOnly);
			m_trayIconTimer = new System.Timers.Timer(30000); // In milliseconds
			// Run the TimerCore to pool the connection manager
			m_trayIconTimer.Elapsed += new ElapsedEventHandler(this.OnTimedPollConnection);
			m_trayIconTimer.AutoReset = true;
			m_trayIconTimer.Enabled = true;
		}

		#region Extends Form
		/// <summary>
		/// Creates the icon
		/// </summary>
		public void Start()
		{
			bool isSystemService = false;
			PollConnectionManager();

			// m_showDlgOnly is primarily for testing
			if (m_showDlgOnly)
			{
				ShowStatus(null, null);
			}
			else
			{
				// Load the icon from the embedded resources
				Icon icon = GetIconByFileName("SystemTray.ico");

				m_icon.Icon = icon;
				// Update tooltip intially
				UpdateIconTooltip();
				// Add the status menu
				m_menu.MenuItems.Add(m_itemStatus);

				// Only add the start/stop if its a system service
				isSystemService = m_simplyConnStat.IsSystemService;
				if (isSystemService)
					m_menu.MenuItems.Add(m_itemStartStop);
				// Update start/stop variables
				UpdateIconMenu();

				// Add the context menu
				m_icon.ContextMenu = m_menu;

				// Add status dialog support
				m_itemStatus.Click += new EventHandler(ShowStatus);
				// Add start/stop service support
				m_itemStartStop.Click += new EventHandler(StartStopService);
				// Left click activates dialog
				m_icon.MouseClick +=new MouseEventHandler(ShowStatusClick);

				m_icon.Visible = true;
			}
		}

		/// <summary>
		/// Event handler for status menu
		/// </summary>
		public void ShowStatus(object o, EventArgs e)
		{
			bool isDlgOpen = ShowExistingStatDlg();

			if (!isDlgOpen)
			{
				// create if it is disposed
				if (m_connStatDlg.IsDisposed)
					m_connStatDlg = new SimplyConnStatDlg(m_simplyConnStat, m_showDlgOnly);
				// Get current connmgr settings
				m_simplyConnStat.PollConnectionManagerParameters();
				// Update the status dialog
				m_connStatDlg.UpdateDialog(!m_connStatDlg.Visible);
				// Display the status dialog
				m_connStatDlg.Show();		
			}
		}

		[DllImport("user32.dll", EntryPoint = "ShowWindow")]
		private static extern IntPtr ShowWindow(IntPtr hWnd, uint Msg);
      
		[DllImport("user32.dll", EntryPoint = "SetForegroundWindow")]
		private static extern IntPtr SetForegroundWindow(IntPtr hWnd);

		/// <summary>
		/// ShowExistingStatDlg
		/// </summary>
		/// <returns>True if an existing window was surfaced</returns>
		public static bool ShowExistingStatDlg()
		{
			// Find an existing tray icon form window handle
			IntPtr hWnd = SysTrayIcon.GetStatDlgHandle();
			// If open then surface it
			if (hWnd != IntPtr.Zero)
			{
				// Send window messages to the found process to show up
				SetForegroundWindow(hWnd);
				ShowWindow(hWnd, SW_RESTORE);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Dispose
		/// </summary>
		/// <param name="disposing"></param>
		protected override void Dispose( bool disposing )
		{
			// Dispose the owned components
			if( disposing && m_components != null )
			{
				m_components.Dispose();
			}

			// Stop the timer
			m_trayIconTimer.Stop();
			m_trayIconTimer.Dispose();
			m_simplyConnStat.Dispose();

			// Call my base's Dispose 
			base.Dispose( disposing );
		}

		static public bool ProcessExisted()
		{
			Process[] processList = Process.GetProcessesByName(Assembly.GetExecutingAssembly().GetName().Name);
			return (processList.Length > 1);
		}

		/// <summary>
		/// WndProc defined by Windows.Forms.Control (handles windows messages)
		/// </summary>
		/// <param name="m"></param>
		protected override void WndProc(ref System.Windows.Forms.Message m)
		{
			const int WM_QUERYENDSESSION = 22;
			switch (m.Msg)
			{
				case WM_QUERYENDSESSION:
					Close();
					break;
				default:
					break;
			}
			base.WndProc (ref m);
		}
		#endregion Extends Form

		#region Methods
		/// <summary>
		/// Create - new instance
		/// </summary>
		private void OnLoad(Object o, EventArgs e)
		{
			// Create an empty invisible dialog that isn't minimized
			Visible = false;
			Hide();
		}

		/// <summary>
		/// Event handler for left button click
		/// </summary>
		private void ShowStatusClick(object o, MouseEventArgs e)
		{
			// Only display the status dialog if the left button is clicked
			if (e.Button == MouseButtons.Left)
				ShowStatus(o, null);
		}

		/// <summary>
		/// StartStopService
		/// </summary>
		private void StartStopService(object o, EventArgs e)
		{
			// Start or stop the service
			if (m_isMenuStart)
			{
				if (!m_simplyConnStat.StartService())
				{
					ServiceCannotStartDlg scsDlg = new ServiceCannotStartDlg();
					scsDlg.ShowAsModalDialog();
				}
			}
			else
			{
				if (!m_simplyConnStat.StopService())
				{
					ServiceCannotStopDlg scsDlg = new ServiceCannotStopDlg();
					scsDlg.ShowAsModalDialog();
				}
			}
			// Update the icon and dialog (timer spec is fixed to 30 seconds)
			OnTimedPollConnection(null, null);
		}

		/// <summary>
		/// Poll connection settings
		/// </summary>
		/// <returns>Result of the status poll</returns>
		private ConnectionManagerError PollConnectionManager()
		{
			// Get the updated connection manager parameters
			return m_simplyConnStat.PollConnectionManagerStatus();
		}

		/// <summary>
		/// Set the icon tooltip
		/// </summary>
		private void UpdateIconTooltip()
		{
			// Update the tooltip		
			// Replace all simply tags
			string tooltipText = SimplyConstants.ReplaceSimplyTags(Resources.ICON_CONNECTIONMANAGER);
			if (m_simplyConnStat.TotalConnections != -1)
				m_icon.Text = tooltipText + "-" + m_simplyConnStat.TotalConnections.ToString()+Resources.ICON_CONNECTIONS;
			else
				m_icon.Text = tooltipText;
		}

		/// <summary>
		/// Updates the icon menu
		/// </summary>
		private void UpdateIconMenu()
		{
			// Update the start/stop button
			if (!m_simplyConnStat.IsSystemService)
			{
				if (m_menu.MenuItems.Contains(m_itemStartStop))
					m_menu.MenuItems.Remove(m_itemStartStop);
			}
			else
			{
				if (!m_menu.MenuItems.Contains(m_itemStartStop))
					m_menu.MenuItems.Add(m_itemStartStop);
				// Update status
				if (m_simplyConnStat.IsConnectionManagerRunning)
				{
					m_isMenuStart = false;
					m_itemStartStop.Text = Resources.BUTTON_STOPSERVICE;
				}
				else
				{
					m_isMenuStart = true;
					m_itemStartStop.Text = Resources.BUTTON_STARTSERVICE;
				}
			}
		}

		/// <summary>
		/// Timer Event handle to poll connection settings
		/// </summary>
		/// <param name="source"></param>
		/// <param name="e"></param>
		private void OnTimedPollConnection(object source, ElapsedEventArgs e)
		{
			// Poll connection manager status
			PollConnectionManager();
			// Update the tooltip
			UpdateIconTooltip();
			// Update the menu
			UpdateIconMenu();
			// Update the dialog if open
			RedrawDialog();
		}

		/// <summary>
		/// RedrawDialog - Ensures multi-threading compliance (race condition)
		/// </summary>
		private void RedrawDialog()
		{
			// The polling timer runs on its own thread,
			// so the dialog must be updated on the thread that created it

			if (m_connStatDlg.InvokeRequired)
			{
				RedrawCallback d = new RedrawCallback(RedrawDialog);
				m_connStatDlg.Invoke(d);
			}
			else
			{
				if (!m_connStatDlg.IsDisposed)
				{
					m_connStatDlg.UpdateDialog(false);
					m_connStatDlg.Refresh();
				}
			}
		}

		/// <summary>
		/// GetIconByFileName
		/// </summary>
		/// <param name="iconFileName"></param>
		/// <returns></returns>
		private Icon GetIconByFileName(string iconFileName)
		{
			Assembly currentAssembly = Assembly.GetExecutingAssembly();
			Stream manifestStream = currentAssembly.GetManifestResourceStream(GetProjectPath(currentAssembly)+"."+iconFileName);
			return new Icon(manifestStream);
		}

		private delegate void RedrawCallback();
		/// <summary>
		/// GetProjectPath
		/// </summary>
		/// <returns>The assembly's simple name</returns>
		private string GetProjectPath(Assembly assembly)
		{
			char[] sep = new char[] {','};
			string assemblyString = assembly.ToString();
			return assemblyString.Split(sep, 10)[0];
		}

		/// <summary>
		/// GetStatDlgHandle
		/// </summary>
		/// <returns>Main window handle of a running instance, or zero</returns>
		private static IntPtr GetStatDlgHandle()
		{
			IntPtr handle = IntPtr.Zero;
			Process[] processList = Process.GetProcessesByName(Assembly.GetExecutingAssembly().GetName().Name);

			foreach(Process process in processList)
			{
				if (process.MainWindowHandle != IntPtr.Zero)
				{
					handle = process.MainWindowHandle;
				}
			}
			return handle;
		}
		#endregion Methods
	}
}
