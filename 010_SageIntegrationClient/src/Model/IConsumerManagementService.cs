namespace Sage.Integration.Client.Model
{
  public interface IConsumerManagementService
  {
    //Service point when this consumer connects, this starts here.
    void RegisterServers();
    
    //The producer product id used when registering.
    string Product { get; set; }

    string CompanyDataset { get; set; }

    //Used when registering for the producer to send us messages.
    string Username { get; set; }

    //Collection of stored SData Servers and Credentals
    IConsumerUserCredentialsCollection Users { get; }
  }

  public interface IConsumerUserCredentials
  {
    //Product on consumer system
    string Product { get; }

    //Unique dataset on consumer system
    string CompanyDataset { get; }

    //Used to point the producer at the correct Tracking Feed.
    string Username { get; }

    //Name of producer application.
    string ProducerProduct { get; }

    //Username and password on producer to use to login for feed.
    string ProducerUsername { get; }

    //Dataset choosen to subscribe for.
    string ProducerCompanyDataset { get; }

    //Scrambled password from the producer that the consumer will use to login for the feed.
    string ProducerPassword { get; }

    //Is it enabled. Only create password once.
    bool Enabled { get; set; }
  }

  public interface IConsumerUserCredentialsCollection : System.Collections.IEnumerable
  {
    IConsumerUserCredentials this[int index] { get; }
    int Count { get; }

    //Add new credentials collection
    void Add(string product, 
            string companyDataset, 
            string username, 
            string producerProduct,
            string producerCompanyDataset,
            string producerUsername, 
            string producerPassword, 
            bool enabled);

    //Find existing
    IConsumerUserCredentials Find(string product, string companyDataset, string username, string producerProduct, string producerCompanyDataset);

    //Remove a set of credentials
    void Remove(IConsumerUserCredentials credentials);

    // Reload list from backing store.
    void Refresh();
  }
}
