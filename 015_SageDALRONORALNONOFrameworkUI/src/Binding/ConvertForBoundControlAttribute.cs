using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{

    internal class ConvertForBoundControlAttribute : MethodBaseAttribute
    {

        /// <param name="methodName">Name of the method to call when converting object property value to be displayed within the control.</param>
        public ConvertForBoundControlAttribute(string methodName) : base(methodName)
        {
           
        }

        /// <param name="methodName">Name of the method to call when converting object property value to be displayed within the control.</param>
        /// <param name="classType">The class type that contain the method.</param>
        public ConvertForBoundControlAttribute(string methodName, Type classType) : base(methodName, classType)
        {
            
        }
    }
}
