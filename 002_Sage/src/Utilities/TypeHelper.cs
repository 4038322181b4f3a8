using System;
using System.Reflection;

namespace Sage.Utilities
{
    /// <summary>
    /// Contains helpers methods for creating classes and types by name
    /// </summary>
    public static class TypeHelper
    {
        public static System.Type GetType(Assembly assembly, string name)
        {
            System.Type type;
            type = assembly.GetType(name);
            // if (Type) is null then search the types of the assembly for the full name
            if (type == null)
            {
                foreach (System.Type asmType in assembly.GetTypes())
                {
                    if (asmType.FullName == name)
                    {
                        type = asmType;
                        break;
                    }
                }
            }

            return type;
        }

        /// <summary>
        /// Attempt to retrieve <see cref="System.Type"/> by name, however if type not found then we look for the
        /// assembly identified in the fully qualified <paramref name="name"/> by looking within the 
        /// <paramref name="appDomain"/> and search for the type there.
        /// </summary>
        /// <param name="name">
        /// The name is mandatory as this represents the type that should retrieved.  Note, the <paramref name="name"/>
        /// can be fully qualified (include assembly).
        /// </param>
        /// <param name="appDomain">
        /// This is optional, however when provided will be used to look for the assembly of a fully qualified type.
        /// </param>
        /// <returns>Returns <see cref="System.Type"/> instance or null if not found.</returns>
        public static System.Type GetType(AppDomain appDomain, string name)
        {
            System.Type type;

            try { type = System.Type.GetType(name); }
            catch { type = null; }

            if (type != null) { return type; }

            // if not found, this could be because the name is actually an Assembly and type, so attempt
            // to load type from assembly.
            Assembly assembly = AssemblyHelper.LoadAssemblyFromType(appDomain, name);
            if (assembly == null) { return null; }

            int commaIndex = name.IndexOf(',');
            if (commaIndex != -1) { name = name.Substring(0, commaIndex); }
            return assembly.GetType(name);
        }

        public static System.Type GetType(AppDomain appDomain, string name, string filenameHint)
        {
            System.Type type = GetType(appDomain, name);
            if (type != null) { return type; }

            if (string.IsNullOrEmpty(filenameHint)) { return null; }

            Assembly assembly = AssemblyHelper.LoadAssemblyFromFile(appDomain, filenameHint);
            if (assembly == null) { return null; }

            int commaIndex = name.IndexOf(',');
            if (commaIndex != -1) { name = name.Substring(0, commaIndex); }
            return assembly.GetType(name);
        }

        public static object CreateInstance(AppDomain appDomain, string name)
        {
            return CreateInstance(appDomain, name, null);
        }

        public static object CreateInstance(AppDomain appDomain, string name, string filenameHint)
        {
            System.Type type = GetType(appDomain, name, filenameHint);
            if (type != null) { return System.Activator.CreateInstance(type); }
            return null;
        }
    }
}
