using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
	/// Flags to determine BindingAgent functionality.
	/// </summary>
    [Flags]
    public enum BindingAgentControlActions
    {
        None = 0,
        Validate = 1,
        PushData = 2,
    }
}
