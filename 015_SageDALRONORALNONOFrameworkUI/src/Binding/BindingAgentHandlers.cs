using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
    /// A delegate that specifies the signature for attaching handlers for the
    /// BindingValidationFailed event raised by the BindingAgent.
    /// </summary>
    public delegate void BindingValidationFailureHandler(object sender, BindingValidationFailureEventArgs args);

    /// <summary>
    /// A delegate that specifies the signature for attaching handlers for the
    /// BindingValidationSuccess event raised by the BindingAgent.
    /// </summary>
    public delegate void BindingValidationSuccessHandler(object sender, BindingValidationSuccessEventArgs args);

    /// <summary>
    /// For anticipated conversions between the associated BaseComponent and the UI control value.
    /// </summary>
    /// <param name="value">The value to convert for the bound UI control.</param>
    /// <param name="desiredType">The BaseComponent property type.</param>
    /// <returns>The converted value.</returns>
    public delegate object ConvertForControlHandler(object value, Type desiredType);

    /// <summary>
    /// For anticipated conversions between the bound UI control and the associated BaseComponent.
    /// </summary>
    /// <param name="value">The value to convert for the bound BaseComponent.</param>
    /// <param name="desiredType">The BaseComponent property type.</param>
    /// <returns>The converted value to set to the given property value.</returns>
    public delegate object ConvertForBoundObjectHandler(object value, Type desiredType);
}
