using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Contains bindings to type names.
    /// </summary>
    internal class StoredTypesBinder : SerializationBinder
    {
        #region Member Variables

        protected static StoredTypesBinder ms_instance = null;
        #endregion
        #region Public Properties
        public static StoredTypesBinder Instance
        {
            get
            {
                if (ms_instance == null)
                {
                    ms_instance = new StoredTypesBinder();
                }
                return ms_instance;
            }
        }
        #endregion
        #region Methods

        /// <summary>
        /// When overridden in a derived class, controls deserialization binding.
        /// </summary>
        /// <param name="assemblyName">Identifies the name of the assembly to deserialize.</param>
        /// <param name="typeName">Identifies the name of the type to deserialize.</param>
        /// <returns>The type of the object the formatter creates a new instance of.</returns>
        public override Type BindToType(string assemblyName, string typeName)
        {
            Type typeToDeserialize = null;
            AppDomain app = AppDomain.CurrentDomain;
            if (typeName.Contains("CT_SageLabelMarkup"))
            {
                typeToDeserialize = app.GetData("CT_SageLabelMarkup") as Type;
            }
            else if (typeName.Contains("CT_HotSpot"))
            {
                typeToDeserialize = app.GetData("CT_HotSpot") as Type;
            }
            else if (typeName.Contains("Enum_HotSpotType"))
            {
                typeToDeserialize = app.GetData("Enum_HotSpotType") as Type;
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("oophs...." + assemblyName + "\n" + typeName);
                throw new ArgumentException();
            }

            return typeToDeserialize;
        }
        #endregion
    }
}
