/*
 * Shows the connection manager's status and lets the user edit its buffer size and connection
 * attempts, start or stop it, and open help. A caller builds the dialog with a SimplyConnStat and
 * calls UpdateDialog before showing it. UpdateDialog copies that object's values into the labels
 * and, on request, into the two number boxes. OK writes the number boxes back through
 * SetConnectionManagerParameters, and the start/stop button acts on whichever action
 * UpdateStartStopButton last chose. SysTrayIcon calls UpdateDialog both from its polling timer
 * (marshalled through Invoke) and when showing the dialog, so the refresh runs under a lock.
 */
using System;
using System.Windows.Forms;
using System.IO;
using LorriTo.Globals;

namespace Simply.SystemTrayIcon
{
	/// <summary>
	/// Connection manager status and settings dialog.
	/// </summary>
	public class SimplyConnStatDlg : System.Windows.Forms.Form
	{
		/// <summary>
		/// Status source shared with the tray icon; null when the parameterless constructor is
		/// used, so only the other constructor leaves the dialog usable.
		/// </summary>
		private SimplyConnStat	m_simplyConnStat;
		/// <summary>
		/// When true, closing this dialog ends the whole application.
		/// </summary>
		private bool			m_showDlgOnly;
		/// <summary>
		/// Serialises UpdateDialog so a timer-driven refresh and a button-driven refresh never
		/// write the controls at the same time.
		/// </summary>
		private object			m_SyncLock = new object();

		#region Windows Designer fields
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.GroupBox Status;
		private System.Windows.Forms.GroupBox About;
		private System.Windows.Forms.Label txtRunning;
		private System.Windows.Forms.Label txtSS;
		private System.Windows.Forms.Label txtActive;
		private System.Windows.Forms.Label txtConn;
		private System.Windows.Forms.Label txtPort;
		private System.Windows.Forms.Label txtSimply;
		private System.Windows.Forms.Label txtRunningVal;
		private System.Windows.Forms.Label txtPortVal;
		private System.Windows.Forms.Label txtActiveCompVal;
		private System.Windows.Forms.Label txtConnVal;
		private System.Windows.Forms.Label txtSysServiceVal;
		private System.Windows.Forms.Label txtVersion;
		private System.Windows.Forms.Label txtReserved;
		private System.Windows.Forms.Label txtSage;
		private System.Windows.Forms.Label txtCopyRight;
		private System.Windows.Forms.Button buttonStartStop;
		private System.Windows.Forms.Label txtConnAttempts;
		private System.Windows.Forms.Label txtBufferSize;
		private System.Windows.Forms.GroupBox AdvancedSettings;
		private System.Windows.Forms.Button buttonHelp;
		private System.Windows.Forms.NumericUpDown numConnAttempts;
		private System.Windows.Forms.NumericUpDown numBufferSize;
		private System.Windows.Forms.Button buttonOk;
		private System.Windows.Forms.GroupBox StartStopConnManager;
		private System.Windows.Forms.Button buttonDefault;
		private System.Windows.Forms.Label txtConnAdmin;
		#endregion Windows Designer fields
		/// <summary>
		/// Set by UpdateStartStopButton and read by StartStopService: true means the button starts
		/// the service, false means it stops it.
		/// </summary>
		private bool m_isButtonStart = true;

		/// <summary>
		/// SimplyConnStatDlg - default constructor
		/// </summary>
		public SimplyConnStatDlg()
		{
			InitializeComponent();
		}

		/// <summary>
		/// SimplyConnStatDlg constructor
		/// </summary>
		/// <param name="simplyConnStat">Connection manager status source</param>
		/// <param name="showDlgOnly">Exit the application when the dialog closes</param>
		public SimplyConnStatDlg(SimplyConnStat simplyConnStat, bool showDlgOnly)
		{
			InitializeComponent();

			m_simplyConnStat = simplyConnStat;
			m_showDlgOnly = showDlgOnly;
			// Set the min/max values in the window itself, need to use decimal type
			numBufferSize.Minimum = (decimal) 56;
			numBufferSize.Maximum = (decimal) 4000;
			numConnAttempts.Minimum = (decimal) 1;
			numConnAttempts.Maximum = (decimal) 10;
			// Handlers are attached here rather than in InitializeComponent, so the parameterless
			// constructor leaves every button inert.
			buttonOk.Click += new EventHandler(OkDlg);
			buttonCancel.Click += new EventHandler(CancelDlg);
			buttonStartStop.Click += new EventHandler(StartStopService);
			buttonHelp.Click += new EventHandler(HelpDlg);
			buttonDefault.Click += new EventHandler(DefaultDlg);
		}

		/// <summary>
		/// UpdateDialog
		/// </summary>
		/// <param name="updateParameters">Also reload the buffer size and connection attempts</param>
		public void UpdateDialog(bool updateParameters)
		{
			lock (m_SyncLock)
			{
				UpdateStartStopButton();

				// Set the static text boxes - after the dialog is loaded
				txtRunningVal.Text = GetBooleanString(m_simplyConnStat.IsConnectionManagerRunning);
				txtSysServiceVal.Text = GetBooleanString(m_simplyConnStat.IsSystemService);
				txtConnVal.Text = GetIntegerString(m_simplyConnStat.TotalConnections);
				txtActiveCompVal.Text = GetIntegerString(m_simplyConnStat.ActiveCompanys);
				txtPortVal.Text = GetIntegerString(m_simplyConnStat.ConnectionManagerPort);
				// SysTrayIcon passes true only when the dialog is not yet visible, so a periodic
				// refresh never overwrites numbers the user is editing. The loaded values must lie
				// within 56–4000 and 1–10, because NumericUpDown.Value throws outside
				// Minimum..Maximum.
				if (updateParameters)
				{
					numBufferSize.Value = (decimal)m_simplyConnStat.BufferSize;
					numConnAttempts.Value = (decimal)m_simplyConnStat.ConnectionAttempts;
				}
			}
		}

		#region Extends Form
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			SimplyConstants.ReplaceAllSimplyTags(this);
		}

		/// <summary>
		/// OnClosed
		/// </summary>
		/// <param name="e"></param>
		protected override void OnClosed(System.EventArgs e)
		{
			base.OnClosed(e);
			// In dialog-only mode there is no tray icon to keep the process alive, so closing
			// exits the application.
			if (m_showDlgOnly)
				Application.Exit();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion Extends Form

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SimplyConnStatDlg));
			this.buttonCancel = new System.Windows.Forms.Button();
			this.Status = new System.Windows.Forms.GroupBox();
			this.txtPortVal = new System.Windows.Forms.Label();
			this.txtActiveCompVal = new System.Windows.Forms.Label();
			this.txtConnVal = new System.Windows.Forms.Label();
			this.txtSysServiceVal = new System.Windows.Forms.Label();
			this.txtRunningVal = new System.Windows.Forms.Label();
			this.txtPort = new System.Windows.Forms.Label();
			this.txtActive = new System.Windows.Forms.Label();
			this.txtConn = new System.Windows.Forms.Label();
			this.txtSS = new System.Windows.Forms.Label();
			this.txtRunning = new System.Windows.Forms.Label();
			this.About = new System.Windows.Forms.GroupBox();
			this.txtReserved = new System.Windows.Forms.Label();
			this.txtSage = new System.Windows.Forms.Label();
			this.txtCopyRight = new System.Windows.Forms.Label();
			this.txtVersion = new System.Windows.Forms.Label();
			this.txtSimply = new System.Windows.Forms.Label();
			this.buttonStartStop = new System.Windows.Forms.Button();
			this.txtConnAttempts = new System.Windows.Forms.Label();
			this.txtBufferSize = new System.Windows.Forms.Label();
			this.AdvancedSettings = new System.Windows.Forms.GroupBox();
			this.buttonDefault = new System.Windows.Forms.Button();
			this.numConnAttempts = new System.Windows.Forms.NumericUpDown();
			this.numBufferSize = new System.Windows.Forms.NumericUpDown();
			this.buttonHelp = new System.Windows.Forms.Button();
			this.buttonOk = new System.Windows.Forms.Button();
			this.StartStopConnManager = new System.Windows.Forms.GroupBox();
			this.txtConnAdmin = new System.Windows.Forms.Label();
			this.Status.SuspendLayout();
			this.About.SuspendLayout();
			this.AdvancedSettings.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numConnAttempts)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numBufferSize)).BeginInit();
			this.StartStopConnManager.SuspendLayout();
			this.SuspendLayout();
			// 
			// buttonCancel
			// 
			this.buttonCancel.AccessibleDescription = null;
			this.buttonCancel.AccessibleName = null;
			resources.ApplyResources(this.buttonCancel, "buttonCancel");
			this.buttonCancel.BackgroundImage = null;
			this.buttonCancel.Font = null;
			this.buttonCancel.Name = "buttonCancel";
			this.buttonCancel.UseVisualStyleBackColor = true;
			// 
			// Status
			// 
			this.Status.AccessibleDescription = null;
			this.Status.AccessibleName = null;
			resources.ApplyResources(this.Status, "Status");
			this.Status.BackgroundImage = null;
			this.Status.Controls.Add(this.txtPortVal);
			this.Status.Controls.Add(this.txtActiveCompVal);
			this.Status.Controls.Add(this.txtConnVal);
			this.Status.Controls.Add(this.txtSysServiceVal);
			this.Status.Controls.Add(this.txtRunningVal);
			this.Status.Controls.Add(this.txtPort);
			this.Status.Controls.Add(this.txtActive);
			this.Status.Controls.Add(this.txtConn);
			this.Status.Controls.Add(this.txtSS);
			this.Status.Controls.Add(this.txtRunning);
			this.Status.Font = null;
			this.Status.Name = "Status";
			this.Status.TabStop = false;
			// 
			// txtPortVal
			// 
			this.txtPortVal.AccessibleDescription = null;
			this.txtPortVal.AccessibleName = null;
			resources.ApplyResources(this.txtPortVal, "txtPortVal");
			this.txtPortVal.Font = null;
			this.txtPortVal.Name = "txtPortVal";
			// 
			// txtActiveCompVal
			// 
			this.txtActiveCompVal.AccessibleDescription = null;
			this.txtActiveCompVal.AccessibleName = null;
			resources.ApplyResources(this.txtActiveCompVal, "txtActiveCompVal");
			this.txtActiveCompVal.Font = null;
			this.txtActiveCompVal.Name = "txtActiveCompVal";
			// 
			// txtConnVal
			// 
			this.txtConnVal.AccessibleDescription = null;
			this.txtConnVal.AccessibleName = null;
			resources.ApplyResources(this.txtConnVal, "txtConnVal");
			this.txtConnVal.Font = null;
			this.txtConnVal.Name = "txtConnVal";
			// 
			// txtSysServiceVal
			// 
			this.txtSysServiceVal.AccessibleDescription = null;
			this.txtSysServiceVal.AccessibleName = null;
			resources.ApplyResources(this.txtSysServiceVal, "txtSysServiceVal");
			this.txtSysServiceVal.Font = null;
			this.txtSysServiceVal.Name = "txtSysServiceVal";
			// 
			// txtRunningVal
			// 
			this.txtRunningVal.AccessibleDescription = null;
			this.txtRunningVal.AccessibleName = null;
			resources.ApplyResources(this.txtRunningVal, "txtRunningVal");
			this.txtRunningVal.Font = null;
			this.txtRunningVal.Name = "txtRunningVal";
			// 
			// txtPort
			// 
			this.txtPort.AccessibleDescription = null;
			this.txtPort.AccessibleName = null;
			resources.ApplyResources(this.txtPort, "txtPort");
			this.txtPort.Font = null;
			this.txtPort.Name = "txtPort";
			// 
			// txtActive
			// 
			this.txtActive.AccessibleDescription = null;
			this.txtActive.AccessibleName = null;
			resources.ApplyResources(this.txtActive, "txtActive");
			this.txtActive.Font = null;
			this.txtActive.Name = "txtActive";
			// 
			// txtConn
			// 
			this.txtConn.AccessibleDescription = null;
			this.txtConn.AccessibleName = null;
			resources.ApplyResources(this.txtConn, "txtConn");
			this.txtConn.Font = null;
			this.txtConn.Name = "txtConn";
			// 
			// txtSS
			// 
			this.txtSS.AccessibleDescription = null;
			this.txtSS.AccessibleName = null;
			resources.ApplyResources(this.txtSS, "txtSS");
			this.txtSS.Font = null;
			this.txtSS.Name = "txtSS";
			// 
			// txtRunning
			// 
			this.txtRunning.AccessibleDescription = null;
			this.txtRunning.AccessibleName = null;
			resources.ApplyResources(this.txtRunning, "txtRunning");
			this.txtRunning.Font = null;
			this.txtRunning.Name = "txtRunning";
			// 
			// About
			// 
			this.About.AccessibleDescription = null;
			this.About.AccessibleName = null;
			resources.ApplyResources(this.About, "About");
			this.About.BackgroundImage = null;
			this.About.Controls.Add(this.txtReserved);
			this.About.Controls.Add(this.txtSage);
			this.About.Controls.Add(this.txtCopyRight);
			this.About.Controls.Add(this.txtVersion);
			this.About.Controls.Add(this.txtSimply);
			this.About.Font = null;
			this.About.Name = "About";
			this.About.TabStop = false;
			// 
			// txtReserved
			// 
			this.txtReserved.AccessibleDescription = null;
			this.txtReserved.AccessibleName = null;
			resources.ApplyResources(this.txtReserved, "txtReserved");
			this.txtReserved.Font = null;
			this.txtReserved.Name = "txtReserved";
			// 
			// txtSage
			// 
			this.txtSage.AccessibleDescription = null;
			this.txtSage.AccessibleName = null;
			resources.ApplyResources(this.txtSage, "txtSage");
			this.txtSage.Font = null;
			this.txtSage.Name = "txtSage";
			// 
			// txtCopyRight
			// 
			this.txtCopyRight.AccessibleDescription = null;
			this.txtCopyRight.AccessibleName = null;
			resources.ApplyResources(this.txtCopyRight, "txtCopyRight");
			this.txtCopyRight.Font = null;
			this.txtCopyRight.Name = "txtCopyRight";
			// 
			// txtVersion
			// 
			this.txtVersion.AccessibleDescription = null;
			this.txtVersion.AccessibleName = null;
			resources.ApplyResources(this.txtVersion, "txtVersion");
			this.txtVersion.Font = null;
			this.txtVersion.Name = "txtVersion";
			// 
			// txtSimply
			// 
			this.txtSimply.AccessibleDescription = null;
			this.txtSimply.AccessibleName = null;
			resources.ApplyResources(this.txtSimply, "txtSimply");
			this.txtSimply.Font = null;
			this.txtSimply.Name = "txtSimply";
			// 
			// buttonStartStop
			// 
			this.buttonStartStop.AccessibleDescription = null;
			this.buttonStartStop.AccessibleName = null;
			resources.ApplyResources(this.buttonStartStop, "buttonStartStop");
			this.buttonStartStop.BackgroundImage = null;
			this.buttonStartStop.Font = null;
			this.buttonStartStop.Name = "buttonStartStop";
			this.buttonStartStop.UseVisualStyleBackColor = true;
			// 
			// txtConnAttempts
			// 
			this.txtConnAttempts.AccessibleDescription = null;
			this.txtConnAttempts.AccessibleName = null;
			resources.ApplyResources(this.txtConnAttempts, "txtConnAttempts");
			this.txtConnAttempts.Font = null;
			this.txtConnAttempts.Name = "txtConnAttempts";
			// 
			// txtBufferSize
			// 
			this.txtBufferSize.AccessibleDescription = null;
			this.txtBufferSize.AccessibleName = null;
			resources.ApplyResources(this.txtBufferSize, "txtBufferSize");
			this.txtBufferSize.Font = null;
			this.txtBufferSize.Name = "txtBufferSize";
			// 
			// AdvancedSettings
			// 
			this.AdvancedSettings.AccessibleDescription = null;
			this.AdvancedSettings.AccessibleName = null;
			resources.ApplyResources(this.AdvancedSettings, "AdvancedSettings");
			this.AdvancedSettings.BackgroundImage = null;
			this.AdvancedSettings.Controls.Add(this.buttonDefault);
			this.AdvancedSettings.Controls.Add(this.numConnAttempts);
			this.AdvancedSettings.Controls.Add(this.numBufferSize);
			this.AdvancedSettings.Controls.Add(this.txtConnAttempts);
			this.AdvancedSettings.Controls.Add(this.txtBufferSize);
			this.AdvancedSettings.Font = null;
			this.AdvancedSettings.Name = "AdvancedSettings";
			this.AdvancedSettings.TabStop = false;
			// 
			// buttonDefault
			// 
			this.buttonDefault.AccessibleDescription = null;
			this.buttonDefault.AccessibleName = null;
			resources.ApplyResources(this.buttonDefault, "buttonDefault");
			this.buttonDefault.BackgroundImage = null;
			this.buttonDefault.Font = null;
			this.buttonDefault.Name = "buttonDefault";
			this.buttonDefault.UseVisualStyleBackColor = true;
			// 
			// numConnAttempts
			// 
			this.numConnAttempts.AccessibleDescription = null;
			this.numConnAttempts.AccessibleName = null;
			resources.ApplyResources(this.numConnAttempts, "numConnAttempts");
			this.numConnAttempts.Font = null;
			this.numConnAttempts.Maximum = new decimal(new int[] {10, 0, 0, 0});
			this.numConnAttempts.Minimum = new decimal(new int[] {1, 0, 0, 0});
			this.numConnAttempts.Name = "numConnAttempts";
			this.numConnAttempts.Value = new decimal(new int[] {1, 0, 0, 0});
			// 
			// numBufferSize
			// 
			this.numBufferSize.AccessibleDescription = null;
			this.numBufferSize.AccessibleName = null;
			resources.ApplyResources(this.numBufferSize, "numBufferSize");
			this.numBufferSize.Font = null;
			this.numBufferSize.Maximum = new decimal(new int[] {4000, 0, 0, 0});
			this.numBufferSize.Minimum = new decimal(new int[] {1, 0, 0, 0});
			this.numBufferSize.Name = "numBufferSize";
			this.numBufferSize.Value = new decimal(new int[] {1, 0, 0, 0});
			// 
			// buttonHelp
			// 
			this.buttonHelp.AccessibleDescription = null;
			this.buttonHelp.AccessibleName = null;
			resources.ApplyResources(this.buttonHelp, "buttonHelp");
			this.buttonHelp.BackgroundImage = null;
			this.buttonHelp.Font = null;
			this.buttonHelp.Name = "buttonHelp";
			this.buttonHelp.UseVisualStyleBackColor = true;
			// 
			// buttonOk
			// 
			this.buttonOk.AccessibleDescription = null;
			this.buttonOk.AccessibleName = null;
			resources.ApplyResources(this.buttonOk, "buttonOk");
			this.buttonOk.BackgroundImage = null;
			this.buttonOk.Font = null;
			this.buttonOk.Name = "buttonOk";
			this.buttonOk.UseVisualStyleBackColor = true;
			// 
			// StartStopConnManager
			// 
			this.StartStopConnManager.AccessibleDescription = null;
			this.StartStopConnManager.AccessibleName = null;
			resources.ApplyResources(this.StartStopConnManager, "StartStopConnManager");
			this.StartStopConnManager.BackgroundImage = null;
			this.StartStopConnManager.Controls.Add(this.txtConnAdmin);
			this.StartStopConnManager.Controls.Add(this.buttonStartStop);
			this.StartStopConnManager.Font = null;
			this.StartStopConnManager.Name = "StartStopConnManager";
			this.StartStopConnManager.TabStop = false;
			// 
			// txtConnAdmin
			// 
			this.txtConnAdmin.AccessibleDescription = null;
			this.txtConnAdmin.AccessibleName = null;
			resources.ApplyResources(this.txtConnAdmin, "txtConnAdmin");
			this.txtConnAdmin.Font = null;
			this.txtConnAdmin.Name = "txtConnAdmin";
			// 
			// SimplyConnStatDlg
			// 
			this.AccessibleDescription = null;
			this.AccessibleName = null;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackgroundImage = null;
			this.Controls.Add(this.StartStopConnManager);
			this.Controls.Add(this.buttonOk);
			this.Controls.Add(this.buttonHelp);
			this.Controls.Add(this.AdvancedSettings);
			this.Controls.Add(this.About);
			this.Controls.Add(this.Status);
			this.Controls.Add(this.buttonCancel);
			this.Font = null;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SimplyConnStatDlg";
			this.Status.ResumeLayout(false);
			this.Status.PerformLayout();
			this.About.ResumeLayout(false);
			this.About.PerformLayout();
			this.AdvancedSettings.ResumeLayout(false);
			this.AdvancedSettings.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numConnAttempts)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numBufferSize)).EndInit();
			this.StartStopConnManager.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion Windows Form Designer generated code

		#region Methods
		/// <summary>
		/// UpdateStartStopButton
		/// </summary>
		private void UpdateStartStopButton()
		{
			// Can only start connmgr if installed as a service
			buttonStartStop.Visible = m_simplyConnStat.IsSystemService;
			// The button text and m_isButtonStart are updated together so the label always matches
			// the action a click will take.
			if (m_simplyConnStat.IsConnectionManagerRunning)
			{
				m_isButtonStart = false;
				buttonStartStop.Text = Resources.BUTTON_STOPSERVICE;
			}
			else
			{
				m_isButtonStart = true;
				buttonStartStop.Text = Resources.BUTTON_STARTSERVICE;
			}
		}

		/// <summary>
		/// GetBooleanString
		/// </summary>
		/// <param name="booleanValue">Value to display</param>
		/// <returns>Localized yes/no text</returns>
		private string GetBooleanString(bool booleanValue)
		{
			if (booleanValue)
				return Resources.STATUS_YES;
			else
				return Resources.STATUS_NO;
		}

		/// <summary>
		/// GetIntegerString
		/// </summary>
		/// <param name="numberValue">Value to display, -1 when not available</param>
		/// <returns>The number as text or the not available text</returns>
		private string GetIntegerString(int numberValue)
		{
			// -1 marks a value the status source could not read: -1 gives the not-available text,
			// 12 gives "12".
			if (numberValue == -1)
				return Resources.STATUS_NA;
			else
				return numberValue.ToString();
		}

		/// <summary>
		/// OkDlg
		/// </summary>
		private void OkDlg(object o, EventArgs e)
		{
			// Casting the decimal value to int drops any fraction.
			int bufferSize = (int) numBufferSize.Value;
			int connAttempts = (int) numConnAttempts.Value;
			// Parameters are sent only on OK; Cancel and closing the window discard edits.
			m_simplyConnStat.SetConnectionManagerParameters(bufferSize, connAttempts);
			// Close the dialog
			this.Close();
		}

		/// <summary>
		/// CancelDlg
		/// </summary>
		private void CancelDlg(object o, EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// HelpDlg
		/// </summary>
		private void HelpDlg(object o, EventArgs e)
		{
			// Builds the help path from the executable's folder, e.g. the startup folder, then the
			// separator, then HELP_FILENAME.
			string helpPath = Application.StartupPath + Path.DirectorySeparatorChar + Resources.HELP_FILENAME; // Help file
			// Show the help file
			Help.ShowHelp(this, helpPath);
		}

		/// <summary>
		/// DefaultDlg
		/// </summary>
		private void DefaultDlg(object o, EventArgs e)
		{
			// Set the default value
			numBufferSize.Value = (decimal) 56;
		}

		/// <summary>
		/// StartStopService
		/// </summary>
		private void StartStopService(object o, EventArgs e)
		{
			// Starting or stopping the service can block, so a wait cursor is shown until the
			// refresh at the end completes.
			this.Cursor = Cursors.WaitCursor;
			if (m_isButtonStart)
			{
				// A false result shows a modal error dialog, and the refresh below still runs so
				// the display matches the real state.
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
			// Force dialog update to see the changes made
			UpdateDialog(false);
			// Passing false refreshes the status labels and button but keeps the user's pending
			// number edits.
			this.Cursor = Cursors.Arrow;
		}
		#endregion Methods
	}
}
