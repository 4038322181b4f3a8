/*
 * Implements a DataGridView text box column whose prompt text, prompt visibility, alignment, color
 * and validation mode live in one per-column SageTextBoxStyle object. The style is built lazily
 * through the overridable CreateExtendedStyle the first time InternalStyle is read. Each public
 * property reads and writes that style. A setter changes the style only when the new value
 * differs, then raises its own change event. The prompt setters also invalidate the column in the
 * owning grid so it repaints. Clone gives the copy its own style object made by cloning this
 * column's style.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Grid column counterpart of the Sage text box; it holds the shared style and the change
    /// events, while SageTextBoxGridCell is the default cell template.
    /// </summary>
    public class SageTextBoxGridColumn : DataGridViewTextBoxColumn, ISageTextBox
    {
        #region Fields (7)

        /// <summary>
        /// Each event's subscribers are kept in a SafeDelegate field and fired through its Invoke
        /// method with a sender and arguments array.
        /// </summary>
        private SafeDelegate m_controlValidationModeChanged;
        /// <summary>
        /// Null until InternalStyle is first read; assigning null through InternalStyle makes the
        /// next read build a fresh default style.
        /// </summary>
        private SageTextBoxStyle m_sageStyle;
        private SafeDelegate m_promptStyleChanged;
        private SafeDelegate m_promptTextChanged;
        private SafeDelegate m_promptColorChanged;
        private SafeDelegate m_promptAlignChanged;
        private SafeDelegate m_ExtendedStyleChanged;

        #endregion Fields

        #region Constructors (2)

        /// <summary>
        /// Default columns use SageTextBoxGridCell as the template for new cells.
        /// </summary>
        public SageTextBoxGridColumn()
            : this(new SageTextBoxGridCell())
        {
        }

        /// <summary>
        /// Lets derived columns supply a different cell template.
        /// </summary>
        protected SageTextBoxGridColumn(DataGridViewCell newCellTemplate)
        {
            CellTemplate = newCellTemplate;
        }

        #endregion Constructors

        #region Properties (7)

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [DefaultValue(null)]
        public SageTextBoxStyle ExtendedStyle
        {
            // Returns a copy, so changing the returned object does not alter this column; to apply
            // changes, the edited style must be assigned back.
            get { 
                return  InternalStyle.Clone() as SageTextBoxStyle; 
            }
            set
            {
                // Stores the caller's object itself, so later changes to that object reach this
                // column; no change event is raised and the column is not invalidated here.
                InternalStyle = value;
            }
        }

        [DefaultValue(null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        internal SageTextBoxStyle InternalStyle
        {
            get
            {
                // Lazy creation means every property getter can read from the style without a null
                // check.
                if (m_sageStyle == null)
                {
                    m_sageStyle = CreateExtendedStyle();
                }

                return m_sageStyle;
            }
            set
            {
                m_sageStyle = value;
            }
        }

        /// <summary>
        /// Gives derived classes the live style object, unlike ExtendedStyle, which hands out a
        /// copy.
        /// </summary>
        protected SageTextBoxStyle GetInternalStyle()
        {
            return InternalStyle;
        }



        public override object Clone()
        {
            // The base clone copies the standard column settings; the style field is assigned
            // explicitly below.
            SageTextBoxGridColumn textBoxClone = base.Clone() as SageTextBoxGridColumn;

            // Reading InternalStyle here creates this column's style first if it does not exist
            // yet.
            if (InternalStyle != null)
            {
                textBoxClone.InternalStyle = InternalStyle.Clone() as SageTextBoxStyle;
            }
            else
            {
                textBoxClone.InternalStyle = null;
            }
            return textBoxClone;
        }

        [Description("Behavior of the control when validation fails")]
        [DefaultValue(ValidationMode.Flash | ValidationMode.Beep)]
        [Category("Focus")]
        public ValidationMode ControlValidationMode
        {
            get
            { 
                return InternalStyle.ControlValidationMode;
            }
            set
            {
                // Comparing first means that setting an unchanged value raises no event and causes
                // no repaint.
                if (InternalStyle.ControlValidationMode != value)
                {
                    InternalStyle.ControlValidationMode = value;
                    // This change raises its event but does not invalidate the column, because
                    // OnControlValidationModeChanged never calls Invalidate.
                    OnControlValidationModeChanged(new EventArgs());
                }
            }
        }

        [Description("Text shown to user when control is empty")]
        [Localizable(true)]
        [Category("Appearance")]
        [DefaultValue("")]
        public string PromptText
        {
            get
            { 
                return InternalStyle.PromptText; 
            }
            set
            {
                if (InternalStyle.PromptText != value)
                {
                    InternalStyle.PromptText = value;
                    OnPromptTextChanged(new EventArgs());
                }
            }
        }

        [DefaultValue(PromptVisibilityStyle.Unfocused)]
        [Description("Defines the conditions under which the prompt is painted")]
        [Category("Appearance")]
        public PromptVisibilityStyle PromptStyle
        {
            get
            {
                return InternalStyle.PromptStyle;
            }
            set
            {
                if (InternalStyle.PromptStyle != value)
                {
                    InternalStyle.PromptStyle = value;
                    OnPromptStyleChanged(new EventArgs());
                }
            }
        }

        [Description("Horizontal Alignment of the prompt text")]
        [Localizable(true)]
        [Category("Appearance")]
        [DefaultValue(HorizontalAlignment.Left)]
        public HorizontalAlignment PromptAlign
        {
            get
            { 
                return InternalStyle.PromptAlign;
            }
            set
            {
                if (InternalStyle.PromptAlign != value)
                {
                    InternalStyle.PromptAlign = value;
                    OnPromptAlignChanged(new EventArgs());
                }
            }
        }

        [Description("Color of the prompt text")]
        [Localizable(true)]
        [Category("Appearance")]
        public Color PromptColor
        {
            get
            {
                return InternalStyle.PromptColor;
            }
            set
            {
                // Color equality also compares name and kind, not only ARGB, so a named color and
                // an equal ARGB value count as different and raise the event.
                if (InternalStyle.PromptColor != value)
                {
                    InternalStyle.PromptColor = value;
                    OnPromptColorChanged(new EventArgs());
                }
            }
        }

        #endregion Properties

        #region Events (6)

        [Description("Event raised when the Extended Style changes ")]
        [Category("Property Changed")]
        public event EventHandler ExtendedStyleChanged
        {
            // Subscribing goes through SafeDelegate.CombineUnique, and unsubscribing through
            // SafeDelegate.Remove, instead of the usual delegate combine.
            add { m_ExtendedStyleChanged = SafeDelegate.CombineUnique(m_ExtendedStyleChanged, value); }
            remove { m_ExtendedStyleChanged = SafeDelegate.Remove(m_ExtendedStyleChanged, value); }
        }

        [Description("Event raised when PromptStyle changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptStyleChanged
        {
            add { m_promptStyleChanged = SafeDelegate.CombineUnique(m_promptStyleChanged, value); }
            remove { m_promptStyleChanged = SafeDelegate.Remove(m_promptStyleChanged, value); }
        }

        [Description("Event raised when PromptText changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptTextChanged
        {
            add { m_promptTextChanged = SafeDelegate.CombineUnique(m_promptTextChanged, value); }
            remove { m_promptTextChanged = SafeDelegate.Remove(m_promptTextChanged, value); }
        }

        [Description("Event raised when PromptAlign changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptAlignChanged
        {
            add { m_promptAlignChanged = SafeDelegate.CombineUnique(m_promptAlignChanged, value); }
            remove { m_promptAlignChanged = SafeDelegate.Remove(m_promptAlignChanged, value); }
        }

        [Description("Event raised when PromptColor changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptColorChanged
        {
            add { m_promptColorChanged = SafeDelegate.CombineUnique(m_promptColorChanged, value); }
            remove { m_promptColorChanged = SafeDelegate.Remove(m_promptColorChanged, value); }
        }

        [Category("Property Changed")]
        [Description("Event raised when ControlValidationMode changes")]
        public event EventHandler ControlValidationModeChanged
        {
            add { m_controlValidationModeChanged = SafeDelegate.CombineUnique(m_controlValidationModeChanged, value); }
            remove { m_controlValidationModeChanged = SafeDelegate.Remove(m_controlValidationModeChanged, value); }
        }

        protected virtual void OnExtendedStyleChanged(EventArgs args)
        {
            if (m_ExtendedStyleChanged != null)
            {
                // Handlers get this column as the sender and the given args, packed into the
                // object array that SafeDelegate.Invoke takes.
                m_ExtendedStyleChanged.Invoke(new object[] { this, args });
            }
            // The column repaints even when no handler is attached, because Invalidate runs
            // outside the null check.
            Invalidate();
        }

        protected virtual void OnPromptStyleChanged(EventArgs args)
        {
            if (m_promptStyleChanged != null)
            {
                m_promptStyleChanged.Invoke(new object[] { this, args });
            }
            Invalidate();   
        }

        protected virtual void OnPromptTextChanged(EventArgs args)
        {
            if (m_promptTextChanged != null)
            {
                m_promptTextChanged.Invoke(new object[] { this, args });
            }
            Invalidate();
        }

        protected virtual void OnPromptAlignChanged(EventArgs args)
        {
            if (m_promptAlignChanged != null)
            {
                m_promptAlignChanged.Invoke(new object[] { this, args });
            }
            Invalidate();
        }

        protected virtual void OnPromptColorChanged(EventArgs args)
        {
            if (m_promptColorChanged != null)
            {
                m_promptColorChanged.Invoke(new object[] { this, args });
            }
            Invalidate();
        }

        protected virtual void OnControlValidationModeChanged(EventArgs args)
        {
            if (m_controlValidationModeChanged != null)
            {
                // Unlike the prompt events, this one leaves painting alone.
                m_controlValidationModeChanged.Invoke(new object[] { this, args });
            }
        }

        #endregion Events

        #region Methods (2)

        /// <summary>
        /// Factory for the style; InternalStyle calls it lazily, so an override decides the style
        /// type and defaults that all properties then use.
        /// </summary>
        public virtual SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageTextBoxStyle();
        }

        /// <summary>
        /// Asks the grid to repaint only this column, the one at Index; a column not yet added to a
        /// grid has no DataGridView, so nothing happens.
        /// </summary>
        protected void Invalidate()
        {
            if (DataGridView != null)
            {
                DataGridView.InvalidateColumn(Index);
            }
        }

        #endregion Methods        

    }
}
