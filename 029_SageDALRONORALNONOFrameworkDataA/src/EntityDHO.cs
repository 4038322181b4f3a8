/*
 * Keeps the persistence state for entities: flag bits saying whether the entity is added, modified
 * or deleted, a record of which delay-loaded property groups have been fetched, and a lazily
 * created Revision. The Is* properties set and clear single bits in one EntityPersistState field.
 * SetModifiedFlag sets Modified only when Added is clear. Group 0 always counts as loaded; other
 * groups are tracked in a bool array sized by NumberOfGroups and created the first time a group is
 * marked.
 */
using Sage.DALRONO.RALNONO.Framework.Common;
using System;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
    [Serializable]
    public abstract class EntityDHO : ICloneable
    {
        /// <summary>
        /// New instances start flagged Added. The flags combine bitwise, so an entity can be Added
        /// and Deleted at the same time.
        /// </summary>
        private EntityPersistState m_entityState = EntityPersistState.Added;

        private bool[] m_loadedGroups;

        private Sage.DALRONO.RALNONO.Framework.Common.Revision m_revision;

        public EntityPersistState EntityState
        {
            get
            {
                return this.m_entityState;
            }
        }

        public bool IsAdded
        {
            get
            {
                return (this.m_entityState & EntityPersistState.Added) == EntityPersistState.Added;
            }
            set
            {
                if (!value)
                {
                    this.m_entityState &= ~EntityPersistState.Added;
                    return;
                }
                this.m_entityState |= EntityPersistState.Added;
            }
        }

        public bool IsDeleted
        {
            get
            {
                return (this.m_entityState & EntityPersistState.Deleted) == EntityPersistState.Deleted;
            }
            set
            {
                if (!value)
                {
                    this.m_entityState &= ~EntityPersistState.Deleted;
                    return;
                }
                this.m_entityState |= EntityPersistState.Deleted;
            }
        }

        public bool IsModified
        {
            get
            {
                return (this.m_entityState & EntityPersistState.Modified) == EntityPersistState.Modified;
            }
            set
            {
                if (!value)
                {
                    this.m_entityState &= ~EntityPersistState.Modified;
                    return;
                }
                this.m_entityState |= EntityPersistState.Modified;
            }
        }

        /// <summary>
        /// True only when the whole state equals Unchanged, not when a single bit is clear. Setting
        /// false sets the Modified bit. Setting true drops every other flag, so an Added entity set
        /// to unchanged is no longer Added.
        /// </summary>
        public bool IsUnchanged
        {
            get
            {
                return this.m_entityState == EntityPersistState.Unchanged;
            }
            set
            {
                if (!value)
                {
                    this.IsModified = true;
                    return;
                }
                this.m_entityState = EntityPersistState.Unchanged;
            }
        }

        public abstract KeyInfoBase Key
        {
            get;
        }

        public bool[] LoadedGroups
        {
            get
            {
                return this.m_loadedGroups;
            }
            set
            {
                this.m_loadedGroups = value;
            }
        }

        public virtual int NumberOfGroups
        {
            get
            {
                return 1;
            }
        }

        public Sage.DALRONO.RALNONO.Framework.Common.Revision Revision
        {
			[System.Diagnostics.DebuggerStepThrough]
            get
            {
                // Created on first read by the derived class's CreateNewRevision; assigning null
                // makes the next read create a fresh one.
                if (this.m_revision == null)
                {
                    this.m_revision = this.CreateNewRevision();
                }
                return this.m_revision;
            }
			[System.Diagnostics.DebuggerStepThrough]
            set
            {
                this.m_revision = value;
            }
        }

        protected EntityDHO()
        {
        }

        public abstract Sage.DALRONO.RALNONO.Framework.Common.Revision CreateNewRevision();

        public virtual object Clone()
        {
            // MemberwiseClone is shallow, so the array and revision are replaced below. The copy
            // then holds its own array and the result of Revision.Clone rather than the same
            // references.
            EntityDHO entityDHO = (EntityDHO)base.MemberwiseClone();
            if (this.m_loadedGroups != null)
            {
                entityDHO.m_loadedGroups = (bool[])this.m_loadedGroups.Clone();
            }
            if (this.m_revision != null)
            {
                entityDHO.m_revision = (Sage.DALRONO.RALNONO.Framework.Common.Revision)this.m_revision.Clone();
            }
            return entityDHO;
        }

        public virtual int GetGroupNumber(string propertyName)
        {
            return -1;
        }

        public bool HasGroupBeenLoaded(int groupNumber)
        {
            // Group 0 needs no tracking. Example with NumberOfGroups 3 after MarkGroupAsLoaded(2):
            // groups 1 and 3 give false and group 2 gives true. Before any marking, every group
            // except 0 gives false.
            if (groupNumber == 0)
            {
                return true;
            }
            bool item = false;
            if (this.LoadedGroups != null && groupNumber < this.NumberOfGroups)
            {
                item = this.LoadedGroups[groupNumber];
            }
            return item;
        }

        public virtual void InitializeDelayLoadGroup(int groupNumber)
        {
            // Only an entity flagged Added has its group marked as loaded here; for any other
            // entity the base method does nothing.
            if (this.IsAdded)
            {
                this.MarkGroupAsLoaded(groupNumber);
            }
        }

        public virtual bool IsPropertyLoaded(string propertyName)
        {
            return false;
        }

        public void MarkGroupAsLoaded(int groupNumber)
        {
            if (groupNumber != 0)
            {
                // The array is sized once from NumberOfGroups, so a group number at or above that
                // count makes the indexing below throw.
                if (this.LoadedGroups == null)
                {
                    this.LoadedGroups = new bool[this.NumberOfGroups];
                }
                this.LoadedGroups[groupNumber] = true;
            }
        }

        protected void SetModifiedFlag()
        {
            // While Added is set the entity keeps that state alone; only when Added is clear does
            // a change add the Modified bit.
            if (!this.IsAdded)
            {
                this.IsModified = true;
            }
        }
    }
}
