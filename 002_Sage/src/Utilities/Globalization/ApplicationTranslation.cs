/*
 * Holds one application's translation lookups per culture, together with the culture its source
 * text is written in. It picks the lookup that applies to a requested culture.
 */
using System;
using System.Globalization;
using System.Collections.Generic;

namespace Sage.Utilities.Globalization
{
    class ApplicationTranslation
    {
        private CultureInfo _oDefaultCulture;
        private Dictionary<CultureInfo, TranslationLookup> _oCultureLookups = new Dictionary<CultureInfo, TranslationLookup>();

        public CultureInfo DefaultCulture
        {
            get { return _oDefaultCulture; }
            set { _oDefaultCulture = value; }
        }

        public IDictionary<CultureInfo, TranslationLookup> CultureLookups
        {
            get { return _oCultureLookups; }
        }

        /// <summary>
        /// A null culture or the default culture gets null, since no translation is needed.
        /// Otherwise the exact culture is tried first, then each parent up to and including the
        /// invariant culture; fr-CA tries fr-CA, then fr, then invariant.
        /// </summary>
        public TranslationLookup GetLookupForCulture(CultureInfo culture)
        {
            if (culture == null || 
                culture.Equals(DefaultCulture) ||
                _oCultureLookups == null)
            {
                return null;
            }

            TranslationLookup lookup = null;
            _oCultureLookups.TryGetValue(culture, out lookup);

            while (lookup == null && !culture.Equals(CultureInfo.InvariantCulture))
            {
                culture = culture.Parent;
                _oCultureLookups.TryGetValue(culture, out lookup);
            }

            return lookup;
        }
    }
}
