// Stand-in for the Simply Connection Manager service client: the members its status window
// (030 SimplySystemTrayIcon) calls. The service's state (running or stopped) and its parameters
// (buffer size, connection attempts) are kept in the state file named by the setting
// ConnectionManager.StateFile, as the service would keep them for all its clients; the connection
// figures come from the database server it hands out, the local MariaDB, over ODBC.
using System;
using System.Configuration;
using System.Data.Odbc;
using System.IO;
using System.Xml;
using Simply.ConnectionManagerService;

namespace Simply.ConnectionManagerServiceClient
{
    public partial class ConnectionManagerServiceClient
    {
        private const int DefaultBufferSize = 56;
        private const int DefaultConnectionAttempts = 3;

        /// <summary>Tells whether the Connection Manager is installed as a system service and whether it runs.</summary>
        public ConnectionManagerError GetServiceStatus(ref bool isSystemService, ref bool isRunning)
        {
            isSystemService = Boolean.Parse(ReadSetting("ConnectionManager.IsSystemService", "true"));
            isRunning = m_channelsRegistered && ReadState().GetAttribute("Running") != "false";
            return m_channelsRegistered ? ConnectionManagerError.Success : ConnectionManagerError.ServiceNotRunning;
        }

        /// <summary>Counts the connections to the database server and the companies they have open; answers its port.</summary>
        public ConnectionManagerError GetConnectionStatus(ref int totalConnections, ref int activeCompanies, ref int port)
        {
            if (!m_channelsRegistered || ReadState().GetAttribute("Running") == "false")
            {
                return ConnectionManagerError.ServiceNotRunning;
            }
            try
            {
                using (OdbcConnection connection = new OdbcConnection(DbConnectionString))
                {
                    connection.Open();
                    totalConnections = Count(connection,
                        "SELECT COUNT(*) FROM information_schema.PROCESSLIST WHERE ID <> CONNECTION_ID() AND COMMAND <> 'Daemon'");
                    activeCompanies = Count(connection,
                        "SELECT COUNT(DISTINCT DB) FROM information_schema.PROCESSLIST WHERE ID <> CONNECTION_ID() AND DB IS NOT NULL " +
                        "AND DB NOT IN ('information_schema', 'mysql', 'performance_schema', 'sys')");
                }
            }
            catch (OdbcException)
            {
                return ConnectionManagerError.ServerNotRunning;
            }
            port = ConnectionManagerSettings.DbServerPort;
            return ConnectionManagerError.Success;
        }

        /// <summary>Answers the buffer size and the number of connection attempts the service uses.</summary>
        public ConnectionManagerError GetParameters(ref int bufferSize, ref int connectionAttempts)
        {
            if (!m_channelsRegistered)
            {
                return ConnectionManagerError.ServiceNotRunning;
            }
            XmlElement state = ReadState();
            bufferSize = state.HasAttribute("BufferSize") ? Int32.Parse(state.GetAttribute("BufferSize")) : DefaultBufferSize;
            connectionAttempts = state.HasAttribute("ConnectionAttempts") ? Int32.Parse(state.GetAttribute("ConnectionAttempts")) : DefaultConnectionAttempts;
            return ConnectionManagerError.Success;
        }

        /// <summary>Saves the buffer size and the number of connection attempts.</summary>
        public ConnectionManagerError SetParameters(int bufferSize, int connectionAttempts)
        {
            if (!m_channelsRegistered)
            {
                return ConnectionManagerError.ServiceNotRunning;
            }
            XmlElement state = ReadState();
            state.SetAttribute("BufferSize", bufferSize.ToString());
            state.SetAttribute("ConnectionAttempts", connectionAttempts.ToString());
            return WriteState(state);
        }

        /// <summary>Starts the service; it can only run while its database server answers.</summary>
        public ConnectionManagerError StartService()
        {
            if (!IsDbServerReachable())
            {
                return ConnectionManagerError.ServerNotRunning;
            }
            XmlElement state = ReadState();
            state.SetAttribute("Running", "true");
            return WriteState(state);
        }

        /// <summary>Stops the service.</summary>
        public ConnectionManagerError StopService()
        {
            XmlElement state = ReadState();
            state.SetAttribute("Running", "false");
            return WriteState(state);
        }

        private static string StateFile
        {
            get
            {
                return ReadSetting("ConnectionManager.StateFile", Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ConnectionManager", "service.xml"));
            }
        }

        private static string DbConnectionString
        {
            get
            {
                return String.Format("Driver={{{0}}};Server={1};Port={2};User={3};Password={4};",
                    ReadSetting("ConnectionManager.OdbcDriver", "MariaDB Unicode"),
                    ConnectionManagerSettings.DbServerHost, ConnectionManagerSettings.DbServerPort,
                    ReadSetting("ConnectionManager.DbUser", "enterprise"), ReadSetting("ConnectionManager.DbPassword", "enterprise"));
            }
        }

        private static int Count(OdbcConnection connection, string sql)
        {
            using (OdbcCommand command = new OdbcCommand(sql, connection))
            {
                return Convert.ToInt32(command.ExecuteScalar());
            }
        }

        private static XmlElement ReadState()
        {
            XmlDocument document = new XmlDocument();
            if (File.Exists(StateFile))
            {
                document.Load(StateFile);
            }
            else
            {
                document.AppendChild(document.CreateElement("ConnectionManager"));
            }
            return document.DocumentElement;
        }

        private static ConnectionManagerError WriteState(XmlElement state)
        {
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(StateFile)));
                state.OwnerDocument.Save(StateFile);
            }
            catch (IOException)
            {
                return ConnectionManagerError.Failure;
            }
            return ConnectionManagerError.Success;
        }

        private static string ReadSetting(string key, string defaultValue)
        {
            string value = ConfigurationManager.AppSettings[key];
            return String.IsNullOrEmpty(value) ? defaultValue : value;
        }
    }
}
