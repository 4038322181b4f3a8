/*
 * Serves as a base for serializable entities whose equality, hash code and cloning all defer to a
 * held TransientDHO.
 */
using System;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix")]
    [Serializable]
    public abstract class TransientEntity : ICloneable
    {
        private TransientDHO m_dho;

        public TransientEntity()
        { }

        public TransientEntity(TransientDHO dho)
        {
            m_dho = dho;
        }

        protected virtual TransientDHO TransientDHO
        {
            get { return m_dho; }
            set { m_dho = value; }
        }

        public override bool Equals(object o)
        {
            base.Equals(o);

            if (o == null)
            {
                return false;
            }

            if (object.ReferenceEquals(this, o))
            {
                return true;
            }

            // An exact runtime type match is required, so a subclass instance never equals a base
            // or sibling instance even with an equal DHO.
            if (GetType() != o.GetType())
            {
                return false;
            }

            TransientEntity entityToCompare = (TransientEntity)o;

            if (!m_dho.Equals(entityToCompare.m_dho))
            {
                return false;
            }

            return true;
        }

        public override int GetHashCode()
        {
            // Uses the DHO's hash so entities that are equal through their DHOs hash alike; a
            // missing DHO hashes to 0.
            return m_dho == null ? 0 : m_dho.GetHashCode();
        }

        public virtual object Clone()
        {
            TransientEntity clonedEntity
                = MemberwiseClone() as TransientEntity;

            // MemberwiseClone copies only the reference, so the DHO is cloned to keep the copy
            // from sharing state with the original.
            clonedEntity.m_dho = (TransientDHO)m_dho.Clone();

            return clonedEntity;
        }
    }
}
