namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// Base class for business operations.
	/// </summary>
	public class BaseBusinessOperationHandler
	{
		private BusinessCommandEventHandler m_OnCommand;
		private object m_Param;

		/// <summary>
		/// Executes the command for the business operation.
        /// </summary>
        public virtual void Execute() { DoCommand(); }

		/// <summary>
		/// Performs the business command.
		/// </summary>
		public void DoCommand()
		{
			if(m_OnCommand != null) m_OnCommand(m_Param);
		}

		public event BusinessCommandEventHandler OnCommand
		{
			add
			{
				lock(this) { m_OnCommand += value; }
			}
			remove
			{
				lock(this) { m_OnCommand -= value; }

			}
		}
		public object CommandParameter
		{
			get { return m_Param; }
			set { m_Param = value; }
		}
	}

	/// <summary>
	/// Represents a class factory for business operation handlers.
	/// </summary>
	public class BusinessOperationHandlerFactory
	{
		private static BusinessOperationHandlerFactory s_Instance;
		/// <summary>
		/// Returns an instance of the operation handler with the specified ID.
		/// </summary>
		/// <param name="handlerID">The ID of the operation handler to find.</param>
		/// <returns>An instance of the operation handler.</returns>
        public virtual BaseBusinessOperationHandler GetBusinessOperationHandler(string handlerID) { return new BaseBusinessOperationHandler(); }
		/// <summary>
		/// Returns an instance of the factory.  The factory to use can be changed by setting this property on the factory.
		/// </summary>
		public static BusinessOperationHandlerFactory Instance
		{
            get
            {
                if(s_Instance == null) s_Instance = new BusinessOperationHandlerFactory();
                return s_Instance;
            }
            set { s_Instance = value; }
		}
	}
}
