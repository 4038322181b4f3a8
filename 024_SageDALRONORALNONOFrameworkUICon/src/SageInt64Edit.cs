using System.Security;
using System.Resources;
using System.ComponentModel;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// provides edit support for 64bit integers.
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt64Edit : SageSignedIntegerEdit< long,SageInt64Parser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SageInt64Edit"/> class.
        /// </summary>
        public SageInt64Edit()
        {
        }
    }
}
