#region using directives

using System;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.Common.Win32;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;

#endregion

namespace Sage.DALRONO.RALNONO.Framework.UI
{
    #region BaseForm class

    /// <summary>
    /// This class serves as the base class for all Windows forms in the database that
    /// are not taskpanes, toolbars or popup windows.
    /// </summary>
    [ComVisible(false)]
    public class BaseForm : Form, IInitializable
    {
        BindingAgent m_bindingAgent;
        ViewState m_originalViewState;
        private bool m_isClosing = false;
        //FIELDS/////////////////////////////////////////////////////////////
        #region FormAboutToClose Event code

       private FormAboutToCloseHandler m_delegateToCallBeforeClosed;
        /// <summary>
        /// This event is fired just before the form is closed/destroyed.
        /// </summary>
        /// <remarks>This may be used for "real" work to be done when the user clicks
        ///             on the close button (top right corner of the window).</remarks>
        public event FormAboutToCloseHandler FormAboutToClose
        {
            add { this.m_delegateToCallBeforeClosed += value; }
            remove { this.m_delegateToCallBeforeClosed -= value; }
        }

        /// <summary>
        /// This function calls the delegates associated with FormAboutToClose.
        /// </summary>
        protected void OnFormAboutToClose()
        {
            if (m_delegateToCallBeforeClosed != null)
            {
                this.m_delegateToCallBeforeClosed (this);
            }
        }
        #endregion

        //PROPERTIES/////////////////////////////////////////////////////////
        #region Properties

        /// <summary>
        /// Provides access to the binding agent.
        /// New ConscControls will Mew the agent up in order to bind them selves to the properties of the objects.
        /// </summary>
        public BindingAgent MyBindingAgent
        {
            get
            {
                if (this.m_bindingAgent == null)
                {
                    this.m_bindingAgent = this.CreateBindgingAgent ();
                }

                return this.m_bindingAgent;
            }
        }

        /// <summary>
        /// Returns whether the form is currently closing.
        /// </summary>
        public bool IsClosing
        {
            get { return this.m_isClosing; }
        }

        #endregion
        //CONSTRUCTOR////////////////////////////////////////////////////////

        //METHODS////////////////////////////////////////////////////////////
        #region Methods

        /// <summary>
        /// Recursively initialize all IInitializable's in the control hierarchy (including child pages)
        /// </summary>
        public virtual void Initialize()
        {
          InitializeControls (this);
        }

        /// <summary>
        /// Plumbing function for initialization.  Recursive in order to initialize child pages.
        /// </summary>
        /// <param name="ctrl">Control to initialize</param>
        public static void InitializeControls(Control ctrl)
        {
            foreach (Control c in ctrl.Controls)
            {
                IInitializable i = c as IInitializable;
                if (i != null)
                {
                    i.Initialize ();
                }

                InitializeControls (c);
            }
        }

        /// <summary>
        /// Create a binding agent so that controls may create bindings.
        /// Override to create specialized binding agents.
        /// </summary>
        /// <returns>An instance of a binding agent</returns>
        protected virtual BindingAgent CreateBindgingAgent()
        {
            BindingAgent agent = new BindingAgent2(this);

            return agent;
        }

        /// <summary>
        /// This function is invoked on form load.  It is used to restore the position of the window.
        /// </summary>
        /// <returns>View state from the persistant store</returns>
        protected virtual ViewState LoadViewState()
        {
            return null;
        }

        /// <summary>
        /// This function saves the given View State to the persistant store.
        /// </summary>
        /// <param name="state">View State to save</param>
        protected virtual void SaveViewState (ViewState state)
        {
        }

        /// <summary>
        /// This function returns the view state for when the form was originally loaded. 
        /// Default implementation is to call the virtual GetViewState method.
        /// </summary>
        /// <returns>An instance of a ViewState</returns>
        protected virtual ViewState GetOriginalViewState()
        {
            return this.GetViewState ();
        }

        /// <summary>
        /// This function restores the view state to that of m_originalViewState.
        /// It *is not* the inverse of LoadViewState or SaveViewState.
        /// </summary>
        protected virtual void ResetViewState()
        {
            this.SetViewState (this.m_originalViewState);
        }

        /// <summary>
        /// This function gets the view state of the form.
        /// </summary>
        /// <returns>View State of the form</returns>
        protected virtual ViewState GetViewState()
        {
            // when you use BoundingRect property the width and height is wrong.

            Rectangle        boundingRectangle = this.DesktopBounds;

            try
            {
                WINDOWPLACEMENT windowsPlacement = new WINDOWPLACEMENT(ShowCommand.ShowNormal);

                Win32API.GetWindowPlacement(this.Handle, ref windowsPlacement);

                boundingRectangle = new Rectangle(windowsPlacement.rcNormalPosition.left,
                    windowsPlacement.rcNormalPosition.top,
                    windowsPlacement.rcNormalPosition.Width,
                    windowsPlacement.rcNormalPosition.Height);
            }
            catch (Exception except)
            {
                if (Logger.GlobalLog.IsWarnEnabled && Logger.IsCategoryEnabled(LogCategory.UI))
                {
                    Logger.GlobalLog.WarnFormat(LogCategory.UI, "Getting window position for {0} returned {1}", new object[] { this.Text, except.Message });
                }
            }

            return(new ViewState(this.Text, boundingRectangle, this.WindowState));
        }

        /// <summary>
        /// This function sets the view state of the form.
        /// </summary>
        /// <param name="state">A view state holding the view state of the form</param>
        protected virtual void SetViewState(ViewState state)
        { 
            if (state != null)
            {
                // Weird formation (bug in Windows Forms?), but sizable forms need to all 
                // values to be set when setting the DesktopBounds.
                if (FormBorderStyle == FormBorderStyle.Sizable || FormBorderStyle == FormBorderStyle.SizableToolWindow) {
                    DesktopBounds = state.BoundingRect;
                } else {
                    Location = new Point(state.BoundingRect.Left, state.BoundingRect.Top);
                }
                WindowState = state.WindowState;
            }
        }
        #endregion

        #region Overidden Event Handlers

        /// <summary>
        /// Initializes the class properties when the form loads.
        /// </summary>
        /// <param name="e">event args</param>
        protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

            if (!this.DesignMode)
            {
                this.PositionAlertWindow();
            }
		}

        /// <summary>
        /// This function positions the form (alert window) at start up.
        /// </summary>
        protected virtual void PositionAlertWindow()
        {
            this.m_originalViewState = this.GetOriginalViewState ();

            // Check to see if we have a previous position
            ViewState     viewState = this.LoadViewState ();

            if (viewState != null)
            {
                this.DesktopBounds = viewState.BoundingRect;
                this.WindowState   = viewState.WindowState;
            }
            else
            {
                this.CenterizeForm ();
            }
        }

        /// <summary>
        /// This function saves the view state of the form.
        /// </summary>
        /// <param name="e">event args</param>
        protected override void OnFormClosed(System.Windows.Forms.FormClosedEventArgs e)
        {
            base.OnFormClosed (e);

            // it's possible for the form to be disposed when we are called so we first check if it's disposed.
            if (!this.IsDisposed)
            {
                this.SaveViewStateOnClose ();
            }
        }

        /// <summary>
        /// This function saves the view state of the form on close.
        /// </summary>
        protected virtual void SaveViewStateOnClose ()
        {
            ViewState   viewState = this.GetViewState ();

            this.SaveViewState (viewState);
        }

        /// <summary>
        /// Gets called each time the form posts a queued message.
        /// This allows us to check for WM_CLOSE since .Net doesn't handle
        /// it very well (nearly makes it impossible to handle).
        /// </summary>
        /// <param name="m">Message that was posted/received by the form.</param>
        protected override void WndProc(ref Message m)
        {
            // If we detect WM_CLOSE we mark the form as closing and notify
            // the listeners before the message is processed.

            if (m.Msg == Win32API.WM_CLOSE)
            {
                this.m_isClosing = true;
                this.OnFormAboutToClose ();
            }

            base.WndProc (ref m);
        }
        #endregion

        #region Helper Functions

        /// <summary>
        /// This function centrallizes the form in comparison to the size of a screen.
        /// </summary>
        private void CenterizeForm()
        {
            int x = 0;
            int y = 0;

            Screen screen = Screen.PrimaryScreen;

            if (screen.Bounds.Width > this.Width)
            {
                x = (screen.Bounds.Width - this.Width) / 2;
            }

            if (screen.Bounds.Height > this.Height)
            {
                y = (screen.Bounds.Height - this.Height) / 2;
            }

            this.DesktopBounds = new Rectangle(x, y, this.Width, this.Height);
            this.WindowState = FormWindowState.Normal;
        }
        #endregion
    }
    #endregion
}
