namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// This is the definition for the top of the Evdavia Entity hierarchy.
    /// </summary>
    public interface IApplication
    {
        /// <summary>
        /// Gets the collection of Repositories.
        /// </summary>
        /// <value>
        /// The collection of Repositories held at the application level.
        /// </value>
        RepositoryCollection Repositories { get;  }
    }
}
