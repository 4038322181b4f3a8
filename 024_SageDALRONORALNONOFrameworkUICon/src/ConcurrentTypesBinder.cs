/*
 * Maps serialized type names onto the three label-markup types during deserialization, so that
 * stored data binds to CT_SageLabelMarkup, CT_HotSpot or Enum_HotSpotType, and rejects any other
 * name with an ArgumentException. One shared binder instance is created the first time Instance is
 * read.
 */
using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    class ConcurrentTypesBinder: SerializationBinder
    {
        protected static ConcurrentTypesBinder ms_instance;

        public static ConcurrentTypesBinder Instance
        {
            get
            {
                if ( ms_instance == null )
                {
                    ms_instance = new ConcurrentTypesBinder();
                }
                return ms_instance;
            }            
        }
        public override Type BindToType(string assemblyName, string typeName)
        {
            Type type = null;
            // Only typeName is tested, by substring, and the assembly name is ignored. The first
            // branch that matches wins.
            if (typeName.Contains("CT_SageLabelMarkup"))
            {
                type = typeof( CT_SageLabelMarkup );
            }
            else if (typeName.Contains("CT_HotSpot"))
            {
                
                type = typeof( CT_HotSpot );                
            }
            else if ( typeName.Contains("Enum_HotSpotType"))
            {
                type = typeof(Enum_HotSpotType); 
            }
            else
            {
                throw new ArgumentException();
            }
            return type;
        }
    }
}
