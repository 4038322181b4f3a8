// Stand-in for the host accounting program's account numbers (LorriTo.Domain.Entities): an account of the
// chart of accounts (table tAccount), with its department when it has one.
using System;

namespace LorriTo.Domain.Entities
{
    public interface IAcctNum : ICloneable
    {
        /// <summary>The account's number, its id.</summary>
        int AcctNumAsID { get; }

        /// <summary>True when the chart of accounts holds the account.</summary>
        bool IsValid();
    }

    public class AcctNum : IAcctNum
    {
        private readonly int m_acctNum;

        public AcctNum()
        {
        }

        public AcctNum(int acctNum)
        {
            m_acctNum = acctNum;
        }

        /// <summary>The account, with its department when it has one.</summary>
        public static IAcctNum Create(int acctNum, int deptId)
        {
            return deptId > 0 ? new AcctNumDeptID(acctNum, deptId) : new AcctNum(acctNum);
        }

        public int AcctNumAsID
        {
            get { return m_acctNum; }
        }

        public bool IsValid()
        {
            return m_acctNum > 0 && new Account().Load(m_acctNum);
        }

        public virtual object Clone()
        {
            return MemberwiseClone();
        }

        public override bool Equals(object obj)
        {
            AcctNum other = obj as AcctNum;
            return other != null && other.GetType() == GetType() && other.m_acctNum == m_acctNum;
        }

        public override int GetHashCode()
        {
            return m_acctNum;
        }

        public override string ToString()
        {
            return m_acctNum.ToString();
        }
    }

    public class AcctNumDeptID : AcctNum
    {
        private readonly int m_deptId;

        public AcctNumDeptID(int acctNum, int deptId)
            : base(acctNum)
        {
            m_deptId = deptId;
        }

        public int DeptID
        {
            get { return m_deptId; }
        }

        public override bool Equals(object obj)
        {
            return base.Equals(obj) && ((AcctNumDeptID)obj).m_deptId == m_deptId;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode() ^ m_deptId;
        }

        public override string ToString()
        {
            return base.ToString() + "-" + m_deptId;
        }
    }
}
