using System;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
    /// <summary>
    /// The revision number of an Entity
    /// </summary>
    [Serializable]
    public abstract class Revision : ICloneable
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public Revision()
        {
        }	// End Revision

        /// <summary>
        /// Abstract class to increment the revision number
        /// </summary>
        public abstract void Increment();

        /// <summary>
        /// Abstract class to rollback the changes made
        /// </summary>
        public abstract void RejectChanges();

        #region ICloneable Members
        /// <summary>
        /// Cloning an Revision
        /// </summary>
        /// <returns>A clone of the class</returns>
        public virtual object Clone()
        {
            return this.MemberwiseClone();
        }
        #endregion
    }	// End class Revision
}
