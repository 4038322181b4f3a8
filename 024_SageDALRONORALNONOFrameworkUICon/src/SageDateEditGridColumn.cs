using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.Common;


namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// A DataBoundTextBox column with dateTime controlled behavior
    /// </summary>
    public class SageDateEditGridColumn : SageParsedTextBoxGridColumn<DateTime, SageDateParser>, ISageDateEdit
    {
        private SafeDelegate m_displayDateFormatChanged;
        
        private SafeDelegate m_editDateFormatChanged;

        private SafeDelegate m_minDateChanged;

        private SafeDelegate m_maxDateChanged;


        /// <summary>
        ///  creates a new DataGridView column with a SageDateEditGridCell
        /// </summary>
        public SageDateEditGridColumn()
            : this(new SageDateEditGridCell())
        {
        }

        protected SageDateEditGridColumn(DataGridViewCell newCellTemplate)
            : base(newCellTemplate)
        {
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;	
        }


        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageDateEditStyle ExtendedDateStyle
        {
            get { return ExtendedStyle as SageDateEditStyle; }
            set
            {
                ExtendedStyle = value;
            }
        }


        internal SageDateEditStyle InternalDateStyle
        {
            get { return InternalStyle as SageDateEditStyle; }
            set { InternalStyle = value; }
        }

        /// <summary>
        /// override the CreateExtendedStyle to create a DateEditStyle
        /// </summary>
        /// <returns></returns>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageDateEditStyle();
        }

        /// <summary>
        /// the format to use when the control does not have focus
        /// </summary>
        [Localizable(false)]
        [Category("Appearance")]
        [Description("the format to use when displaying the date when the control does not have focus")]
        public DateTimePickerFormat DisplayDateFormat
        {
            get { return InternalDateStyle.DisplayDateFormat; }
            set
            {
                if (InternalDateStyle.DisplayDateFormat != value)
                {
                    InternalDateStyle.DisplayDateFormat = value;
                    OnDisplayDateFormatChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// the format to use when the control has focus
        /// </summary>
        [Localizable(false)]
        [Category("Appearance")]
        [Description("the format to use when displaying the date when the control has focus")]
        public DateTimePickerFormat EditDateFormat
        {
            get { return InternalDateStyle.EditDateFormat;}
            set
            {
                if (InternalDateStyle.EditDateFormat != value)
                {
                    InternalDateStyle.EditDateFormat = value;
                    OnEditDateFormatChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// the minimum DateTime value of this control
        /// </summary>
        [Localizable(false)]
        [Category("Behavior")]
        [Description("the minimum DateTime value of this control")]
        [DefaultValue(null)]
        public DateTime? MinDate
        {
            get { return InternalDateStyle.MinDate; }
            set
            {
                if (InternalDateStyle.MinDate != value)
                {
                    InternalDateStyle.MinDate = value;
                    OnMinDateChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// the maximum DateTime value of this control
        /// </summary>
        [Localizable(false)]
        [Category("Behavior")]
        [Description("the maximum DateTime value of this control")]
        [DefaultValue(null)]
        public DateTime? MaxDate
        {
            get { return InternalDateStyle.MaxDate; }
            set
            {
                if (InternalDateStyle.MaxDate != value)
                {
                    InternalDateStyle.MaxDate = value;
                    OnMaxDateChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Event raised when The Display format changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when The Display format changes")]
        public event EventHandler DisplayDateFormatChanged
        {
            add
            {
                m_displayDateFormatChanged = SafeDelegate.CombineUnique(m_displayDateFormatChanged, value);
            }
            remove
            {
                m_displayDateFormatChanged = SafeDelegate.Remove(m_displayDateFormatChanged, value);
            }
        }

        /// <summary>
        /// raised when Display format changes
        /// </summary>
        protected virtual void OnDisplayDateFormatChanged(EventArgs args)
        {
            SafeDelegate displayDateFormatChanged = m_displayDateFormatChanged;
            if (displayDateFormatChanged != null)
            {
                displayDateFormatChanged.Invoke(this, args);
            }
            Invalidate();
        }

        /// <summary>
        /// Event raised when The Edit format changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when The Edit format changes")]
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

        /// <summary>
        /// raised when The Edit format changes
        /// </summary>
        protected virtual void OnEditDateFormatChanged(EventArgs args)
        {
            SafeDelegate editDateFormatChanged = m_editDateFormatChanged;
            if (editDateFormatChanged != null)
            {
                editDateFormatChanged.Invoke(this, args);
            }
            Invalidate();
        }

        /// <summary>
        /// Event raised when the minimum date changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the minimum date changes")]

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

        /// <summary>
        /// raised when the minimum date changes
        /// </summary>
        protected virtual void OnMinDateChanged(EventArgs args)
        {
            SafeDelegate minDateChanged = m_minDateChanged;
            if (minDateChanged != null)
            {
                minDateChanged.Invoke(this, args);
            }
        }
        /// <summary>
        /// Event raised when the maximum date changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the maximum date changes")]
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
        /// <summary>
        /// raised when the maximum date changes
        /// </summary>
        protected virtual void OnMaxDateChanged(EventArgs args)
        {
            SafeDelegate maxDateChanged = m_maxDateChanged;
            if (maxDateChanged != null)
            {
                maxDateChanged.Invoke(this, args);
            }
        }

        /// <summary>
        /// provides the default display format to use with this control based on the current CultureInfo
        /// </summary>
        protected override IFormatProvider DefaultDisplayFormatProvider
        {
            get { return Application.CurrentCulture.DateTimeFormat; }
        }

        /// <summary>
        /// provides the default edit format to use with this control based on the current culture
        /// </summary>
        protected override IFormatProvider DefaultEditFormatProvider
        {
            get { return Application.CurrentCulture.DateTimeFormat; }
        }
    }
}
