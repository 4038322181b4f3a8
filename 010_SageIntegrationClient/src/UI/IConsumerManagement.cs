using System;

namespace Sage.Integration.Client.UI
{
    /// <summary>
    /// Consumer management manages consumers (users) associated with the company datasets of a Sage product.
    /// </summary>
    public interface IConsumerManagement
    {
        /// <summary>
        /// Gets or sets the integration service supporting this management portal.
        /// </summary>
        Sage.Integration.Client.Model.IConsumerManagementService Service
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the array of <see cref="T:Sage.Integration.Client.UI.ICompanyDatasetDetails"/> 
        /// that the management service will be operating on.
        /// </summary>
        ICompanyDatasetDetails[] CompanyDatasets
        {
            get;
            set;
        }

        /// <summary>
        /// Displays the consumer management from <paramref name="parent"/>.
        /// </summary>
        /// <param name="parent"></param>
        /// <returns></returns>
        bool Show(IntPtr parent);
    }
}
