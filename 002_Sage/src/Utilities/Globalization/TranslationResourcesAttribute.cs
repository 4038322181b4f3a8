using System;

namespace Sage.Utilities.Globalization
{
    /// <summary>
    /// Names the strongly typed resource class (the class with the static ResourceManager property)
    /// that holds the translation tables named by the <see cref="TranslationFileAttribute"/>s of a type.
    /// </summary>
    [System.AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class TranslationResourcesAttribute : Attribute
    {
        private Type _oType;

        public TranslationResourcesAttribute(Type type)
        {
            _oType = type;
        }

        public Type Type
        {
            get { return _oType; }
            set { _oType = value; }
        }
    }
}
