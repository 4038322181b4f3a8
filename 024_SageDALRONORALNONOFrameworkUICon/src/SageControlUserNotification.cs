using System;
using System.Collections;
using System.Drawing;
using System.Media;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provide a default notifier class-level instance.
    /// </summary>
    public static class SageControlUserNotificationManager
    {
        private static ISageControlUserNotifier s_defaultNotifier;

        /// <summary>
        /// Provides the default notifier.
        /// </summary>
        public static ISageControlUserNotifier Instance
        {
            get
            {
                if (s_defaultNotifier == null)
                {
                    s_defaultNotifier = new SageControlUserNotifier(SystemColors.Highlight, 3, 300, SystemSounds.Beep);
                }
                return s_defaultNotifier;
            }
            set
            {
                s_defaultNotifier = value;
            }
        }
    }

    /// <summary>
    /// Handle user notification using Visual and Audiable resources.
    /// </summary>
    public class SageControlUserNotifier : ISageControlUserNotifier, IDisposable
    {
        private Color m_highlightBackgroundColor;
        private ArrayList m_flashControlArray = new ArrayList();
        private int m_maxFlashCount = 3;
        private Timer m_flashTimer = new Timer();
        private SystemSound m_audiableSound = SystemSounds.Beep;

        private class FlashArrayNode
        {
            private object m_control;
            private int m_remainingFlashes;
            private Color m_LastBackgroundColor;
            private Color m_OrigionalBackgroundColor;

            public FlashArrayNode(object control, int maxFlashes)
            {
                m_control = control;
                m_remainingFlashes = maxFlashes;
            }

            public object Control
            {
                get
                {
                    return m_control;
                }
            }

            public int RemainingFlashes
            {
                get
                {
                    return m_remainingFlashes;
                }
                set
                {
                    m_remainingFlashes = value;
                }
            }

            public Color LastBackgroundColor
            {
                get
                {
                    return m_LastBackgroundColor;
                }
                set
                {
                    m_LastBackgroundColor = value;
                }
            }

            public Color OrigionalBackgroundColor
            {
                get
                {
                    return m_OrigionalBackgroundColor;
                }
                set
                {
                    m_OrigionalBackgroundColor = value;
                }
            }
        }

        /// <summary>
        /// Construct the class with default visual notifications and audio notifications.
        /// </summary>
        /// <param name="flashBackgroundColor">Visibile Color used when a control needs user attention.</param>
        /// <param name="numberOfFlashes">Number of times to flash the control background color when a control needs user attention.</param>
        /// <param name="flashMilliSeconds">Speed to flash the control background when a control needs user attention.</param>
        /// <param name="audiableSound">Sound played when a control needs user attention.</param>
        public SageControlUserNotifier(Color flashBackgroundColor, int numberOfFlashes, int flashMilliSeconds, SystemSound audiableSound)
        {
            m_flashTimer.Interval = flashMilliSeconds;
            m_audiableSound = audiableSound;
            m_highlightBackgroundColor = flashBackgroundColor;
            m_maxFlashCount = numberOfFlashes;
            m_audiableSound = audiableSound;

            m_flashTimer.Tick += new EventHandler(m_timer_Tick);
        }

        /// <summary>
        /// Handle user notification using the specified resources and flags.
        /// </summary>
        /// <param name="control">Control requiring user attention.</param>
        /// <param name="useAudio">Indicator whether the audio should be used in this notification.</param>
        /// <param name="useVisual">Indicator whether the visual should be used in this notification.</param>
        public virtual void Notify(object control, bool useAudio, bool useVisual)
        {
            if (control != null)
            {
                if (useVisual)
                {
                    m_flashControlArray.Add(new FlashArrayNode(control, FlashCount));
                    if (!m_flashTimer.Enabled)
                    {
                        m_flashTimer.Start();
                    }
                }

                if (m_audiableSound != null)
                {
                    if (useAudio)
                    {
                        m_audiableSound.Play();
                    }
                }
            }
        }

        /// <summary>
        /// Provide helper to indicate whether validation is enabled for a control.
        /// </summary>
        public static bool IsValidationEnabled(System.Windows.Forms.Control ctrl)
        {
            AutoValidate autoValidate = AutoValidate.EnablePreventFocusChange;

            bool gotValue = false;

            for (System.Windows.Forms.Control parent = ctrl.Parent;
                !gotValue && parent != null;
                parent = parent.Parent)
            {

                // 1. Get the AutoValidate value from
                // a ContainerControl.
                ContainerControl container = parent as ContainerControl;
                // 2. Get the AutoValidate value from a Form.
                Form form = parent as Form;
                // 3. Get the AutoValidate value from
                // a UserControl.
                UserControl uc = parent as UserControl;

                if (container != null &&
                    container.AutoValidate != AutoValidate.Inherit)
                {
                    autoValidate = container.AutoValidate;
                    gotValue = true;
                }

                else if (form != null &&
                         form.AutoValidate != AutoValidate.Inherit)
                {
                    autoValidate = form.AutoValidate;
                    gotValue = true;
                }

                else if (uc != null && uc.AutoValidate != AutoValidate.Inherit)
                {
                    autoValidate = uc.AutoValidate;
                    gotValue = true;
                }
            }

            return (autoValidate != AutoValidate.Disable);
        }

        /// <summary>
        /// Number of times to flash the control background color when a control needs user attention.
        /// </summary>
        public int FlashCount
        {
            get
            {
                return m_maxFlashCount;
            }
            set
            {
                m_maxFlashCount = value;
            }
        }

        /// <summary>
        /// Visibile Color used when a control needs user attention.
        /// </summary>
        public Color HighlightBackgroundColor
        {
            get
            {
                return m_highlightBackgroundColor;
            }
            set
            {
                m_highlightBackgroundColor = value;
            }
        }

        /// <summary>
        /// Effect Audable sound. Default is SystemSounds.Beep
        /// </summary>
        public SystemSound AudiableSound
        {
            get
            {
                return m_audiableSound;
            }
            set
            {
                m_audiableSound = value;
            }
        }

        /// <summary>
        /// Determines the background color of the specified control.
        /// </summary>
        /// <param name="control">Control requiring user attention.</param>
        /// <returns>Background color of the specified control. If the control is not visual then always returns Color.Empty.</returns>
        protected virtual Color GetBackColor(object control)
        {
            Color backColor = Color.Empty;
            System.Windows.Forms.Control vControl = control as System.Windows.Forms.Control;
            if (vControl != null)
            {
                backColor = vControl.BackColor;
            }
            return backColor;
        }

        /// <summary>
        /// Determine the back color of the specified control.
        /// </summary>
        /// <param name="control">Control requiring user attention</param>
        /// <param name="value">Background color to be set.</param>
        protected virtual void SetBackColor(object control, Color value)
        {
            System.Windows.Forms.Control vControl = control as System.Windows.Forms.Control;
            if (vControl != null)
            {
                vControl.BackColor = value;
            }
        }

        /// <summary>
        /// Reset the background color of the specified control if the control is visual.
        /// </summary>
        /// <param name="control">Control requiring user attention</param>
        protected virtual void ResetBackColor(object control)
        {
            System.Windows.Forms.Control vControl = control as System.Windows.Forms.Control;
            if (vControl != null)
            {
                vControl.ResetBackColor();
            }
        }

        private void m_timer_Tick(object sender, EventArgs e)
        {
            m_flashTimer.Stop();

            ArrayList cleanupArray = new ArrayList();
            FlashArrayNode firstNode = null;

            if (m_flashControlArray.Count > 0)
            {
                firstNode = (m_flashControlArray[0] as FlashArrayNode);
            }

            if (firstNode != null)
            {
                Color currentBackgroundColor = this.GetBackColor(firstNode.Control);

                foreach (FlashArrayNode node in m_flashControlArray)
                {
                    if (node.RemainingFlashes > 0)
                    {
                        currentBackgroundColor = this.GetBackColor(node.Control);

                        // Always keep the original background current.
                        if (currentBackgroundColor != node.OrigionalBackgroundColor && currentBackgroundColor != this.HighlightBackgroundColor)
                        {
                            node.OrigionalBackgroundColor = currentBackgroundColor;
                        }

                        // Determine whether the background color of the target control has been reset.
                        if (node.LastBackgroundColor == this.HighlightBackgroundColor)
                        {
                            node.LastBackgroundColor = node.OrigionalBackgroundColor;
                            this.ResetBackColor(node.Control);
                            if (this.GetBackColor(node.Control) != node.OrigionalBackgroundColor)
                            {
                                this.SetBackColor(node.Control, node.OrigionalBackgroundColor);
                            }
                            node.RemainingFlashes -= 1;  // Only decrement if we are resetting the background
                        }
                        else
                        {
                            node.LastBackgroundColor = this.HighlightBackgroundColor;
                            this.SetBackColor(node.Control, this.HighlightBackgroundColor);
                        }
                    }
                    else
                    {
                        cleanupArray.Add(node);
                    }
                }
            }

            foreach (FlashArrayNode node in cleanupArray)
            {
                m_flashControlArray.Remove(node);
            }
            cleanupArray.Clear();

            // Check if we need to keep on flashing other controls still in the collection
            if (m_flashControlArray.Count > 0)
            {
                m_flashTimer.Start();
            }
        }

        /// <summary>
        /// Releases all resources used by this class.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources for this class.
        /// </summary>
        /// <param name="disposing">true to release both managed and unmanaged resources for this class; false to releases only unmanaged resources.</param>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing && m_flashTimer != null)
            {
                m_flashTimer.Stop();
                m_flashTimer.Dispose();
                m_flashTimer = null;
            }
        }
    }

    /// <summary>
    /// Provide an override for the OnValidating event handler so we can validate 
    /// the changes before passing notification on to Windows.Forms.Control.
    /// </summary>
    public class InputValidationEventArgs : System.ComponentModel.CancelEventArgs
    {
        private string m_value;

        /// <summary>
        /// c'tor
        /// </summary>
        /// <param name="value">The current value from the control being validated.</param>
        public InputValidationEventArgs(string value) : base(false)
        {
            m_value = value;
        }

        /// <summary>
        /// The current value from the control being validated.
        /// </summary>
        public string Value
        {
            get
            {
                return m_value;
            }
        }
    }
}
