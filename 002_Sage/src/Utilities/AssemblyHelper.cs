/*
 * Finds and loads assemblies into an AppDomain, caching results per domain in two case-insensitive
 * maps: one keyed by requested or full name, the other by file name. Every public method takes the
 * same lock on the per-domain table, uses the current domain when given null, and checks the cache
 * before doing any work. Because C# locks are re-entrant, the methods can call one another while
 * holding it. Type-name lookups fall back to partial-name lookups, which fall back to file
 * lookups, and a domain's cache is dropped when that domain unloads.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Reflection;
using System.Security.Policy;

namespace Sage.Utilities
{
	public static class AssemblyHelper
    {
		/// <summary>
		/// Created and refreshed once, on the first partial-name search, then reused for every
		/// later search in any domain.
		/// </summary>
		private static GacUtil _oGacUtil;

		/// <summary>
		/// Tries Type.GetType first, then the cache keyed by the type name, then a scan of the
		/// domain's loaded assemblies, then a partial-name search. A hit from the last two steps is
		/// cached under the type name; a Type.GetType hit is returned uncached.
		/// </summary>
		public static Assembly LoadAssemblyFromType(AppDomain appDomain, string name)
		{
			System.Type objType;
			AppDomainAssemblies appDomainAssemblies;
			Assembly objAssembly;

			lock (_oAppDomains)
			{
				if (appDomain == null)
					appDomain = AppDomain.CurrentDomain;

				try
				{
					// Exceptions from a malformed name are swallowed so the search carries on with
					// the other strategies.
					objType = Type.GetType(name);
				}
				catch
				{
					objType = null;
				}

				if (objType != null)
					return objType.Assembly;

				appDomainAssemblies = GetAppDomainAssemblies(appDomain);

				objAssembly = null;
				if (appDomainAssemblies.FullNameToAssembly.TryGetValue(name, out objAssembly))
					return objAssembly;

				foreach (Assembly objAssemblyInner in appDomain.GetAssemblies())
				{
					if (objAssemblyInner.GetType(name) != null)
					{
						objAssembly = objAssemblyInner;
						break;
					}
				}

				if (objAssembly == null)
					objAssembly = LoadAssemblyFromPartialName(appDomain, name);

				if (objAssembly != null)
					appDomainAssemblies.FullNameToAssembly[name] = objAssembly;

				return objAssembly;
			}
		}

		/// <summary>
		/// Looks up by AssemblyName.FullName, and on a successful load records the assembly under
		/// both its full name and its Location path; a failed load returns null.
		/// </summary>
		public static Assembly LoadAssemblyFromName(AppDomain appDomain, AssemblyName assemblyName)
		{
			AppDomainAssemblies appDomainAssemblies;
			Assembly objAssembly;

			lock (_oAppDomains)
			{
				if (appDomain == null)
					appDomain = AppDomain.CurrentDomain;

				appDomainAssemblies = GetAppDomainAssemblies(appDomain);

				objAssembly = null;
				if (appDomainAssemblies.FullNameToAssembly.TryGetValue(assemblyName.FullName, out objAssembly))
					return objAssembly;

				try
				{
					objAssembly = appDomain.Load(assemblyName);
				}
				catch
				{
					objAssembly = null;
				}

				if (objAssembly != null)
				{
					appDomainAssemblies.FullNameToAssembly[assemblyName.FullName] = objAssembly;
					appDomainAssemblies.FilenameToAssembly[objAssembly.Location] = objAssembly;
				}

				return objAssembly;
			}
		}

		/// <summary>
		/// A name containing a comma is loaded directly as a display name. Otherwise the name is
		/// shortened one dotted segment at a time, trying matching GacUtil entries and then a file
		/// named after the prefix. For Sage.Utilities.Foo it tries Sage.Utilities.Foo, then
		/// Sage.Utilities, then Sage, and returns null once no dot remains.
		/// </summary>
		public static Assembly LoadAssemblyFromPartialName(AppDomain appDomain, string name)
		{
			AppDomainAssemblies appDomainAssemblies;
			Assembly objAssembly;
			string strNameSplit;
			int i;

			lock (_oAppDomains)
			{
				if (appDomain == null)
					appDomain = AppDomain.CurrentDomain;

				appDomainAssemblies = GetAppDomainAssemblies(appDomain);

				objAssembly = null;
				if (appDomainAssemblies.FullNameToAssembly.TryGetValue(name, out objAssembly))
					return objAssembly;

				if (name.Contains(","))
				{
					try
					{
						objAssembly = appDomain.Load(name);
					}
					catch
					{
						objAssembly = null;
					}

					if (objAssembly != null)
						appDomainAssemblies.FullNameToAssembly[name] = objAssembly;

					return objAssembly;
				}

				strNameSplit = name;
				while (true)
				{
					if (_oGacUtil == null)
					{
						_oGacUtil = new GacUtil();
						_oGacUtil.Refresh();
					}

					// A match on Name or DisplayName is returned at once, without being cached.
					foreach (GacUtil.AssemblyName oAssemblyName in _oGacUtil)
						if (oAssemblyName.Name == strNameSplit || oAssemblyName.DisplayName == strNameSplit)
						{
							objAssembly = appDomain.Load(oAssemblyName.DisplayName);
							if (objAssembly != null)
								return objAssembly;
						}

					objAssembly = LoadAssemblyFromFile(appDomain, strNameSplit + ".dll");
					if (objAssembly != null)
					{
						// The file is accepted and cached only when it contains the type named by
						// the full original name, not just the shortened prefix.
						if (objAssembly.GetType(name) != null)
						{
							appDomainAssemblies.FullNameToAssembly[name] = objAssembly;
							appDomainAssemblies.FilenameToAssembly[objAssembly.Location] = objAssembly;
							return objAssembly;
						}
					}

					i = strNameSplit.LastIndexOf('.');
					if (i == -1)
						break;

					strNameSplit = strNameSplit.Substring(0, i);
				}
				return null;
			}
		}

		/// <summary>
		/// Searches the directory given in filename (if any), then the executing assembly's
		/// directory, then the domain's base directory. It loads the first existing file whose
		/// assembly name can be read; files that fail to read or load are skipped, and null is
		/// returned if none works.
		/// </summary>
		public static Assembly LoadAssemblyFromFile(AppDomain appDomain, string filename)
		{
			AppDomainAssemblies appDomainAssemblies;
			Assembly objAssembly;
			AssemblyResolver objResolver = null;
			string[] strWildcards;
			string strTemp;
			AssemblyName assemblyName;

			lock (_oAppDomains)
			{
				if (appDomain == null)
					appDomain = AppDomain.CurrentDomain;

				appDomainAssemblies = GetAppDomainAssemblies(appDomain);

				objAssembly = null;
				try
				{
					if (appDomainAssemblies.FilenameToAssembly.TryGetValue(filename, out objAssembly))
						return objAssembly;

					strWildcards = new string[] {
						null,
						Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location),
						appDomain.BaseDirectory
					};

					if (Path.GetDirectoryName(filename) != string.Empty)
					{
						strWildcards[0] = Path.GetDirectoryName(filename);
						filename = Path.GetFileName(filename);
						// The resolver exists only for this search and is disposed in the finally
						// block.
						objResolver = new AssemblyResolver(appDomain, strWildcards[0]);
					}

					// Search our paths
					foreach (string strWildcard in strWildcards)
						if (strWildcard != null)
						{
							strTemp = (strWildcard == null ? filename : Path.Combine(strWildcard, filename));

							if (File.Exists(strTemp))
							{
								try
								{
									assemblyName = AssemblyName.GetAssemblyName(strTemp);
									objAssembly = appDomain.Load(assemblyName);
									appDomainAssemblies.FullNameToAssembly[objAssembly.FullName] = objAssembly;
									// Keyed by the bare file name, since any directory was
									// stripped from filename above.
									appDomainAssemblies.FilenameToAssembly[filename] = objAssembly;
									return objAssembly;
								}
								catch
								{
								}
							}
						}
				}
				finally
				{
					if (objResolver != null)
						objResolver.Dispose();
				}

				return objAssembly;
			}
		}

		private static AppDomainAssemblies GetAppDomainAssemblies(AppDomain appDomain)
		{
			AppDomainAssemblies appDomainAssemblies;

			if (_oAppDomains.TryGetValue(appDomain, out appDomainAssemblies))
				return appDomainAssemblies;

			// Subscribing on first use lets the handler remove this domain's cache when the domain
			// unloads.
			appDomain.DomainUnload += new EventHandler(appDomain_DomainUnload);

			appDomainAssemblies = new AppDomainAssemblies();

			_oAppDomains[appDomain] = appDomainAssemblies;

			return appDomainAssemblies;
		}

		private static void appDomain_DomainUnload(object sender, EventArgs e)
		{
			AppDomain appDomain;

			lock (_oAppDomains)
			{
				appDomain = sender as AppDomain;
				if (appDomain != null && _oAppDomains.ContainsKey(appDomain))
				{
					appDomain.DomainUnload -= new EventHandler(appDomain_DomainUnload);

					_oAppDomains.Remove(appDomain);
				}
			}
		}

		private static Dictionary<System.AppDomain, AppDomainAssemblies> _oAppDomains = new Dictionary<System.AppDomain, AppDomainAssemblies>();

		private class AppDomainAssemblies
		{
			public Dictionary<string, Assembly> FullNameToAssembly;
			public Dictionary<string, Assembly> FilenameToAssembly;

			public AppDomainAssemblies()
			{
				// Case-insensitive keys make foo.DLL and Foo.dll share one entry.
				FullNameToAssembly = new System.Collections.Generic.Dictionary<string, Assembly>(StringComparer.InvariantCultureIgnoreCase);
				FilenameToAssembly = new System.Collections.Generic.Dictionary<string, Assembly>(StringComparer.InvariantCultureIgnoreCase);
			}
		}
    }
}
