using System.Security;
using System.Resources;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.Common;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// provides edit support for 16bit integers.
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt16Edit : SageSignedIntegerEdit<short,SageInt16Parser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SageInt16Edit"/> class.
        /// </summary>
        public SageInt16Edit()
        {
        }
    }
}
