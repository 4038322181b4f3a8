/*
 * Declares, on a class, one translation resource and the culture it holds. TranslationManager
 * reads each such attribute on a type and loads it into a TranslationLookup, so one attribute can
 * be applied per culture.
 */
using System;

namespace Sage.Utilities.Globalization
{
    [System.AttributeUsage(System.AttributeTargets.Class, 
        AllowMultiple = true)]
    public class TranslationFileAttribute : Attribute
    {
        private string _strResource;
        private string _strCultureName;

        public TranslationFileAttribute(string resource, string cultureName)
        {
            _strResource = resource;
            _strCultureName = cultureName;
        }

        public string Resource
        {
            get { return _strResource; }
            set { _strResource = value; }
        }

        public string CultureName
        {
            get { return _strCultureName; }
            set { _strCultureName = value; }
        }
    }
}
