/*
 * Keeps the translations declared on a type under an application key and answers lookups, usually
 * through the shared Current instance. LoadFromType builds an ApplicationTranslation from the
 * type's DefaultCultureAttribute and TranslationFileAttribute entries, then publishes it under the
 * key. Later calls find it with GetApplication and let it choose the lookup for the requested
 * culture. The application table is guarded by locking the table itself. Per-application objects
 * are read without locks once published.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace Sage.Utilities.Globalization
{
    /// <summary>
    /// Manages translation files for different applications
    /// </summary>
    public class TranslationManager
    {
        /// <summary>
        /// Locked on itself for every read and write. Keys use the default case-sensitive comparer.
        /// </summary>
        private Dictionary<string, ApplicationTranslation> _oApplications = new Dictionary<string, ApplicationTranslation>();

        private static TranslationManager _oCurrent = new TranslationManager();

        #region Properties
        public static TranslationManager Current
        {
            get { return _oCurrent; }
        }

        private IDictionary<string, ApplicationTranslation> Applications
        {
            get { return _oApplications; }
        }
        #endregion

        #region APIs
        /// <summary>
        /// Returns null when the application is not loaded, the culture is null or the default, or
        /// no lookup exists anywhere up the culture's parent chain.
        /// </summary>
        public ITranslationProvider GetTranslationProvider(string applicationKey, CultureInfo requiredCulture)
        {
            ApplicationTranslation app = GetApplication(applicationKey);
            if (app == null) { return null; }

            TranslationLookup lookup = app.GetLookupForCulture(requiredCulture);

            return lookup;
        }

        /// <summary>
        /// Returns null only when no lookup applies. Once a lookup exists, unknown strings come
        /// back unchanged.
        /// </summary>
        public string GetLocalizedString(string applicationKey, string originalString, CultureInfo requiredCulture)
        {
            ApplicationTranslation app = GetApplication(applicationKey);
            if (app == null) { return null; }

            TranslationLookup lookup = app.GetLookupForCulture(requiredCulture);
            if (lookup == null) { return null; }

            return lookup.TranslateString(originalString);
        }

        /// <summary>
        /// Following from that, this is true whenever the culture has a lookup, whether or not
        /// originalString has an entry in it.
        /// </summary>
        public bool Contains(string applicationKey, string originalString, CultureInfo requiredCulture)
        {
            return (GetLocalizedString(applicationKey, originalString, requiredCulture) != null);
        }

        public Exception[] LoadFromType(string applicationKey, Type type)
        {
            // The application is filled completely before it is stored, so readers never see it
            // half-loaded. An existing entry for the key is replaced.
            ApplicationTranslation app = new ApplicationTranslation();
            app.DefaultCulture = GetDefaultCulture(type);

            // Per-attribute failures are returned rather than thrown, and an empty array means
            // every file loaded.
            Exception[] exceptions = LoadTranslationLookups(app, type);

            lock (_oApplications)
            {
                _oApplications[applicationKey] = app;
            }
            return exceptions;
        }

        public void ClearApplicationFiles(string applicationKey)
        {
            lock (_oApplications)
            {
                if (_oApplications.ContainsKey(applicationKey))
                {
                    _oApplications.Remove(applicationKey);
                }
            }
        }
        #endregion

        #region Private Methods

        private ApplicationTranslation GetApplication(string applicationKey)
        {
            ApplicationTranslation app;
            lock (_oApplications)
            {
                if (!_oApplications.TryGetValue(applicationKey, out app))
                {
                    return null;
                }
            }
            return app;
        }

        private CultureInfo GetDefaultCulture(Type type)
        {
            object[] attributes = type.GetCustomAttributes(typeof(DefaultCultureAttribute), true);
            if (attributes == null || attributes.Length == 0) { return null; }

            // Only the first attribute is used. An invalid culture name gives null, and then no
            // culture is treated as the default.
            DefaultCultureAttribute attribute = (DefaultCultureAttribute)attributes[0];
            try
            {
                return CultureInfo.GetCultureInfo(attribute.CultureName);
            }
            catch (ArgumentException) { return null; }
        }

        private Exception[] LoadTranslationLookups(ApplicationTranslation appTranslation, Type type)
        {
            List<Exception> exceptions = null;

            object[] attributes = type.GetCustomAttributes(typeof(TranslationFileAttribute), true);
            if (attributes == null || attributes.Length == 0) { return new Exception[0]; }

            TranslationLookup lookup;

            // A failure on one attribute is recorded and the remaining attributes still load. When
            // two attributes share a culture, the one processed last is kept.
            foreach (TranslationFileAttribute attribute in attributes)
            {
                try
                {
                    lookup = new TranslationLookup();
                    lookup.Culture = CultureInfo.GetCultureInfo(attribute.CultureName);
                    lookup.LoadFromResource(type, attribute.Resource);

                    appTranslation.CultureLookups[lookup.Culture] = lookup;
                }
                catch (Exception ex)
                {
                    if (exceptions == null) { exceptions = new List<Exception>(); }
                    exceptions.Add(ex);
                }
            }

            if (exceptions == null) { return new Exception[0]; }
            return exceptions.ToArray();
        }


        #endregion
    }
}
