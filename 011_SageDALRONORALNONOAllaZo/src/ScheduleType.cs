using System;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    public enum ScheduleType {
        
        /// <remarks/>
        MONTHLY,
        
        /// <remarks/>
        DAILY,
    }
}
