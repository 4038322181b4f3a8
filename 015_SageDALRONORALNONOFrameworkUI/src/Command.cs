using System;
using System.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.UI;

namespace Sage.DALRONO.RALNONO.Framework.UI
{
	/// <summary>
	/// The command class defines a command object. This object is setup by populating delegates.
	/// Since the command class is a framework class, the steps taken to configure these delegates is
	/// up to the user. The forms component of RALNONO provides a command list that can be used to drive
	/// delegates to form code to create ad-hoc commands. A UI server task could provide a mechanism to
	/// set the delegates statically, thus providing a some what declarative command. The excute method
	/// command method will fire the delegate if it is setup.
	/// </summary>
	public class Command
	{
		/// <summary>
		/// <c>Multi-Cast delegate to handle command processor execution methods</c>
		/// </summary>
		protected SafeDelegate m_ExecuteHandler;

		/// <summary>
		/// <c>Build a command instance</c>
		/// </summary>
		public Command()
		{
            
		}

		/// <summary>
		/// <c>Runs the command. Overridable. Can be triggered by a <see cref="CommandList"/></c>
		/// </summary>
		public virtual void Execute()
		{

		}
	}

    /// <summary>
    /// Arguments for the event handler signature used by command lists
    /// to deliver error information for exceptions triggered in command business logic.
    /// <example>
    /// Here is an event handler that handles command exceptions:
    /// <code>
    /// /// <summary>
    /// /// Handles command list exceptions and traps specific commands
    /// /// </summary>
    /// /// <param name="sender">the calling command list</param>
    /// /// <param name="e">arguments that hold the source of the error and the exception thrown</param>
    /// protected void MyCommandListExceptionHandler(object sender, CommandExceptionEventArgs e)
    /// {
    ///		// Compare the reference of the thrown command to the command instance we want to capture
    ///		if (object.Equals(this.myCommandWeWantToCapture, e.ExecutedCommand))
    ///		{
    ///			System.Windows.Forms.MessageBox.Show("Error was handled in the event handler", "Error encounted on " + e.ExecutedCommand);
    ///			e.ExceptionHandled = true;		// Flag the error as handled when we are done
    ///		}
    /// }
    /// </code> 
    /// </example>
    /// </summary>
    public class CommandExceptionEventArgs : EventArgs
    {
        private Command m_executedCommand;      // Instance of the command that was executed
        private Exception m_exception;          // Exception that was thrown from the code
        private bool m_exceptionHandled;        // Flag to determine if this exceptions was handled in the events

        /// <summary>
        /// Default constructor for command exception event arguments. 
        /// Arguments identify the executed command instance and the exception thrown durring execution
        /// </summary>
        /// <param name="commandInstance">Instance of command that was executed</param>
        /// <param name="thrownException">Exception that was thrown from the execute delegate of the command</param>
        public CommandExceptionEventArgs(Command commandInstance, Exception thrownException)
        {
            m_executedCommand = commandInstance;
            m_exception = thrownException;
            m_exceptionHandled = false;
        }

        /// <summary>
        /// Instance of the command that was executed and triggered the command list
        /// exception
        /// </summary>
        public Command ExecutedCommand
        {
            get { return m_executedCommand; }
        }

        /// <summary>
        /// Instance of the exception trapped after executing a command.
        /// </summary>
        public Exception ThrownException
        {
            get { return m_exception; }
        }

        /// <summary>
        /// Flag to determine if this exception was handled externally by a binding. If this
        /// flag is true, the command lists will not rethrow the exception. If the flag is false,
        /// the exception will be rethrown encapsulated from the ExecutedCommand property. The
        /// alternative would ideally cause catch exceptions to resurface at the point of command
        /// execution. A command event hander subscription must handle the ExceptionHandler event
        /// to trap errors and process them. An external exception handler would resurface the exceptions
        /// trapped by the command list.
        /// </summary>
        public bool ExceptionHandled
        {
            get { return m_exceptionHandled; }
            set { m_exceptionHandled = value; }
        }

    }

    /// <summary>
	/// <c>A class that represents a forms command list</c>
	/// </summary>
	public class CommandList
	{
        private Hashtable m_Invokers;
        private ArrayList m_Commands;
        private SafeDelegate m_CommandExceptionHandler;

		/// <summary>
        /// <c>Returns an instance of command lists</c>
		/// </summary>
		/// <returns>A new instance of a command list ready to populate commands and bindings.</returns>
		public CommandList()
		{
            m_Invokers = new Hashtable();
			m_Commands = new ArrayList();
		}

		/// <summary>
		/// <c>Multi-Cast event UI controls subscribe to after initiating the Request.</c>
		/// </summary>
        public event CommandExceptionHandler OnCommandException
        {
            add { m_CommandExceptionHandler = SafeDelegate.CombineUnique(m_CommandExceptionHandler, value); }
            remove { m_CommandExceptionHandler = SafeDelegate.Remove(m_CommandExceptionHandler, value); }
        }
		

		/// <summary>
		/// <c>The Invoker action determines what command to call based on the invoker instance.</c>
		/// </summary>
		/// <param name="sender">invoker passed in the event handler from a UI control</param>
		/// <param name="e">invoker event args (EventArgs)</param>
		private void InvokerAction(object sender, EventArgs e)
		{
            Command lectedCommand = (Command)m_Invokers[sender];

            try
            {
                // If we found the command and retrieved it.
                if (lectedCommand != null)
                {
                    lectedCommand.Execute();
                }
            }
            // Throw any exceptions to something that handles errors
            catch (Exception ex)
            {

                // Create commanList event arguments
                CommandExceptionEventArgs exceptException = new CommandExceptionEventArgs(lectedCommand, ex);

                // Dispatch to the exception handler for this event
                SafeDelegate handler = m_CommandExceptionHandler;
                if (handler != null)
                    handler.InvokeSafe(new object[] { sender, exceptException });

                // If the user didn't handle the exception, rethrow, otherwise assume they did
                if (!exceptException.ExceptionHandled)
                  throw ex;
             }


		}

		/// <summary>
		/// <c>Associate a command to an invoker</c>
		/// </summary>
		/// <param name="invoker">UI Control that invokes the command (typically clicking a button)</param>
		/// <param name="command">command to bind to</param>
		public void Associate(object invoker, Command command )
		{
		    m_Invokers.Add(invoker, command);
		    m_Commands.Add(command);

			// right now we can only support the MenuItem invoker until we get inversion of control.
            System.Windows.Forms.MenuItem menuInvoker = invoker as System.Windows.Forms.MenuItem;

            if (menuInvoker != null)
            {
                // Attach the invoker to the handler
                menuInvoker.Click += new EventHandler(InvokerAction);
            }
		}
	}
}
