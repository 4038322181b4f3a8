using System;
using Simply.ConnectionManagerService;

namespace Simply.SystemTrayIcon
{
	/// <summary>
	/// Status and parameters of the Connection Manager service, as last polled.
	/// </summary>
	public class SimplyConnStat : IDisposable
	{
		private ConnectionManagerServiceClient.ConnectionManagerServiceClient m_client;
		private bool	m_isSystemService;
		private bool	m_isConnectionManagerRunning;
		private int		m_totalConnections = -1;	// -1 when not available
		private int		m_activeCompanys = -1;
		private int		m_connectionManagerPort = -1;
		private int		m_bufferSize = 56;
		private int		m_connectionAttempts = 1;

		/// <summary>
		/// SimplyConnStat - connects to the Connection Manager service
		/// </summary>
		public SimplyConnStat()
		{
			m_client = new ConnectionManagerServiceClient.ConnectionManagerServiceClient();
			m_client.RegisterChannels();
		}

		#region Properties
		public bool IsSystemService
		{
			get { return m_isSystemService; }
		}

		public bool IsConnectionManagerRunning
		{
			get { return m_isConnectionManagerRunning; }
		}

		public int TotalConnections
		{
			get { return m_totalConnections; }
		}

		public int ActiveCompanys
		{
			get { return m_activeCompanys; }
		}

		public int ConnectionManagerPort
		{
			get { return m_connectionManagerPort; }
		}

		public int BufferSize
		{
			get { return m_bufferSize; }
		}

		public int ConnectionAttempts
		{
			get { return m_connectionAttempts; }
		}
		#endregion Properties

		#region Methods
		/// <summary>
		/// Polls whether the service runs and its connections
		/// </summary>
		/// <returns>Result of the status poll</returns>
		public ConnectionManagerError PollConnectionManagerStatus()
		{
			ConnectionManagerError result = m_client.GetServiceStatus(ref m_isSystemService, ref m_isConnectionManagerRunning);
			if (result == ConnectionManagerError.Success)
				result = m_client.GetConnectionStatus(ref m_totalConnections, ref m_activeCompanys, ref m_connectionManagerPort);
			// The figures are not available while the service or its database server is down
			if (result != ConnectionManagerError.Success)
			{
				m_totalConnections = -1;
				m_activeCompanys = -1;
				m_connectionManagerPort = -1;
			}
			return result;
		}

		/// <summary>
		/// Polls the buffer size and connection attempts
		/// </summary>
		public ConnectionManagerError PollConnectionManagerParameters()
		{
			return m_client.GetParameters(ref m_bufferSize, ref m_connectionAttempts);
		}

		/// <summary>
		/// Saves the buffer size and connection attempts
		/// </summary>
		public ConnectionManagerError SetConnectionManagerParameters(int bufferSize, int connectionAttempts)
		{
			ConnectionManagerError result = m_client.SetParameters(bufferSize, connectionAttempts);
			if (result == ConnectionManagerError.Success)
			{
				m_bufferSize = bufferSize;
				m_connectionAttempts = connectionAttempts;
			}
			return result;
		}

		/// <summary>
		/// Starts the service, then polls its status
		/// </summary>
		/// <returns>True if the service started</returns>
		public bool StartService()
		{
			bool started = (m_client.StartService() == ConnectionManagerError.Success);
			PollConnectionManagerStatus();
			return started;
		}

		/// <summary>
		/// Stops the service, then polls its status
		/// </summary>
		/// <returns>True if the service stopped</returns>
		public bool StopService()
		{
			bool stopped = (m_client.StopService() == ConnectionManagerError.Success);
			PollConnectionManagerStatus();
			return stopped;
		}

		/// <summary>
		/// Disconnects from the service
		/// </summary>
		public void Dispose()
		{
			m_client.UnregisterChannels();
		}
		#endregion Methods
	}
}
