// Stand-in for the host accounting program's Simply.Domain.Utility.AEFactoryBase: which edition of the
// program runs. This stand-in is not the accountant's edition.
namespace Simply.Domain.Utility
{
    public static class AEFactoryBase
    {
        public static bool IsAccountantEdition
        {
            get { return false; }
        }
    }
}
