using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// The event handler signature for the validating event (which fires when a property value is to validated)
    /// </summary>
    public delegate void ValidatingPropertyEventHandler(object sender, ValidatingPropertyEventArgs e);
}
