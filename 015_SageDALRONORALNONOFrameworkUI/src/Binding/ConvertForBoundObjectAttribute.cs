using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{

    internal class ConvertForBoundObjectAttribute : MethodBaseAttribute
    {

        /// <param name="methodName">Name of the method to call when converting bound control value to be stored in Entity Property or Entity Field Property.</param>
        public ConvertForBoundObjectAttribute(string methodName) : base(methodName)
        {
           
        }

        /// <param name="methodName">Name of the method to call when converting bound control value to be stored in Entity Property or Entity Field Property.</param>
        /// <param name="classType">The class type that contain the method.</param>
        public ConvertForBoundObjectAttribute(string methodName, Type classType) : base(methodName, classType)
        {
           
        }
    }
}
