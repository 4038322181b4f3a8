using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Sage.Utilities
{
    /// <summary>
    /// Lists the assemblies of the global assembly cache by reading its folders
    /// (name\[v4.0_]version_culture_publickeytoken\name.dll): the GAC of the runtime this runs on
    /// (Mono's lib/mono/gac, or the Windows GAC_MSIL/GAC_32/GAC_64 folders).
    /// </summary>
    public class GacUtil : IEnumerable<GacUtil.AssemblyName>
    {
        private List<AssemblyName> _oAssemblies = new List<AssemblyName>();

        public class AssemblyName
        {
            private string _strName;
            private string _strDisplayName;
            private string _strPath;

            public AssemblyName(string name, string displayName, string path)
            {
                _strName = name;
                _strDisplayName = displayName;
                _strPath = path;
            }

            public string Name
            {
                get { return _strName; }
            }

            public string DisplayName
            {
                get { return _strDisplayName; }
            }

            public string Path
            {
                get { return _strPath; }
            }

            public override string ToString()
            {
                return _strDisplayName;
            }
        }

        public void Refresh()
        {
            List<AssemblyName> assemblies = new List<AssemblyName>();
            foreach (string gac in GetGacFolders())
            {
                foreach (string nameFolder in Directory.GetDirectories(gac))
                {
                    string name = System.IO.Path.GetFileName(nameFolder);
                    foreach (string versionFolder in Directory.GetDirectories(nameFolder))
                    {
                        string[] parts = System.IO.Path.GetFileName(versionFolder).Split('_');
                        if (parts.Length < 3)
                            continue;

                        string version = parts[parts.Length - 3];
                        string culture = parts[parts.Length - 2].Length == 0 ? "neutral" : parts[parts.Length - 2];
                        string token = parts[parts.Length - 1].Length == 0 ? "null" : parts[parts.Length - 1];
                        string displayName = string.Format("{0}, Version={1}, Culture={2}, PublicKeyToken={3}", name, version, culture, token);
                        assemblies.Add(new AssemblyName(name, displayName, versionFolder));
                    }
                }
            }
            _oAssemblies = assemblies;
        }

        private static List<string> GetGacFolders()
        {
            List<string> roots = new List<string>();
            string runtimeFolder = System.IO.Path.GetDirectoryName(typeof(object).Assembly.Location);
            roots.Add(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(runtimeFolder), "gac"));
            string windows = Environment.GetEnvironmentVariable("windir");
            if (!string.IsNullOrEmpty(windows))
            {
                roots.Add(System.IO.Path.Combine(System.IO.Path.Combine(windows, "Microsoft.NET"), "assembly"));
                roots.Add(System.IO.Path.Combine(windows, "assembly"));
            }

            List<string> folders = new List<string>();
            foreach (string root in roots)
            {
                if (!Directory.Exists(root))
                    continue;
                string[] gacs = Directory.GetDirectories(root, "GAC*");
                if (gacs.Length == 0)
                    folders.Add(root);
                else
                    folders.AddRange(gacs);
            }
            return folders;
        }

        public IEnumerator<AssemblyName> GetEnumerator()
        {
            return _oAssemblies.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
