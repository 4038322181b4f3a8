/*
 * An owner-drawn combo box, limited to picking from its list, that paints an italic prompt string
 * when nothing is selected. The constructor sets the list style, switches to fixed owner drawing
 * and clears the selection. OnDrawItem then draws either the prompt or the item's text.
 */
using System;
using System.ComponentModel;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class SageComboBox : System.Windows.Forms.ComboBox
    {
        private string m_defaultText;
        private bool m_disabledBackground;
        public SageComboBox()
        {
            this.InitializeComponent();
            // Set through base because the hiding DrawMode property below has only a getter;
            // without owner drawing OnDrawItem would not be called.
            base.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.SelectedIndex = -1;
        }

        [ReadOnly(true)]
        [Description("The font used for the prompt text when there is no selection.")]
        [Category("Appearance")]
        public new System.Windows.Forms.DrawMode DrawMode
        {
            get
            {
                return base.DrawMode;
            }
        }

        [DefaultValueAttribute(typeof(string), "")]
        [Description("The text drawn when there is no selection.")]
        [Category("Appearance")]
        public string Prompt
        {
            get
            {
                return m_defaultText;
            }
            set
            {
                m_defaultText = value;
            }
        }

        [System.ComponentModel.DefaultValue(typeof(bool), "false")]
        [Category("Appearance")]
        [Description("Enable the disabled background color when the control is disabled.")]
        public bool DisabledBackground
        {
            get { return m_disabledBackground; }
            set { m_disabledBackground = value; }
        }

        protected override void OnDrawItem(System.Windows.Forms.DrawItemEventArgs e)
        {
            base.OnDrawItem(e);
            // The background is skipped only when the control is disabled and DisabledBackground
            // is true.
            if (this.Enabled || !this.DisabledBackground)
            {
                e.DrawBackground();
            }
            System.Drawing.SolidBrush foreBrush = new System.Drawing.SolidBrush(e.ForeColor);
            // Both indexes must be -1, meaning the edit area is being drawn with no selection.
            if (e.Index == -1 & this.SelectedIndex == -1)
            {
                // Keeps the control's font name, size, style and unit, adding Italic; the font is
                // disposed right after drawing.
                System.Drawing.Font PromptFont = new System.Drawing.Font(this.Font.Name, this.Font.Size, this.Font.Style | System.Drawing.FontStyle.Italic, this.Font.Unit);
                e.Graphics.DrawString(this.m_defaultText, PromptFont, foreBrush, e.Bounds);
                PromptFont.Dispose();
            }
            else
            {
                e.Graphics.DrawString(this.Items[e.Index].ToString(), this.Font, foreBrush, e.Bounds);
            }
            foreBrush.Dispose();
        }

        private void InitializeComponent()
        {
            this.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        }
    }
}
