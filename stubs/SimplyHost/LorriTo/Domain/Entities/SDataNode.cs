// Stand-in for the host accounting program's LorriTo.Domain.Entities.SDataNode: one endpoint of the sync
// (its base URL), with the login the program keeps for it. Table tSDataNode.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tSDataNode")]
    public class SDataNodeDHO : RowDHO
    {
        public string sUrl = string.Empty;
        public string sLogin = string.Empty;
        public string sPassword = string.Empty;
    }

    public class SDataNode : RowEntity<SDataNodeDHO>
    {
        public SDataNode()
        {
        }

        public SDataNode(int id)
            : base(id)
        {
        }

        public int ID
        {
            get { return Row.lId; }
        }

        public string Url
        {
            get { return Row.sUrl; }
            set { Set("Url", ref Row.sUrl, value); }
        }

        public string Login
        {
            get { return Row.sLogin; }
            set { Set("Login", ref Row.sLogin, value); }
        }

        public string Password
        {
            get { return Row.sPassword; }
            set { Set("Password", ref Row.sPassword, value); }
        }

        /// <summary>Deletes the node of the id, when there is one.</summary>
        public static void Delete(int id)
        {
            SDataNode node = new SDataNode(id);
            if (node.Load())
            {
                node.Delete();
            }
        }
    }
}
