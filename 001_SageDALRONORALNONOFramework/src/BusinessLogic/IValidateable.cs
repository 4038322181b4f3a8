using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    /// <summary>
    /// The ValidatableObject is not specifically tailored to working with 
    /// DataObject classes, and thus you can use it within a non-data access arena.
    /// </summary>
    public interface IValidateable
    {
        PropertyBindingInfo PropertyBindingInfoFor(string propertyName);

        bool ValidateProperty(string propertyName, object value, ValidationProblemList problemList);
    }
}
