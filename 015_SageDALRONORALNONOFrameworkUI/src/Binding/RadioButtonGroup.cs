using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
    ///  The intermediate, non-generic base that the user subscribes to, the base class for all <see cref="RadioButtonGroup"/>s.
    /// </summary>
    /// <remarks>Unfortunately, exposed events cannot be implemented as abstract in a generic class,
    /// so this event has been moved here.  This allows <see cref="RadioButtonGroupBase"/>
    /// to be a class that consumers can use and eliminates the need to 
    /// cast to a RadioButtonGroup&lt;enum type here&gt;.</remarks>
    public abstract class RadioButtonGroupBase : Control
    {
        public abstract event EventHandler CheckedChanged;
        public abstract event CancelEventHandler Validating;
        public abstract event EventHandler Click;
    }

    /// <summary>
    /// Provides a mechanism for hooking multiple System.Windows.Forms.RadioButton controls
    /// towards a property, preferably an enum, in an object.
    /// </summary>
    public class RadioButtonGroup<PROPERTY_TYPE> : RadioButtonGroupBase
    {
        /// <summary>
        /// Represents all of the radio buttons and their associated property values.
        /// </summary>
        private List<KeyValuePair<PROPERTY_TYPE, RadioButton>> m_buttons = new List<KeyValuePair<PROPERTY_TYPE, RadioButton>>();
        /// <summary>
        /// Represents the default value if none of the radio buttons are checked.
        /// </summary>
        private PROPERTY_TYPE m_defaultValue;

        /// <summary>
        /// Calls base implementation.
        /// </summary>
        /// <param name="defaultValue">The default value to return if no buttons are checked.</param>
        public RadioButtonGroup(PROPERTY_TYPE defaultValue)
        {
            m_defaultValue = defaultValue;
        }

        /// <summary>
        /// The value for the currently selected radio button. If no radio button is
        /// selected, this returns the default value.
        /// </summary>
        public PROPERTY_TYPE SelectedValue
        {
            get
            {
                for (int i = 0; i < m_buttons.Count; i++)
                {
                    KeyValuePair<PROPERTY_TYPE, RadioButton> keyValuePair = m_buttons[i];
                    if (keyValuePair.Value.Checked)
                        return m_buttons[i].Key;
                }
                return m_defaultValue;
            }
            set
            {
                for (int i = 0; i < m_buttons.Count; i++)
                {
                    KeyValuePair<PROPERTY_TYPE, RadioButton> keyValuePair = m_buttons[i];
                    keyValuePair.Value.Checked = EqualityComparer<PROPERTY_TYPE>.Default.Equals(m_buttons[i].Key, value);
                }
            }
        }

        /// <summary>
        /// An event manually added to each <see cref="System.Windows.Forms.RadioButton"/>, thereby
        /// ensuring that all radio buttons changed events are passed through on this class, not just the
        /// one that the user selects at the moment.
        /// </summary>
        public override event EventHandler CheckedChanged
        {
            add
            {
                for (int i = 0; i < m_buttons.Count; i++)
                    m_buttons[i].Value.CheckedChanged += value;
            }
            remove
            {
                for (int i = 0; i < m_buttons.Count; i++)
                    m_buttons[i].Value.CheckedChanged -= value;
            }
        }
        /// <summary>
        /// An event manually added to each <see cref="System.Windows.Forms.RadioButton"/>, thereby
        /// ensuring that all radio buttons changed events are passed through on this class, not just the
        /// one that the user selects at the moment.
        /// </summary>
        public override event CancelEventHandler Validating
        {
            add
            {
                for (int i = 0; i < m_buttons.Count; i++)
                    m_buttons[i].Value.Validating += value;
            }
            remove
            {
                for (int i = 0; i < m_buttons.Count; i++)
                    m_buttons[i].Value.Validating -= value;
            }
        }

        public override event EventHandler Click
        {
            add
            {
                for (int i = 0; i < m_buttons.Count; i++)
                    m_buttons[i].Value.Click += value;
            }
            remove
            {
                for (int i = 0; i < m_buttons.Count; i++)
                    m_buttons[i].Value.Click -= value;
            }
        }

        /// <summary>
        /// Associated a particular radio button instane with a value that, when selected, maps to
        /// the <see cref="SelectedValue"/> property above. The associated value is written out to the bound property
        /// when the radio button is selected.
        /// </summary>
        /// <param name="button">The RadioButton object.</param>
        /// <param name="associatedValue">The value associated with the radio button, must be a member of PropertyType.</param>
        public void AddRadioButton(RadioButton button, PROPERTY_TYPE associatedValue)
        {
            m_buttons.Add(new KeyValuePair<PROPERTY_TYPE,RadioButton>(associatedValue, button));
        }
    }
}
