/*
 * Declares the handler signature for loaded events, taking the sender and a LoadedEventArgs
 * instance.
 */
namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    public delegate void LoadedEventHandler(object sender, LoadedEventArgs e);
}
