using System;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// A general signature for validation methods. 
    /// </summary>
    /// <param name="target">The object to validate.</param>
    /// <param name="propertyName">The name of the property being validated.</param>
    /// <param name="value">The proposed value for the specified property.</param>
    /// <param name="attribute">The <code>Attribute</code> on the property <code>propertyName</code> on object <code>target</code> 
    /// that defines the parameters of the validation method. (<em>e.g.</em>, <code>MinLength</code> from the 
    /// <code>ValidateStringLengthAttribute</code>)<p/>Note that the type of this <code>MethodAttribute</code> will match the type
    /// of the implementation method for the desired property.</param>
    /// <returns>If <code>value</code> is valid, returns <code>null</code>.  Otherwise returns
    ///  a <code>ValidationProblem</code> that identified the issue(s) with validating the provided parameters.</returns>
    public delegate ValidationProblem ValidationHandler(ValidatingComponent target, string propertyName, object value,
                                                    ValidationMethodAttribute attribute);

    public delegate ValidationProblem ValidationMethod(ValidatingComponent target, string propertyName, object value,
                                                    ValidationMethodAttribute attribute);

    public delegate ValidationProblem UserValidationMethod(ValidatingComponent target, string propertyName, object value);
}
