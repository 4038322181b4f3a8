namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {


    /// <summary>
    ///Type Name:HotSpotType
    ///Specifies the appearance of a text hotspot.  The DashedUnderline option can be used for unvisited hotspots and the SolidUnderline for those that have been visited.
    ///</summary>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    public enum Enum_HotSpotType {
        /// <summary>
        ///Type Name:Text
        ///No underline will be displayed on the element the CT_HotSpot is assigned to
        ///</summary>
        Text,
        
        /// <summary>
        ///Type Name:SolidUnderline
        ///A solid underline will be displayed on the element the CT_HotSpot is assigned to
        ///</summary>
        SolidUnderline,
        
        /// <summary>
        ///Type Name:DashedUnderline
        ///A dashed underline will be displayed on the element the CT_HotSpot is assigned to
        ///</summary>
        DashedUnderline,
    }
}
