using System.Security;
using System.Resources;
using System.ComponentModel;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// provides edit support for 32bit integers.
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt32Edit : SageSignedIntegerEdit<int, SageInt32Parser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SageInt32Edit"/> class.
        /// </summary>
        public SageInt32Edit()
        {
        }
    }
}
