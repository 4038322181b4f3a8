using System;
using System.IO;
using System.Reflection;

namespace Sage.Utilities
{
    /// <summary>
    /// While it lives, resolves the assemblies an AppDomain cannot find from the files of one folder
    /// (used by AssemblyHelper.LoadAssemblyFromFile while it loads a file of that folder).
    /// </summary>
    public class AssemblyResolver : IDisposable
    {
        private AppDomain _oAppDomain;
        private string _strPath;

        public AssemblyResolver(AppDomain appDomain, string path)
        {
            _oAppDomain = appDomain;
            _strPath = path;
            _oAppDomain.AssemblyResolve += new ResolveEventHandler(appDomain_AssemblyResolve);
        }

        public string Path
        {
            get { return _strPath; }
        }

        private Assembly appDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            string name = new AssemblyName(args.Name).Name;
            foreach (string extension in new string[] { ".dll", ".exe" })
            {
                string filename = System.IO.Path.Combine(_strPath, name + extension);
                if (File.Exists(filename))
                    return Assembly.LoadFrom(filename);
            }
            return null;
        }

        public void Dispose()
        {
            if (_oAppDomain != null)
            {
                _oAppDomain.AssemblyResolve -= new ResolveEventHandler(appDomain_AssemblyResolve);
                _oAppDomain = null;
            }
        }
    }
}
