using System;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Diagnostics;
using System.CodeDom.Compiler;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    [GeneratedCode("xsd", "2.0.50727.42")]
    [DebuggerStepThrough()]
    [DesignerCategory("code")]
    [XmlRoot("SageLabelMarkup", Namespace="", IsNullable=false)]
    [Serializable()]
    public class CT_SageLabelMarkup
    {
        private CT_HotSpot[] hotSpotField;
        private string[] textField;

        [XmlElement("HotSpot", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CT_HotSpot[] HotSpot
        {
            get { return this.hotSpotField; }
            set { this.hotSpotField = value; }
        }

        [XmlText()]
        public string[] Text
        {
            get { return this.textField; }
            set { this.textField = value; }
        }
    }
}
