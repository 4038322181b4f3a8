using System;
using System.Xml.Serialization;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    public enum VaultServiceType {
        
        /// <remarks/>
        CREATE,
            
        /// <remarks/>
        UPDATE,
            
        /// <remarks/>
        RETRIEVE,
    }
}
