/*
 * A grid text cell whose prompt and validation settings live in a SageTextBoxStyle that the cell
 * either owns or reads from its owning SageTextBoxGridColumn. Reads go through InternalStyle,
 * which returns the cell's own style if set and the column's otherwise. A setter that changes a
 * value first calls VerifyCustomStyle to copy the column's style into the cell, then writes and
 * raises its change event, which for the prompt properties also repaints the cell. Paint
 * substitutes the prompt for an empty value, and the SageTextBox editor receives a clone of the
 * effective style when editing starts.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageTextBoxGridCell : DataGridViewTextBoxCell, ISageTextBox {
		/// <summary>
		/// The cell's own style, or null while the cell follows its column's style.
		/// </summary>
		SageTextBoxStyle m_sageStyle;
		#region Constructors

		public SageTextBoxGridCell() {
		}

		/// <summary>
		/// Keeps the given instance as the cell's own style without copying it, so later changes to
		/// that instance show in this cell.
		/// </summary>
		public SageTextBoxGridCell(SageTextBoxStyle ExtendedStyle) {
			this.InternalStyle = ExtendedStyle;
		}

		#endregion
		#region Custom Style

		[DefaultValue(null)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Boolean HasCustomStyle {
			// True only for a style owned by the cell; a style inherited from the column does not
			// count.
			get { return m_sageStyle != null; }
		}

		[Browsable(false)]
		[DefaultValue(null)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public SageTextBoxStyle ExtendedStyle {
			// Returns a clone of the effective style, so a caller editing the result changes
			// neither this cell nor the column; null when the cell has no style and no
			// SageTextBoxGridColumn supplies one.
			get {
				var retVal = this.InternalStyle;
				if (retVal != null) {
					retVal = retVal.Clone() as SageTextBoxStyle;
				}
				return retVal;
			}

			// Stores the given instance as is and raises no event.
			set { this.InternalStyle = value; }
		}

		internal SageTextBoxStyle InternalStyle {
			// Hands out the column's own instance when the cell has none, so writing through it
			// would change the style for every cell following that column; the property setters
			// call VerifyCustomStyle first for this reason.
			get {
				SageTextBoxStyle style = m_sageStyle;
				if (style == null) {
					var elem = this.OwningColumn as SageTextBoxGridColumn;
					if (elem != null) {
						style = elem.InternalStyle;
					}
				}
				return style;
			}

			set {
				m_sageStyle = value;
			}
		}

		protected SageTextBoxStyle GetInternalStyle() {
			return this.InternalStyle;
		}

		public override Type EditType {
			get { return typeof(SageTextBox); }
		}

		/// <summary>
		/// Builds a new default style tied to neither the cell nor the column.
		/// </summary>
		public virtual SageTextBoxStyle CreateExtendedStyle() {
			return new SageTextBoxStyle();
		}

		public void ClearCustomStyle() {
			// The cell follows its column's style again; no event is raised and the cell is not
			// repainted.
			m_sageStyle = null;
		}

		public override object Clone() {
			SageTextBoxGridCell cell = base.Clone() as SageTextBoxGridCell;
			// A cell without its own style yields a copy that also follows its column; otherwise
			// the copy gets its own clone so the two cells do not share one style instance.
			if (m_sageStyle == null) {
				cell.InternalStyle = null;
			} else {
				cell.InternalStyle = this.InternalStyle.Clone() as SageTextBoxStyle;
			}
			return cell;
		}

		public override void InitializeEditingControl(Int32 rowIndex, Object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle) {
			// The base call sets up the editor first; the style assigned afterwards is a clone
			// taken through ExtendedStyle, and an editor not implementing ISageTextBoxControl is
			// left as the base set it.
			base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
			ISageTextBoxControl editingControl = this.DataGridView.EditingControl as ISageTextBoxControl;
			if (editingControl != null) {
				editingControl.ExtendedStyle = this.ExtendedStyle;
			}
		}

		/// <summary>
		/// Verifies that the Custom Style has been defined.  If the custom style has not been
		/// defined, it will copy the Column's Style object
		/// </summary>
		protected virtual void VerifyCustomStyle() {
			// Copy-on-write: only when the cell has no style of its own does a clone of the
			// column's style become the cell's, so the write that follows touches only this cell.
			if (!this.HasCustomStyle) {
				var col = this.OwningColumn as SageTextBoxGridColumn;
				if (col != null) {
					InternalStyle = col.InternalStyle.Clone() as SageTextBoxStyle;
				}
			}
		}
		#endregion

		#region Overrides

		protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, Int32 rowIndex, DataGridViewElementStates cellState, Object value, Object formattedValue, String errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts) {
			// A null formatted value counts as empty text.
			String txt = formattedValue == null ? "" : formattedValue.ToString();
			if (txt.Length == 0 && this.PromptText.Length > 0) {
				// Focus here means this cell is current and in edit mode; merely selecting it does
				// not count. With the default Unfocused style, each empty cell with prompt text
				// shows it except the one being edited.
				bool hasFocus = this.DataGridView.CurrentCell == this && this.DataGridView.CurrentCell.IsInEditMode;
				if (this.PromptStyle == PromptVisibilityStyle.Always || (hasFocus && this.PromptStyle == PromptVisibilityStyle.Focused) || (!hasFocus && this.PromptStyle == PromptVisibilityStyle.Unfocused)) {
					formattedValue = this.PromptText;
					// The vertical part of the cell's alignment is kept, so a MiddleRight cell
					// with a Left prompt paints the prompt MiddleLeft.
					cellStyle.Alignment = TranslatePromptAlignment(cellStyle.Alignment, this.PromptAlign);
					cellStyle.ForeColor = this.PromptColor;
				}
			}
			// The base paints the prompt as if it were the cell's value.
			base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
		}
		#endregion

		#region Public

		[
		Category("Appearance"),
		Description("Text shown to user when control is empty"),
		Localizable(true),
		DefaultValue("")
		]
		public String PromptText {
			get { return this.InternalStyle.PromptText; }
			set {
				// Each setter follows one order: compare with the effective value, copy the column
				// style in, write, then raise the change event; an equal value does nothing, so no
				// copy is made and no event fires.
				if (this.InternalStyle.PromptText != value) {
					this.VerifyCustomStyle();
					this.InternalStyle.PromptText = value;
					this.OnPromptTextChanged(new EventArgs());
				}
			}
		}

		[
		Category("Appearance"),
		Description("Defines the conditions under which the prompt is painted"),
		DefaultValue(PromptVisibilityStyle.Unfocused)
		]
		public PromptVisibilityStyle PromptStyle {
			get { return this.InternalStyle.PromptStyle; }
			set {
				if (this.InternalStyle.PromptStyle != value) {
					this.VerifyCustomStyle();
					this.InternalStyle.PromptStyle = value;
					this.OnPromptStyleChanged(new EventArgs());
				}
			}
		}

		[
		Category("Appearance"),
		Description("Horizontal Alignment of the prompt text"),
		Localizable(true),
		DefaultValue(HorizontalAlignment.Left)
		]
		public HorizontalAlignment PromptAlign {
			get { return this.InternalStyle.PromptAlign; }
			set {
				if (this.InternalStyle.PromptAlign != value) {
					this.VerifyCustomStyle();
					this.InternalStyle.PromptAlign = value;
					this.OnPromptAlignChanged(new EventArgs());
				}
			}
		}

		[
		Category("Appearance"),
		Description("Color of the prompt text"),
		Localizable(true),
		]
		public Color PromptColor {
			get { return this.InternalStyle.PromptColor; }
			set {
				if (this.InternalStyle.PromptColor != value) {
					this.VerifyCustomStyle();
					this.InternalStyle.PromptColor = value;
					this.OnPromptColorChanged(new EventArgs());
				}
			}
		}

		[
		Category("Focus"),
		Description("Behavior of the control when validation fails"),
		DefaultValue(ValidationMode.Flash | ValidationMode.Beep)
		]
		public ValidationMode ControlValidationMode {
			// Unlike the prompt setters, this change raises its event without repainting the cell.
			get { return (ValidationMode)this.InternalStyle.ControlValidationMode; }
			set {
				if (this.InternalStyle.ControlValidationMode != value) {
					this.VerifyCustomStyle();
					this.InternalStyle.ControlValidationMode = value;
					this.OnControlValidationModeChanged(new EventArgs());
				}
			}
		}

		#endregion

		#region Events

		/// <summary>
		/// Handler lists, one per event, each null until a handler is added through
		/// SafeDelegate.CombineUnique.
		/// </summary>
		SafeDelegate m_controlValidationModeChanged;
		SafeDelegate m_promptStyleChanged;
		SafeDelegate m_promptTextChanged;
		SafeDelegate m_promptColorChanged;
		SafeDelegate m_promptAlignChanged;

		SafeDelegate m_ExtendedStyleChanged;
		[Category("Property Changed")]
		[Description("Event raised when the Extended Style changes ")]
		public event EventHandler ExtendedStyleChanged {
			add { m_ExtendedStyleChanged = SafeDelegate.CombineUnique(m_ExtendedStyleChanged, value); }
			remove { m_ExtendedStyleChanged = SafeDelegate.Remove(m_ExtendedStyleChanged, value); }
		}
		protected virtual void OnExtendedStyleChanged(EventArgs args) {
			// The handler list is read into a local before being invoked with the sender and
			// arguments, as each raiser below does; the cell is repainted whether or not any
			// handler exists.
			SafeDelegate ev = m_ExtendedStyleChanged;
			if (ev != null) {
				ev.Invoke(new Object[] { this, args });
			}
			this.Invalidate();
		}


		[Category("Property Changed")]
		[Description("Event raised when PromptStyle changes ")]
		public event EventHandler PromptStyleChanged {
			add { m_promptStyleChanged = SafeDelegate.CombineUnique(m_promptStyleChanged, value); }
			remove { m_promptStyleChanged = SafeDelegate.Remove(m_promptStyleChanged, value); }
		}
		protected virtual void OnPromptStyleChanged(EventArgs args) {
			SafeDelegate ev = m_promptStyleChanged;
			if (ev != null) {
				ev.Invoke(new Object[] { this, args });
			}
			this.Invalidate();
		}

		[Category("Property Changed")]
		[Description("Event raised when PromptText changes ")]
		public event EventHandler PromptTextChanged {
			add { m_promptTextChanged = SafeDelegate.CombineUnique(m_promptTextChanged, value); }
			remove { m_promptTextChanged = SafeDelegate.Remove(m_promptTextChanged, value); }
		}
		protected virtual void OnPromptTextChanged(EventArgs args) {
			SafeDelegate ev = m_promptTextChanged;
			if (ev != null) {
				ev.Invoke(new Object[] { this, args });
			}
			this.Invalidate();
		}

		[Category("Property Changed")]
		[Description("Event raised when PromptAlign changes ")]
		public event EventHandler PromptAlignChanged {
			add { m_promptAlignChanged = SafeDelegate.CombineUnique(m_promptAlignChanged, value); }
			remove { m_promptAlignChanged = SafeDelegate.Remove(m_promptAlignChanged, value); }
		}
		protected virtual void OnPromptAlignChanged(EventArgs args) {
			SafeDelegate ev = m_promptAlignChanged;
			if (ev != null) {
				ev.Invoke(new Object[] { this, args });
			}
			this.Invalidate();
		}

		[Category("Property Changed")]
		[Description("Event raised when PromptColor changes ")]
		public event EventHandler PromptColorChanged {
			add { m_promptColorChanged = SafeDelegate.CombineUnique(m_promptColorChanged, value); }
			remove { m_promptColorChanged = SafeDelegate.Remove(m_promptColorChanged, value); }
		}
		protected virtual void OnPromptColorChanged(EventArgs args) {
			SafeDelegate ev = m_promptColorChanged;
			if (ev != null) {
				ev.Invoke(new Object[] { this, args });
			}
			this.Invalidate();
		}

		[Category("Property Changed")]
		[Description("Event raised when ControlValidationMode changes")]
		public event EventHandler ControlValidationModeChanged {
			add { m_controlValidationModeChanged = SafeDelegate.CombineUnique(m_controlValidationModeChanged, value); }
			remove { m_controlValidationModeChanged = SafeDelegate.Remove(m_controlValidationModeChanged, value); }
		}
		protected virtual void OnControlValidationModeChanged(EventArgs args) {
			SafeDelegate ev = m_controlValidationModeChanged;
			if (ev != null) {
				ev.Invoke(new Object[] { this, args });
			}
		}
		#endregion

		#region Helpers

		protected void Invalidate() {
			// Repaints only a cell attached to a grid and currently displayed; otherwise nothing
			// happens and the new values show on the next paint.
			if (this.DataGridView != null && this.Displayed) {
				this.DataGridView.InvalidateCell(this);
			}
		}

		/// <summary>
		/// Translates the Prompt Text Alignment to a Cell Content Alignment, mainting the vertical alignment of the Cell
		/// </summary>
		/// <param name="cellAlign">Original Cell Content alignment</param>
		/// <param name="promptAlign">Horizontal Prompt text alignment</param>
		/// <returns>Updated Cell Content Alignment </returns>
		protected DataGridViewContentAlignment TranslatePromptAlignment(DataGridViewContentAlignment cellAlign, HorizontalAlignment promptAlign) {
			// A cellAlign outside the nine top, middle and bottom values, such as NotSet, matches
			// none of the flags and is returned unchanged; BottomCenter with a Right prompt
			// becomes BottomRight.
			var result = cellAlign;
			var top = cellAlign == DataGridViewContentAlignment.TopCenter || cellAlign == DataGridViewContentAlignment.TopLeft || cellAlign == DataGridViewContentAlignment.TopRight;
			var mid = cellAlign == DataGridViewContentAlignment.MiddleCenter || cellAlign == DataGridViewContentAlignment.MiddleLeft || cellAlign == DataGridViewContentAlignment.MiddleRight;
			var bot = cellAlign == DataGridViewContentAlignment.BottomCenter || cellAlign == DataGridViewContentAlignment.BottomLeft || cellAlign == DataGridViewContentAlignment.BottomRight;
			switch (promptAlign) {
				case HorizontalAlignment.Left:
					if (top) result = DataGridViewContentAlignment.TopLeft; else if (mid) result = DataGridViewContentAlignment.MiddleLeft; else if (bot) result = DataGridViewContentAlignment.BottomLeft;
					break;
				case HorizontalAlignment.Center:
					if (top) result = DataGridViewContentAlignment.TopCenter; else if (mid) result = DataGridViewContentAlignment.MiddleCenter; else if (bot) result = DataGridViewContentAlignment.BottomCenter;
					break;
				case HorizontalAlignment.Right:
					if (top) result = DataGridViewContentAlignment.TopRight; else if (mid) result = DataGridViewContentAlignment.MiddleRight; else if (bot) result = DataGridViewContentAlignment.BottomRight;
					break;
			}
			return result;

		}
		#endregion
	}
}
