using System;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
    /// <summary>
    /// Defines a unsigned integer revision number
    /// </summary>
    [Serializable]
    public class IntRevision : Revision
    {
        /// <summary>
        /// The default constructor sets the member variable to zero
        /// </summary>
        public IntRevision()
        {
            this.m_revisionNumber = 0;
        }	// End IntRevision

        /// <summary>
        /// The constructor which takes the revisionNumber as input parameter
        /// </summary>
        /// <param name="revisionNumber">The revision number to initialize with</param>
        public IntRevision(UInt32 revisionNumber)
        {
            this.m_revisionNumber = revisionNumber;
        }	// End Revision

        /// <summary>
        /// The revision number
        /// </summary>
        /// <returns>The revision number as a read/write property</returns>
        public UInt32 RevisionNumber
        {
            get { return this.m_revisionNumber; }
            set { this.m_revisionNumber = value; }
        }	// End RevisionNumber

        /// <summary>
        /// Increments the member variable
        /// </summary>
        public override void Increment()
        {
            this.m_revisionNumber++;
        }	// 1/29/04

        /// <summary>
        /// Placeholder for the rollback changes method for the interface
        /// implementation.
        /// </summary>
        public override void RejectChanges()
        {
        }	// 1/29/04

        /// <summary>
        /// Overrides the hash code function to return the value of the 
        /// uint.GetHashCode() (which simply returns the unsigned integer 
        /// value of the class)
        /// </summary>
        /// <returns>The hash code of the object used for object comparison</returns>
        public override int GetHashCode()
        {
            return this.m_revisionNumber.GetHashCode();
        }	// 1/29/04

        /// <summary>
        /// Iterates through the member objects and returns true if the 
        /// hash codes of the objects are equivalent
        /// </summary>
        /// <param name="obj">The generic object type to evaluate against</param>
        /// <returns>True if the objects are the evaluated as the same, 
        /// false otherwise</returns>
        public override bool Equals(object obj)
        {
            // null cannot equal our stored object
            if (obj == null)
                return false;

            // dynamically cast it out and see if it compiles
            IntRevision otherRevision = obj as IntRevision;

            // if it didn't compile, it doesnt have this class as a parent
            if (otherRevision == null)
                return false;

            // otherwise, it compiles and we can compare the actual objects
            // as compared on hash map by taking the default equals function 
            // for the value types
            if (otherRevision.m_revisionNumber == this.m_revisionNumber)
                return true;

            // not there
            return false;
        }	// 1/29/04

        /// <summary>
        /// Does a deep copy of the object using a memberwise clone on the base
        /// revision class and then overrriding the private internal class with a new
        /// memory instance
        /// </summary>
        public override object Clone()
        {
            // cast this
            IntRevision otherRevision = (IntRevision)base.Clone();

            // replace with new memory
            otherRevision.m_revisionNumber = this.m_revisionNumber;

            // return other class
            return otherRevision;
        }	// 1/29/04


        private UInt32 m_revisionNumber;
    }	// End class IntRevision
}
