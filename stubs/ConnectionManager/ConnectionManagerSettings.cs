// Stand-in for the Simply Connection Manager: its settings, read from the host application's
// appSettings, each with a default that points at this machine.
using System;
using System.Configuration;

namespace Simply.ConnectionManagerServiceClient
{
    public static class ConnectionManagerSettings
    {
        /// <summary>Host of the database server that the Connection Manager hands to its clients.</summary>
        public static string DbServerHost
        {
            get { return Read("ConnectionManager.DbServerHost", "127.0.0.1"); }
        }

        /// <summary>Port of that database server.</summary>
        public static int DbServerPort
        {
            get { return Int32.Parse(Read("ConnectionManager.DbServerPort", "3306")); }
        }

        /// <summary>Folder of the Simply program, handed to a client that starts.</summary>
        public static string SimplyDir
        {
            get { return Read("ConnectionManager.SimplyDir", AppDomain.CurrentDomain.BaseDirectory); }
        }

        private static string Read(string key, string defaultValue)
        {
            string value = ConfigurationManager.AppSettings[key];
            return String.IsNullOrEmpty(value) ? defaultValue : value;
        }
    }
}
