/*
 * Declares the handler signature for deleted events, taking the sender and DeletedEventArgs.
 */
namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    public delegate void DeletedEventHandler(object sender, DeletedEventArgs e);
}
