namespace Simply.TroubleshootTool
{
    using System;
    using System.Drawing;
    using System.Resources;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using LorriTo.Globals;

    /// <summary>
    /// Main form of the troubleshooting tool.
    /// </summary>
    public partial class MainForm : Form
    {
        /// <summary>
        /// Reference to the arguments to the app. Only set in OnLoad
        /// through DoLoad. Added for refactoring for singleinstance.
        /// </summary>
        private string[] m_args;

        /// <summary>
        /// The navigation model
        /// </summary>
        private NavigationModel m_model;

        /// <summary>
        /// Interop class to get messages from the web browser control
        /// </summary>
        private XMLToHtmlUI m_htmlUI;

        /// <summary>
        /// Whether we've checked security at least once
        /// </summary>
        private bool m_checkSecurityFirstTime;

        /// <summary>
        /// Delegate for passing the parameters of another instance.
        /// </summary>
        /// 
        public delegate void ProcessParametersDelegate(object sender, string[] args);

        [DllImport("user32.dll")]
        private static extern bool ShowWindow(IntPtr hwnd, uint windowStyle);


        [DllImport("User32.dll")]
        private static extern bool SetForegroundWindow(IntPtr hWnd);

        [DllImport("user32.dll")]
        static extern IntPtr SetActiveWindow(IntPtr hWnd);
        


        /// <summary>
        /// Initializes a new instance of the <see cref="MainForm"/> class.
        /// </summary>
        public MainForm(string[] args)
        {
            Security.SetSecurity();
            this.InitializeComponent();
            m_args = args;


        }

        /// <summary>
        /// Method passed to the manager of singleinstance 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        public void ProcessParameters(object sender, string[] args)
        {
            RefreshForSingleInstance(args);


        }

        /// <summary>
        /// On applcation load
        /// </summary>
        /// <param name="e"></param>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            DoLoad(m_args);
        }

        /// <summary>
        /// Called when another version of troubleshoot tool is started, but there is already 
        /// an instance running. NoScript setting will be preserved from the existing instance.
        /// </summary>
        /// <param name="args"></param>
        protected void RefreshForSingleInstance(string[] args)
        {
            bool isNoScript = m_model.NoScripts;  //no recreate the model, but retain the noscript setting.
            CreateModel(args);
            m_model.NoScripts = isNoScript;
            m_htmlUI.Model = m_model;

            if (m_model.NoScripts)
            {
                RefreshNoScripting();
            }
            else
            {
                m_htmlUI.RefreshUI();
            }

            BringAppToFront();


        }
         

        /// <summary>
        /// Does application load.
        /// </summary>
        protected void DoLoad(string[] args)
        {
            CreateModel(args);

            // Create the document
            m_htmlUI = new XMLToHtmlUI(m_model, m_webBrowser);

            // Update application and menu titles
            SetMenuItems();

            // Browser settings
            m_webBrowser.AllowNavigation = true;
            m_webBrowser.AllowWebBrowserDrop = false;
            m_webBrowser.IsWebBrowserContextMenuEnabled = false;
            m_webBrowser.WebBrowserShortcutsEnabled = false;

            this.Text = SimplyConstants.ReplaceSimplyTags(m_model.GetString("SA_TOOLNAME"));

            // This "hooks" the UI to the web control, and allows scripting
            m_webBrowser.ObjectForScripting = m_htmlUI;
            m_webBrowser.ScriptErrorsSuppressed = true;
            
            // Hook navigation filter
            m_webBrowser.DocumentCompleted += WebBrowser_DocumentCompleted; 
            m_htmlUI.RefreshUI();
            CompleteWithoutBrowserEngine();
   
            BringAppToFront();


        }

        
        
        /// <summary>
        /// Creates the model - called when we're starting the app and when we have
        /// a second instance starting, and raising a notification event
        /// </summary>
        /// <param name="args"></param>
        private void CreateModel(string[] args)
        {
            string id  = NavigationModel.INDEXID;
            string loc = "";

            // only used for testing
            if (args.Length > 0)
                loc = args[0];

            if (loc == "en") // don't expect the culture to change internals
                loc = "";

            if (args.Length > 1)
                id = args[1];

            m_model = new NavigationModel(loc, id);

        }

        /// <summary>
        /// When Raising the notification event, make sure it goes to the
        /// front.
        /// </summary>
        protected void BringAppToFront()
        {
            IntPtr appHandle = Handle;

            //I'm guessing that some of this is overkill
            try
            {
                ShowWindow(appHandle, 1);  //1 is show

                SetForegroundWindow(appHandle);
                SetActiveWindow(appHandle);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
                // no user32 (Mono): the form's own activation does the same
                Activate();
            }
        }

        /// <summary>
        /// Handles document completed, as we will need to do some more state
        /// initialization.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.WebBrowserDocumentCompletedEventArgs"/> instance containing the event data.</param>
        private void WebBrowser_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            ShowLowSecurityControls();

        }

        /// <summary>
        /// Logic to show low security controls. 
        /// First time - only do something if they can't use scripts - as we will 
        /// show control for high security version in DocumentCompleted marshalled 
        /// call.
        /// Subsequent navigations - we need to determine whether to show the
        /// high security version.
        /// </summary>
        private void ShowLowSecurityControls()
        {
            bool scriptsEnabled = m_htmlUI.AreScriptsEnabled();

            // enabled the buttons that occur outside of the html once scripts enabled
            m_model.NoScripts = !scriptsEnabled;


            // only resize, if there is already javascript
            // if we can initialize the control
            if (!m_checkSecurityFirstTime)
            {
                m_checkSecurityFirstTime = true;
                if (scriptsEnabled)
                {
                    ResizeBrowser();
                }                  
                else
                    RefreshNoScripting(); // show low security only
            }

            // re-enable the buttons, because they got disabled on 
            // entering
            else
            {
                if (m_model.NoScripts)
                { 
                    // show high security only.
                    RefreshControls();
                }
            }
        }

        /// <summary>
        /// sets the menu items
        /// </summary>
        private void SetMenuItems()
        {
            // The popups
            this.fileToolStripMenuItem.Text = this.m_model.GetString("MENU_FILE");
            this.helpToolStripMenuItem.Text = this.m_model.GetString("MENU_HELP");

            // The menu items
            this.exitToolStripMenuItem.Text = this.m_model.GetString("MENU_EXIT");
            this.printToolStripMenuItem.Text = this.m_model.GetString("MENU_PRINT");
            this.knowledgeToolStripMenuItem.Text = this.m_model.GetString("MENU_KNOWLEDGE");

        }

        /// <summary>
        /// Print menu item selected.
        /// </summary>
        private void printToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.m_htmlUI.Print();
        }

        /// <summary>
        /// Exit menu item selected.
        /// </summary>
        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.m_htmlUI.CancelClick();
        }

        /// <summary>
        /// Knowledgebase menu item selected.
        /// </summary>
        private void knowledgeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.m_htmlUI.LaunchKB();
        }

        /// <summary>
        /// This needs to get the view port to resize to correct
        /// approximations.
        /// </summary>
        private void ResizeBrowser()
        {
            this.m_webBrowser.Location = new Point(0, this.m_menuStrip.Height);
            this.m_webBrowser.Size = new Size(
                this.Width  - (2 * SystemInformation.FrameBorderSize.Width),
                this.Height - this.m_menuStrip.Height - SystemInformation.CaptionHeight - (2 * SystemInformation.FrameBorderSize.Height));
        }

        /// <summary>
        /// Next button click event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void Next_Click(object sender, EventArgs e)
        {
            // Modify the navigation context
            if (this.m_yesRB.Checked)
            {
                this.m_model.MoveNext("YES");
            }
            else
            {
                this.m_model.MoveNext("NO");
            }

            RefreshNoScripting();
        }
         
        /// <summary>
        /// Back button click event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void Back_Click(object sender, EventArgs e)
        {
            this.m_model.MoveBack();
            RefreshNoScripting();
        }

        /// <summary>
        /// Refresh UI only - use no scripting mode
        /// </summary>
        private void RefreshNoScripting()
        {
            this.m_htmlUI.RefreshUI();
            RefreshControls();
        }

        /// <summary>
        /// Refresh buttons etc based on model
        /// </summary>
        private void RefreshControls()
        {
            ShowHideAllControls(!this.m_model.IsIndex());

            if (this.m_model.IsIndex())
            {
                return; // nothing to do on index page
            }

            // Uncheck the Radio buttons so that we can tell that something happened
            this.m_yesRB.Checked = false;
            this.m_noRB.Checked = false;
            this.m_tryAgainRB.Checked = false;

            // Hide the Next button if we are a last item
            this.m_next.Enabled = false;

            this.m_next.Visible = !this.m_model.IsLast();

            int BUTTONSPACEMENT = 68;
            using (Graphics g = this.CreateGraphics())
            {
                /*
                 * 96 is the dpi used by Visual studio designer. If someone is
                 * using larger system fonts (and as a result larger dpi), they
                 * will have an uneven appearance, with space between cancel & exit buttons.
                 */
                if (g.DpiX > 96f) 
                {
                    BUTTONSPACEMENT = 90;
                }
            }

            // shift buttons 1 over to the left
            int x = this.m_back.Location.X;
            int y = this.m_back.Location.Y;
            if (this.m_back.Visible)
            {
                this.m_next.Location = new Point(x + BUTTONSPACEMENT, y);
                this.m_startOver.Location = new Point(x + BUTTONSPACEMENT + BUTTONSPACEMENT, y);
                this.m_cancel.Location = new Point(x + BUTTONSPACEMENT + BUTTONSPACEMENT + BUTTONSPACEMENT, y);
            }
            else
            {
                this.m_next.Location = new Point(x, y);
                this.m_startOver.Location = new Point(x + BUTTONSPACEMENT, y);
                this.m_cancel.Location = new Point(x + BUTTONSPACEMENT + BUTTONSPACEMENT, y);
            }

            if (!this.m_next.Visible)
            {
                this.m_startOver.Location = new Point(x + BUTTONSPACEMENT, y);
                this.m_cancel.Location = new Point(x + BUTTONSPACEMENT + BUTTONSPACEMENT, y);
            }

            // Re-enable the radio buttons
            this.m_yesRB.Enabled = !this.m_model.IsLast();
            this.m_noRB.Enabled = !this.m_model.IsLast();
            this.m_tryAgainRB.Enabled = !this.m_model.IsLast();

            // Update GUI
            this.m_cancel.Text = this.m_model.GetString("BUTTON_CLOSE");
            this.m_back.Text = this.m_model.GetString("BUTTON_BACK");
            this.m_next.Text = this.m_model.GetString("BUTTON_NEXT");
            this.m_startOver.Text = this.m_model.GetString("BUTTON_STARTOVER");
            this.m_doesthissolve.Text = this.m_model.GetString("RADIO_TITLE");
            this.m_noRB.Text = this.m_model.GetString("RADIO_NO");
            this.m_yesRB.Text = this.m_model.GetString("RADIO_YES");
            this.m_tryAgainRB.Text = this.m_model.GetString("RADIO_TRYELSE");

        }


        /*
         * Method hides all controls EXCEPT the ones used for navigating. Its the simplest way to handle, because this state
         * occurred on all pages only on index page should the status panel be showing.
         */
        private void ShowHideAllControls(bool show)
        {
            foreach (Control control in Controls)
            {
                if (!(control is WebBrowser) && !(control is MenuStrip))
                {
                   control.Visible = show;
                }
            }
                 
           
        }

        /// <summary>
        /// Cancel button click event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void Cancel_Click(object sender, EventArgs e)
        {
            this.m_htmlUI.CancelClick();
        }

        /// <summary>
        /// Start Over button click event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void StartOver_Click(object sender, EventArgs e)
        {
            this.m_htmlUI.MoveTo(NavigationModel.INDEXID);
            CompleteWithoutBrowserEngine();
        }

        /// <summary>
        /// Where no browser engine runs the page (Mono), the document never completes:
        /// do what its completion does, which finds that scripts can't run.
        /// </summary>
        private void CompleteWithoutBrowserEngine()
        {
            if (Type.GetType("Mono.Runtime") != null)
            {
                ShowLowSecurityControls();
            }
        }

        /// <summary>
        /// Radio button checked change event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void YesRB_CheckedChanged(object sender, EventArgs e)
        {
            this.m_next.Enabled = true;
        }

        /// <summary>
        /// Radio button checked change event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void NoRB_CheckedChanged(object sender, EventArgs e)
        {
            this.m_next.Enabled = true;
        }

        /// <summary>
        /// Radio button checked change event
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Clicked event args</param>
        private void TryAgainRB_CheckedChanged(object sender, EventArgs e)
        {
            this.m_next.Enabled = true;
        }

    }

}
