using System;
using System.Windows.Forms;
using System.Drawing;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
	#region Helper Functions for Markup Text Controls


	/// <summary>
	/// A way to pass Hotspot information around.
	/// </summary>
	[GeneratedCodeAttribute("xsd", "2.0.50727.42")]
	[SerializableAttribute()]
	[DebuggerStepThroughAttribute()]
	[DesignerCategoryAttribute("code")]
	public class CT_HotSpot {
		private Enum_HotSpotType typeField;

		private string idField;

		private string colorField;

		private string hoverColorField;

		private bool boldField;

		private bool italicField;

		private string helpIdField;

		private string valueField;

		public CT_HotSpot()
		{
			this.boldField = false;
			this.italicField = false;
		}

		[XmlAttributeAttribute()]
		public Enum_HotSpotType Type {
			get {
				return this.typeField;
			}
			set {
				this.typeField = value;
			}
		}

		[XmlAttributeAttribute()]
		public string ID {
			get {
				return this.idField;
			}
			set {
				this.idField = value;
			}
		}

		[XmlAttributeAttribute()]
		public string Color {
			get {
				return this.colorField;
			}
			set {
				this.colorField = value;
			}
		}

		[XmlAttributeAttribute()]
		public string HoverColor {
			get {
				return this.hoverColorField;
			}
			set {
				this.hoverColorField = value;
			}
		}

		[XmlAttributeAttribute()]
		[System.ComponentModel.DefaultValueAttribute(false)]
		public bool Bold {
			get {
				return this.boldField;
			}
			set {
				this.boldField = value;
			}
		}

		[XmlAttributeAttribute()]
		[System.ComponentModel.DefaultValueAttribute(false)]
		public bool Italic {
			get {
				return this.italicField;
			}
			set {
				this.italicField = value;
			}
		}

		[XmlAttributeAttribute()]
		public string HelpId {
			get {
				return this.helpIdField;
			}
			set {
				this.helpIdField = value;
			}
		}

		[XmlTextAttribute()]
		public string Value {
			get {
				return this.valueField;
			}
			set {
				this.valueField = value;
			}
		}
	}
	#endregion
}
