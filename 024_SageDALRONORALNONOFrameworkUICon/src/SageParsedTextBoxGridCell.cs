/*
 * Implements a DataGridView cell whose value is a nullable struct T, turning text into values and
 * values back into text through an ISageParser<T>. Parser, format providers and custom format
 * strings live on a SageParsedTextBoxStyle<T> reached through InternalParsedEditStyle. When the
 * style leaves a parser or provider unset, a fresh P or the derived class's default provider is
 * used instead. When an edit ends, ParseFormattedValue sends the text through PreParse, the parser
 * and PostParseValidation via TryParse. It then reformats the accepted value with the edit format,
 * so the redisplayed text matches what was stored. Property setters write to the style and raise
 * their own change event, whose base handler also repaints the cell.
 */
using System;

using System.Collections.Generic;
using System.Windows.Forms;
using Globalization=System.Globalization;
using System.ComponentModel;
using System.Data;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
	public abstract partial class SageParsedTextBoxGridCell<T, C, P> : SageTextBoxGridCell,
		ISageParsedTextBox<T>
		where C : SageParsedTextBox<T, P>
		where P : class, ISageParser<T>, new()
		where T : struct, IComparable<T>
	{
		/// <summary>
		/// Holds the text produced by the last ParseFormattedValue or Reformat call, kept for the
		/// repaint after edit mode ends.
		/// </summary>
		private string m_formattedValue = null;
        private Nullable<T> m_lastGoodValue = null;

		public SageParsedTextBoxGridCell()
		{}

        public SageParsedTextBoxGridCell(SageParsedTextBoxStyle<T> extendedStyle)
            : base(extendedStyle)
        {}

		#region Abstraact definitions
   /// <summary>
   /// These supply fallback providers for EditFormatProvider and DisplayFormatProvider when the
   /// style holds none; a non-null result must implement ICloneable or those getters throw.
   /// </summary>
   protected abstract IFormatProvider DefaultEditFormatProvider { get;}
   protected abstract IFormatProvider DefaultDisplayFormatProvider { get;}
		#endregion

		#region Overrides

		/// <summary>
		/// The cell stores Nullable&lt;T&gt;, so an empty entry can be kept as null rather than as
		/// a default T.
		/// </summary>
		public override Type ValueType { get { return typeof(Nullable<T>); } }

		/// <summary>
		/// The grid builds its editing control from this type, so editing uses the C chosen by the
		/// derived class.
		/// </summary>
		public override Type EditType { get{ return typeof(C); } }
		#endregion

		#region New Properties

[Description("The Parser used for parsing/formatting the value"),
 RefreshProperties(RefreshProperties.All),
 Category("Behavior"),
]
public ISageParser<T> Parser
{
   get
   {
      // With no parser on the style, DefaultParser constructs a new P on every read, so no parser
      // instance is shared between calls in that case.
      if (InternalParsedEditStyle.Parser == null)
      {
         return DefaultParser;
      }
      return InternalParsedEditStyle.Parser;
   }
   set
   {
      // This compares against the style's stored parser, not the fallback; assigning null clears
      // it so reads fall back to a new P.
      if ((InternalParsedEditStyle.Parser != value))
      {
         VerifyCustomStyle();
			InternalParsedEditStyle.Parser = value;
			OnParserChanged(new EventArgs());
      }
   }
}

[Browsable(false),
 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
]
public IFormatProvider EditFormatProvider
{
    get
    {
        // The style's own provider wins; the abstract default is consulted only when the style
        // holds null.
        System.IFormatProvider provider = InternalParsedEditStyle.EditFormatProvider;
        if (provider == null)
        {
            provider = DefaultEditFormatProvider;
        }

        if (provider != null)
        {
            ICloneable clonable = provider as ICloneable;
            if (clonable == null)
            {
                // Any non-null provider must be cloneable, and callers receive the result of Clone
                // rather than the instance held by the style.
                throw new InvalidConstraintException("Format Provider must support IClonable");
            }

            provider = clonable.Clone() as IFormatProvider;
        }

        // This is null only when both the style and the default provider are null.
        return provider;
    }
    set
    {
        if ((EditFormatProvider != value))
        {
            // Null is accepted and makes the getter fall back to DefaultEditFormatProvider; any
            // other value must be ICloneable so the getter's clone step cannot throw later.
            if (value != null && value is ICloneable == false)
            {
                throw new InvalidConstraintException("Format Provider must support IClonable");
            }

            InternalParsedEditStyle.EditFormatProvider = value;
			OnEditFormatProviderChanged(new EventArgs());
        }
    }
}

[Browsable(false),
 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
]
public IFormatProvider DisplayFormatProvider
{
    get
    {
        IFormatProvider provider = InternalParsedEditStyle.DisplayFormatProvider;
        if (provider == null)
        {
            provider = DefaultDisplayFormatProvider;
        }

        if (provider != null)
        {
            ICloneable clonable = provider as ICloneable;
            if (clonable == null)
            {
                throw new InvalidConstraintException("Format Provider must support IClonable");
            }

            provider = clonable.Clone() as IFormatProvider;
        }

        return provider;
    }
    set
    {
        if ((DisplayFormatProvider != value))
        {
            if (value != null && value is ICloneable == false)
            {
                throw new InvalidConstraintException("Format Provider must support IClonable");
            }

            VerifyCustomStyle();
            
            InternalParsedEditStyle.DisplayFormatProvider = value;
			OnDisplayFormatProviderChanged(new EventArgs());
        }
    }
}

[Category("Appearance"),
 DefaultValue((string)null),
 Description("custom format string to use when in display mode"),
 Localizable(true)
]
public string CustomDisplayFormat
{
    get
    {
        return InternalParsedEditStyle.CustomDisplayFormat;
    }
    set
    {
        // Strings compare by value, so assigning the same format again skips VerifyCustomStyle and
        // raises no CustomDisplayFormatChanged.
        if (value != InternalParsedEditStyle.CustomDisplayFormat)
        {
            VerifyCustomStyle();
            InternalParsedEditStyle.CustomDisplayFormat = value;
			OnCustomDisplayFormatChanged(new EventArgs());
        }        
    }
}

[Category("Appearance"),
 DefaultValue(""),
 Description("custom format string to use when entering edit mode"),
 Localizable(true)
]
public string CustomEditFormat
{
    get
    {
        return InternalParsedEditStyle.CustomEditFormat;
    }
    set
    {
        if (value != InternalParsedEditStyle.CustomEditFormat)
        {
            VerifyCustomStyle();
            InternalParsedEditStyle.CustomEditFormat = value;
			OnCustomEditFormatChanged(new EventArgs());
        }
    }
}	
		#endregion New Properties

		#region Internal Properties

		[DefaultValue(null),
		 Browsable(false),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		internal SageParsedTextBoxStyle<T> InternalParsedEditStyle
		{
			get
			{
				// This is null when the cell's style is not a SageParsedTextBoxStyle<T>; the
				// properties above dereference it, so they require such a style.
				return InternalStyle as SageParsedTextBoxStyle<T>;
			}
			set
			{
				InternalStyle = value;
			}
		}

		#endregion Internal Properties

		#region Extended Properties

		[DefaultValue(null),
		 Browsable(false),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public SageParsedTextBoxStyle<T> ExtendedParsedEditStyle
		{
			get
			{
				return ExtendedStyle as SageParsedTextBoxStyle<T>;
			}
			set
			{
				ExtendedStyle = value;
			}
		}

		#endregion Extended Properties
		
		#region Events

		[Category("Property Changed"),
		 Description("Event raised when the Custom display format changes")
		]
		public event EventHandler CustomDisplayFormatChanged
		{
			add
			{
				m_customDisplayFormatChanged = SafeDelegate.CombineUnique(m_customDisplayFormatChanged, value);
			}
			remove
			{
				m_customDisplayFormatChanged = SafeDelegate.Remove(m_customDisplayFormatChanged, value);
			}
		}
		SafeDelegate m_customDisplayFormatChanged;
		protected virtual void OnCustomDisplayFormatChanged(EventArgs args)
		{
			// A local copy keeps the null check and the call on the same delegate even if a
			// handler is removed meanwhile; every On method in this file uses the pattern and then
			// calls Invalidate.
			SafeDelegate eh = m_customDisplayFormatChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, args });
			}
			Invalidate();
		}

		[
		 Category("Property Changed"),
		 Description("Event raised when the Custom Edit format changes")
		]
		public event EventHandler CustomEditFormatChanged
		{
			add
			{
				m_customEditFormatChanged = SafeDelegate.CombineUnique(m_customEditFormatChanged, value);
			}
			remove
			{
				m_customEditFormatChanged = SafeDelegate.Remove(m_customEditFormatChanged, value);
			}
		}
		SafeDelegate m_customEditFormatChanged;
		protected virtual void OnCustomEditFormatChanged(EventArgs args)
		{
			SafeDelegate eh = m_customEditFormatChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, args });
			}
			Invalidate();
		}

		[
			 Category("Property Changed"),
			 Description("Event raised when the Parser property changes")
		]
		public event EventHandler ParserChanged
		{
			add
			{
				m_parserChanged = SafeDelegate.CombineUnique(m_parserChanged, value);
			}
			remove
			{
				m_parserChanged = SafeDelegate.Remove(m_parserChanged, value);
			}
		}
		SafeDelegate m_parserChanged;
		protected virtual void OnParserChanged(EventArgs args)
		{
			SafeDelegate eh = m_parserChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, args });
			}
			Invalidate();
		}


		protected virtual void OnDisplayFormatProviderChanged(EventArgs eventArgs)
		{
			SafeDelegate eh = m_displayFormatProviderChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, eventArgs });
			}
			Invalidate();
		}

		
		protected virtual void OnEditFormatProviderChanged(EventArgs eventArgs)
		{
			SafeDelegate eh = m_editFormatProviderChanged;
			if (null != eh)
			{
				eh.Invoke(new object[] { this, eventArgs });
			}
			Invalidate();
		}
		
		[
		 Category("Property Changed"),
		 Description("Event raised when the Edit Format Provider changes")
		]
		public event EventHandler EditFormatProviderChanged
		{
			add
			{
				m_editFormatProviderChanged = SafeDelegate.CombineUnique(m_editFormatProviderChanged, value);
			}
			remove
			{
				m_editFormatProviderChanged = SafeDelegate.Remove(m_editFormatProviderChanged, value);
			}
		}
		SafeDelegate m_editFormatProviderChanged;

		[
		 Category("Property Changed"),
		 Description("Event raised when the Display Format Provider changes")
		]
		public event EventHandler DisplayFormatProviderChanged
		{
			add
			{
				m_displayFormatProviderChanged = SafeDelegate.CombineUnique(m_displayFormatProviderChanged, value);
			}
			remove
			{
				m_displayFormatProviderChanged = SafeDelegate.Remove(m_displayFormatProviderChanged, value);
			}
		}
		SafeDelegate m_displayFormatProviderChanged;
		#endregion Events
		
		#region Public Interface

		/// <summary>
		/// formattedValue must be non-null, since ToString is called on it directly. For example,
		/// text that PreParse reduces to an empty string makes TryParse succeed with null, so the
		/// cell value is cleared and GetFormattedValue is asked to format null.
		/// </summary>
		public override object ParseFormattedValue(object formattedValue, DataGridViewCellStyle cellStyle, TypeConverter formattedValueTypeConverter, TypeConverter valueTypeConverter)
		{
			//
			// Save the formatted value to use for the repaint after leaving edit mode
			//
			m_formattedValue = formattedValue.ToString();

            Nullable<T> retVal = null;
            // The edit provider is used because the text comes from the editor; any rejection,
            // whether from the parser or from post-parse validation, surfaces as a
            // FormatException.
            if (TryParse(m_formattedValue, EditFormatProvider, out retVal))
            {
                //
                // If the data parsed ok, do the formatting here so that the
                // format is correct when we first return to Display mode after edit
                //
                m_formattedValue = GetFormattedValue(InternalParsedEditStyle.EditFormatSpecifier, retVal, EditFormatProvider);
            }
            else
            {
                throw new FormatException("The value entered is not valid.");
            }

			// The value is returned boxed; a null Nullable<T> boxes to a null reference.
			return retVal;
		}

		public override string ToString()
		{
            // A null Value prints as <null>, giving the base text followed by "
            // parsedValue=<null>".
            return String.Format("{0} parsedValue={1}", base.ToString(), ((this.Value==null) ? "<null>" : (this.Value.ToString())));
		}
		#endregion Public Interface

		#region Protected
		protected ISageParser<T> DefaultParser
		{
			get
			{
				// Each access creates a new instance, which the new() constraint on P permits.
				return new P();
			}
		}

        /// <summary>
        /// Derived cells override this hook to normalise text before parsing; Parse and TryParse
        /// both call it first, treat a zero-length result as no value, and need a non-null result
        /// because they read its Length.
        /// </summary>
        protected virtual String PreParse(String value)
        {
            return value;
        }

		protected virtual void PostParseValidation(Nullable<T> value)
		{}

		/// <summary>
		/// Any exception thrown by PostParseValidation becomes false, so TryParse can report a
		/// rejected value without throwing.
		/// </summary>
		protected bool TryPostParseValidtion(Nullable<T> value)
		{
			bool retVal = false; 
			try
			{
				PostParseValidation(value);
				retVal = true;
			}
			catch (Exception)
			{
				retVal = false;
			}
			return retVal;
		}


        /// <summary>
        /// This is the throwing counterpart of TryParse: empty pre-parsed text yields null without
        /// calling the parser, yet PostParseValidation still runs on that null and its exceptions
        /// propagate.
        /// </summary>
        protected virtual Nullable<T> Parse(String text, IFormatProvider formatInfo)
        {
			Nullable<T> retVal = null;
            String value = PreParse(text);
            if (value.Length > 0)
            {
               retVal = Parser.Parse(value, formatInfo);
            }
			
			PostParseValidation(retVal);
			
			return retVal;
        }

        /// <summary>
        /// retVal starts true and the parser is skipped for empty text, so that case succeeds with
        /// a null value. Only FormatException is caught here, so other exceptions from PreParse or
        /// the parser reach the caller.
        /// </summary>
        protected virtual Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<T> value)
        {
			bool retVal = true;
			value = null;
            try
            {
                String newText = PreParse(text);
                if (newText.Length > 0)
                {
                    retVal = Parser.TryParse(newText, formatInfo, out value);
					// The && short-circuits, so validation runs only when the parser accepted the
					// text.
					retVal = retVal && TryPostParseValidtion(value);
                }
            }
            catch (FormatException)
            {
                retVal = false;
            }
            return retVal;
        }

        protected String GetFormattedValue(String formatSpecifier, Nullable<T> value, IFormatProvider formatInfo)
        {
			// Formatting goes through Parser, so with no parser on the style a newly built P does
			// the work.
			return Parser.Format(formatSpecifier, value, formatInfo);
		}

		protected void Reformat(String formatSpecifier, IFormatProvider formatInfo)
		{
			// The as-cast gives null when Value is null or of another type, in which case the
			// stored text is the parser's formatting of null.
			m_formattedValue = GetFormattedValue(formatSpecifier, Value as Nullable<T>, formatInfo);
		}
		#endregion Protected		
	}
}
