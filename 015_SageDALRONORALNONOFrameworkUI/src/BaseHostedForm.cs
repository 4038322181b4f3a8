#region using directives

using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;

#endregion

namespace Sage.DALRONO.RALNONO.Framework.UI
{
    /// <summary>
    /// This class serves as the base class for all Windows UserControl's that
    /// are not taskpanes, toolbars or popup windows.
    /// </summary>
    [ComVisible(false)]
    public class BaseHostedForm : UserControl, IInitializable
    {
        #region Fields
        
        SafeDelegate    m_hostActivatedEventHandler;
        SafeDelegate    m_hostDeactivatedEventHandler;
        SafeDelegate    m_hostClosedEventHandler;
        SafeDelegate    m_hostClosingEventHandler;
        #endregion
        //FIELDS/////////////////////////////////////////////////////////////

        //PROPERTIES/////////////////////////////////////////////////////////

        //CONSTRUCTOR////////////////////////////////////////////////////////

        //METHODS////////////////////////////////////////////////////////////
        #region Methods
        /// <summary>
        /// Initialize. This method should be implemented by the derived classes to initialize
        /// any of its resources. This method will be called as the ModalWindow is going through
        /// its initialize process.
        /// </summary>
        public virtual void Initialize() //  Virtual interface stub.
        {}

        /// <summary>
        /// This method passes the host move call to the page in the
        /// old old property page (HIWA) metaphor.
        /// </summary>
        /// <param name="x"> x-coory </param>
        /// <param name="y"> y-coordy </param>
        public void OnHostMoved(int x, int y)
        {
            this.OnMove(new System.EventArgs());
        }

        /// <summary>
        /// Enforce the Activiated/Deactivate model from our taskpane
        /// world by putting a layer on top of the dreaded WindowActivate
        /// event.
        /// </summary>
        /// <param name="newState">WA_ACTIVE or WA_INACTIVE as detailed
        ///                     in the Windows definition.</param>
        /// <param name="isMinimized">Is the window minimized?</param>
        public void OnHostActivated(uint newState, bool isMinimized)
        {
            if (newState == 0)
            {
                // Call derived class.
                this.OnLostFocus (System.EventArgs.Empty);

                // Deactivate event handlers
                this.m_hostDeactivatedEventHandler?.InvokeSafe (
                    new object[] {this, System.EventArgs.Empty});
            }
            else
            {
                if (this.CanFocus
                && !this.Focused)
                {
                    // Force the focus towards this component. This is different to
                    // the TaskPane behaviour in which the focus goes to the last control.
                    this.Focus();
                }

                // Activation event handlers!
                this.m_hostActivatedEventHandler?.InvokeSafe (
                                new object[] {this, System.EventArgs.Empty});
            }
        }

        /// <summary>
        /// This method fires the Closing event to see if the client wants to
        /// disallow the close.
        /// </summary>
        /// in the old old property page (HIWA) metaphor.
        /// <returns>0 if ok to close; 1 if the delegate disallowed the close</returns>
        public int OnHostClosing()
        {
            int result = 0;

            SafeDelegate closingHandler = this.m_hostClosingEventHandler;

            if (closingHandler != null)
            {
                // get out now if the client wants us to
                var e = new CancelEventArgs();

                closingHandler.InvokeSafe(new object[] {this, e});

                if (e.Cancel)
                {
                    result = 1;
                }
            }

            return result;
        }

        /// <summary>
        /// This event is fired when the dialog is closed.
        /// </summary>
        public void OnHostClosed()
        {
            this.m_hostClosedEventHandler?.InvokeSafe (new object [] {this, System.EventArgs.Empty});

            this.Dispose();
        }

        #endregion
        #region Events

        /// <summary>
        /// This event will be fired when the form is activated.
        /// </summary>
        public event System.EventHandler Activated
        {
            add { m_hostActivatedEventHandler = SafeDelegate.CombineUnique(m_hostActivatedEventHandler, value); }
            remove { m_hostActivatedEventHandler = SafeDelegate.Remove(m_hostActivatedEventHandler, value); }
        }

        /// <summary>
        /// This event will be fired when the form is deactivated.
        /// </summary>
        public event System.EventHandler Deactivate
        {
            add { m_hostDeactivatedEventHandler = SafeDelegate.CombineUnique(m_hostDeactivatedEventHandler, value); }
            remove { m_hostDeactivatedEventHandler = SafeDelegate.Remove(m_hostDeactivatedEventHandler, value); }
        }

        /// <summary>
        /// This event will be fired when the form is closed.
        /// </summary>
        public event System.EventHandler Closed
        {
            add { m_hostClosedEventHandler = SafeDelegate.CombineUnique(m_hostClosedEventHandler, value); }
            remove { m_hostClosedEventHandler = SafeDelegate.Remove(m_hostClosedEventHandler, value); }
        }

        /// <summary>
        /// This event will be fired when the form is closing so the delegate
        /// may cancel the close if for example the data is invalid.
        /// </summary>
        public event System.ComponentModel.CancelEventHandler Closing
        {
            add { m_hostClosingEventHandler = SafeDelegate.CombineUnique(m_hostClosingEventHandler, value); }
            remove { m_hostClosingEventHandler = SafeDelegate.Remove(m_hostClosingEventHandler, value); }
        }
        #endregion
        //EVENTS/////////////////////////////////////////////////////////////
    }
}
