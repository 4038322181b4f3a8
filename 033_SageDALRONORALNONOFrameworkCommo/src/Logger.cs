using System;
using System.Reflection;
using System.IO;
using System.Diagnostics;
using System.Xml;
using log4net;
using log4net.Core;
using log4net.Appender;
using log4net.Layout;
using log4net.Filter;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
	/// <summary>
	/// This class is used to log messages for RALNONO.dll
	/// </summary>
	/// <remarks>
	/// <para>Logging is only active when the configuration file is present next to the assembly.</para>
	/// <para>A message is logged only if its level and its category are both enabled.</para>
	/// 
	/// <para>To log a message use any of the following:</para>
	/// <example lang="C#">myLog.DebugFormat(category, "this is a debug message");</example>
	/// <example lang="C#">myLog.InfoFormat(category, "this is an information only message");</example>
	/// <example lang="C#">myLog.WarnFormat(category, "this is a warning message");</example>
	/// <example lang="C#">myLog.ErrorFormat(category, "this is an error message");	</example>
	/// <example lang="C#">myLog.FatalFormat(category, "this is a fatal error message");</example>
	/// </remarks>
	public sealed class Logger
	{
		public Logger( Type type )
		{
			m_myType = type;
		}

		#region public properties

		private bool IsMyLoggingEnabled
		{
			get { return ( null != this.Log ); }
		}

		/// <summary>
		/// Gets whether debug message flag is true.
		/// </summary>
		public bool IsDebugEnabled
		{
			get { return IsMyLoggingEnabled && this.Log.IsDebugEnabled; }
		}

		/// <summary>
		/// Gets whether information message flag is true.
		/// </summary>
		public bool IsInfoEnabled
		{
			get { return IsMyLoggingEnabled && this.Log.IsInfoEnabled; }
		}

		/// <summary>
		/// Gets whether warning message flag is true.
		/// </summary>
		public bool IsWarnEnabled
		{
			get { return IsMyLoggingEnabled && this.Log.IsWarnEnabled; }
		}

		/// <summary>
		/// Gets whether error message flag is true.
		/// </summary>
		public bool IsErrorEnabled
		{
			get { return IsMyLoggingEnabled && this.Log.IsErrorEnabled; }
		}

		/// <summary>
		/// Gets whether fatal message flag is true.
		/// </summary>
		public bool IsFatalEnabled
		{
			get { return IsMyLoggingEnabled && this.Log.IsFatalEnabled; }
		}

		private log4net.ILog Log
		{
			get
			{
				if ( m_log == null && IsLoggingEnabled )
				{
					m_log = log4net.LogManager.GetLogger( m_myType );
				}

				return m_log;
			}
		}


		#endregion public properties

		#region Log Message Functions


		////////////////////////////////////////////////////////////
		public void Debug( LogCategory category, object msg )
		{
			if ( this.IsDebugEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.Debug( msg );
			}
		}

		////////////////////////////////////////////////////////////
		public void DebugFormat( LogCategory category, string msgFormat, params object[] args )
		{
			if ( this.IsDebugEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.DebugFormat( msgFormat, args );
			}
		}

		////////////////////////////////////////////////////////////
		public void Info( LogCategory category, object msg )
		{
			if ( this.IsInfoEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.Info( msg );
			}
		}

		////////////////////////////////////////////////////////////
		public void InfoFormat( LogCategory category, string msgFormat, params object[] args )
		{
			if ( this.IsInfoEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.InfoFormat( msgFormat, args );
			}
		}

		////////////////////////////////////////////////////////////
		public void Warn( LogCategory category, object msg )
		{
			if ( this.IsWarnEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.Warn( msg );
			}
		}

		////////////////////////////////////////////////////////////
		public void WarnFormat( LogCategory category, string msgFormat, params object[] args )
		{
			if ( this.IsWarnEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.WarnFormat( msgFormat, args );
			}
		}

		////////////////////////////////////////////////////////////
		public void Error( LogCategory category, object msg )
		{
			if ( this.IsErrorEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.Error( msg );
			}
		}

		////////////////////////////////////////////////////////////
		public void ErrorFormat( LogCategory category, string msgFormat, params object[] args )
		{
			if ( this.IsErrorEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.ErrorFormat( msgFormat, args );
			}
		}

		////////////////////////////////////////////////////////////
		public void Fatal( LogCategory category, object msg )
		{
			if ( this.IsFatalEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.Fatal( msg );
			}
		}

		////////////////////////////////////////////////////////////
		public void FatalFormat( LogCategory category, string msgFormat, params object[] args )
		{
			if ( this.IsFatalEnabled && IsCategoryEnabled( category ) )
			{
				this.Log.FatalFormat( msgFormat, args );
			}
		}

		#endregion


		#region Statics

		/// <summary>
		/// Gets a copy of the global log, not associated with any particular type.
		/// </summary>
		public static Logger GlobalLog
		{
			get
			{
				if ( null == s_GlobalLog )
				{
					s_GlobalLog = new Logger( typeof( object ) );
				}
				return Logger.s_GlobalLog;
			}
		}

		/// <summary>
		/// Returns true if the given category is enabled.
		/// </summary>
		/// <param name="category"></param>
		public static bool IsCategoryEnabled( LogCategory category )
		{
			if ( false == IsLoggingEnabled )
				return false;
			bool[] categories = CategoryFlags;
			return categories[ ( int )category ];
		}

		/// <summary>
		/// Gets global flag indicating whether logging is enabled.
		/// </summary>
		public static bool IsLoggingEnabled
		{
			get
			{
				return ( false == s_IsShutdown
					 && Logger.IsConfigFilePresent );
			}
		}

		/// <summary>
		/// Returns true if there is an available configuration file for the logger to use.
		/// </summary>
		public static bool IsConfigFilePresent
		{
			get
			{
				if ( false == s_ConfigFileChecked )
				{
					s_ConfigFilePresent = File.Exists( s_configFile );
					s_ConfigFileChecked = true;
				}
				return s_ConfigFilePresent;
			}
		}

		private static bool[] CategoryFlags
		{
			get
			{
				if ( null != s_CategoryFlags )
				{
					DateTime lastCheck = File.GetLastWriteTime( s_configFile );
					if ( lastCheck > s_ConfigTimestamp )
					{
						s_CategoryFlags = null;
					}
				}
				if ( null == s_CategoryFlags )
				{
					s_CategoryFlags = new bool[s_HighestCategory + 1];
					s_ConfigTimestamp = File.GetLastWriteTime( s_configFile );
					try
					{
						XmlDocument xmlDoc = new XmlDocument();
						xmlDoc.Load( s_configFile );
						XmlNodeList categoryFlags = xmlDoc.SelectNodes
							( "/configuration/sageLogger/displayCategories/category" );
						SetCategoryFlags( categoryFlags, true );
						categoryFlags = xmlDoc.SelectNodes
							( "/configuration/sageLogger/doNotDisplayCategories/category" );
						SetCategoryFlags( categoryFlags, false );
					}
					catch ( XmlException )
					{
					}
				}

				return s_CategoryFlags;
			}
		}

		/// <summary>
		/// Assigns the category flags using XML configuration.
		/// </summary>
		/// <param name="configNodes"></param>
		/// <param name="isEnabled"></param>
		private static void SetCategoryFlags( XmlNodeList configNodes, bool isEnabled )
		{
			foreach ( XmlNode node in configNodes )
			{
				XmlAttribute valueAttribute = node.Attributes[ "value" ];
				if ( null != valueAttribute )
				{
					string categoryName = valueAttribute.InnerText;
					if ( 0 == String.Compare
						( "ALL", categoryName, true ) )
					{
						for ( int index = 0; index < s_CategoryFlags.Length; index++ )
						{
							s_CategoryFlags[ index ] = isEnabled;
						}
						break;
					}
					try
					{
						LogCategory category = ( LogCategory )
							Enum.Parse( typeof( LogCategory ), categoryName, true );
						s_CategoryFlags[ ( int )category ] = isEnabled;
					}
					catch
					{
					}
				}
			}
		}

		/// <summary>
		/// Calling this function causes all log messages to be lost, and further logging to be disabled.
		/// </summary>
		public static void Shutdown()
		{
			if ( false == s_IsShutdown )
			{
				LogManager.Shutdown();
				s_IsShutdown = true;
			}
		}

		#endregion

		private const string CONFIG_XML_FILENAME = "Logging.Config";
		private readonly Type m_myType;
		private ILog m_log;
		private static bool s_IsShutdown;
		private static bool[] s_CategoryFlags;
		private static int s_HighestCategory = Enum.GetValues( typeof( LogCategory ) ).Length - 1;
		private static DateTime s_ConfigTimestamp;
		private static Logger s_GlobalLog;
		private static bool s_ConfigFilePresent;
		private static bool s_ConfigFileChecked;
		private static string s_configFile;

		static Logger()
		{
			FileInfo configFileInfo = new System.IO.FileInfo( Assembly.GetAssembly( typeof( Logger ) ).Location );
			// want to make sure that it is put in the same area as the assembly
			s_configFile = Path.Combine( configFileInfo.DirectoryName, CONFIG_XML_FILENAME );
		}
	}
}
