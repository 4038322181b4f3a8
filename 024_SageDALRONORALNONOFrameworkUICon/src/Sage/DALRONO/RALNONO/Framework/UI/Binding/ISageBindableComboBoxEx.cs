using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
    /// Binding methods and properties for the SageBindableComboBox control.
    /// </summary>
    public interface ISageBindableComboBoxEx
    {
        int MaxLength { get; set; }
        int SelectedIndex { get; set; }
        object SelectedItem { get; set; }
        event EventHandler SelectedIndexChanged;
        event EventHandler DataSourceChanged;
        string Text { get; set; }
    }
}
