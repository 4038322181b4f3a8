namespace Sage.Integration.Client.Model
{
    /// <summary>
    /// Credentials of a producer's user.
    /// </summary>
    public interface IProducerUserCredentials
    {
        /// <summary>
        /// Product that these credentials apply to.
        /// </summary>
        string Product
        {
            get;
        }

        /// <summary>
        /// CompanyDataset that these credentials apply to.
        /// </summary>
        string CompanyDataset
        {
            get;
        }

        /// <summary>
        /// Gets the display name of the user.
        /// </summary>
        string Username
        {
            get;
        }

        /// <summary>
        /// Gets the password hash of the user.
        /// </summary>
        string Hash
        {
            get;
        }

        /// <summary>
        /// Gets or sets whether the user is enabled or not.
        /// </summary>
        bool Enabled
        {
            get;
            set;
        }
    }
}
