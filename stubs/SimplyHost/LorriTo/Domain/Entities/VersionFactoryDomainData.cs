// Stand-in for the host accounting program's LorriTo.Domain.Entities.VersionFactoryDomainData: the data
// objects that differ between the versions of the program, here the account number (without departments).
namespace LorriTo.Domain.Entities
{
    public class VersionFactoryDomainData
    {
        private static readonly VersionFactoryDomainData s_instance = new VersionFactoryDomainData();

        public static VersionFactoryDomainData Instance
        {
            get { return s_instance; }
        }

        /// <summary>An account number of no account yet.</summary>
        public IAcctNum CreateAccountNum()
        {
            return new AcctNum();
        }
    }
}
