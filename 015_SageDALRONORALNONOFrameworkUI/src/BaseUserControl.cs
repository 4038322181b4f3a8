#region using directives

using System.Windows.Forms;
using System.Runtime.InteropServices;

#endregion

namespace Sage.DALRONO.RALNONO.Framework.UI
{
    /// <summary>
    /// This class serves as the base class for all Windows UserControl's that
    /// are not taskpanes, toolbars or popup windows.
    /// </summary>
    [ComVisible(false)]
    public class BaseUserControl : UserControl, IInitializable
    {
        #region Fields
        #endregion
        //FIELDS/////////////////////////////////////////////////////////////

        //PROPERTIES/////////////////////////////////////////////////////////

        //CONSTRUCTOR////////////////////////////////////////////////////////
        /// <summary>
        /// Create a BaseUserControl.
        /// </summary>
        public BaseUserControl()
        {
        }

        //METHODS////////////////////////////////////////////////////////////
        #region Methods
        /// <summary>
        /// Initialize. This method should be implemented by the derived classes to initialize
        /// any of its resources. This method will be called as the UserControl is going through
        /// its initialize process.
        /// </summary>
        public virtual void Initialize()
        {
        }
        #endregion

        //EVENTS/////////////////////////////////////////////////////////////
    }
}
