using System.Collections;

namespace Sage.Integration.Client.Model
{
    /// <summary>
    /// Collection of <see cref="T:Sage.Integration.Client.Model.IProducerUserCredentials"/>.
    /// </summary>
    public interface IProducerUserCredentialsCollection : IEnumerable
    {
        /// <summary>
        /// Gets the <see cref="T:Sage.Integration.Client.Model.IProducerUserCredentials"/> at <paramref name="index"/> 
        /// within this collection.
        /// </summary>
        IProducerUserCredentials this[int index]
        {
            get;
        }

        /// <summary>
        /// Gets the count of <see cref="T:Sage.Integration.Client.Model.IProducerUserCredentials"/> within this collection.
        /// </summary>
        int Count
        {
            get;
        }

        void Add(string product, string companyDataset, string username, string hash, bool enabled);

        IProducerUserCredentials Find(string product, string companyDataset, string username);

        void Remove(IProducerUserCredentials credentials);

        void Refresh();
    }
}
