namespace Sage.Integration.Client.UI
{
    /// <summary>
    /// Company Dataset information.
    /// </summary>
    public interface ICompanyDatasetDetails
    {
        /// <summary>
        /// Gets the unique stable string identifier of the CompanyDataset.
        /// </summary>
        string Identifier
        {
            get;
        }

        /// <summary>
        /// Gets the display name of the CompanyDataset.
        /// </summary>
        string Name
        {
            get;
        }

        /// <summary>
        /// Gets the array of users associated with the CompanyDataset.
        /// </summary>
        string[] Users
        {
            get;
        }
    }
}
