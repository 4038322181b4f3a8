using System.Collections.Generic;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    /// <summary>
    /// The batch event handler on the BO
    /// </summary>
    public delegate void BatchPropertyChangeEventHandler(object sender, BatchPropertyChangeEventArgs args);

    /// <summary>
    /// Batch property change event args
    /// </summary>
    public class BatchPropertyChangeEventArgs
    {
        #region Fields
        private List<string> m_changes;
        #endregion

        #region Constructor
        /// <summary>
        /// Ctor
        /// </summary>
        /// <param name="changes"></param>
        public BatchPropertyChangeEventArgs(List<string> changes)
        {
            m_changes = changes;
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// Batched changed properties
        /// </summary>
        public List<string> ChangedPropertyList
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return m_changes;
            }
        }
        #endregion
    }
}
