/*
 * Maps source strings to their translations for one culture. Entries are loaded from a resource
 * set obtained through a ResourceManager, and lookups also serve ITranslationProvider requests.
 */
using System;
using System.Globalization;
using System.Resources;
using System.Collections.Generic;

namespace Sage.Utilities.Globalization
{
    /// <summary>
    /// Holds a set of translations for a particular culture
    /// </summary>
    public partial class TranslationLookup : ITranslationProvider
    {
        private CultureInfo _oCulture;
        private Dictionary<string, string> _oEnglishToCulture = new Dictionary<string, string>();

        public CultureInfo Culture
        {
            get { return _oCulture; }
            set
            {
                _oCulture = value;
                // Changing the culture discards the loaded entries, so they never belong to a
                // different culture.
                _oEnglishToCulture.Clear();
            }
        }

        public void LoadFromResource(Type type, string resourceName)
        {
            //Load Resource File
            _oEnglishToCulture.Clear();

            // The base name is the type's namespace plus the given name, so "Sage.App" and
            // "Strings" give "Sage.App.Strings". GetResourceSet may create the set and fall back
            // to parent cultures.
            ResourceManager manager = new ResourceManager(type.Namespace + "." + resourceName, type.Assembly);
            ResourceSet set = manager.GetResourceSet(_oCulture, true, true);

            LoadFromResourceSet(set, _oEnglishToCulture);
        }

        public string TranslateString(string original)
        {
            string translated;
            // The lookup is case-sensitive, and a string with no entry is returned unchanged.
            if (!_oEnglishToCulture.TryGetValue(original, out translated))
            {
                return original;
            }
            return translated;
        }

        #region ITranslationProvider Members

        string ITranslationProvider.GetTranslation(string original)
        {
            return TranslateString(original);
        }

        #endregion
    }
}
