/*
 * Serves resources embedded in assemblies as ASP.NET virtual files, answering from its own tables
 * before deferring to the base provider. AddAssembly scans types for EmbeddedResourceAttribute and
 * fills two case-insensitive tables: one maps forward-slash virtual paths to EmbeddedResource
 * entries and the other records their directories. The overrides consult those tables and
 * otherwise call the base implementation. Assemblies must be added before their paths are
 * requested, and a later registration of the same path replaces the earlier one.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Reflection;
using System.Web.Hosting;
using System.Web.Caching;
using System.Collections;

namespace Sage.Common.Hosting
{
    public class EmbeddedResourceVirtualPathProvider : VirtualPathProvider
    {

        /// <summary>
        /// Keys are the combined path with backslashes turned into forward slashes. Incoming
        /// virtual paths are matched exactly apart from case, with no other normalization.
        /// </summary>
        private Dictionary<string, EmbeddedResource> _oPathToPage;
        /// <summary>
        /// Only the keys matter here. Each key is the directory part of a registered path, with no
        /// trailing slash, so a lookup that ends in "/" falls through to the base provider.
        /// </summary>
        private Dictionary<string, bool> _oDirectories;

        public EmbeddedResourceVirtualPathProvider()
        {
            _oPathToPage = new Dictionary<string, EmbeddedResource>(StringComparer.InvariantCultureIgnoreCase);
            _oDirectories = new Dictionary<string, bool>(StringComparer.InvariantCultureIgnoreCase);
        }

        /// <summary>
        /// Loads every file in the folder whose extension is .dll, compared ignoring case, and
        /// registers its attributes. A folder that does not exist does nothing.
        /// </summary>
        public void AddAssembly(string path, string basePath)
        {
            if (Directory.Exists(path))
            {
                foreach (string file in Directory.GetFiles(path))
                {
                    if (String.Compare(Path.GetExtension(file), ".dll", true) == 0)
                    {
                        // Any exception while loading or scanning one file is discarded, so the
                        // remaining files are still processed.
                        try
                        {
                            Assembly assembly = Utilities.AssemblyHelper.LoadAssemblyFromFile(null, file);
                            if (assembly != null)
                            {
                                AddAssembly(assembly, basePath);
                            }
                        }
                        catch { } // swallow
                    }
                }
            }
        }

        public void AddAssembly(Assembly assembly, string basePath)
        {
            foreach (var type in assembly.GetTypes())
            {
                var attributes = type.GetCustomAttributes(typeof(EmbeddedResourceAttribute), true);
                foreach (EmbeddedResourceAttribute attribute in attributes)
                {
                    // For example, basePath "~/Pages" with Resource "Site.Home.aspx" and no Path
                    // gives "~/Pages\Site.Home.aspx" on Windows. That is stored as
                    // "~/Pages/Site.Home.aspx", with directory "~/Pages".
                    string path = Path.Combine(basePath, 
                        String.IsNullOrEmpty(attribute.Path) ? attribute.Resource : attribute.Path);
                    EmbeddedResource page = new EmbeddedResource(assembly, path, attribute.Resource);
                    _oPathToPage[path.Replace("\\", "/")] = page;
                    _oDirectories[Path.GetDirectoryName(path)
                        .Replace("\\", "/")] = true;
                }
            }
        }

        #region VirtualPathProvider Overrides

        protected override void Initialize()
        {
            base.Initialize();
        }

        public override bool FileExists(string virtualPath)
        {
            if (_oPathToPage.ContainsKey(virtualPath)) { return true; }
            return base.FileExists(virtualPath);
        }

        public override bool DirectoryExists(string virtualDir)
        {
            if (_oDirectories.ContainsKey(virtualDir))
            {
                return true;
            }
            return base.DirectoryExists(virtualDir);
        }

        public override VirtualFile GetFile(string virtualPath)
        {
            EmbeddedResource page;
            if (!_oPathToPage.TryGetValue(virtualPath, out page))
            {
                return base.GetFile(virtualPath);
            }
            return page;
        }

        public override CacheDependency GetCacheDependency(string virtualPath,
            IEnumerable virtualPathDependencies,
            DateTime utcStart)
        {
            if (_oPathToPage.ContainsKey(virtualPath))
            {
                // Ties cached compilation of an embedded page to the assembly file on disk, so a
                // change to that file invalidates the cache entry.
                return new CacheDependency(_oPathToPage[virtualPath].Assembly.Location, utcStart);
            }
            return base.GetCacheDependency(virtualPath, virtualPathDependencies, utcStart);
        }
        #endregion
        #region Private Classes
        /// <summary>
        /// A VirtualFile whose content is read on demand from the owning assembly's manifest
        /// resources.
        /// </summary>
        private class EmbeddedResource : VirtualFile
        {
            private Assembly _oAssembly;
            private string _strResource;

            public EmbeddedResource(Assembly assembly, string path, string resource)
                : base(path)
            {
                _oAssembly = assembly;
                _strResource = resource;
            }

            public string Resource
            {
                get { return _strResource; }
            }

            public Assembly Assembly
            {
                get { return _oAssembly; }
            }

            /// <summary>
            /// GetManifestResourceStream returns null when the assembly has no resource with
            /// exactly this name. The caller owns and must close the returned stream.
            /// </summary>
            public override Stream Open()
            {
                return _oAssembly.GetManifestResourceStream(_strResource);
            }

        }
        #endregion
    }
}
