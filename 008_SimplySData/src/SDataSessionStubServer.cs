/*
 * Builds BaseUri from the format returned by SDataFactory.GetURL() on each read, filled with the
 * inherited contract and dataset.
 */
using Simply.Domain.Security;

namespace Simply.SData
{
    public class SDataSessionStubServer : SDataSessionBB
    {
        public SDataSessionStubServer(LoginModel model, string url)
            : base(model, url)
        {
        }

        public override string BaseUri
        {
            get
            {
                string ServerUrl = SDataFactory.GetURL();
                return string.Format(ServerUrl, Contract, DataSet);
            }
        }
    }
}
