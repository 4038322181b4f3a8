using System;
using System.Windows.Forms;
using LorriTo.Globals;

namespace Simply.SystemTrayIcon
{
	/// <summary>
	/// Tells the user that the Connection Manager service could not be started.
	/// </summary>
	public class ServiceCannotStartDlg : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label txtMessage;
		private System.Windows.Forms.Button buttonOk;

		/// <summary>
		/// ServiceCannotStartDlg - default constructor
		/// </summary>
		public ServiceCannotStartDlg()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Shows the dialog modally, above the other windows (the tray icon has no window of its own)
		/// </summary>
		public void ShowAsModalDialog()
		{
			TopMost = true;
			ShowDialog();
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			SimplyConstants.ReplaceAllSimplyTags(this);
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(GetType());
			this.txtMessage = new System.Windows.Forms.Label();
			this.buttonOk = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// txtMessage
			// 
			resources.ApplyResources(this.txtMessage, "txtMessage");
			this.txtMessage.Name = "txtMessage";
			// 
			// buttonOk
			// 
			resources.ApplyResources(this.buttonOk, "buttonOk");
			this.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.buttonOk.Name = "buttonOk";
			this.buttonOk.UseVisualStyleBackColor = true;
			// 
			// ServiceCannotStartDlg
			// 
			this.AcceptButton = this.buttonOk;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.buttonOk);
			this.Controls.Add(this.txtMessage);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = GetType().Name;
			this.ResumeLayout(false);
		}
		#endregion Windows Form Designer generated code
	}
}
