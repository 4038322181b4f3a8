/*
 * Declares a disposable manager that holds product, dataset and username settings and resolves
 * services by type.
 */
namespace Sage.Integration.Client.Model
{
  using System;

  public interface IClientManager : IDisposable
  {
    string Product { get; set; }
    string CompanyDataset { get; set; }
    string Username { get; set; }

    object GetService(Type serviceType);
  }
}
