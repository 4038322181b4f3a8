using System;
using System.Xml.Serialization;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    public enum NonBusinessDayType {
        
        /// <remarks/>
        THATDAY,
            
        /// <remarks/>
        BEFORE,
            
        /// <remarks/>
        AFTER,
    }
}
