/*
 * Tags a class with a manifest resource name and an optional virtual path.
 * EmbeddedResourceVirtualPathProvider.AddAssembly reads each such attribute, and a class may carry
 * several. It serves the resource under basePath plus Path, or under basePath plus Resource when
 * Path is null or empty.
 */
using System;

namespace Sage.Common.Hosting
{
    [System.AttributeUsage(System.AttributeTargets.Class, 
        AllowMultiple = true)]
    public class EmbeddedResourceAttribute : Attribute
    {
        private string _strPath;
        private string _strResource;

        public EmbeddedResourceAttribute(string resource)
            : this(null, resource)
        {
        }

        public EmbeddedResourceAttribute(string path, string resource)
        {
            _strPath = path;
            _strResource = resource;
        }

        public string Path
        {
            get { return _strPath; }
            set { _strPath = value; }
        }

        public string Resource
        {
            get { return _strResource; }
            set { _strResource = value; }
        }
    }
}
