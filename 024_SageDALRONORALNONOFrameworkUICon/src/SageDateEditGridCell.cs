/*
 * Specializes the generic parsed text-box grid cell for DateTime values, with SageDateEdit as the
 * editing control and SageDateParser doing the parsing. Its date settings (display and edit picker
 * formats, minimum and maximum date) live on the cell's style viewed as a SageDateEditStyle. Each
 * setter calls VerifyCustomStyle before writing to that style and then raises a matching change
 * event. Both default format providers come from the application's current culture, so parsing and
 * formatting follow that culture unless a provider is set on the style.
 */
using System;

using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Globalization=System.Globalization;
using System.Drawing.Design;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class SageDateEditGridCell : SageParsedTextBoxGridCell<DateTime, SageDateEdit, SageDateParser>, ISageDateEdit
    {
        #region Constructors 

        public SageDateEditGridCell()
        { }

        /// <summary>
        /// The style goes to the parsed-cell constructor's SageParsedTextBoxStyle&lt;DateTime&gt;
        /// parameter, so SageDateEditStyle has to derive from that type for this to compile.
        /// </summary>
        public SageDateEditGridCell(SageDateEditStyle style)
            : base(style)
        {}
        #endregion Constructors

        #region Properties
        [DefaultValue(null),
         Browsable(false),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        internal SageDateEditStyle InternalDateStyle
        {
            get
            {
                // The as-cast yields null when the current style is of another type; every date
                // property below dereferences this value, so they need a SageDateEditStyle in
                // place.
                return InternalStyle as SageDateEditStyle;
            }
            set
            {
                InternalStyle = value;
            }
        }

        #region Abstract overrides
        protected override IFormatProvider DefaultDisplayFormatProvider
        {
            get
            {
                // This is read on every access, so a change to Application.CurrentCulture applies
                // to the next parse or format; the base getters clone it, and DateTimeFormatInfo
                // implements ICloneable, so that clone step succeeds.
                return System.Windows.Forms.Application.CurrentCulture.DateTimeFormat;
            }
        }

        protected override IFormatProvider DefaultEditFormatProvider
        {
            get
            {
                return System.Windows.Forms.Application.CurrentCulture.DateTimeFormat;
            }
        }
        #endregion
        #endregion Properties

        #region Extended Properties

        [DefaultValue(null),
         Browsable(false),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public SageDateEditStyle ExtendedDateStyle
        {
            get
            {
                return ExtendedStyle as SageDateEditStyle;
            }
            set
            {
                ExtendedStyle = value;
            }
        }

        #endregion Extended Properties

        #region Visual Model
        [Category("Appearance"),
         Description("the format to use when displaying the date when the control does not have focus"),
         Localizable(false),
        ]
        public DateTimePickerFormat DisplayDateFormat
        {
            get
            {
                // Getters only read the style; VerifyCustomStyle is called just on the setter
                // path, before the style is written.
                return InternalDateStyle.DisplayDateFormat;
            }
            set
            {
                // Unlike MinDate and MaxDate there is no equality check, so assigning the current
                // format still raises DisplayDateFormatChanged and repaints.
                VerifyCustomStyle();
                InternalDateStyle.DisplayDateFormat = value;
                OnDisplayDateFormatChanged(new EventArgs());
            }
        }

		[Category("Appearance"),
		 Description("the format to use when displaying the date when the control has focus"),
		 Localizable(false),
		]
		public DateTimePickerFormat EditDateFormat
		{
			get
			{
				return InternalDateStyle.EditDateFormat;
			}
			set
			{
                VerifyCustomStyle();
				InternalDateStyle.EditDateFormat = value;
				OnEditDateFormatChanged(new EventArgs());
			}
		}

        [Category("Behavior"),
         Description("the minimum DateTime value of this control"),
         Localizable(false),
        ]
        public DateTime? MinDate
        {
            get
            {
                return InternalDateStyle.MinDate;
            }
            set
            {
                // With nullable comparison, null equals null and null never equals a date, so
                // re-clearing an empty bound or assigning the same date touches neither the style
                // nor the event.
                if (InternalDateStyle.MinDate != value)
                {
                    VerifyCustomStyle();
                    InternalDateStyle.MinDate = value;

                    OnMinDateChanged(new EventArgs());
                }
            }
        }

        [Category("Behavior"),
         Description("the maximum DateTime value of this control"),
         Localizable(false),
        ]
        public DateTime? MaxDate
        {
            get
            {
                return InternalDateStyle.MaxDate;
            }
            set
            {
                // This uses the same change check as MinDate: the style is verified and written
                // only when the upper bound actually differs.
                if (InternalDateStyle.MaxDate != value)
                {
                    VerifyCustomStyle();
                    InternalDateStyle.MaxDate = value;
                    OnMaxDateChanged(new EventArgs());
                }
            }
        }
		#endregion Visual Model

		#region Events

		[ Category("Property Changed"),
		  Description("Event raised when The Display format changes")
		]
		public event EventHandler DisplayDateFormatChanged
		{
			add
			{
				// The custom accessors keep handlers in the SafeDelegate field below rather than
				// in a plain delegate; every event in this file follows the same add/remove
				// pattern.
				m_displayDateFormatChanged = SafeDelegate.CombineUnique(m_displayDateFormatChanged, value);
			}
			remove
			{
				m_displayDateFormatChanged = SafeDelegate.Remove(m_displayDateFormatChanged, value);
			}
		}
		private SafeDelegate m_displayDateFormatChanged;
		
		protected virtual void OnDisplayDateFormatChanged(EventArgs args)
		{
			// The field is copied to a local before the null check, so the check and the call see
			// the same delegate even if a handler is removed in between.
			SafeDelegate eh = m_displayDateFormatChanged;
			if (null != eh)
			{
				// Handlers get the cell as sender plus the args, matching the EventHandler shape;
				// Invalidate then repaints so the new display format shows.
				eh.Invoke(new object[] { this, args });
			}
			Invalidate();
		}

		[Category("Property Changed"),
		 Description("Event raised when The Edit format changes")
		]
		public event EventHandler EditDateFormatChanged
		{
			add
			{
				m_editDateFormatChanged = SafeDelegate.CombineUnique(m_editDateFormatChanged, value);
			}
			remove
			{
				m_editDateFormatChanged = SafeDelegate.Remove(m_editDateFormatChanged, value);
			}
		}
		private SafeDelegate m_editDateFormatChanged;
		
		protected virtual void OnEditDateFormatChanged(EventArgs args)
		{
			SafeDelegate eh = m_editDateFormatChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, args });
			}
			Invalidate();
		}

		[Description("Event raised when the minimum date changes"),
		 Category("Property Changed")
		]
		public event EventHandler MinDateChanged
		{
			add
			{
				m_minDateChanged = SafeDelegate.CombineUnique(m_minDateChanged, value);
			}
			remove
			{
				m_minDateChanged = SafeDelegate.Remove(m_minDateChanged, value);
			}
		}
		private SafeDelegate m_minDateChanged;

		/// <summary>
		/// No Invalidate follows here, unlike the format handlers, so changing a bound alone
		/// requests no repaint.
		/// </summary>
		protected virtual void OnMinDateChanged(EventArgs args)
		{
			SafeDelegate eh = m_minDateChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, args });
			}
		}
	
		[Category("Property Changed"),
		 Description("Event raised when the maximum date changes")
		]
		public event EventHandler MaxDateChanged
		{
			add
			{
				m_maxDateChanged = SafeDelegate.CombineUnique(m_maxDateChanged, value);
			}
			remove
			{
				m_maxDateChanged = SafeDelegate.Remove(m_maxDateChanged, value);
			}
		}
		private SafeDelegate m_maxDateChanged;

		/// <summary>
		/// This mirrors OnMinDateChanged: handlers are invoked with the cell as sender, and no
		/// repaint is requested.
		/// </summary>
		protected virtual void OnMaxDateChanged(EventArgs args)
		{
			SafeDelegate eh = m_maxDateChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, args });
			}
		}
		#endregion Events

    }

}
