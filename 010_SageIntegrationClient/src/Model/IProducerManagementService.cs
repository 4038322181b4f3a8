namespace Sage.Integration.Client.Model
{
    /// <summary>
    /// Manages the producer's users credentials stored on the Integration Server.
    /// </summary>
    public interface IProducerManagementService
    {
        /// <summary>
        /// Gets or sets the product.
        /// This is the identifier of the producer of the service.
        /// </summary>
        string Product
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the company dataset.
        /// This is the company dataset that this service manages.
        /// </summary>
        string CompanyDataset
        {
            get;
            set;
        }

        /// <summary>
        /// Gets the collection of producer's users credentials stored on the Integration Server.
        /// </summary>
        IProducerUserCredentialsCollection Users
        {
            get;
        }
    }
}
