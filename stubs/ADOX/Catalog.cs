// Stand-in for ADOX (COM): Catalog, Groups/Group, Users/User and the enums their permission calls take.
// Without Jet a catalog reads nothing from the database; its groups and users keep the permissions set on them.
using System;
using System.Collections;
using System.Collections.Generic;

namespace ADOX
{
    public enum ObjectTypeEnum
    {
        adPermObjProviderSpecific = -1,
        adPermObjTable = 1,
        adPermObjColumn = 2,
        adPermObjDatabase = 3,
        adPermObjProcedure = 4,
        adPermObjView = 5
    }

    public enum ActionEnum
    {
        adAccessGrant = 1,
        adAccessSet = 2,
        adAccessDeny = 3,
        adAccessRevoke = 4
    }

    [Flags]
    public enum RightsEnum
    {
        adRightNone = 0,
        adRightFull = 0x10000000
    }

    public enum InheritTypeEnum
    {
        adInheritNone = 0,
        adInheritObjects = 1,
        adInheritContainers = 2,
        adInheritBoth = 3,
        adInheritNoPropogate = 4
    }

    public class Catalog
    {
        private object m_activeConnection;
        private readonly Groups m_groups = new Groups();
        private readonly Users m_users = new Users();

        public object ActiveConnection
        {
            get { return m_activeConnection; }
            set { m_activeConnection = value; }
        }

        public Groups Groups
        {
            get { return m_groups; }
        }

        public Users Users
        {
            get { return m_users; }
        }
    }

    /// <summary>A group or a user: a name and its rights on each object.</summary>
    public abstract class Principal
    {
        private readonly Dictionary<string, RightsEnum> m_rights = new Dictionary<string, RightsEnum>(StringComparer.OrdinalIgnoreCase);

        protected Principal(string name)
        {
            Name = name;
        }

        public string Name { get; set; }

        public RightsEnum GetPermissions(object Name, ObjectTypeEnum ObjectType, object ObjectTypeId)
        {
            RightsEnum rights;
            return m_rights.TryGetValue(Key(Name, ObjectType), out rights) ? rights : RightsEnum.adRightNone;
        }

        public void SetPermissions(object Name, ObjectTypeEnum ObjectType, ActionEnum Action, RightsEnum Rights,
            InheritTypeEnum Inherit, object ObjectTypeId)
        {
            string key = Key(Name, ObjectType);
            RightsEnum current = GetPermissions(Name, ObjectType, ObjectTypeId);
            switch (Action)
            {
                case ActionEnum.adAccessGrant:
                    m_rights[key] = current | Rights;
                    break;
                case ActionEnum.adAccessDeny:
                    m_rights[key] = current & ~Rights;
                    break;
                case ActionEnum.adAccessRevoke:
                    m_rights.Remove(key);
                    break;
                default:
                    m_rights[key] = Rights;
                    break;
            }
        }

        private static string Key(object name, ObjectTypeEnum objectType)
        {
            return (int)objectType + ":" + name;
        }
    }

    public class Group : Principal
    {
        public Group(string name) : base(name) { }
    }

    public class User : Principal
    {
        public User(string name) : base(name) { }
    }

    public class Groups : IEnumerable
    {
        private readonly List<Group> m_items = new List<Group>();

        public IEnumerator GetEnumerator()
        {
            return m_items.GetEnumerator();
        }
    }

    public class Users : IEnumerable
    {
        private readonly List<User> m_items = new List<User>();

        public IEnumerator GetEnumerator()
        {
            return m_items.GetEnumerator();
        }
    }
}
