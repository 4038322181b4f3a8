// Stand-in for the Simply Connection Manager service client (Simply.ConnectionManagerServiceClient).
// The real client reaches a Windows service through .NET Remoting; that service launches one database
// server per company folder. Here the service runs in-process: the database server is the local MariaDB
// named by ConnectionManagerSettings, and the service keeps which company folders it has opened.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using Simply.ConnectionManagerService;

namespace Simply.ConnectionManagerServiceClient
{
    public partial class ConnectionManagerServiceClient
    {
        // company folders whose database server this Connection Manager has handed out
        private static readonly HashSet<string> s_openPaths = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        private static readonly object s_lock = new object();

        private bool m_channelsRegistered;
        private string m_clientPath;

        public ConnectionManagerServiceClient()
        {
            m_channelsRegistered = false;
            m_clientPath = null;
        }

        public void RegisterChannels()
        {
            m_channelsRegistered = true;
        }

        public void UnregisterChannels()
        {
            m_channelsRegistered = false;
            m_clientPath = null;
        }

        /// <summary>Starts a client session for the company folder; answers the Simply program folder.</summary>
        public ConnectionManagerError StartClient(string dbPath, ref string simplyDir)
        {
            if (!m_channelsRegistered)
            {
                return ConnectionManagerError.ServiceNotRunning;
            }
            if (!Directory.Exists(dbPath))
            {
                return ConnectionManagerError.InvalidPath;
            }
            m_clientPath = dbPath;
            simplyDir = ConnectionManagerSettings.SimplyDir;
            return ConnectionManagerError.Success;
        }

        /// <summary>Succeeds when the database server answers on its port.</summary>
        public ConnectionManagerError Ping()
        {
            if (m_clientPath == null)
            {
                return ConnectionManagerError.ClientNotStarted;
            }
            return IsDbServerReachable() ? ConnectionManagerError.Success : ConnectionManagerError.ServerNotRunning;
        }

        /// <summary>Tells whether a database server is running for the company folder.</summary>
        public ConnectionManagerError IsServerRunning(string dbPath, ref bool isServerRunning)
        {
            lock (s_lock)
            {
                isServerRunning = s_openPaths.Contains(NormalizePath(dbPath)) && IsDbServerReachable();
            }
            return ConnectionManagerError.Success;
        }

        /// <summary>Hands out the host and port of the database server for the company folder.</summary>
        public ConnectionManagerError GetConnectionInfo(string dbPath, ref string hostName, ref string port)
        {
            if (!Directory.Exists(dbPath))
            {
                return ConnectionManagerError.InvalidPath;
            }
            if (!IsDbServerReachable())
            {
                return ConnectionManagerError.ServerNotRunning;
            }
            lock (s_lock)
            {
                s_openPaths.Add(NormalizePath(dbPath));
            }
            hostName = ConnectionManagerSettings.DbServerHost;
            port = ConnectionManagerSettings.DbServerPort.ToString();
            return ConnectionManagerError.Success;
        }

        /// <summary>Closes the database server of the company folder.</summary>
        public ConnectionManagerError CloseDbServerByPath(string dbPath, bool force)
        {
            lock (s_lock)
            {
                return s_openPaths.Remove(NormalizePath(dbPath)) ? ConnectionManagerError.Success : ConnectionManagerError.ServerNotRunning;
            }
        }

        /// <summary>Lets the database server write the files of the started company folder that carry the extension.</summary>
        public ConnectionManagerError SetMySQLDBPermissions(string dbFileExt)
        {
            if (m_clientPath == null)
            {
                return ConnectionManagerError.ClientNotStarted;
            }
            try
            {
                string folder = Path.GetDirectoryName(m_clientPath.TrimEnd(Path.DirectorySeparatorChar));
                string name = Path.GetFileNameWithoutExtension(m_clientPath.TrimEnd(Path.DirectorySeparatorChar));
                List<string> files = new List<string>(Directory.GetFiles(m_clientPath, "*", SearchOption.AllDirectories));
                files.AddRange(Directory.GetFiles(folder, name + dbFileExt));
                foreach (string file in files)
                {
                    File.SetAttributes(file, File.GetAttributes(file) & ~FileAttributes.ReadOnly);
                }
            }
            catch (IOException)
            {
                return ConnectionManagerError.Failure;
            }
            return ConnectionManagerError.Success;
        }

        private static bool IsDbServerReachable()
        {
            try
            {
                using (TcpClient tcp = new TcpClient())
                {
                    tcp.Connect(ConnectionManagerSettings.DbServerHost, ConnectionManagerSettings.DbServerPort);
                    return true;
                }
            }
            catch (SocketException)
            {
                return false;
            }
        }

        private static string NormalizePath(string dbPath)
        {
            return Path.GetFullPath(dbPath).TrimEnd(Path.DirectorySeparatorChar);
        }
    }
}
